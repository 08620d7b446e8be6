#Region "インポート"
Imports FarPoint.Win.Spread
#End Region

''' <summary>
''' 売上入金日計表 (LU08): the condition entry and the day list. 表示 (F1) builds the work table
''' WLU08_URI_NIKKEI through MDL_LU08_001 (one call per amount column), reads it back with GetData
''' and shows it; F11 writes the list to Excel; F12 closes.
''' </summary>
Public Class FRM_LU08_001
    Inherits FRM_COM01_001

#Region "変数宣言"
    ''' <summary>表示用データセット</summary>
    Private m_ds As DataSet
    ''' <summary>
    ''' FncMakePrtJoken reuses this one builder: MakePrtJoken clears it and refills it on each call,
    ''' so every call returns the same instance.
    ''' </summary>
    Private m_prtJoken As New System.Text.StringBuilder
#End Region

    ''' <summary>一覧の見出し（KEY_NM, MD, YOUBI の後に m_uriCol, m_nykCol の順）</summary>
    Private ReadOnly m_colTitle() As String = {"区分", "月日", "曜日", _
        "売上", "返品", "値引", "経費", "純売上", "消費税", "売上合計", _
        "現金", "小切手", "振込", "手形", "手数料", "値引", "相殺等", "入金合計"}

    ''' <summary>
    ''' If anything here throws, DialogResult is set to Abort, and Sub Main then skips
    ''' Application.Run for this form.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' An empty strErrMsg means success; the Finally block shows a message only when it has
        ' been set.
        Dim strErrMsg As String = ""
        Try
            lblFrmTitle.Text = C_MSGBOX_TITLE
            Me.Text = lblFrmTitle.Text

            ' Sending the panels back in this order leaves pnlTitle backmost; spdMain's Fill takes
            ' the space the others leave.
            pnl1.Visible = False
            pnlJoken.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            btnF11.Text = "エクセル"
            btnF12.Text = "終了"
            ' F5 to F10 are put out of use. The form handles F1 through KeyDown and overrides
            ' SubF11Syori.
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)

            ' Initialize must run first, because the job code and the all-zero exclusion defaults
            ' below are read from m_Joken.
            m_Joken.Initialize()
            ' The From date is the first day of the current month (yyyyMM & "01"). InvariantInfo
            ' keeps the Gregorian year and digits whatever the user's calendar setting is.
            txtDenYmdFr.Text = Today.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            txtDenYmdTo.Text = Today.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            txtJigyouCd.Text = m_Joken.JigyouCd
            ' Index 0 is the first entry. SetJoken later turns these indexes into enmJokenTorihiki
            ' and enmGroupKey values.
            cboTorihiki.SelectedIndex = 0
            cboGroupKey.SelectedIndex = 0
            chkJogaiAllZero.Checked = m_Joken.JogaiAllZero

            SetSpdDefine()

        Catch ex As Exception
            ' GetFrame(0) is the current method, so the message ends with this class and the
            ' constructor name.
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort is what Sub Main checks to avoid showing a form whose setup failed.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_LU08_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""
        ' strErrMsg is not checked after this call.
        FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg)
    End Sub

    Private Sub FRM_LU08_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        '終了ログ書き込み
        FK01.FK01_WriteOpeLog("終了", "")
    End Sub

    Private Sub FRM_LU08_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' The form is disabled during a search or an export, so F1 is ignored then and a second
        ' run cannot start.
        If Me.Enabled = False Then Exit Sub
        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                ' btnSearch_Click does not use its arguments, so Nothing is passed for both.
                btnSearch_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>一覧の列を定義する</summary>
    Private Sub SetSpdDefine()
        With spdMain_Sheet1
            .OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly
            .RowCount = 0
            ' There are 18 columns: three key columns, then seven sales and eight payment amounts.
            ' ShowData writes m_uriCol and then m_nykCol from column 3, so those lists must keep
            ' this order and count.
            .ColumnCount = m_colTitle.Length
            For ii1 As Integer = 0 To m_colTitle.Length - 1
                .ColumnHeader.Cells(0, ii1).Value = m_colTitle(ii1)
                ' The three key columns are 70 wide and the amount columns 90.
                .Columns(ii1).Width = If(ii1 < 3, 70, 90)
            Next
        End With
    End Sub

    ''' <summary>画面の入力を m_Joken に移す</summary>
    Friend Sub SetJoken()
        With m_Joken
            ' The date text is stored as typed, trimmed; only FncErrCheck validates it.
            .DenYmdFr = txtDenYmdFr.Text.Trim
            .DenYmdTo = txtDenYmdTo.Text.Trim
            .TokskCdFr = txtTokskCdFr.Text.Trim
            .TokskCdTo = txtTokskCdTo.Text.Trim
            .JigyouCd = txtJigyouCd.Text.Trim
            .TikuCd = txtTikuCd.Text.Trim
            .BukaCd = txtBukaCd.Text.Trim
            .TanCd = txtTanCd.Text.Trim
            .HinCd = txtHinCd.Text.Trim
            .Hinmei_Like = txtHinmeiLike.Text.Trim
            ' Math.Max turns -1 (no selection) into 0, the first enum value.
            .Torihiki = CType(Math.Max(cboTorihiki.SelectedIndex, 0), enmJokenTorihiki)
            .groupKey = CType(Math.Max(cboGroupKey.SelectedIndex, 0), enmGroupKey)
            ' A page break needs a key to break on.
            .kaiPage = chkKaiPage.Checked AndAlso .groupKey <> enmGroupKey.none
            .JogaiAllZero = chkJogaiAllZero.Checked
        End With
    End Sub

    ''' <summary>
    ''' 入力チェック。伝票日付は必須 (FncMakeDayList が両方の日付を使う)。0 or -255 with the message.
    ''' </summary>
    Friend Function FncErrCheck(ByRef PO_ErrMsg As String) As Integer
        ' The message is cleared first, so on success the caller gets an empty string.
        PO_ErrMsg = ""
        If txtDenYmdFr.Text.Trim = "" Then
            Me.ActiveControl = txtDenYmdFr
            PO_ErrMsg = "伝票日付(From)の入力は必須です"
        ElseIf txtDenYmdTo.Text.Trim = "" Then
            Me.ActiveControl = txtDenYmdTo
            PO_ErrMsg = "伝票日付(To)の入力は必須です"
        ElseIf txtDenYmdFr.Text.Trim > txtDenYmdTo.Text.Trim Then
            Me.ActiveControl = txtDenYmdFr
            PO_ErrMsg = "伝票日付の範囲指定が不正です"
        Else
            Return 0
        End If
        ' Each failing branch has already moved focus to the offending box before -255 is
        ' returned.
        Return -255
    End Function

    ''' <summary>
    ''' 表示：ワーク作成 → GetData → 一覧表示
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim strErrMsg As String = ""
        Try
            ' Validation runs on the raw text before SetJoken copies anything into m_Joken.
            If FncErrCheck(strErrMsg) < 0 Then Exit Try

            ' Disabling the form also makes KeyDown ignore F1 until Finally re-enables it.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' MakeData and the work-table builders read m_Joken, so it must be filled before they
            ' run.
            SetJoken()

            ' The dialog has three steps, and it is kept in the module field m_frmSyori so
            ' MakeData can call CountUp on it.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"ワーク作成中", "データ取得中", "データ表示中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            m_ds = New DataSet
            ' On failure, strErrMsg already holds MakeData's message, and Finally shows it.
            If MakeData(m_ds, strErrMsg) < 0 Then Exit Try

            ShowData()
            ' No rows is reported as a message; the grid stays empty.
            If spdMain_Sheet1.RowCount = 0 Then
                strErrMsg = "該当するデータがありません"
            End If

        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            ' The dialog is closed on every exit, including after an exception, so it never
            ' outlives the search.
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' この端末・会社のワークを消して、売上・入金の各金額列を作り、印刷データを取得する。
    ''' m_Joken と m_frmSyori が設定されていること。0 or -255 with the message.
    ''' </summary>
    Friend Function MakeData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Only this terminal's and this company's rows are removed, so an earlier run's rows
        ' cannot mix in and other terminals' work is kept. A result below 0 is treated as failure.
        If gcnnMain.RunSql("DELETE FROM WLU08_URI_NIKKEI WHERE TANID = @TANID AND KAISYA_CD = @KAISYA_CD", 0, _
                           New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@TANID", gstrTanmatu), _
                                                         New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd)}) < 0 Then
            PO_ErrMsg = "売上入金日計表ワークの削除に失敗しました"
            Return -255
        End If
        ' Each amount column is built by its own call. The first failure stops the loop and keeps
        ' the callee's message in PO_ErrMsg.
        For Each strCol As String In m_uriCol
            If FncMakeWkTbl_Uri(strCol, PO_ErrMsg) < 0 Then Return -255
        Next
        For Each strCol As String In m_nykCol
            If FncMakeWkTbl_Nyk(strCol, PO_ErrMsg) < 0 Then Return -255
        Next
        ' This moves the dialog past the work-building step before reading the data back.
        m_frmSyori.CountUp(1)
        ' GetData's return code and message pass straight to the caller.
        Return GetData(PO_ds, PO_ErrMsg)
    End Function

    ''' <summary>m_ds の各表（改ページキーごと）を順に一覧に並べる</summary>
    Friend Sub ShowData()
        With spdMain_Sheet1
            ' The grid is cleared before the Nothing check, so a missing data set leaves an empty
            ' list.
            .RowCount = 0
            If m_ds Is Nothing Then Exit Sub
            ' Tables are appended one after another in data set order, so each break key's rows
            ' follow the previous one's.
            For Each dt As DataTable In m_ds.Tables
                For Each dr As DataRow In dt.Rows
                    Dim r As Integer = .RowCount
                    ' The grid grows one row at a time, and r is the index of the new row.
                    .RowCount = r + 1
                    .Cells(r, 0).Value = dr.Item("KEY_NM").ToString
                    .Cells(r, 1).Value = dr.Item("MD").ToString
                    .Cells(r, 2).Value = dr.Item("YOUBI").ToString
                    Dim c As Integer = 3
                    For Each strCol As String In m_uriCol
                        ' Sales columns fill cells from column 3 in m_uriCol order; payment
                        ' columns continue right after them.
                        .Cells(r, c).Value = CDec(dr.Item(strCol))
                        c += 1
                    Next
                    For Each strCol As String In m_nykCol
                        .Cells(r, c).Value = CDec(dr.Item(strCol))
                        c += 1
                    Next
                    ' 合計・会社計の行
                    If dr.Item("YMD").ToString = "" Then .Rows(r).BackColor = FK01.gcolorGokeiBack
                Next
            Next
        End With
    End Sub

    ''' <summary>Excel出力の条件行</summary>
    Friend Function MakePrtJoken() As System.Text.StringBuilder
        ' Setting Length to 0 clears the previous call's text from the shared builder.
        m_prtJoken.Length = 0
        m_prtJoken.AppendLine("伝票日付:" & m_Joken.DenYmdFr & "～" & m_Joken.DenYmdTo & " ")
        m_prtJoken.AppendLine("売上先:" & m_Joken.TokskCdFr & "～" & m_Joken.TokskCdTo & " ")
        m_prtJoken.AppendLine("事業所:" & m_Joken.JigyouCd & " 地区:" & m_Joken.TikuCd & " 部課:" & m_Joken.BukaCd & " 担当:" & m_Joken.TanCd & " ")
        ' The combo's display text is used here, not the enum stored in m_Joken.
        m_prtJoken.AppendLine("取引区分:" & cboTorihiki.Text & " ")
        Return m_prtJoken
    End Function

    Protected Overrides Sub SubF11Syori()
        'エクセル出力
        Dim strErrMsg As String = ""
        Try
            ' The check uses the grid's row count, so only what was displayed can be exported.
            If spdMain_Sheet1.RowCount = 0 Then
                strErrMsg = "出力するデータがありません"
                Exit Try
            End If
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' The log takes its dates from m_Joken, i.e. from the last search, not from the
            ' current text boxes.
            FK01.FK01_WriteOpeLog("エクセル", "伝票日付: " & m_Joken.DenYmdFr & "～" & m_Joken.DenYmdTo)
            ' The grid is exported as shown, with the condition lines from MakePrtJoken.
            SetExceDirectOut(Me, C_MSGBOX_TITLE, spdMain, MakePrtJoken(), strErrMsg)
        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
