Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' 単位マスタ（M21_TANI）の読み書き。M21 補助分類登録の画面 FRM_M21_001 が使う。
''' 全ての文は会社コード gstrKaiCd で絞る。戻り値は 0:正常、15:該当なし、負:エラー（PO_ErrMsg に理由）。
''' </summary>
Public Class CLS_M21_Tani

#Region "定数定義"
    ''' <summary>
    ''' Class name written into every exception message built by FncErrMsg.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_M21_Tani"
#End Region

#Region "メンバー変数宣言"
    Public m_Com01 As Com01
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Throws instead of storing Nothing, so every later query can call m_Com01 without a check.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        MyBase.New()
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M21_Tani初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub
#End Region

#Region "単位マスタ読み込み"
    ''' <summary>単位マスタの全件をリストに読み込む</summary>
    Public Function GetTani(ByRef PO_DataList As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer
        Dim lds As New DataSet
        ' One structure is reused for all rows; SetToStruct re-initializes it before each fill, so
        ' no field carries over from the previous row.
        Dim PO_Data As New MstDef.gtypBnr

        GetTani = -255
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "単位データを設定するリストがNothingです"
                Exit Try
            End If
            ' Emptied before the read, so on not-found (15) or on an error the caller gets an
            ' empty list, never stale rows.
            PO_DataList.Clear()

            ' The DataSet overload fills lds.Tables(0), and its 0/15/negative code becomes this
            ' method's result.
            GetTani = GetTani(lds, "", PO_ErrMsg)
            If GetTani <> Com01Def.ERR_NORMAL Then Exit Try

            For Each currentRow As DataRow In lds.Tables(0).Rows
                Call SetToStruct(currentRow, PO_Data)
                PO_DataList.Add(PO_Data)
            Next

        Catch ex As Exception
            ' A conversion failure in SetToStruct also lands here; rows added before it stay in
            ' the list.
            GetTani = -255
            PO_ErrMsg = FncErrMsg(ex)
        Finally
            lds.Dispose()
        End Try
    End Function

    ''' <summary>単位マスタの全件をデータセットに読み込む</summary>
    Public Function GetTani(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim lcom01err As Com01Def.Com01Err

        GetTani = -255
        Try
            PO_ErrMsg = ""
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "単位データを設定するDataSetがNothingです"
                Exit Try
            End If

            ' Nothing leaves out @CD, matching the SQL built with PI_One False, which filters only
            ' by company code.
            lcom01err = m_Com01.ExecuteAdapter(FncMakeSqlRead(False), PO_Ds, PI_TableNm, FncKeyParams(Nothing).ToArray())
            ' Codes below Ok keep the initial -255; Inv is mapped to 15 as no data.
            If lcom01err < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "単位マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf lcom01err = Com01Def.Com01Err.Inv Then
                GetTani = 15
                Exit Try
            End If

            GetTani = Com01Def.ERR_NORMAL

        Catch ex As Exception
            PO_ErrMsg = FncErrMsg(ex)
        End Try
    End Function

    ''' <summary>指定コードの単位を構造体で返す（0:あり、15:なし）</summary>
    Public Function GetOneTani(ByVal PI_Cd As String, ByRef PO_Data As MstDef.gtypBnr, ByRef PO_ErrMsg As String) As Integer
        Dim lcom01err As Com01Def.Com01Err
        Dim lds As New DataSet

        GetOneTani = -255
        Try
            PO_ErrMsg = ""
            ' Cleared first so a not-found or failed lookup returns empty fields rather than the
            ' caller's previous values.
            PO_Data.Initialize()

            lcom01err = m_Com01.ExecuteAdapter(FncMakeSqlRead(True), lds, "", FncKeyParams(PI_Cd).ToArray())
            If lcom01err < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "単位マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf lcom01err = Com01Def.Com01Err.Inv OrElse lds.Tables(0).Rows.Count = 0 Then
                ' Zero rows also count as not found, so Rows(0) below is only read when a row
                ' exists.
                GetOneTani = 15
                Exit Try
            End If

            Call SetToStruct(lds.Tables(0).Rows(0), PO_Data)
            GetOneTani = Com01Def.ERR_NORMAL

        Catch ex As Exception
            PO_ErrMsg = FncErrMsg(ex)
        Finally
            lds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' PI_One True adds the code condition for a single lookup; both forms order by TANI_CD, so
    ''' lists come back sorted by code.
    ''' </summary>
    Private Function FncMakeSqlRead(ByVal PI_One As Boolean) As String
        Dim strRtn As String
        strRtn = "SELECT "
        strRtn &= " TNI.TANI_CD, TNI.TANI_NM, TNI.TRK_YMD, TNI.MNT_YMD, TNI.INPMAN, TNI.CNTER, "
        ' IsNull gives an empty name when no staff row matches, so the CStr in SetToStruct does
        ' not meet DBNull for INPMAN_RM.
        strRtn &= " IsNull(TNT.TAN_RM, '') AS INPMAN_RM "
        strRtn &= "FROM M21_TANI AS TNI "
        ' LEFT JOIN keeps units whose INPMAN has no staff entry; matching on company too keeps
        ' another company's staff name out.
        strRtn &= "LEFT JOIN M29_TANTO AS TNT ON TNT.TAN_CD = TNI.INPMAN AND TNT.KAISYA_CD = TNI.KAISYA_CD "
        strRtn &= "WHERE TNI.KAISYA_CD = @KAISYA_CD "
        If PI_One Then strRtn &= "AND TNI.TANI_CD = @CD "
        strRtn &= "ORDER BY TNI.TANI_CD ASC "
        Return strRtn
    End Function

    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As MstDef.gtypBnr)
        PO_Struct.Initialize()
        With PI_DataRow
            PO_Struct.CD = CStr(.Item("TANI_CD"))
            PO_Struct.NM = CStr(.Item("TANI_NM"))
            ' The invariant culture keeps "/" and ":" literal, so the text has the same shape
            ' under any machine locale.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))
            PO_Struct.INPMAN_RM = CStr(.Item("INPMAN_RM"))
            ' Kept so FncUpdate can send back the value read here as its concurrency check.
            PO_Struct.CNTER = CInt(.Item("CNTER"))
        End With
    End Sub
#End Region

#Region "レコードの挿入・更新・削除"
    ''' <summary>単位マスタの追加</summary>
    Public Function FncInsert(ByRef PI_Data As MstDef.gtypBnr, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        Dim prm As List(Of SqlParameter)

        strSQL = "INSERT INTO M21_TANI (KAISYA_CD, TANI_CD, TANI_NM, TRK_YMD, MNT_YMD, INPMAN, CNTER) "
        ' Both timestamps use the server clock and the counter starts at 0; with PI_NeedRow False,
        ' an existing code surfaces as PrKeyErr and FncExec returns -100.
        strSQL &= "VALUES (@KAISYA_CD, @CD, @NM, GETDATE(), GETDATE(), @INPMAN, 0) "
        prm = FncDataParams(PI_Data)
        Return FncExec(strSQL, prm, PI_CanCommit, PI_Data.CD, False, PO_ErrMsg)
    End Function

    ''' <summary>単位マスタの更新（読み込み時の更新カウンタが変わっていれば更新しない）</summary>
    Public Function FncUpdate(ByRef PI_Data As MstDef.gtypBnr, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        Dim prm As List(Of SqlParameter)

        strSQL = "UPDATE M21_TANI SET TANI_NM = @NM, MNT_YMD = GETDATE(), INPMAN = @INPMAN, CNTER = CNTER + 1 "
        ' Optimistic check: two screens both read CNTER = 3; the first save matches and sets it to
        ' 4, the second then matches no row and FncExec returns -115, so the caller must re-read
        ' with GetOneTani before retrying.
        strSQL &= "WHERE KAISYA_CD = @KAISYA_CD AND TANI_CD = @CD AND CNTER = @CNTER "
        prm = FncDataParams(PI_Data)
        prm.Add(New SqlParameter("@CNTER", PI_Data.CNTER))
        Return FncExec(strSQL, prm, PI_CanCommit, PI_Data.CD, True, PO_ErrMsg)
    End Function

    ''' <summary>単位マスタの削除</summary>
    Public Function FncDelete(ByVal PI_Cd As String, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        ' No counter condition is used, and PI_NeedRow is False, so deleting a code that no longer
        ' exists still returns 0.
        strSQL = "DELETE FROM M21_TANI WHERE KAISYA_CD = @KAISYA_CD AND TANI_CD = @CD "
        Return FncExec(strSQL, FncKeyParams(PI_Cd), PI_CanCommit, PI_Cd, False, PO_ErrMsg)
    End Function

    Private Function FncKeyParams(ByVal PI_Cd As String) As List(Of SqlParameter)
        Dim prm As New List(Of SqlParameter)
        prm.Add(New SqlParameter("@KAISYA_CD", gstrKaiCd))
        ' Only Nothing omits @CD; an empty string still adds it.
        If PI_Cd IsNot Nothing Then prm.Add(New SqlParameter("@CD", PI_Cd))
        Return prm
    End Function

    Private Function FncDataParams(ByRef PI_Data As MstDef.gtypBnr) As List(Of SqlParameter)
        Dim prm As List(Of SqlParameter) = FncKeyParams(PI_Data.CD)
        prm.Add(New SqlParameter("@NM", PI_Data.NM))
        ' A Nothing INPMAN is sent as an empty string.
        prm.Add(New SqlParameter("@INPMAN", If(PI_Data.INPMAN, "")))
        Return prm
    End Function

    ''' <summary>1文を実行する。PI_NeedRow が True で対象行が無ければ他端末更新として -115 を返す。</summary>
    Private Function FncExec(ByVal PI_Sql As String, ByVal PI_Prm As List(Of SqlParameter), ByVal PI_CanCommit As Boolean,
                             ByVal PI_Cd As String, ByVal PI_NeedRow As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim lcom01err As Com01Def.Com01Err
        ' True only while this method holds a transaction it opened; the Finally block rolls back
        ' exactly when it is still True.
        Dim lblnCom As Boolean = False
        Dim lintCnt As Integer = 0
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""
            ' With PI_CanCommit False nothing here begins, commits or rolls back, leaving
            ' transaction boundaries to the caller so several statements can share one.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                lblnCom = True
            End If

            lcom01err = m_Com01.RunSql(PI_Sql, lintCnt, PI_Prm.ToArray())
            ' Order matters: helper errors are tested first, a generic failure keeps -255, and
            ' only a successful statement that touched no row counts as a concurrency conflict.
            If lcom01err = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                rtn = -100
            ElseIf lcom01err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、処理ができませんでした。"
                rtn = -115
            ElseIf lcom01err < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "単位マスタの更新に失敗しました。"
            ElseIf PI_NeedRow AndAlso lintCnt = 0 Then
                PO_ErrMsg = "他の端末で更新または削除されたため、更新できませんでした。"
                rtn = -115
            Else
                rtn = Com01Def.ERR_NORMAL
            End If
            If rtn <> Com01Def.ERR_NORMAL Then
                ' Appends the code so the message names the record that failed.
                PO_ErrMsg &= "(単位マスタ　コード[" & PI_Cd & "])"
                Exit Try
            End If

            If PI_CanCommit Then
                m_Com01.Commit()
                ' Cleared after commit so the Finally block does not roll back committed work.
                lblnCom = False
            End If

        Catch ex As Exception
            rtn = -255
            PO_ErrMsg = FncErrMsg(ex)
        Finally
            If lblnCom Then m_Com01.RollBack()
        End Try
        Return rtn
    End Function

    Private Function FncErrMsg(ByVal ex As Exception) As String
        ' Frame 1 is the method whose Catch called FncErrMsg; its name follows the class name
        ' after the message and a blank line.
        Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(1)
        Return ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & stFrame.GetMethod.Name
    End Function
#End Region

End Class
