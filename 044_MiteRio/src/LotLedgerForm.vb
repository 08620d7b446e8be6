' Shows and prints a ledger of the movements of one lot. The user enters a lot number and picks a
' LOT_RENBAN when several match, and the header labels are then filled from that lot's record.
' Search loads a DataSet in which each table becomes one grid sheet, copied from the hidden
' template sheet 0, with repeated dates and slip numbers left blank. F10 prints or previews and
' F11 writes an Excel file; both go through PrintCommon, which sets the m_Design_* layout fields
' and calls PrintData to lay rows onto a VBReport template, using KaiPage for page breaks and
' PrintKeisen for borders. SubChangeMode marks F10 and F11 usable only in the display mode that a
' successful search sets. The progress form in m_frmSyori is shared by these steps and is closed
' again in each caller's Finally block.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Public Class LotLedgerForm

#Region "【定数宣言】"
    ''' <summary>
    ''' Names of the cell styles that SetSpdDefine registers on the grid and ShowData assigns per
    ''' cell, so the two methods must use the same names.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_KIN As String = "styKin"

    ''' <summary>
    ''' Path of the template workbook, appended to gstrXlsDirNm with its own leading backslash.
    ''' PrintCommon checks that it exists and PrintData opens it as the report file.
    ''' </summary>
    Private Const C_XLS_FMT_FILENM As String = "\FkHb_ListFmtLZ14_LOT台帳.xlsx"

    ''' <summary>
    ''' Used as the report name, as the title of every message box and as the template sheet when
    ''' gunyUSE_SUNPOU_3 is 0. The constant on the next line names the sheet used when it is not 0.
    ''' </summary>
    Private Const C_XLS_SHEET_NM As String = "LOT台帳"
    Private Const C_XLS_SHEET_NM_SUNPOU_3 As String = "LOT台帳寸法３あり"
    ''' <summary>
    ''' Detail area of the template: records start at row 13 and each takes 1 row (C_DSN_ROWS), and
    ''' a page ends at row 60. KaiPage therefore fits 47 records on a page (60 - 13), and F11 passes
    ''' 60 and 13 to the conversion macro.
    ''' </summary>
    Private Const C_DSN_START_ROW As Integer = 13
    Private Const C_DSN_ROWS As Integer = 1
    Private Const C_DSN_PAGEROW As Integer = 60
    ''' <summary>
    ''' Highest grid column index styled in ShowData (columns 0 to 14) and the bordered width used
    ''' by PrintKeisen; the value with the third dimension adds one column.
    ''' </summary>
    Private Const C_DSN_COLS As Integer = 14
    Private Const C_DSN_COLS_SUNPOU_3 As Integer = 15


    ''' <summary>
    ''' Macro workbook in gstrXlsDirNm and the macro that SubF11Syori runs on the written Excel
    ''' file.
    ''' </summary>
    Public Const C_XLS_CONVERT_FILENM As String = "\SeldaFen_HenkanMacro.xlsm"
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"
#End Region

#Region "【変数宣言】"
    'フォームの状態
    Private m_mode As MyMode
    ''' <summary>
    ''' InitErr and Init both leave the grid empty and differ only in whether pnl1 is shown; Hyoji
    ''' is set only after a search succeeds.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0 'データセットしない
        Init = 1    'データセットしない
        Hyoji = 2
    End Enum


    ''' <summary>
    ''' Search result, one DataTable per output sheet; GetItiranData disposes it and replaces it on
    ''' each search, and ShowData and PrintData both read it.
    ''' </summary>
    Private m_ds As DataSet
    ''' <summary>
    ''' Page counter during printing; it is set to 1 on the first page and incremented by KaiPage on
    ''' each break.
    ''' </summary>
    Private m_outPageCount As Integer   '出力したページ数
    ''' <summary>
    ''' Rows written on the current page; KaiPage resets it to 0 on a break, and PrintData uses it
    ''' as the row offset for template cells.
    ''' </summary>
    Private m_xlsOutRowCount As Integer '出力した明細行数

#End Region

    ''' <summary>
    ''' Template name built in the constructor from the program ID and name. SubF11Syori checks that
    ''' this file exists, while PrintCommon checks C_XLS_FMT_FILENM.
    ''' </summary>
    Public m_ExcelTemplateNm As String

    ''' <summary>
    ''' Layout values that PrintCommon copies from the constants before each print. PrintData,
    ''' KaiPage and PrintKeisen read only these fields, so the sheet and column count follow
    ''' gunyUSE_SUNPOU_3.
    ''' </summary>
    Private m_Design_SheetNm As String
    Private m_Design_StartRow As Integer
    Private m_Design_Rows As Integer
    Private m_Design_Cols As Integer
    Private m_Design_PageRow As Integer


    ''' <summary>
    ''' Restores the window and preview settings from the ini file, builds the grid styles and
    ''' blanks the inputs and header labels. Any failure shows a message and sets DialogResult to
    ''' Abort.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Dim strRtn As String = ""
        Dim strVal As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            'フォームの状態をiniファイルから読み込む
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strVal) = 0 And strVal <> "" Then
                ' CStr of the enum gives its numeric text, which matches the integer that
                ' FormClosing writes. A saved maximized state reopens maximized, a saved minimized
                ' state is ignored so the designer size stays, and any other state restores the
                ' saved size and position.
                If strVal = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strVal <> CStr(FormWindowState.Minimized) Then
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strVal) = 0 And strVal <> "" Then
                        Me.Width = CInt(strVal)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strVal) = 0 And strVal <> "" Then
                        Me.Height = CInt(strVal)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strVal) = 0 And strVal <> "" Then
                        Me.Top = CInt(strVal)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strVal) = 0 And strVal <> "" Then
                        Me.Left = CInt(strVal)
                    End If
                End If
            End If

            ' Only a stored "0" turns preview off; a missing key, a failed read or any other value
            ' leaves it on.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", strVal) = 0 And strVal = "0" Then
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            ' The result has the form "FkHb_ListFmt" + gstrPgID + "_" + gstrPgNm + ".xlsx" and is
            ' looked up under gstrXlsDirNm.
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"

            m_Joken.Initialize()

            ReadIni()

            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            ' The grid stays hidden until a search has filled it and btnSearch_Click shows it.
            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill

            ' A failed grid setup leaves the remaining fields holding their designer sample
            ' values, so the form is marked Abort and not shown.
            If SetSpdDefine() <> 0 Then
                Me.DialogResult = DialogResult.Abort
                Exit Sub
            End If

            ' Clears values left by the designer so that no stale lot or warehouse is sent to a
            ' search.
            txtLotNo.MaxLength = 12
            txtLotNo.Text = ""
            lblLotRenban.Text = ""
            txtSoukoCd.Text = ""
            lblSoukoRm.Text = ""

            ' The third dimension is shown only when gunyUSE_SUNPOU_3 is not 0; ShowData hides the
            ' matching grid column and PrintCommon picks the template sheet by the same flag.
            If gunyUSE_SUNPOU_3 = 0 Then
                lblSunpou3Title.Visible = False
                lblSunpou_3_Hd.Visible = False
            End If

            SetHdKoumokuClear()

        Catch ex As Exception
            ' The message carries the exception text plus the class and method name; the Finally
            ' block shows it and aborts the dialog.
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Registers the form as the active program, attaches the shortcut keys and enters Init mode,
    ''' which shows pnl1 and focuses the lot number.
    ''' </summary>
    Private Sub LotLedgerForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strRtn As String = ""

        Try
            Dim rtn As Integer
            ' A negative result returns before SubChangeMode runs, so pnl1 stays hidden as the
            ' constructor left it.
            rtn = FK01_UpdateActivePG(gstrPgID, Me.Handle, strRtn)
            If rtn < 0 Then
                Exit Sub
            End If

            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Logs the close and saves the window state, size, position and preview flag under this form's
    ''' name; the constructor reads these same keys.
    ''' </summary>
    Private Sub LotLedgerForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        FK01_WriteOpeLog("終了", "")

        'フォームの状態をiniファイルに書き込む
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        If chkPreview.Checked Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        WriteIni()

    End Sub

    Private Sub LotLedgerForm_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Keys are ignored while a dropdown is open or while the form is disabled by a running
        ' search or print, so F1 cannot start a second search.
        If GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Not Me.Enabled Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True

                '集計
                Call btnSearch_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Sets up grid behaviour on sheet 0 and registers every named style. Returns 0 only when all
    ''' steps succeed; otherwise it returns -255 after showing the message.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim strRtn As String = ""
        Dim intRtn As Integer = -255

        ' Styles are added in order and the first failure ends the method. Quantity and weight
        ' accept -9,999,999 to 9,999,999 with gKetaSUR_SYOSU_DISP and gKetaJUR_SYOSU_DISP
        ' decimals, unit price accepts up to 999,999,999 with gKetaTANKA_SYOSU_DISP decimals,
        ' dimensions accept 0 to 999,999.99 with 2 decimals, and amount has 0 decimals.
        Try
            With spdMain
                '******************************************************************
                '---プロパティ設定
                .TabStripPolicy = TabStripPolicy.Always
                .TabStripPlacement = TabStripPlacement.Bottom
                SetFocusIndicator(spdMain)
                ChangeInputmap(spdMain)
                .SelectionBlockOptions = SelectionBlockOptions.None
                'セルの背景色等を設定するスタイルを定義するときは、
                'RowColの参照形式をA1形式にしておく必要アリ。
                .Sheets(0).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1

                With .Sheets(0).Models.Selection
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                    .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                End With
                'データ入力モード
                .Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
                .Sheets(0).RowHeader.Visible = False
            End With

            '******************************************************************
            '---スタイル定義
            '******************************************************************

            '文字
            If AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strRtn, 255, True,
                   FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' Exit Try leaves intRtn at -255, and strRtn holds the helper's message for the
                ' Finally block.
                Exit Try
            End If
            '文字_右寄せ
            If AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strRtn, 255, True,
                   FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            '文字_中央寄せ
            If AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_MID, strRtn, 255, True,
                   FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            '数量
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, strRtn,
                    True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            '重量
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, strRtn,
                    True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            '単価
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, strRtn,
                    True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            '寸法
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, strRtn,
                    True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            '金額
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_KIN, 0, -999999999, 9999999999, True, strRtn,
                    True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            '******************************************************************

            spdMain.Sheets(0).RowCount = 0

            ' Reached only when every style was added. Sheet 0 keeps no rows because it serves
            ' only as the template that ShowData copies.
            intRtn = 0

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Opens the detail-condition dialog modally and repeats the search only when it closes with
    ''' OK. The dialog is disposed in Finally either way.
    ''' </summary>
    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click
        Dim strRtn As String = ""

        Dim frm As FRM_LZ14_002 = Nothing

        Try
            frm = New FRM_LZ14_002()
            If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            '再表示
            btnSearch_Click(Nothing, Nothing)


        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

            ' Restores the form when an error occurs during the dialog or during the search it
            ' starts.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If Not (frm Is Nothing) Then
                frm.Dispose()
                frm = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Validates the lot number, loads and shows the data with a two-step progress form, focuses
    ''' the first data sheet and switches to Hyoji mode. The Finally block always re-enables the
    ''' form and closes the progress form if an early exit left it open.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim strRtn As String = ""
        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            If FncErrCheck() < 0 Then
                Exit Sub
            End If

            'Spreadを非表示にする
            spdMain.Visible = False
            Dim i As Integer
            ' Removes index 1 once for each sheet after the first; the remaining sheets shift down
            ' after each removal, so only template sheet 0 is left.
            For i = 1 To spdMain.Sheets.Count - 1
                spdMain.Sheets.RemoveAt(1)
            Next

            ' Two progress steps are shown: step 1 is counted by GetItiranData and step 2 by
            ' ShowData, once per sheet.
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ表示中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            'ログ
            FK01_WriteOpeLog("集計", "LotNo:" & Me.txtLotNo.Text & ", 倉庫コード: " & Me.txtSoukoCd.Text)

            ' GetItiranData already builds the sheets through ShowData, so the call below removes
            ' them and builds them again from the same m_ds.
            If GetItiranData() < 0 Then
                Exit Sub
            End If

            If ShowData() < 0 Then
                Exit Sub
            End If


            '明細の最初のセルにフォーカスをセット
            If spdMain.Sheets.Count > 1 Then
                spdMain.ActiveSheet = spdMain.Sheets(1)
                spdMain.ActiveSheet.SetActiveCell(0, 1)
                spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

                spdMain.ActiveSheet.SetActiveCell(0, 0)
                spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            Else
                ' With no result tables, the empty template sheet is shown instead.
                spdMain.Sheets(0).Visible = True
                spdMain.ActiveSheet = spdMain.Sheets(0)
            End If

            '最前面に表示
            spdMain.Visible = True
            FK01_FncToTopGamen(Me.Handle, strRtn)
            m_frmSyori.Close()
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            ' The inner Try ignores errors so that closing the progress form cannot keep the form
            ' from being re-enabled.
            Try
                If Not (m_frmSyori Is Nothing) Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when the lot number is non-blank after trimming; otherwise it focuses the field,
    ''' shows the prompt and returns -255.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Dim strRtn As String = ""
        Dim intRtn As Integer = -255
        Try
            If Trim(txtLotNo.Text) = "" Then
                Me.ActiveControl = txtLotNo
                strRtn = "LOTNoを入力してください"
            Else
                intRtn = 0
                Exit Try
            End If

            ' The form is re-enabled before the message box because btnSearch_Click disabled it
            ' before calling this method.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Cleared so that the Finally block does not show the same prompt a second time.
            strRtn = ""

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Copies the inputs into m_Joken, reloads m_ds through GetData, builds the sheets and counts
    ''' progress step 1. Returns 0 only if none of these steps fails or is cancelled.
    ''' </summary>
    Private Function GetItiranData() As Integer
        Dim strRtn As String = ""
        Dim intRtn As Integer = -255

        Try

            '検索条件の設定
            With m_Joken
                .LotNo = txtLotNo.Text
                ' lblLotRenban is filled by SetHeaderLotInfo after a lot has been chosen; while it
                ' is blank, CInt throws and the Catch reports the error with -255.
                .LotRenban = CInt(lblLotRenban.Text)
                .SoukoCd = Trim(txtSoukoCd.Text)
            End With

            m_frmSyori.SetBarValue(1, 0, 0)

            ' The previous result is disposed before it is replaced, so each search starts with an
            ' empty DataSet.
            If Not (m_ds Is Nothing) Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' GetData fills m_ds from m_Joken; a negative result ends the method with its message
            ' in strRtn.
            If GetData(m_ds, strRtn) < 0 Then
                Exit Try
            End If

            ' ShowData returns 0 on success, which converts to False; its -255 converts to True
            ' and ends this method.
            If ShowData() Then
                Exit Try
            End If

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            ' DoEvents lets the progress form register a cancel click; a cancel turns into a
            ' message and a -255 return.
            If m_frmSyori.CancelClicked Then
                strRtn = "処理を中止しました。"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn
    End Function

    '一覧表の表示
    Private Function ShowData() As Integer
        ' Builds one visible sheet for each table in m_ds from template sheet 0 and fills it row
        ' by row. Returns 0 on success, and -255 when a copy fails, the user cancels or an
        ' exception occurs.
        Dim strRtn As String = ""
        Dim intRtn As Integer = -255        'エラー：異常終了

        Dim strNyusyutuGaisyaNm As String = ""

        ' Keys of the previous row, used to blank repeated dates and slip numbers. They are not
        ' reset between tables, so the comparison carries over from the last row of one sheet to
        ' the first row of the next.
        Dim strOld_InoutDate As String = ""
        Dim strOld_DenNo As String = ""
        Dim strOld_DenBnrCd As String = ""

        Try
            '表示状態を一旦消す(描画が早くなる)
            With spdMain.Sheets(0)
                .Visible = False
                .SheetName = C_XLS_SHEET_NM
            End With

            '古いシートを削除

            Dim r As Integer
            ' Deletes from the end backwards so that the indexes still to be removed stay valid;
            ' template sheet 0 is kept.
            For r = spdMain.Sheets.Count - 1 To 1 Step -1
                spdMain.Sheets.RemoveAt(r)
            Next

            '検索結果のテーブルの数だけシートを作成する
            For r = 0 To m_ds.Tables.Count - 1
                'シートの作成
                Dim newSheetView As SheetView = Nothing
                ' Copies the template by serializing sheet 0 to XML and loading it back as a new
                ' SheetView, so styles and columns carry over without sharing the original object.
                newSheetView = CType(FarPoint.Win.Serializer.LoadObjectXml(GetType(SheetView), FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(0), "CopySheet"), "CopySheet"), SheetView)
                If newSheetView Is Nothing Then
                    strRtn = "シートのコピーに失敗しました"
                    Exit Try
                End If

                'シートの名前が一緒だと複製できない。

                newSheetView.SheetName = CheckSameSheetNm(spdMain, m_ds.Tables(r).TableName, False, 0)
                newSheetView.Visible = True
                'シートのコピー
                spdMain.Sheets.Add(newSheetView)
                spdMain.ActiveSheet = spdMain.Sheets(spdMain.Sheets.Count - 1)

                spdMain.ActiveSheet = spdMain.Sheets(spdMain.Sheets.Count - 1)
                With spdMain.ActiveSheet
                    '行数をクリア
                    .RowCount = 0

                    '行のヘッダーを非表示とする
                    .RowHeader.Visible = False

                    'データセットの取得
                    Dim dt As DataTable = m_ds.Tables(r)

                    Dim rowIdx As Integer = 0
                    Dim i As Integer
                    For i = 0 To dt.Rows.Count - 1
                        '行を追加
                        .AddRows(.RowCount, 1)
                        rowIdx = .RowCount - 1
                        ' Every column 0 to C_DSN_COLS starts as plain text; the lines below
                        ' override the columns that enmCol maps to right-aligned text, dimensions,
                        ' quantity, weight, centred text, unit price and amount.
                        .Cells(rowIdx, 0, rowIdx, C_DSN_COLS).StyleName = C_STYLENAME_TEXT

                        .Cells(rowIdx, 1).StyleName = C_STYLENAME_TEXT_RIGHT
                        .Cells(rowIdx, 2, rowIdx, 5).StyleName = C_STYLENAME_SUNPOU

                        .Cells(rowIdx, 9).StyleName = C_STYLENAME_SUR
                        .Cells(rowIdx, 10).StyleName = C_STYLENAME_JUR
                        .Cells(rowIdx, 11).StyleName = C_STYLENAME_TEXT_MID

                        .Cells(rowIdx, 12).StyleName = C_STYLENAME_TANKA

                        .Cells(rowIdx, 13).StyleName = C_STYLENAME_KIN

                        '日付
                        If strOld_InoutDate <> dt.Rows(i)("INOUT_YMD").ToString Then
                            .Cells(rowIdx, enmCol.INOUT_YMD).Text = Com06_DayFmt(dt.Rows(i)("INOUT_YMD").ToString)
                        End If

                        ' The slip number is blanked only when both DEN_BNR_CD and DEN_NO match
                        ' the previous row: (5,100), (5,100), (K,100) show 100, blank, 100.
                        If Not (strOld_DenBnrCd = dt.Rows(i)("DEN_BNR_CD").ToString And strOld_DenNo = dt.Rows(i)("DEN_NO").ToString) Then
                            .Cells(rowIdx, enmCol.DEN_NO).Text = dt.Rows(i)("DEN_NO").ToString
                        End If

                        '寸法
                        .Cells(rowIdx, enmCol.SUNPOU_1).Value = dt.Rows(i)("SUNPOU_1").ToString
                        .Cells(rowIdx, enmCol.SUNPOU_2).Value = dt.Rows(i)("SUNPOU_2").ToString
                        .Cells(rowIdx, enmCol.SUNPOU_3).Value = dt.Rows(i)("SUNPOU_3").ToString
                        .Cells(rowIdx, enmCol.SUNPOU_4).Value = dt.Rows(i)("SUNPOU_4").ToString

                        '伝区
                        .Cells(rowIdx, enmCol.DENKU_RM).Text = dt.Rows(i)("DENKU_RM").ToString

                        '入出庫相手
                        If Trim(dt.Rows(i)("SYU_SOUKO_RM").ToString) <> "" AndAlso Trim(dt.Rows(i)("NYU_SOUKO_RM").ToString) <> "" Then
                            '倉庫in-out
                            strNyusyutuGaisyaNm = Trim(dt.Rows(i)("SYU_SOUKO_RM").ToString) & " → " & Trim(dt.Rows(i)("NYU_SOUKO_RM").ToString)
                        Else
                            ' When both warehouse names are present the row is a transfer and
                            ' shows "from → to". Otherwise code K shows KAKOU_RM, and any other
                            ' code joins SIRSK_RM and TOKSK_RM with no separator, so whichever of
                            ' the two is filled appears.
                            If dt.Rows(i)("DEN_BNR_CD").ToString = "K" Then
                                '加工先
                                strNyusyutuGaisyaNm = Trim(dt.Rows(i)("KAKOU_RM").ToString)
                            Else
                                'その他 仕入先 + 得意先
                                strNyusyutuGaisyaNm = Trim(dt.Rows(i)("SIRSK_RM").ToString) & Trim(dt.Rows(i)("TOKSK_RM").ToString)
                            End If
                        End If
                        .Cells(rowIdx, enmCol.INOUT_NM).Text = strNyusyutuGaisyaNm

                        '倉庫
                        .Cells(rowIdx, enmCol.SOUKO_RM).Text = dt.Rows(i)("SOUKO_RM").ToString

                        '員数
                        .Cells(rowIdx, enmCol.INSU).Value = dt.Rows(i)("SUR")

                        '重量
                        .Cells(rowIdx, enmCol.JUR).Value = dt.Rows(i)("JUR")

                        '備考
                        .Cells(rowIdx, enmCol.BIKOU).Text = dt.Rows(i)("BIKOU").ToString

                        ' Only rows with code "5" get the price kind, unit price and amount; the
                        ' cells of all other rows stay empty.
                        If dt.Rows(i)("DEN_BNR_CD").ToString = "5" Then
                            '売上単位が売上の場合は売上単価と売上金額を表示
                            '単区
                            .Cells(rowIdx, enmCol.TANKA_KBN).Text = dt.Rows(i)("G_TANKA_KBN").ToString

                            '売上単価
                            .Cells(rowIdx, enmCol.URI_TANKA).Value = dt.Rows(i)("URI_TANKA")

                            '売上金額
                            .Cells(rowIdx, enmCol.URI_KIN).Value = dt.Rows(i)("URI_KIN")
                        End If

                        ' Raw values are stored, not the formatted date, so the comparison in the
                        ' next row uses the same form.
                        strOld_InoutDate = dt.Rows(i)("INOUT_YMD").ToString
                        strOld_DenNo = dt.Rows(i)("DEN_NO").ToString
                        strOld_DenBnrCd = dt.Rows(i)("DEN_BNR_CD").ToString

                    Next i
                    ' Runs for each table: the template stays hidden and index 1, the first data
                    ' sheet, becomes active again.
                    spdMain.Sheets(0).Visible = False
                    spdMain.ActiveSheetIndex = 1
                    '寸法３に関するセルの表示・非表示は、描画時間を短縮するため、コピー元で処理せず、コピー後のシートに対して行う
                    If gunyUSE_SUNPOU_3 = 0 Then
                        .Columns(enmCol.SUNPOU_3).Visible = False
                    End If
                End With

                ' Counts progress step 2 once per sheet, and DoEvents lets a cancel click end the
                ' build between sheets.
                m_frmSyori.CountUp(2)
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    strRtn = "処理を中止しました。"
                    Exit Try
                End If
            Next r
            intRtn = 0

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn
    End Function

    'フォームの状態に応じてコントロールの表示/非表示
    Private Sub SubChangeMode(PI_Mode As MyMode)
        ' Sets panel visibility, function-key states and focus for the requested mode and stores
        ' it in m_mode. F5 to F9 are out of use in every mode.
        Dim strRtn As String = ""
        Try

            '画面の状態変更
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False

                    '左下黄色ボタン
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    pnl1.Visible = True

                    '左下黄色ボタン
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                    Me.ActiveControl = txtLotNo

                Case MyMode.Hyoji
                    '左下黄色ボタン
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    ' F10 (print) and F11 (Excel) become usable only here, after a search, because
                    ' both output the data loaded in m_ds.
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.CanUse)

                    spdMain.Visible = True

                    ' Focus moves to the grid so the user can scroll the results at once.
                    Me.ActiveControl = spdMain

                Case Else
                    strRtn = "入力パラメータが不正です。" & vbNewLine &
                    "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"

            End Select

            '現在のモードの保存
            m_mode = PI_Mode

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub



    ''' <summary>
    ''' The base class's F5, F6, F8 and F9 hooks do nothing on this form.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
    End Sub

    Protected Overrides Sub SubF6Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    ''' Chooses a printer, logs the action, builds the report through PrintCommon and then shows a
    ''' preview or prints directly, depending on chkPreview.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        Dim strRtn As String = ""

        Try
            'カーソルの変更
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            'プレビュー表示するプリンタの項目名を編集する
            Dim Zenkai_PrinterName As String = ""
            Dim fl_Waring As Boolean = False
            Dim strNrtPrinterNm As String = ""
            ' The ini value is handed to Com02_CheckWanPrinter, which returns the printer to use
            ' and fills strNrtPrinterNm and fl_Waring.
            Call Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", Zenkai_PrinterName)

            Dim cpn As String = ""
            cpn = Com02_CheckWanPrinter(Zenkai_PrinterName, strNrtPrinterNm, fl_Waring)
            ' An empty result falls back to strNrtPrinterNm. If that is also empty, printing stops
            ' only when preview is off, because a preview can still open without a printer.
            If cpn = "" Then
                '既定のプリンタ変更がOKだった場合
                cpn = strNrtPrinterNm
                If Not chkPreview.Checked And cpn = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf _
                            & "プリンタを設定してください", C_XLS_SHEET_NM, MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If


            ' The chosen printer becomes the default before the report is built.
            FK01_SetDefaultPrinter(cpn)

            'ログ
            FK01_WriteOpeLog("印刷", "LotNo:" & Me.txtLotNo.Text & ", 倉庫コード: " & Me.txtSoukoCd.Text)

            '印刷処理の共通化
            If PrintCommon(False, strRtn) < 0 Then
                Exit Sub
            Else
                ' XlsxReport1 now holds the filled report. The preview form gets its document,
                ' with a path in gstrMyTmpDirNm, and either shows it modally or prints straight to
                ' cpn.
                Dim frmPreview As FRM_COM01_Preview
                frmPreview = New FRM_COM01_Preview(C_XLS_SHEET_NM, gstrMyTmpDirNm & "\" & "LOT台帳", cpn)
                frmPreview.SetDocument(XlsxReport1.GetDocument(C_XLS_SHEET_NM))
                If chkPreview.Checked Then
                    frmPreview.ShowDialog(Me)
                Else
                    frmPreview.PrintDirect()
                End If

                frmPreview.Dispose()
                frmPreview = Nothing
            End If

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            Try
                ' Closes the progress form if PrintCommon failed after opening it; errors during
                ' the close are ignored so the form is always re-enabled.
                If Not (m_frmSyori Is Nothing) Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Asks for a save path, writes the report as an Excel file, runs the conversion macro on that
    ''' file and opens it. Every early exit goes through Finally, which re-enables the form and
    ''' shows any message in strRtn.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

        Dim strRtn As String = ""
        Dim strFILE As String = ""
        Dim strDirNm As String = ""
        Dim strFileNm As String = ""

        Dim strFilePath As String

        Try

            '明細行がない場合
            If spdMain.ActiveSheet.RowCount = 0 Then
                ' Exit Sub still runs the Finally block, which shows this message.
                strRtn = "出力するデータがありません"
                Exit Sub
            End If

            '*****************************************************
            'INIファイルから保存先のフォルダパスを取得する
            strFilePath = ""
            ' A saved path gives only the folder. The file name is always reset to LOT台帳.xlsx, and
            ' if the path cannot be split the folder falls back to gstrMyTmpDirNm.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "XlsPath", strFILE) = 0 And strFILE <> "" Then
                strFilePath = strFILE

                '前回保存ファイルが存在する場合
                Dim intSep As Integer = Com05_PathSeparate(strFilePath, strDirNm, strFileNm)
                strFileNm = "LOT台帳.xlsx"
                If intSep < 0 Then
                    strDirNm = gstrMyTmpDirNm
                    strFileNm = "LOT台帳.xlsx"
                End If
            Else
                ' Without a saved path, the dialog starts in gstrMyTmpDirNm with the default file
                ' name.
                strFilePath = gstrMyTmpDirNm & "\LOT台帳.xlsx"
                strDirNm = gstrMyTmpDirNm
                strFileNm = "LOT台帳.xlsx"

            End If

            '保存先ファイルを指定する
            If COM08_ShowOpenFileDialog("保存先のファイルを指定してください", strFileNm, strDirNm, strFilePath, strRtn) < 0 Then
                Exit Sub
            End If
            ' The chosen path is saved at once, so the next export starts there even if this one
            ' fails.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "XlsPath", strFilePath)

            'カーソルの変更
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'デザインファイルの存在チェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                ' This checks the per-program template name built in the constructor; PrintCommon
                ' then checks C_XLS_FMT_FILENM separately.
                strRtn = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            'ログ
            FK01_WriteOpeLog("エクセル", "LotNo:" & Me.txtLotNo.Text & ", 倉庫コード: " & Me.txtSoukoCd.Text)

            '印刷処理の共通化
            If PrintCommon(True, strRtn) < 0 Then
                Exit Sub
            Else

                'エクセルファイル出力
                Dim frmPreview As FRM_COM01_Preview
                ' Writes the filled report to strFilePath without a printer; the inner Finally
                ' disposes the preview form even if the export throws.
                frmPreview = New FRM_COM01_Preview(C_XLS_SHEET_NM, strFilePath, "")
                Try
                    frmPreview.SetDocument(XlsxReport1.GetDocument(C_XLS_SHEET_NM))
                    frmPreview.ExcelOutDirect()

                Finally
                    frmPreview.Dispose()
                End Try
            End If

            '******************************************************************
            '　Wizardマクロを呼び出して、Wizard形式にする
            '******************************************************************
            FK01_FncToTopGamen(Me.Handle, "")
            ' A new progress form covers the macro run, because PrintCommon has already closed its
            ' own.
            m_frmSyori = New FRM_COM09_001(Me, True, {"エクセル編集中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ' The macro receives the file path, the page length of 60 rows and the start row 13,
            ' the same layout that KaiPage and PrintKeisen use; a nonzero result leaves its
            ' message in strRtn.
            If COM08_RunMacro2(gstrXlsDirNm, C_XLS_CONVERT_FILENM, C_XLS_CONVERT_MACRONM, strFilePath,
                 strRtn, {strFilePath,
                     CStr(C_DSN_PAGEROW),          'ページ行数
                     CStr(C_DSN_START_ROW)         '開始行
                     }) <> 0 Then
                Exit Try
            End If
            m_frmSyori.CountUp(0)

            FK01_FncToTopGamen(Me.Handle, strRtn)
            m_frmSyori.Close()
            m_frmSyori = Nothing

            ' Opens the finished file in the application registered for .xlsx.
            Process.Start(strFilePath)

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            Try
                ' m_frmSyori is usually Nothing here after a success; the inner Try ignores the
                ' resulting error so that the cleanup below still runs.
                FK01_FncToTopGamen(Me.Handle, "")
                m_frmSyori.Close()
                m_frmSyori = Nothing
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    '印刷処理の共通化
    Protected Function PrintCommon(PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Checks the template, opens a progress form, sets the layout fields by gunyUSE_SUNPOU_3
        ' and runs PrintData. Returns 0 with an empty PO_ErrMsg on success; on failure it returns
        ' -255 and may leave the progress form open for the caller's Finally to close.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            'デザインファイルの存在チェック
            If Com05_CheckFileExist(gstrXlsDirNm & C_XLS_FMT_FILENM, False) <> 0 Then
                ' PO_ErrMsg is returned to the caller, which shows it; this method shows no
                ' message itself.
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & "FkHb_ListFmtLZ14_LOT台帳.xlsx)"
                Exit Try
            End If

            m_frmSyori = New FRM_COM09_001(Me, True, {"データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)
            ' m_Design_* must be set before PrintData runs, because PrintData, KaiPage and
            ' PrintKeisen read only these fields.
            m_outPageCount = 0
            m_Design_StartRow = C_DSN_START_ROW
            m_Design_Rows = C_DSN_ROWS
            m_Design_PageRow = C_DSN_PAGEROW
            ' With the third dimension the template sheet has one more column, so PrintKeisen's
            ' border reaches column 15 instead of 14.
            If gunyUSE_SUNPOU_3 = 0 Then
                m_Design_Cols = C_DSN_COLS
                m_Design_SheetNm = C_XLS_SHEET_NM
            Else
                m_Design_Cols = C_DSN_COLS_SUNPOU_3
                m_Design_SheetNm = C_XLS_SHEET_NM_SUNPOU_3
            End If

            If PrintData(PI_ForExcel) < 0 Then
                Exit Try
            End If

            FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)

            m_frmSyori.Close()
            m_frmSyori = Nothing
            intRtn = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        End Try

        Return intRtn
    End Function

    '****************************************************************
    '********** 詳細印刷
    '****************************************************************

    Private Function PrintData(PI_ForExcel As Boolean) As Integer
        ' Writes every table of m_ds onto one paged report: header cells on each page, then one
        ' template row per record with formats, values and borders. Returns 0 on success; on a
        ' failure, cancel or exception it shows the message and returns -255.
        Dim strRtn As String = ""
        Dim dtHeader As DataTable
        Dim idx As Integer

        Dim intRtn As Integer = -255

        Dim strOld_InoutDate As String = ""
        Dim strOld_DenNo As String = ""
        Dim strOld_DenBnrCd As String = ""

        Dim strNyusyutuGaisyaNm As String = ""

        Try
            With XlsxReport1
                m_frmSyori.SetBarValue((m_ds.Tables.Count - 1), 0, 0)
                ' Opens the template and starts the first page from m_Design_SheetNm; the later
                ' calls to Cell fill named "**" cells on that page.
                .FileName = gstrXlsDirNm & C_XLS_FMT_FILENM
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.ByPage, C_XLS_SHEET_NM)  '連番だが意味なし
                .Report.File()
                .Page.Start(m_Design_SheetNm, "1")
                .Page.Repeat(1, m_Design_PageRow)

                ' Both counters start at zero, so the first table with rows fills the page already
                ' started instead of breaking.
                m_xlsOutRowCount = 0
                m_outPageCount = 0

                Dim r As Integer
                For r = 0 To m_ds.Tables.Count - 1

                    dtHeader = m_ds.Tables(r)
                    ' A table with no rows produces no page but still counts one progress step.
                    If dtHeader.Rows.Count <> 0 Then

                        ' The first table with rows fills the header on the page already open;
                        ' each later table forces a new page through KaiPage(True), so every table
                        ' starts on its own page.
                        If m_outPageCount = 0 Then
                            'ページカウント0ページ目は既に出来上がっている物を使用
                            m_outPageCount = 1

                            '会社コード(0ページ目の行を指定する)
                            .Cell("**会社コード", 0, 0).Value = gstrKaiCd
                            .Cell("**会社略名", 0, 0).Value = gstrKaiRyk
                            .Cell("**作成日", 0, 0).Value = Format(Now, "yyyy/MM/dd") & "作成"

                            .Cell("**Hd_LOTNo", 0, 0).Value = txtLotNo.Text & "(" & lblLotRenban.Text & ")"
                            .Cell("**Hd_商品", 0, 0).Value = lblHinRm_Hd.Text
                            .Cell("**Hd_仕入先", 0, 0).Value = lblSirskRm_Hd.Text
                            .Cell("**Hd_仕入日", 0, 0).Value = lblSirYmd_Hd.Text
                            .Cell("**Hd_倉庫", 0, 0).Value = lblSoukoRm_Hd.Text

                            .Cell("**Hd_伝区", 0, 0).Value = lblDenkuRm_Hd.Text
                            .Cell("**Hd_寸法１", 0, 0).Value = lblSunpou_1_Hd.Text
                            .Cell("**Hd_寸法２", 0, 0).Value = lblSunpou_2_Hd.Text
                            .Cell("**Hd_寸法３", 0, 0).Value = lblSunpou_3_Hd.Text
                            .Cell("**Hd_寸法４", 0, 0).Value = lblSunpou_4_Hd.Text

                            .Cell("**Hd_仕入員数", 0, 0).Value = lblSirInsu_Hd.Text
                            .Cell("**Hd_仕入重量", 0, 0).Value = lblSirJur_Hd.Text
                            .Cell("**Hd_仕入単価", 0, 0).Value = lblSirTanka_Hd.Text
                            .Cell("**Hd_原単価区分", 0, 0).Value = lblGTankaKbn_Hd.Text
                            .Cell("**Hd_仕入金額", 0, 0).Value = lblSirKin_Hd.Text


                            .Cell("**Hd_員数原単価", 0, 0).Value = lblGenTnkSur_Hd.Text
                            .Cell("**Hd_重量原単価", 0, 0).Value = lblGenTnkJur_Hd.Text
                            .Cell("**Hd_ﾐﾙｼｰﾄNo", 0, 0).Value = lblMillNo_Hd.Text

                            '改シート用キー
                            If PI_ForExcel Then
                                ' Only Excel output writes this key, which the template uses to
                                ' split sheets; printed output leaves it empty.
                                .Cell("**エクセル出力時改シート名", 0, 0).Value = gstrKaiCd
                            End If


                        Else
                            'ページカウント１ページ目以降は、改ページを行う
                            KaiPage(True)

                        End If

                        '一覧
                        Dim i As Integer
                        For i = 0 To dtHeader.Rows.Count - 1
                            '改ページ処理
                            KaiPage(False)

                            ' KaiPage may start a page and reset m_xlsOutRowCount to 0, so the row
                            ' offset must be read after it.
                            idx = m_xlsOutRowCount

                            ' Number formats are set on every row before its values, using the
                            ' same decimal settings as the grid.
                            .Cell("**員数", 0, idx).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**重量", 0, idx).Attr.Format = gstrFmtJurSyosuDisp
                            .Cell("**(在庫)員数", 0, idx).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**(在庫)重量", 0, idx).Attr.Format = gstrFmtJurSyosuDisp
                            .Cell("**売上単価", 0, idx).Attr.Format = gstrFmtTankaSyosuDisp
                            .Cell("**売上金額", 0, idx).Attr.Format = "#,##"

                            ' Dimensions always print with two decimals, e.g. 1234.5 appears as
                            ' 1,234.50.
                            .Cell("**寸法１", 0, idx).Attr.Format = "#,##0." & New String("0"c, 2)
                            .Cell("**寸法２", 0, idx).Attr.Format = "#,##0." & New String("0"c, 2)
                            .Cell("**寸法３", 0, idx).Attr.Format = "#,##0." & New String("0"c, 2)
                            .Cell("**寸法４", 0, idx).Attr.Format = "#,##0." & New String("0"c, 2)

                            '日
                            If strOld_InoutDate <> dtHeader.Rows(i)("INOUT_YMD").ToString Then
                                .Cell("**日付", 0, idx).Value = Com06_DayFmt(dtHeader.Rows(i)("INOUT_YMD").ToString)
                            End If

                            If Not (strOld_DenBnrCd = dtHeader.Rows(i)("DEN_BNR_CD").ToString And strOld_DenNo = dtHeader.Rows(i)("DEN_NO").ToString) Then
                                .Cell("**伝票No", 0, idx).Value = dtHeader.Rows(i)("DEN_NO").ToString
                            End If

                            '寸法
                            .Cell("**寸法１", 0, idx).Value = dtHeader.Rows(i)("SUNPOU_1").ToString
                            .Cell("**寸法２", 0, idx).Value = dtHeader.Rows(i)("SUNPOU_2").ToString
                            .Cell("**寸法３", 0, idx).Value = dtHeader.Rows(i)("SUNPOU_3").ToString
                            .Cell("**寸法４", 0, idx).Value = dtHeader.Rows(i)("SUNPOU_4").ToString

                            '伝区
                            .Cell("**伝区", 0, idx).Value = dtHeader.Rows(i)("DENKU_RM").ToString

                            '入出庫先
                            If Trim(dtHeader.Rows(i)("SYU_SOUKO_RM").ToString) <> "" AndAlso Trim(dtHeader.Rows(i)("NYU_SOUKO_RM").ToString) <> "" Then
                                '倉庫in-out
                                strNyusyutuGaisyaNm = Trim(dtHeader.Rows(i)("SYU_SOUKO_RM").ToString) & " → " & Trim(dtHeader.Rows(i)("NYU_SOUKO_RM").ToString)
                            Else
                                ' Same counterparty rule as ShowData: a transfer shows "from →
                                ' to", code K shows KAKOU_RM, and any other code joins SIRSK_RM
                                ' and TOKSK_RM.
                                If dtHeader.Rows(i)("DEN_BNR_CD").ToString = "K" Then
                                    '加工先
                                    strNyusyutuGaisyaNm = Trim(dtHeader.Rows(i)("KAKOU_RM").ToString)
                                Else
                                    strNyusyutuGaisyaNm = Trim(dtHeader.Rows(i)("SIRSK_RM").ToString) & Trim(dtHeader.Rows(i)("TOKSK_RM").ToString)
                                End If
                            End If
                            .Cell("**入出庫先", 0, idx).Value = strNyusyutuGaisyaNm

                            '倉庫
                            .Cell("**倉庫", 0, idx).Value = dtHeader.Rows(i)("SOUKO_RM").ToString

                            '員数
                            .Cell("**(在庫)員数", 0, idx).Value = dtHeader.Rows(i)("SUR")

                            '重量
                            .Cell("**(在庫)重量", 0, idx).Value = dtHeader.Rows(i)("JUR")

                            '備考
                            .Cell("**備考", 0, idx).Value = dtHeader.Rows(i)("BIKOU").ToString

                            ' Only code "5" records print the price kind, unit price and amount.
                            If dtHeader.Rows(i)("DEN_BNR_CD").ToString = "5" Then
                                '売上単位が売上の場合は売上単価と売上金額を表示
                                '単区
                                .Cell("**単区", 0, idx).Value = dtHeader.Rows(i)("G_TANKA_KBN").ToString

                                '売上単価
                                .Cell("**売上単価", 0, idx).Value = dtHeader.Rows(i)("URI_TANKA")

                                '売上金額
                                .Cell("**売上金額", 0, idx).Value = dtHeader.Rows(i)("URI_KIN")
                            End If


                            strOld_InoutDate = dtHeader.Rows(i)("INOUT_YMD").ToString
                            strOld_DenNo = dtHeader.Rows(i)("DEN_NO").ToString
                            strOld_DenBnrCd = dtHeader.Rows(i)("DEN_BNR_CD").ToString
                            ' Borders are drawn for the current row before the counter advances,
                            ' since PrintKeisen derives its row from m_xlsOutRowCount.
                            If PrintKeisen() < 0 Then
                                Exit Try
                            End If
                            m_xlsOutRowCount += m_Design_Rows
                        Next i
                    End If
                    ' Progress advances once per table, and DoEvents lets a cancel stop the output
                    ' between tables.
                    m_frmSyori.CountUp(0)
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        strRtn = "処理を中止しました。"
                        Exit Try
                    End If
                Next r

                ' Closing the page and the report completes the document that the callers take
                ' from XlsxReport1.
                .Page.End()
                .Report.End()
            End With
            intRtn = 0

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            Try
                ' Ending the page and report again ensures that an early exit still closes them;
                ' on the normal path the repeated calls' errors are ignored.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try


            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' Starts a new page when it is forced or when the next record would pass m_Design_PageRow. It
    ''' refills every header cell, resets the row counter and returns True only when a page was
    ''' started.
    ''' </summary>
    Private Function KaiPage(PI_MustKaiPage As Boolean) As Boolean

        Dim blnRtn As Boolean = False
        Dim idx As Integer

        ' Maps the record count to a sheet row: with start row 13 and page row 60, counts 0 to 46
        ' give rows 13 to 59 and stay on the page, while count 47 gives 60 and breaks.
        idx = m_xlsOutRowCount + m_Design_StartRow
        With XlsxReport1
            If PI_MustKaiPage Or
                     idx >= m_Design_PageRow Or
                     idx + (m_Design_Rows - 1) > m_Design_PageRow Then
                .Page.Next(True)   '強制改頁する
                ' Header values are written again because each new page starts from a fresh copy
                ' of the template rows.
                .Page.Repeat(1, m_Design_PageRow)

                '会社コード
                .Cell("**会社コード", 0, 0).Value = gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = gstrKaiRyk
                .Cell("**作成日", 0, 0).Value = Format(Now, "yyyy/MM/dd") & "作成"

                .Cell("**Hd_LOTNo", 0, 0).Value = txtLotNo.Text & "(" & lblLotRenban.Text & ")"
                .Cell("**Hd_商品", 0, 0).Value = lblHinRm_Hd.Text
                .Cell("**Hd_仕入先", 0, 0).Value = lblSirskRm_Hd.Text
                .Cell("**Hd_仕入日", 0, 0).Value = lblSirYmd_Hd.Text
                .Cell("**Hd_倉庫", 0, 0).Value = lblSoukoRm_Hd.Text

                .Cell("**Hd_伝区", 0, 0).Value = lblDenkuRm_Hd.Text
                .Cell("**Hd_寸法１", 0, 0).Value = lblSunpou_1_Hd.Text
                .Cell("**Hd_寸法２", 0, 0).Value = lblSunpou_2_Hd.Text
                .Cell("**Hd_寸法３", 0, 0).Value = lblSunpou_3_Hd.Text
                .Cell("**Hd_寸法４", 0, 0).Value = lblSunpou_4_Hd.Text

                .Cell("**Hd_仕入員数", 0, 0).Value = lblSirInsu_Hd.Text
                .Cell("**Hd_仕入重量", 0, 0).Value = lblSirJur_Hd.Text
                .Cell("**Hd_仕入単価", 0, 0).Value = lblSirTanka_Hd.Text
                .Cell("**Hd_原単価区分", 0, 0).Value = lblGTankaKbn_Hd.Text
                .Cell("**Hd_仕入金額", 0, 0).Value = lblSirKin_Hd.Text

                .Cell("**Hd_員数原単価", 0, 0).Value = lblGenTnkSur_Hd.Text
                .Cell("**Hd_重量原単価", 0, 0).Value = lblGenTnkJur_Hd.Text
                .Cell("**Hd_ﾐﾙｼｰﾄNo", 0, 0).Value = lblMillNo_Hd.Text

                m_xlsOutRowCount = 0
                m_outPageCount += 1

                blnRtn = True

            End If
        End With
        Return blnRtn
    End Function

    ''' <summary>
    ''' Draws thin black borders around the current record's row across all design columns. Returns
    ''' 0 or, on an exception, -255 after a message.
    ''' </summary>
    Private Function PrintKeisen() As Integer
        Dim strRtn As String = ""
        Dim intRtn As Integer = -255

        Try
            With XlsxReport1
                '線周りの指定
                Dim BDR_STYLE As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Thin
                Dim intColLeft As Integer = 1
                ' Start row plus count minus 1: count 0 gives row 12 and count 46 gives row 58.
                Dim intRowTop As Integer = m_Design_StartRow + m_xlsOutRowCount - 1
                ' Left column 1 plus 14 columns minus 1 gives 14, or 15 on the sheet with the
                ' third dimension.
                Dim intColRight As Integer = intColLeft + m_Design_Cols - 1
                Dim intRowButtom As Integer = intRowTop + (m_Design_Rows - 1)

                ' Right edges applied over the whole range draw the lines between columns; the
                ' calls below add the outer top, bottom, left and right edges.
                .Pos(intColLeft, intRowTop, intColRight, intRowButtom).Attr.LineRight(BDR_STYLE, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(intColLeft, intRowTop, intColRight, intRowTop).Attr.LineTop(BDR_STYLE, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(intColLeft, intRowButtom, intColRight, intRowButtom).Attr.LineBottom(BDR_STYLE, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(intColLeft, intRowTop, intColLeft, intRowButtom).Attr.LineLeft(BDR_STYLE, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(intColRight, intRowTop, intColRight, intRowButtom).Attr.LineRight(BDR_STYLE, AdvanceSoftware.VBReport.xlColor.Black)

            End With
            intRtn = 0

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Report errors are passed to Com02_JudgeVBReportError.
    ''' </summary>
    Private Sub XlsxReport1_Error(sender As Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    ''' <summary>
    ''' Reads no settings and returns 0 unless the Try itself fails.
    ''' </summary>
    Private Function ReadIni() As Integer
        Dim strRtn As String = ""
        Dim intRtn As Integer = -255
        Try

            intRtn = 0

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' Writes no settings and returns 0 unless the Try itself fails; the constructor and
    ''' FormClosing handle the window keys directly.
    ''' </summary>
    Private Function WriteIni() As Integer
        Dim strRtn As String = ""
        Dim intRtn As Integer = -255

        Try

            intRtn = 0

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' On leaving an edited lot number, looks up its candidates, lets the user pick one when there
    ''' are several and loads that lot's header. A blank or unmatched entry clears the field, the
    ''' serial and the header.
    ''' </summary>
    Private Sub txtLotNo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtLotNo.Validating
        Dim strRtn As String = ""
        Dim lstLotInfo As New List(Of LotInfo)

        Try
            ' Runs only after the user has changed the text, so moving focus alone does not reload
            ' the header.
            If txtLotNo.Modified Then

                If txtLotNo.Text <> "" Then

                    ' A nonzero result clears the field, the serial and the header so the user can
                    ' type the number again.
                    If SeekLotRenban(txtLotNo.Text.Trim, lstLotInfo, strRtn) = 0 Then

                        ' intSelIdx stays 0 when exactly one candidate is found, so that lot is
                        ' taken without the lookup grid.
                        Dim intSelIdx As Integer = 0
                        If lstLotInfo.Count > 1 Then
                            '複数候補ある場合はグリッドを表示
                            ShowSansyoForLotRenban(lstLotInfo, intSelIdx)
                        End If

                        '連番必須の要望だが、予定変更時のためもしかしたら
                        '１つに決まる場合に自動で連番をセットするのではなく、
                        'あくまで、連番必須が決まる仕様と決まったので連番はラベルに表示
                        If SetHeaderLotInfo(lstLotInfo(intSelIdx).LOT_RENBAN, lstLotInfo(intSelIdx).DEN_BNR_CD, strRtn) <> 0 Then
                            Exit Sub
                        End If

                    Else

                        'LOTNoにゴミがはいってたりしたら、入れ直せるように、内容をクリアしておく
                        txtLotNo.Text = ""
                        lblLotRenban.Text = ""
                        SetHdKoumokuClear()

                    End If
                Else
                    'LOT未入力なら内容クリア
                    txtLotNo.Text = ""
                    lblLotRenban.Text = ""
                    SetHdKoumokuClear()
                End If
            End If

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                       & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                       & New StackFrame().GetMethod().Name

        End Try
    End Sub

    ''' <summary>
    ''' Blanks every header label that PrintData and KaiPage copy to the report. lblLotRenban is not
    ''' cleared here, so callers clear it themselves.
    ''' </summary>
    Private Sub SetHdKoumokuClear()
        lblHinRm_Hd.Text = ""           '商品
        lblSirskRm_Hd.Text = ""         '仕入先
        lblSirYmd_Hd.Text = ""          '仕入日

        lblSoukoRm_Hd.Text = ""         '倉庫

        lblSunpou_1_Hd.Text = ""        '寸法１
        lblSunpou_2_Hd.Text = ""        '寸法２
        lblSunpou_3_Hd.Text = ""        '寸法３ 
        lblSunpou_4_Hd.Text = ""        '長さ

        lblSirInsu_Hd.Text = ""         '仕入員数
        lblSirJur_Hd.Text = ""          '仕入重量
        lblSirKin_Hd.Text = ""        　'仕入金額
        lblSirTanka_Hd.Text = ""        '仕入単価

        lblGTankaKbn_Hd.Text = ""       '原単価区分

        lblGenTnkSur_Hd.Text = ""       '原単価数量
        lblGenTnkJur_Hd.Text = ""       '原単価重量

        lblMillNo_Hd.Text = ""          'ミルシートNo

        lblDenkuRm_Hd.Text = ""         '入力伝区
    End Sub

    ''' <summary>
    ''' Clears the header and reloads it from the first row returned by GetLotHdInfo, including
    ''' lblLotRenban, which later feeds m_Joken. Returns 0 on success; PO_ErrMsg is passed ByVal, so
    ''' messages reach the caller only as boxes shown here.
    ''' </summary>
    Private Function SetHeaderLotInfo(PI_LotRenban As Integer, PI_DenBnrCd As String, PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255
        Dim strRtn As String = ""

        Dim ds As DataSet = Nothing
        Dim dr As DataRow = Nothing

        Try

            ' Clearing first means that a lookup failure leaves blank labels instead of another
            ' lot's values.
            SetHdKoumokuClear()

            ds = New DataSet

            ' The result is read as a Boolean: any nonzero value ends the method with -255.
            If GetLotHdInfo(PI_LotRenban, PI_DenBnrCd, ds, strRtn) Then
                Exit Try
            End If

            dr = ds.Tables(0).Rows(0)


            lblLotRenban.Text = CStr(dr("LOT_RENBAN"))
            ' Code and name are shown as "code (name)", with the code trimmed.
            lblHinRm_Hd.Text = CStr(dr("HIN_CD")).Trim & " (" & CStr(dr("HIN_RM")) & ")"
            lblSirskRm_Hd.Text = CStr(dr("SIRSK_CD")).Trim & " (" & CStr(dr("SIRSK_RM")) & ")"
            lblSirYmd_Hd.Text = Com06_DayFmt(CStr(dr("DEN_YMD")))
            ' The amount is shown with 0 decimals, while quantity, weight and prices use their
            ' global decimal settings.
            lblSirKin_Hd.Text = ToCurrency(ToEffectiveDigit_Zero(CStr(dr("ZEIOFF")), 0))
            lblSoukoRm_Hd.Text = CStr(dr("SOUKO_RM"))

            lblSunpou_1_Hd.Text = CStr(dr("SUNPOU_1"))
            lblSunpou_2_Hd.Text = CStr(dr("SUNPOU_2"))
            lblSunpou_3_Hd.Text = CStr(dr("SUNPOU_3"))
            lblSunpou_4_Hd.Text = CStr(dr("SUNPOU_4"))

            lblSirInsu_Hd.Text = ToCurrency(ToEffectiveDigit_Zero(CStr(dr("SUR")), gKetaSUR_SYOSU_DISP))
            lblSirJur_Hd.Text = ToCurrency(ToEffectiveDigit_Zero(CStr(dr("JUR")), gKetaJUR_SYOSU_DISP))
            lblGTankaKbn_Hd.Text = CStr(dr("G_TANKA_KBN"))

            ' The purchase unit price follows the price kind: K shows the weight-based price and
            ' any other kind shows the quantity-based price.
            If CStr(dr("G_TANKA_KBN")) = "K" Then
                lblSirTanka_Hd.Text = ToCurrency(ToEffectiveDigit_Zero(CStr(dr("LOT_JUR_GENTANKA")), gKetaTANKA_SYOSU_DISP))
            Else
                lblSirTanka_Hd.Text = ToCurrency(ToEffectiveDigit_Zero(CStr(dr("LOT_SUR_GENTANKA")), gKetaTANKA_SYOSU_DISP))
            End If

            lblDenkuRm_Hd.Text = CStr(dr("DENKU_RM"))     '伝区

            lblMillNo_Hd.Text = CStr(dr("MILL_NO"))       'ミルシート

            ' Both unit prices are shown regardless of the price kind.
            lblGenTnkSur_Hd.Text = ToCurrency(ToEffectiveDigit_Zero(CStr(dr("LOT_SUR_GENTANKA")), gKetaTANKA_SYOSU_DISP))
            lblGenTnkJur_Hd.Text = ToCurrency(ToEffectiveDigit_Zero(CStr(dr("LOT_JUR_GENTANKA")), gKetaTANKA_SYOSU_DISP))

            intRtn = 0

        Catch ex As Exception
            strRtn = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Fills an 8-column lookup grid with the candidate lots and shows it through FK05.ShowSansyo,
    ''' passing PO_SelIdx ByRef. Returns 0 when the lookup returns 0.
    ''' </summary>
    Private Function ShowSansyoForLotRenban(PI_DataLst As List(Of LotInfo), ByRef PO_SelIdx As Integer) As Integer
        Dim intRtn As Integer = -255
        Dim strErrMsg As String = ""

        Dim typStyle As New gtypFK05ColStyles
        Dim lst As New List(Of gtypFK05Data)

        Dim data As New gtypFK05Data

        Try
            ' Defaults to the first candidate in case the lookup leaves the index unchanged.
            PO_SelIdx = 0

            typStyle.Initialize()

            typStyle.FrozenColCnt = 1   '先頭列固定
            With typStyle.Col_0
                .Title = "LOT連番"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With
            With typStyle.Col_1
                .Title = "LOTNo"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With
            With typStyle.Col_2
                .Title = "入庫日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With typStyle.Col_3
                .Title = "伝票"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 45
                .Visible = True
            End With
            With typStyle.Col_4
                .Title = "伝票No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With
            With typStyle.Col_5
                .Title = "商品コード"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 150
                .Visible = True
            End With
            With typStyle.Col_6
                .Title = "商品略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 150
                .Visible = True
            End With
            With typStyle.Col_7
                .Title = "寸法"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 220
                .Visible = True
            End With

            With lst

                .Clear()

                Dim i As Integer
                Dim sngSunpou() As Decimal
                Dim strSunpou As String
                For i = 0 To PI_DataLst.Count - 1

                    data.Initialize()

                    data.Fld_0 = CStr(PI_DataLst(i).LOT_RENBAN)
                    data.Fld_1 = PI_DataLst(i).LOT_NO
                    data.Fld_2 = PI_DataLst(i).INOUT_YMD
                    ' Only 8-character dates are reformatted with slashes; any other length is
                    ' shown as it came.
                    If data.Fld_2.Length = 8 Then
                        data.Fld_2 = Com06.ToYMDFormat(data.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    data.Fld_3 = PI_DataLst(i).DEN_BNR_NM
                    data.Fld_4 = PI_DataLst(i).DEN_NO
                    data.Fld_5 = PI_DataLst(i).HIN_CD
                    data.Fld_6 = PI_DataLst(i).HIN_RM

                    ' Four slots, indexes 0 to 3, for the four dimensions of this candidate.
                    ReDim sngSunpou(3)
                    strSunpou = ""
                    sngSunpou(0) = PI_DataLst(i).SUNPOU_1
                    sngSunpou(1) = PI_DataLst(i).SUNPOU_2
                    sngSunpou(2) = PI_DataLst(i).SUNPOU_3
                    sngSunpou(3) = PI_DataLst(i).SUNPOU_4

                    ' Joins the non-zero dimensions with " x " and skips zeros without adding
                    ' separators: 0, 100, 0, 2000 gives "100 x 2000", and all zeros give an empty
                    ' string.
                    If sngSunpou(0) <> 0 Then
                        strSunpou = strSunpou & sngSunpou(0)
                    End If
                    If strSunpou <> "" Then
                        If sngSunpou(1) <> 0 Then
                            strSunpou = strSunpou & " x " & sngSunpou(1)
                        End If
                    Else
                        If sngSunpou(1) <> 0 Then
                            strSunpou = strSunpou & sngSunpou(1)
                        End If
                    End If

                    If strSunpou <> "" Then
                        If sngSunpou(2) <> 0 Then
                            strSunpou = strSunpou & " x " & sngSunpou(2)
                        End If
                    Else
                        If sngSunpou(2) <> 0 Then
                            strSunpou = strSunpou & sngSunpou(2)
                        End If
                    End If

                    If strSunpou <> "" Then
                        If sngSunpou(3) <> 0 Then
                            strSunpou = strSunpou & " x " & sngSunpou(3)
                        End If
                    Else
                        If sngSunpou(3) <> 0 Then
                            strSunpou = strSunpou & sngSunpou(3)
                        End If
                    End If

                    data.Fld_7 = strSunpou

                    .Add(data)
                Next i

            End With

            '参照画面表示
            If FK05.ShowSansyo(Me, "LotNo", typStyle, lst, PO_SelIdx, True) Then
                Exit Try
            End If

            ' Reached when FK05.ShowSansyo returns 0; any other value converts to True and ends
            ' the method with -255.
            intRtn = 0

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                & New StackFrame().GetMethod().ReflectedType.ToString() & vbCrLf _
                & New StackFrame().GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn
    End Function

#Region "【列挙体】"
    ''' <summary>
    ''' Grid column indexes used by ShowData; the fixed indexes in its style code (1, 2 to 5, 9 to
    ''' 13) and C_DSN_COLS = 14 match these values.
    ''' </summary>
    Private Enum enmCol As Integer
        INOUT_YMD = 0
        DEN_NO = 1
        SUNPOU_1 = 2
        SUNPOU_2 = 3
        SUNPOU_3 = 4
        SUNPOU_4 = 5
        DENKU_RM = 6
        INOUT_NM = 7
        SOUKO_RM = 8
        INSU = 9
        JUR = 10
        TANKA_KBN = 11
        URI_TANKA = 12
        URI_KIN = 13
        BIKOU = 14
    End Enum
#End Region

End Class
