Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

'----------------------------------------------------------------------
'　モジュール名      ：MDL_MR42_001
'　モジュール概要    ：仕入先履歴照会 データ取得
'----------------------------------------------------------------------
Module MDL_MR42_001

    '----------------------------------------------------------------------
    '　機能名      ：得意先履歴データ取得
    '　関数名      ：Public Function GetData()
    '　処理説明    ：MR42_SIRSK_LOG から指定仕入先の履歴を読み込む
    '　　　　　　　　"Main" : 新規(0)・変更前(1)・削除(3) の履歴 (LOG_CNTER順)
    '　　　　　　　　"Sub"  : 変更後(2) の履歴 (LOG_CNTER順)
    '　　　　　　　　どちらも営業担当者名・相殺得意先略名・入力者名を付ける
    '　引数        ：PI_SirskCd - (I) 仕入先コード
    '　　　　　　　　PO_ds      - (O) 結果 (毎回作り直す)
    '　　　　　　　　PO_ErrMsg  - (O) エラーメッセージ
    '　戻り値      ：0:正常(該当なしを含む) -255:異常
    '----------------------------------------------------------------------
    Public Function GetData(ByVal PI_SirskCd As String, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255
        Dim ret As Com01Def.Com01Err
        Try
            PO_ErrMsg = ""
            PO_ds = New DataSet

            '新規・変更前・削除
            ret = FK01.gcnnMain.ExecuteAdapter(MakeSql(False), PO_ds, "Main", MakeParams(PI_SirskCd))
            ' Inv is accepted as well as Ok, so only other results are treated as a read failure
            ' and end with -255.
            If ret <> Com01Def.Com01Err.Ok AndAlso ret <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "仕入先履歴の読み込みに失敗しました。" & vbCrLf & FK01.gcnnMain.ErrorMessage
                ' Exit Try skips the "Sub" query and leaves intRtn at -255, so the caller may get
                ' a DataSet holding only the "Main" table.
                Exit Try
            End If

            '変更後
            ret = FK01.gcnnMain.ExecuteAdapter(MakeSql(True), PO_ds, "Sub", MakeParams(PI_SirskCd))
            If ret <> Com01Def.Com01Err.Ok AndAlso ret <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "仕入先履歴(変更後)の読み込みに失敗しました。" & vbCrLf & FK01.gcnnMain.ErrorMessage
                Exit Try
            End If

            ' 0 is reached only when both queries returned Ok or Inv.
            intRtn = 0

        Catch ex As Exception
            ' Frame 0 is GetData itself, so the message names this module and method rather than
            ' the caller.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Return intRtn
    End Function

    Private Function MakeParams(ByVal PI_SirskCd As String) As SqlParameter()
        ' A new parameter array is built for each query, so the two ExecuteAdapter calls never
        ' share the same SqlParameter objects.
        Return New SqlParameter() {New SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), New SqlParameter("@SIRSK_CD", PI_SirskCd)}
    End Function

    ''' <summary>
    ''' With PI_After True, only rows whose LOG_FL equals UpdAfter are selected; with False, every
    ''' other LOG_FL is selected, so the two queries together cover each of the supplier's log rows
    ''' exactly once.
    ''' </summary>
    Private Function MakeSql(ByVal PI_After As Boolean) As String
        Dim sql As New System.Text.StringBuilder
        sql.AppendLine("SELECT L.*,")
        ' ISNULL turns a missing LEFT JOIN match into an empty string, so a log row with no
        ' matching staff or customer record is still returned and the name columns are never null.
        sql.AppendLine(" ISNULL(ET.TAN_NM, '') AS EIG_TNT_NM,")
        sql.AppendLine(" ISNULL(T.TOKSK_RM, '') AS TOKSK_RM,")
        sql.AppendLine(" ISNULL(TN.TAN_NM, '') AS INP_NM")
        sql.AppendLine(" FROM MR42_SIRSK_LOG L")
        sql.AppendLine(" LEFT JOIN M29_TANTO ET ON ET.KAISYA_CD = L.KAISYA_CD AND ET.TAN_CD = L.EIG_TNT_CD")
        sql.AppendLine(" LEFT JOIN M32_TOKSK T ON T.KAISYA_CD = L.KAISYA_CD AND T.TOKSK_CD = L.SOUSAI_TOKSK_CD")
        sql.AppendLine(" LEFT JOIN M29_TANTO TN ON TN.KAISYA_CD = L.KAISYA_CD AND TN.TAN_CD = L.INPMAN")
        sql.AppendLine(" WHERE L.KAISYA_CD = @KAISYA_CD")
        sql.AppendLine(" AND L.SIRSK_CD = @SIRSK_CD")
        If PI_After Then
            ' The enum value is written into the SQL as an integer literal rather than passed as a
            ' parameter.
            sql.AppendLine(" AND L.LOG_FL = " & CInt(MstDef.defLogFl.UpdAfter))
        Else
            sql.AppendLine(" AND L.LOG_FL <> " & CInt(MstDef.defLogFl.UpdAfter))
        End If
        sql.AppendLine(" ORDER BY L.LOG_CNTER")
        Return sql.ToString
    End Function

End Module
