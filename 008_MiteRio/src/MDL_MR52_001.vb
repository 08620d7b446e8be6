Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

'----------------------------------------------------------------------
'　モジュール名      ：MDL_MR52_001
'　モジュール概要    ：商品履歴照会 データ取得
'----------------------------------------------------------------------
Module MDL_MR52_001

    '----------------------------------------------------------------------
    '　機能名      ：商品履歴データ取得
    '　関数名      ：Public Function GetData()
    '　処理説明    ：MR52_HIN_LOG から指定商品の履歴を読み込む
    '　　　　　　　　"Main" : 新規(0)・変更前(1)・削除(3) の履歴 (LOG_CNTER順)
    '　　　　　　　　"Sub"  : 変更後(2) の履歴 (LOG_CNTER順)
    '　　　　　　　　どちらも鋼種名・形状名・得意先略名・仕入先略名・入力者名を付ける
    '　引数        ：PI_HinCd  - (I) 商品コード
    '　　　　　　　　PO_ds     - (O) 結果 (毎回作り直す)
    '　　　　　　　　PO_ErrMsg - (O) エラーメッセージ
    '　戻り値      ：0:正常(該当なしを含む) -255:異常
    '----------------------------------------------------------------------
    Public Function GetData(ByVal PI_HinCd As String, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Starts as the failure value and becomes 0 only after both reads pass their checks.
        Dim intRtn As Integer = -255
        Dim ret As Com01Def.Com01Err
        Try
            PO_ErrMsg = ""
            ' A fresh DataSet on each call keeps tables from an earlier call from building up.
            PO_ds = New DataSet

            '新規・変更前・削除
            ret = FK01.gcnnMain.ExecuteAdapter(MakeSql(False), PO_ds, "Main", MakeParams(PI_HinCd))
            ' Any result other than Ok or Inv ends the read with -255 and the connection's error
            ' text. Inv is accepted just like Ok.
            If ret <> Com01Def.Com01Err.Ok AndAlso ret <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "商品履歴の読み込みに失敗しました。" & vbCrLf & FK01.gcnnMain.ErrorMessage
                Exit Try
            End If

            '変更後
            ret = FK01.gcnnMain.ExecuteAdapter(MakeSql(True), PO_ds, "Sub", MakeParams(PI_HinCd))
            ' Reached only when the first read passed. If this read fails, the "Main" table is
            ' already in PO_ds even though -255 is returned.
            If ret <> Com01Def.Com01Err.Ok AndAlso ret <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "商品履歴(変更後)の読み込みに失敗しました。" & vbCrLf & FK01.gcnnMain.ErrorMessage
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception
            ' Frame 0 is GetData, so the message names this module and GetData, not the method
            ' that threw.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Return intRtn
    End Function

    Private Function MakeParams(ByVal PI_HinCd As String) As SqlParameter()
        ' A new parameter array is built for each query, because one SqlParameter cannot sit in
        ' two SqlParameterCollections at once.
        Return New SqlParameter() {New SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), New SqlParameter("@HIN_CD", PI_HinCd)}
    End Function

    ''' <summary>
    ''' PI_After True keeps only rows whose LOG_FL equals UpdAfter. False keeps rows with any other
    ''' non-null LOG_FL. The two queries therefore split those rows between the "Sub" and "Main"
    ''' tables.
    ''' </summary>
    Private Function MakeSql(ByVal PI_After As Boolean) As String
        Dim sql As New System.Text.StringBuilder
        sql.AppendLine("SELECT L.*,")
        sql.AppendLine(" ISNULL(K1.KOUSYU_NM, '') AS KOUSYU_NM,")
        sql.AppendLine(" ISNULL(K2.KEIJOU_NM, '') AS KEIJOU_NM,")
        sql.AppendLine(" ISNULL(T.TOKSK_RM, '') AS TOKSK_RM,")
        sql.AppendLine(" ISNULL(S.SIRSK_RM, '') AS SIRSK_RM,")
        sql.AppendLine(" ISNULL(TN.TAN_NM, '') AS INP_NM")
        sql.AppendLine(" FROM MR52_HIN_LOG L")
        ' LEFT JOINs keep a log row even when its code has no matching master row. The ISNULL
        ' wrappers above then give '' instead of NULL for the missing name.
        sql.AppendLine(" LEFT JOIN M11_KOUSYU K1 ON K1.KAISYA_CD = L.KAISYA_CD AND K1.KOUSYU_CD = L.KOUSYU_CD")
        sql.AppendLine(" LEFT JOIN M12_KEIJOU K2 ON K2.KAISYA_CD = L.KAISYA_CD AND K2.KEIJOU_CD = L.KEIJOU_CD")
        sql.AppendLine(" LEFT JOIN M32_TOKSK T ON T.KAISYA_CD = L.KAISYA_CD AND T.TOKSK_CD = L.TOKSK_CD")
        sql.AppendLine(" LEFT JOIN M42_SIRSK S ON S.KAISYA_CD = L.KAISYA_CD AND S.SIRSK_CD = L.SIRSK_CD")
        sql.AppendLine(" LEFT JOIN M29_TANTO TN ON TN.KAISYA_CD = L.KAISYA_CD AND TN.TAN_CD = L.INPMAN")
        sql.AppendLine(" WHERE L.KAISYA_CD = @KAISYA_CD")
        sql.AppendLine(" AND L.HIN_CD = @HIN_CD")
        If PI_After Then
            ' The enum is written into the SQL as an integer literal, so no parameter is needed
            ' for it.
            sql.AppendLine(" AND L.LOG_FL = " & CInt(MstDef.defLogFl.UpdAfter))
        Else
            sql.AppendLine(" AND L.LOG_FL <> " & CInt(MstDef.defLogFl.UpdAfter))
        End If
        ' Sorting by LOG_CNTER lists the entries of each table in counter order.
        sql.AppendLine(" ORDER BY L.LOG_CNTER")
        Return sql.ToString
    End Function

End Module
