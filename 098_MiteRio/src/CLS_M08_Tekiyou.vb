Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' 摘要マスタ（M08_TEKIYOU）の読み書き。M21 補助分類登録の画面 FRM_M21_001 が使う。
''' 全ての文は会社コード gstrKaiCd で絞る。戻り値は 0:正常、15:該当なし、負:エラー（PO_ErrMsg に理由）。
''' </summary>
Public Class CLS_M08_Tekiyou

#Region "定数定義"
    ''' <summary>
    ''' C_CLASS_NAME is the class label that FncErrMsg appends to exception messages, so errors from
    ''' this class can be told apart from the near-identical M07 class.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_M08_Tekiyou"
#End Region

#Region "メンバー変数宣言"
    ''' <summary>
    ''' m_Com01 is the shared database helper; reads, writes and transaction control all pass
    ''' through it, so statements join any transaction the caller has already begun on it.
    ''' </summary>
    Public m_Com01 As Com01
#End Region

#Region "構造体定義"
    ''' <summary>摘要マスタ（M08_TEKIYOU）の1件分</summary>
    Public Structure gtypTekiyou
        Dim CD As String            '摘要コード
        Dim NM As String            '摘要名
        Dim NM1 As String           '摘要１
        Dim NM2 As String           '摘要２
        Dim TRK_YMD As String       '登録日
        Dim MNT_YMD As String       '更新日
        Dim INPMAN As String        '入力者
        Dim INPMAN_RM As String     '入力者名
        Dim CNTER As Integer        '更新カウンタ
        Dim KousinSiji As MstDef.defKousin  '更新指示

        Public Sub Initialize()
            CD = ""
            NM = ""
            NM1 = ""
            NM2 = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            INPMAN_RM = ""
            ' CNTER -1 means not read from the table, since inserts here store 0 and updates only
            ' add 1, so an update sent from a fresh struct finds no matching row.
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure
#End Region

#Region "コンストラクタ"
    Public Sub New(ByRef PI_Com01 As Com01)
        MyBase.New()
        ' A missing Com01 is rejected at once, because no method checks m_Com01 before using it.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M08_Tekiyou初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub
#End Region

#Region "摘要マスタ読み込み"
    ''' <summary>摘要マスタの全件をリストに読み込む</summary>
    Public Function GetTekiyou(ByRef PO_DataList As List(Of gtypTekiyou), ByRef PO_ErrMsg As String) As Integer
        Dim lds As New DataSet
        Dim PO_Data As New gtypTekiyou

        GetTekiyou = -255
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "摘要データを設定するリストがNothingです"
                Exit Try
            End If
            ' The list is emptied before reading, so a failed or not-found read never leaves
            ' earlier contents in it.
            PO_DataList.Clear()

            ' Overload resolution picks the DataSet version here; its result, including 15 for not
            ' found, is returned unchanged, and rows are copied only when it succeeds.
            GetTekiyou = GetTekiyou(lds, "", PO_ErrMsg)
            If GetTekiyou <> Com01Def.ERR_NORMAL Then Exit Try

            For Each currentRow As DataRow In lds.Tables(0).Rows
                Call SetToStruct(currentRow, PO_Data)
                PO_DataList.Add(PO_Data)
            Next

        Catch ex As Exception
            ' The result must be set back to -255 because it already holds ERR_NORMAL if a
            ' conversion in the loop throws.
            GetTekiyou = -255
            PO_ErrMsg = FncErrMsg(ex)
        Finally
            lds.Dispose()
        End Try
    End Function

    ''' <summary>摘要マスタの全件をデータセットに読み込む</summary>
    Public Function GetTekiyou(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim lcom01err As Com01Def.Com01Err

        GetTekiyou = -255
        Try
            PO_ErrMsg = ""
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "摘要データを設定するDataSetがNothingです"
                Exit Try
            End If

            ' With no code given, only the company parameter is bound, matching the query built
            ' without the TEKI_CD condition.
            lcom01err = m_Com01.ExecuteAdapter(FncMakeSqlRead(False), PO_Ds, PI_TableNm, FncKeyParams(Nothing).ToArray())
            If lcom01err < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "摘要マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf lcom01err = Com01Def.Com01Err.Inv Then
                GetTekiyou = 15
                Exit Try
            End If

            GetTekiyou = Com01Def.ERR_NORMAL

        Catch ex As Exception
            ' No reset is needed here, because success is assigned only as the last statement of
            ' the Try, so the result is still -255.
            PO_ErrMsg = FncErrMsg(ex)
        End Try
    End Function

    ''' <summary>指定コードの摘要を構造体で返す（0:あり、15:なし）</summary>
    Public Function GetOneTekiyou(ByVal PI_Cd As String, ByRef PO_Data As gtypTekiyou, ByRef PO_ErrMsg As String) As Integer
        Dim lcom01err As Com01Def.Com01Err
        Dim lds As New DataSet

        GetOneTekiyou = -255
        Try
            PO_ErrMsg = ""
            ' The output struct is blanked before the query, so on 15 or a negative result it
            ' carries empty strings and CNTER -1.
            PO_Data.Initialize()

            lcom01err = m_Com01.ExecuteAdapter(FncMakeSqlRead(True), lds, "", FncKeyParams(PI_Cd).ToArray())
            If lcom01err < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "摘要マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf lcom01err = Com01Def.Com01Err.Inv OrElse lds.Tables(0).Rows.Count = 0 Then
                GetOneTekiyou = 15
                Exit Try
            End If

            Call SetToStruct(lds.Tables(0).Rows(0), PO_Data)
            GetOneTekiyou = Com01Def.ERR_NORMAL

        Catch ex As Exception
            PO_ErrMsg = FncErrMsg(ex)
        Finally
            lds.Dispose()
        End Try
    End Function

    Private Function FncMakeSqlRead(ByVal PI_One As Boolean) As String
        Dim strRtn As String
        strRtn = "SELECT "
        strRtn &= " TKY.TEKI_NM1, TKY.TEKI_NM2,  TKY.TEKI_CD, TKY.TEKI_NM, TKY.TRK_YMD, TKY.MNT_YMD, TKY.INPMAN, TKY.CNTER, "
        strRtn &= " IsNull(TNT.TAN_RM, '') AS INPMAN_RM "
        strRtn &= "FROM M08_TEKIYOU AS TKY "
        ' The LEFT JOIN keeps rows with no matching staff entry for the same company, and IsNull
        ' turns that missing name into an empty string so SetToStruct's CStr does not meet DBNull.
        strRtn &= "LEFT JOIN M29_TANTO AS TNT ON TNT.TAN_CD = TKY.INPMAN AND TNT.KAISYA_CD = TKY.KAISYA_CD "
        strRtn &= "WHERE TKY.KAISYA_CD = @KAISYA_CD "
        If PI_One Then strRtn &= "AND TKY.TEKI_CD = @CD "
        strRtn &= "ORDER BY TKY.TEKI_CD ASC "
        Return strRtn
    End Function

    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypTekiyou)
        ' The struct is reset first so that KousinSiji, which is not read from the row, returns to
        ' Skip instead of keeping a previous row's value.
        PO_Struct.Initialize()
        With PI_DataRow
            PO_Struct.CD = CStr(.Item("TEKI_CD"))
            PO_Struct.NM = CStr(.Item("TEKI_NM"))
            PO_Struct.NM1 = CStr(.Item("TEKI_NM1"))
            PO_Struct.NM2 = CStr(.Item("TEKI_NM2"))
            ' Formatting with InvariantInfo keeps the literal slashes and colons regardless of the
            ' machine's date settings.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
            ' CStr throws on a DBNull column; the caller's Catch then turns that into -255, and
            ' only INPMAN_RM is guarded by IsNull in the query.
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))
            PO_Struct.INPMAN_RM = CStr(.Item("INPMAN_RM"))
            PO_Struct.CNTER = CInt(.Item("CNTER"))
        End With
    End Sub
#End Region

#Region "レコードの挿入・更新・削除"
    ''' <summary>摘要マスタの追加</summary>
    Public Function FncInsert(ByRef PI_Data As gtypTekiyou, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        Dim prm As List(Of SqlParameter)

        ' The dates come from the server's GETDATE and CNTER starts at 0, so TRK_YMD, MNT_YMD and
        ' CNTER in the struct are ignored on insert.
        strSQL = "INSERT INTO M08_TEKIYOU (KAISYA_CD, TEKI_NM1, TEKI_NM2, TEKI_CD, TEKI_NM, TRK_YMD, MNT_YMD, INPMAN, CNTER) "
        strSQL &= "VALUES (@KAISYA_CD, @NM1, @NM2, @CD, @NM, GETDATE(), GETDATE(), @INPMAN, 0) "
        prm = FncDataParams(PI_Data)
        Return FncExec(strSQL, prm, PI_CanCommit, PI_Data.CD, False, PO_ErrMsg)
    End Function

    ''' <summary>摘要マスタの更新（読み込み時の更新カウンタが変わっていれば更新しない）</summary>
    Public Function FncUpdate(ByRef PI_Data As gtypTekiyou, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        Dim prm As List(Of SqlParameter)

        ' TEKI_NM is rewritten together with NM1 and NM2, so it is kept derived from them; CNTER +
        ' 1 in the same statement makes any copy read earlier stale.
        strSQL = "UPDATE M08_TEKIYOU SET TEKI_NM = @NM, TEKI_NM1 = @NM1, TEKI_NM2 = @NM2, MNT_YMD = GETDATE(), INPMAN = @INPMAN, CNTER = CNTER + 1 "
        strSQL &= "WHERE KAISYA_CD = @KAISYA_CD AND TEKI_CD = @CD AND CNTER = @CNTER "
        prm = FncDataParams(PI_Data)
        ' @CNTER is the value read earlier, so a row changed in between matches no row, and
        ' PI_NeedRow True makes FncExec return -115. For example, a counter that is now 6 against
        ' a read value of 5 is rejected.
        prm.Add(New SqlParameter("@CNTER", PI_Data.CNTER))
        Return FncExec(strSQL, prm, PI_CanCommit, PI_Data.CD, True, PO_ErrMsg)
    End Function

    ''' <summary>摘要マスタの削除</summary>
    Public Function FncDelete(ByVal PI_Cd As String, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        strSQL = "DELETE FROM M08_TEKIYOU WHERE KAISYA_CD = @KAISYA_CD AND TEKI_CD = @CD "
        ' No row is required, so deleting a code that no longer exists still counts as success.
        Return FncExec(strSQL, FncKeyParams(PI_Cd), PI_CanCommit, PI_Cd, False, PO_ErrMsg)
    End Function

    Private Function FncKeyParams(ByVal PI_Cd As String) As List(Of SqlParameter)
        Dim prm As New List(Of SqlParameter)
        ' Every statement is filtered by the company code taken from gstrKaiCd at call time; @CD
        ' is added for any non-Nothing code, including an empty string.
        prm.Add(New SqlParameter("@KAISYA_CD", gstrKaiCd))
        If PI_Cd IsNot Nothing Then prm.Add(New SqlParameter("@CD", PI_Cd))
        Return prm
    End Function

    Private Function FncDataParams(ByRef PI_Data As gtypTekiyou) As List(Of SqlParameter)
        Dim prm As List(Of SqlParameter) = FncKeyParams(PI_Data.CD)
        ' @NM is NM1 followed by NM2 with the outer spaces trimmed, so the struct's NM is never
        ' written directly. For example, NM1 "A " and NM2 "B " store TEKI_NM as "A B".
        prm.Add(New SqlParameter("@NM", Trim(PI_Data.NM1 & PI_Data.NM2)))
        ' A Nothing INPMAN is sent as an empty string.
        prm.Add(New SqlParameter("@INPMAN", If(PI_Data.INPMAN, "")))
        prm.Add(New SqlParameter("@NM1", PI_Data.NM1))
        prm.Add(New SqlParameter("@NM2", PI_Data.NM2))
        Return prm
    End Function

    ''' <summary>1文を実行する。PI_NeedRow が True で対象行が無ければ他端末更新として -115 を返す。</summary>
    Private Function FncExec(ByVal PI_Sql As String, ByVal PI_Prm As List(Of SqlParameter), ByVal PI_CanCommit As Boolean,
                             ByVal PI_Cd As String, ByVal PI_NeedRow As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim lcom01err As Com01Def.Com01Err
        Dim lblnCom As Boolean = False
        Dim lintCnt As Integer = 0
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""
            ' A transaction is opened here only when PI_CanCommit is True; otherwise the statement
            ' runs in whatever transaction the caller holds, and the caller decides on commit or
            ' rollback.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                ' The flag is raised only after BeginTrans succeeds, so Finally rolls back only a
                ' transaction this call started.
                lblnCom = True
            End If

            lcom01err = m_Com01.RunSql(PI_Sql, lintCnt, PI_Prm.ToArray())
            If lcom01err = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                rtn = -100
            ElseIf lcom01err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、処理ができませんでした。"
                rtn = -115
            ElseIf lcom01err < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "摘要マスタの更新に失敗しました。"
            ElseIf PI_NeedRow AndAlso lintCnt = 0 Then
                PO_ErrMsg = "他の端末で更新または削除されたため、更新できませんでした。"
                rtn = -115
            Else
                rtn = Com01Def.ERR_NORMAL
            End If
            If rtn <> Com01Def.ERR_NORMAL Then
                ' Every failure message ends with the table and code, so the user can see which
                ' record was refused.
                PO_ErrMsg &= "(摘要マスタ　コード[" & PI_Cd & "])"
                Exit Try
            End If

            If PI_CanCommit Then
                m_Com01.Commit()
                lblnCom = False
            End If

        Catch ex As Exception
            rtn = -255
            PO_ErrMsg = FncErrMsg(ex)
        Finally
            ' A transaction this call opened but did not commit is always rolled back here,
            ' whether the exit came from an error code or from an exception.
            If lblnCom Then m_Com01.RollBack()
        End Try
        Return rtn
    End Function

    Private Function FncErrMsg(ByVal ex As Exception) As String
        ' GetFrame(1) skips FncErrMsg itself and names the method whose Catch is reporting the
        ' exception.
        Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(1)
        Return ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & stFrame.GetMethod.Name
    End Function
#End Region

End Class
