' Shows a month calendar on a Spread grid where the user marks and unmarks dates in the shared
' list FK21.m_SansyoInfo.OFF_YMD_Lst. Load reads the period bounds and the existing list from
' FK21.m_SansyoInfo, works out the day totals and calls RefreshCalendar. RefreshCalendar fills the
' 42-slot m_DspDays array for the shown month and passes it to SetSpdFromArray, which styles the
' 6x7 grid. A click, Return or Space goes to Select_OffYmd, which edits the list in place, keeps
' it ascending, restyles one cell and recounts. OK checks the list size, sets IsOkClicked and
' NISSU, and closes, and the window position is kept in the program's INI file between openings.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

''' <summary>
''' The form returns nothing itself: every result is written into FK21.m_SansyoInfo, and the form's
''' own fields only describe the month on screen.
''' </summary>
Public Class FRM_FK21_001

#Region "定数定義"

    ''' <summary>
    ''' Used as the window title and as the caption of every error box; Load replaces the title when
    ''' ShowType is All, but the captions keep this value.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "休止日設定"

    '2019/10/10 休止日選択可能上限数を追加 +++++ START
    ''' <summary>選択可能な休止日上限数</summary>
    Private Const C_OFF_YMD_MAXCOUNT As Integer = 888
    '2019/10/10 休止日選択可能上限数を追加 +++++ END

#Region "Spread Color定数定義"

    ''' <summary>
    ''' File names only; SpdMakeNamedStyle joins each with FK01.gstrImgDirNm, using the white image
    ''' for marked days inside the period and the gray one for marked days outside it.
    ''' </summary>
    Private Const C_OFF_YMD_CELLBACKIMAGE_FILENM As String = "休止日セル背景_白.jpg"
    Private Const C_OFF_YMD_OUTOFRANGE_CELLBACKIMAGE_FILENM As String = "休止日セル背景_灰.jpg"

    ''' <summary>計上期間外セルの背景色</summary>
    Private C_CELLBACKCOLOR_OUTOFRANGE As Color = Color.LightGray

#End Region

#End Region

#Region "列挙型定義"
    ''' <summary>
    ''' [NamedStyle] 登録名の定数定義
    ''' </summary>
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    ''' <summary>
    ''' Each cell gets one of the three styles: the plain one for unmarked dates, _Selected for
    ''' marked dates inside START_YMD..END_YMD, and _SelectedLock for marked dates before START_YMD
    ''' or after END_YMD.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_MID_SELECTED As String = "styTextMid_Selected"
    Private Const C_STYLENAME_TEXT_MID_SELECTED_OUTOFRANGE As String = "styTextMid_SelectedLock"
#End Region

#Region "構造体定義"

    ''' <summary>
    ''' One calendar slot. YyyyMmDd is DateValue in invariant yyyyMMdd form, so plain string
    ''' comparisons with START_YMD, END_YMD and OFF_YMD_Lst entries order the same way as the dates
    ''' do; IsChecked mirrors whether that string is in OFF_YMD_Lst.
    ''' </summary>
    Private Structure typDspDay
        Public DateValue As Date
        Public YyyyMmDd As String
        Public IsChecked As Boolean
        Public Sub Initialize()
            DateValue = Nothing
            YyyyMmDd = ""
            IsChecked = False
        End Sub
    End Structure

#End Region

#Region "メンバー変数"

    ''' <summary>
    ''' Day count of the period, filled by FK21.CalcNobeNissu in Load; each recount subtracts
    ''' FK21.Get_OffNissu from it to get NISSU.
    ''' </summary>
    Private m_nNobeNissu As Decimal = 0  '延べ日数(期間内の日数)

    ''' <summary>
    ''' Upper bound 41 gives 42 slots, six weeks of seven days; slot ii is drawn at row ii \ 7,
    ''' column ii Mod 7, so slot 17 sits in row 2, column 3.
    ''' </summary>
    Private m_DspDays(41) As typDspDay
    ''' <summary>
    ''' Year and month on screen; Load replaces these defaults with the month of START_YMD, or the
    ''' current month when START_YMD is blank, and the back and next labels step them.
    ''' </summary>
    Private m_nCurrentYear As Integer = Now.Year()
    Private m_nCurrentMonth As Integer = Now.Month()


#End Region

#Region "NEW,LOAD"

    ''' <summary>
    ''' A failure while setting up the grid is shown at once and sets DialogResult to Abort, so the
    ''' form reports Abort instead of running with a half-built grid.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strErrMsg As String = ""

        Try
            Call MyInitialize(strErrMsg)
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method running this catch, so the message ends
            ' with this class and method name; every handler in the file builds its message this
            ' way.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 on success and -255 on failure, with the reason in PO_ErrMsg; -255 is set first so
    ''' any Exit Try or exception leaves it in place.
    ''' </summary>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        MyInitialize = -255

        Try

            PO_ErrMsg = ""

            '********************************
            '初期処理(非自動生成)
            '********************************
            If SpdMakeNamedStyle(PO_ErrMsg) <> 0 Then
                ' SetSpdFromArray and Select_OffYmd assign cell styles by name, so setup stops
                ' here if they could not be created.
                Exit Try
            End If

            Me.spd1.TabStripPolicy = TabStripPolicy.Always

            Call SpdComm.SetFocusIndicator(Me.spd1)
            ' The keys passed here are the PageUp and PageDown that the form's KeyDown handler
            ' turns into month changes.
            Call SpdComm.ChangeInputmap(Me.spd1, New Keys() {Keys.PageUp, Keys.PageDown})

            With Me.spd1_Main

                ' The -1 index addresses every column or row at once, fixing the layout so cell
                ' positions keep matching slot numbers.
                .Columns(-1).Resizable = False
                .RowHeader.Columns.Count = 0
                .Rows.Default.Height = 21

                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                Me.spd1.SelectionBlockOptions = SelectionBlockOptions.None

                .OperationMode = OperationMode.Normal
                ' All columns are locked so the day number text is never edited; marking goes
                ' through Select_OffYmd instead.
                .Columns(-1).Locked = True

                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False

            End With

            ' OK stays disabled until Load has drawn the calendar.
            btnOk.Enabled = False

            MyInitialize = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Builds both image paths before registering any style, so a path failure leaves no style
    ''' registered; returns 0 on success and -255 otherwise.
    ''' </summary>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        SpdMakeNamedStyle = -255

        Dim pathOff_ymd As String = ""
        Dim pathOutofRange As String = ""

        Try

            PO_ErrMsg = ""

            If Com05.Com05_PathBuild(FK01.gstrImgDirNm, C_OFF_YMD_CELLBACKIMAGE_FILENM, pathOff_ymd) <> 0 Then
                PO_ErrMsg = "休止日のセル背景に設定する画像ファイルのフルパスの作成に失敗しました。"
                Exit Try
            End If

            If Com05.Com05_PathBuild(FK01.gstrImgDirNm, C_OFF_YMD_OUTOFRANGE_CELLBACKIMAGE_FILENM, pathOutofRange) <> 0 Then
                PO_ErrMsg = "休止日のセル背景に設定する画像ファイルのフルパスの作成に失敗しました。"
                Exit Try
            End If

            ' The three styles share center alignment and the other arguments, differing only in
            ' the image path, which is empty for the plain style.
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_MID_SELECTED, PO_ErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, pathOff_ymd) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_MID_SELECTED_OUTOFRANGE, PO_ErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, pathOutofRange) <> 0 Then
                Exit Try
            End If

            SpdMakeNamedStyle = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Sets up the screen from FK21.m_SansyoInfo in order: title and visible labels, day totals,
    ''' the month to open on, saved window position, then the calendar. If anything throws before
    ''' the end, the finally block hides pnl1 and disables OK so nothing can be confirmed.
    ''' </summary>
    Private Sub FRM_FK21_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim strErrMsg As String = ""

        Dim astrtarget As String = ""
        Dim strInitFocusDate As String = ""

        Dim blnShowComplete_FRM_FK21_001 As Boolean = False

        Try

            '***************************
            '初期処理(非自動生成)
            '***************************

            If FK21.m_SansyoInfo.ShowType = FK21.genmFK21ShowType.All Then
                ' With ShowType All the end date and NISSU labels are hidden, though NISSU is
                ' still computed below.
                Me.Text = "全休止日設定"

                Me.lblEndYmd_Title.Visible = False
                Me.lblEndYmd.Visible = False

                Me.lblNissu_Title.Visible = False
                Me.lblNissu.Visible = False
            Else
                Me.Text = C_GAMEN_NAME
            End If

            '延べ日数を計算
            Call FK21.CalcNobeNissu(FK21.m_SansyoInfo.START_YMD, FK21.m_SansyoInfo.END_YMD, m_nNobeNissu)

            '期間を表示
            Me.lblStartYmd.Text = Com06.ToYMDFormat(FK21.m_SansyoInfo.START_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
            ' Dates arrive as yyyyMMdd strings and are shown with slashes.
            Me.lblEndYmd.Text = Com06.ToYMDFormat(FK21.m_SansyoInfo.END_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

            '休止日数、レンタル日数を画面表示
            Me.lblOffYmdCnt.Text = CStr(FK21.Get_OffNissu(FK21.m_SansyoInfo.OFF_YMD_Lst, FK21.m_SansyoInfo.START_YMD, FK21.m_SansyoInfo.END_YMD)) & "日"
            ' NISSU is the period's day count minus what Get_OffNissu counts for the period, and 0
            ' when either bound is blank; a negative difference is raised to 0.
            If FK21.m_SansyoInfo.START_YMD.Trim <> "" AndAlso FK21.m_SansyoInfo.END_YMD.Trim <> "" Then
                '期間～設定のとき
                FK21.m_SansyoInfo.NISSU = m_nNobeNissu - FK21.Get_OffNissu(FK21.m_SansyoInfo.OFF_YMD_Lst, FK21.m_SansyoInfo.START_YMD, FK21.m_SansyoInfo.END_YMD)
                If FK21.m_SansyoInfo.NISSU < 0 Then
                    FK21.m_SansyoInfo.NISSU = 0
                End If
            Else
                FK21.m_SansyoInfo.NISSU = 0
            End If
            Me.lblNissu.Text = CStr(FK21.m_SansyoInfo.NISSU) & "日"

            ' The calendar opens on the month of START_YMD with that day focused, or on today's
            ' month and day when START_YMD is blank.
            If FK21.m_SansyoInfo.START_YMD.Trim = "" Then
                m_nCurrentYear = Now.Year
                m_nCurrentMonth = Now.Month
                strInitFocusDate = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Else
                m_nCurrentYear = Com06.Com06_ToDate(FK21.m_SansyoInfo.START_YMD, Com06.DATESTR_TYPE.YMD).Year
                m_nCurrentMonth = Com06.Com06_ToDate(FK21.m_SansyoInfo.START_YMD, Com06.DATESTR_TYPE.YMD).Month
                strInitFocusDate = FK21.m_SansyoInfo.START_YMD
            End If

            'ウインドウのデフォルト位置を設定
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "GamenLeft", astrtarget) = 0 Then
                ' Only numeric INI values are used; a missing or non-numeric entry leaves the
                ' designer position in place.
                If IsNumeric(astrtarget) Then
                    Left = CInt(astrtarget)
                End If
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "GamenTop", astrtarget) = 0 Then
                If IsNumeric(astrtarget) Then
                    Top = CInt(astrtarget)
                End If
            End If

            ' Drawn last because it reads m_nCurrentYear and m_nCurrentMonth as set above.
            RefreshCalendar(strInitFocusDate)
            btnOk.Enabled = True

            blnShowComplete_FRM_FK21_001 = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally

            If blnShowComplete_FRM_FK21_001 = False Then
                pnl1.Enabled = False
                pnl1.Visible = False

                btnOk.Enabled = False
            End If

            If strErrMsg <> "" Then
                ' The form is shown first so the message box has a visible window behind it even
                ' during Load.
                MyBase.Show()
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Disabling the form shows a wait cursor and starts the progress animation; enabling it undoes
    ''' both.
    ''' </summary>
    Private Sub FRM_FK21_001_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        If Me.Enabled = True Then
            Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()
        Else
            Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' PageUp and PageDown move one month, F5 acts as OK and Escape as Cancel; F5 and Escape do
    ''' nothing while their button is disabled.
    ''' </summary>
    Private Sub FRM_FK21_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.PageUp
                Call lblBack_Click(lblBack, Nothing)
                Exit Sub
            Case Keys.PageDown
                Call lblNext_Click(lblBack, Nothing)
                Exit Sub
            Case Keys.F5
                If btnOk.Enabled = True Then
                    e.Handled = True
                    btnOk.Focus()
                    Call btnOk_Click(btnOk, Nothing)
                End If
                Exit Sub
            Case Keys.Escape
                If btnCancel.Enabled = True Then
                    e.Handled = True
                    btnCancel.Focus()
                    Me.Close()
                End If
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Saves Left and Top under the form's Name for Load to restore next time; INI errors are
    ''' ignored so closing is not blocked.
    ''' </summary>
    Private Sub FRM_FK21_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "GamenLeft", CStr(Left))
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "GamenTop", CStr(Top))
        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "NRMCTL_GOTFOCUS"

    ''' <summary>
    ''' For a Ctl_GcColorDate that holds a value, selects two characters starting at offset 4; other
    ''' senders and empty values are left alone.
    ''' </summary>
    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs)

        Dim sender2 As Ctl_GcColorDate

        If TypeOf sender Is Ctl_GcColorDate Then

            sender2 = CType(sender, Ctl_GcColorDate)

            If IsNothing(sender2.Value) = False Then

                sender2.SelectionStart = 4
                sender2.SelectionLength = 2

            End If

            sender2 = Nothing

        End If

    End Sub

#End Region

#Region "Control(Label,TextBox...etc) Events"

    ''' <summary>
    ''' Will not go earlier than the month of START_YMD: when that month is already shown it beeps
    ''' and stays. January steps back to December of the previous year.
    ''' </summary>
    Private Sub lblBack_Click(sender As Object, e As EventArgs) Handles lblBack.Click

        If FK21.m_SansyoInfo.START_YMD.Trim <> "" Then
            If m_nCurrentYear = Com06.Com06_ToDate(FK21.m_SansyoInfo.START_YMD, Com06.DATESTR_TYPE.YMD).Year Then
                If m_nCurrentMonth = Com06.Com06_ToDate(FK21.m_SansyoInfo.START_YMD, Com06.DATESTR_TYPE.YMD).Month Then
                    Beep()
                    Exit Sub
                End If
            End If
        End If

        If m_nCurrentMonth = 1 Then
            m_nCurrentYear -= 1
            m_nCurrentMonth = 12
        Else
            m_nCurrentMonth -= 1
        End If
        RefreshCalendar()
    End Sub

    Private Sub lblNext_Click(sender As Object, e As EventArgs) Handles lblNext.Click
        ' December rolls over to January of the next year; there is no upper limit.
        If m_nCurrentMonth = 12 Then
            m_nCurrentYear += 1
            m_nCurrentMonth = 1
        Else
            m_nCurrentMonth += 1
        End If
        RefreshCalendar()

    End Sub


    Private Sub spd1_CellClick(sender As Object, e As CellClickEventArgs) Handles spd1.CellClick
        ' Negative indices are header clicks and are ignored.
        If e.Row >= 0 AndAlso e.Column >= 0 Then
            Call Select_OffYmd(e.Row, e.Column)
        End If
    End Sub

    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        Select Case e.KeyCode
            ' Return or Space toggles the active cell, the keyboard form of a click; Handled keeps
            ' the grid from also acting on the key.
            Case Keys.Return, Keys.Space
                If spd1_Main.ActiveRowIndex >= 0 AndAlso spd1_Main.ActiveColumnIndex >= 0 Then
                    e.Handled = True
                    Call Select_OffYmd(spd1_Main.ActiveRowIndex, spd1_Main.ActiveColumnIndex)
                End If
        End Select
    End Sub

    Private Sub btnAllClear_Click(sender As Object, e As EventArgs) Handles btnAllClear.Click
        Call Clear_OffYmd_All()
    End Sub

    ''' <summary>
    ''' Rejects a list of more than C_OFF_YMD_MAXCOUNT entries, counting entries outside the period
    ''' too: 888 passes, 889 shows the message and keeps the form open.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Dim strErrMsg As String = ""
        Try

            '2019/10/10 休止日選択可能上限数を追加 +++++ START
            If FK21.m_SansyoInfo.OFF_YMD_Lst.Count > C_OFF_YMD_MAXCOUNT Then
                strErrMsg = "休止日に設定できる上限数は、" & C_OFF_YMD_MAXCOUNT & "日までです。"
                Exit Try
            End If
            '2019/10/10 休止日選択可能上限数を追加 +++++ END

            With FK21.m_SansyoInfo
                ' IsOkClicked is set only here; the other ways of closing do not touch it.
                .IsOkClicked = True
                ' NISSU is recomputed only when both bounds are set; otherwise the value from Load
                ' stays.
                If .START_YMD.Trim <> "" AndAlso .END_YMD.Trim <> "" Then
                    '期間設定のとき
                    .NISSU = m_nNobeNissu - FK21.Get_OffNissu(.OFF_YMD_Lst, .START_YMD, .END_YMD)
                    If .NISSU < 0 Then
                        .NISSU = 0
                    End If
                End If
                Me.Close()
            End With


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region

#Region "その他関数"
    ''' <summary>
    ''' Rebuilds m_DspDays for the shown month and redraws the grid. The 1st goes in the slot equal
    ''' to its DayOfWeek (Sunday is 0), later days fill forward to slot 41 and earlier days fill
    ''' backward to slot 0. If the 1st is a Wednesday it lands in slot 3, slots 2 to 0 get the three
    ''' days before it, and slot 41 is 38 days after it.
    ''' </summary>
    Private Sub RefreshCalendar(Optional ByVal PI_InitFocusDate As String = "")

        Dim strErrMsg As String = ""
        Dim dteDate_LastMonth_Start As Date = New Date(m_nCurrentYear, m_nCurrentMonth, 1)
        Dim nFromWeekNum As Integer
        Dim dteDate As Date = Nothing

        Dim blnShowComplete As Boolean = False

        Try

            '最初に文字列配列を作成
            nFromWeekNum = dteDate_LastMonth_Start.DayOfWeek
            With m_DspDays(nFromWeekNum)
                .DateValue = dteDate_LastMonth_Start
                .YyyyMmDd = .DateValue.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                .IsChecked = False
            End With

            dteDate = dteDate_LastMonth_Start
            For ii As Integer = nFromWeekNum + 1 To 41
                dteDate = dteDate.AddDays(1)
                With m_DspDays(ii)
                    .DateValue = dteDate
                    .YyyyMmDd = .DateValue.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                    .IsChecked = False
                End With
            Next

            ' A month starting on Sunday has no leading days, so the backward fill is skipped.
            If nFromWeekNum > 0 Then
                dteDate = dteDate_LastMonth_Start
                For ii As Integer = nFromWeekNum - 1 To 0 Step -1
                    dteDate = dteDate.AddDays(-1)
                    With m_DspDays(ii)
                        .DateValue = dteDate
                        .YyyyMmDd = .DateValue.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        .IsChecked = False
                    End With
                Next
            End If

            ' Every slot was reset to unchecked above and is now marked from OFF_YMD_Lst. The
            ' bound checks compare the list's first and last entries with slots 41 and 0 and skip
            ' the scan when no listed date can fall in the grid; this relies on the list staying
            ' ascending, as Select_OffYmd keeps it.
            With FK21.m_SansyoInfo
                If .OFF_YMD_Lst.Count > 0 Then
                    If .OFF_YMD_Lst(0) <= m_DspDays(41).YyyyMmDd Then
                        If .OFF_YMD_Lst(.OFF_YMD_Lst.Count - 1) >= m_DspDays(0).YyyyMmDd Then
                            'カレンダー表示範囲に含まれる休止日がある場合
                            For ii As Integer = 0 To 41
                                ' Scans the whole list for each of the 42 slots, so a slot is
                                ' marked whatever position its date has in the list.
                                For jj As Integer = 0 To .OFF_YMD_Lst.Count - 1
                                    If m_DspDays(ii).YyyyMmDd = .OFF_YMD_Lst(jj) Then
                                        m_DspDays(ii).IsChecked = True
                                    End If
                                Next
                            Next
                        End If
                    End If
                End If
            End With

            ' Taken from the 1st of the month, not slot 0, which may belong to the previous month.
            Me.lblYearMonth.Text = dteDate_LastMonth_Start.ToString("yyyy年MM月", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            'Spreadに設定
            If SetSpdFromArray(strErrMsg, PI_InitFocusDate) <> 0 Then
                Exit Try
            End If

            blnShowComplete = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally

            ' On failure the panel is hidden and OK disabled so an incomplete calendar cannot be
            ' used.
            If blnShowComplete = False Then
                pnl1.Enabled = False
                pnl1.Visible = False

                btnOk.Enabled = False
            End If

            If strErrMsg <> "" Then
                MyBase.Show()
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Writes the 42 slots to the grid. The style follows the mark and the period, the back color
    ''' is gray for any date outside START_YMD..END_YMD whether marked or not, and the font follows
    ''' the shown month. It then hides unused rows and sets the active cell; returns 0 or -255.
    ''' </summary>
    Private Function SetSpdFromArray(ByRef PO_ErrMsg As String, Optional ByVal PI_InitFocusDate As String = "") As Integer
        SetSpdFromArray = -255
        Dim ii As Integer
        Dim nWeekNum As Integer
        Dim nWeekDay As Integer
        Dim strStyleName As String
        Dim objBackColor As Color
        Dim objFont As Font

        Dim nRowIndex As Integer = -1
        Dim nColIndex As Integer = -1
        Try

            PO_ErrMsg = ""

            For ii = 0 To 41
                nWeekNum = ii \ 7
                nWeekDay = ii Mod 7

                If m_DspDays(ii).IsChecked = True Then

                    With FK21.m_SansyoInfo

                        ' A blank START_YMD or END_YMD leaves that side of the period open, so
                        ' with both blank no date is out of range.
                        If (.START_YMD.Trim <> "" AndAlso m_DspDays(ii).YyyyMmDd < .START_YMD) OrElse
                            (.END_YMD.Trim <> "" AndAlso .END_YMD < m_DspDays(ii).YyyyMmDd) Then
                            '期間外の休止日の場合
                            strStyleName = C_STYLENAME_TEXT_MID_SELECTED_OUTOFRANGE
                        Else
                            strStyleName = C_STYLENAME_TEXT_MID_SELECTED
                        End If

                    End With
                Else
                    strStyleName = C_STYLENAME_TEXT_MID
                End If

                With FK21.m_SansyoInfo
                    If (.START_YMD.Trim <> "" AndAlso m_DspDays(ii).YyyyMmDd < .START_YMD) OrElse
                        (.END_YMD.Trim <> "" AndAlso .END_YMD < m_DspDays(ii).YyyyMmDd) Then
                        '期間外の日付の場合
                        objBackColor = C_CELLBACKCOLOR_OUTOFRANGE
                    Else
                        objBackColor = Color.White
                    End If
                End With

                ' Days of the shown month get bold 10 point text; spill-over days from
                ' neighbouring months get regular 9 point.
                With m_DspDays(ii).DateValue
                    If .Year = m_nCurrentYear And .Month = m_nCurrentMonth Then
                        objFont = New Font("MS UI Gothic", 10, FontStyle.Bold)
                    Else
                        objFont = New Font("MS UI Gothic", 9, FontStyle.Regular)
                    End If
                End With

                With Me.spd1_Main.Cells(nWeekNum, nWeekDay)
                    .StyleName = strStyleName
                    .BackColor = objBackColor
                    .Font = objFont
                    .Text = CStr(m_DspDays(ii).DateValue.Day)
                End With

                ' Remembers the grid position of the slot matching PI_InitFocusDate; a blank value
                ' matches nothing.
                If PI_InitFocusDate.Trim <> "" AndAlso m_DspDays(ii).YyyyMmDd = PI_InitFocusDate Then
                    nRowIndex = nWeekNum
                    nColIndex = nWeekDay
                End If
            Next

            '6週目が含まれない場合ラインを消す
            spd1_Main.Rows(4).Visible = (m_DspDays(28).DateValue.Month = m_nCurrentMonth)
            ' Rows 4 and 5 start at slots 28 and 35 and show only while that slot is in the shown
            ' month. A 28-day February starting on Sunday ends at slot 27, hiding both; a 31-day
            ' month starting on Friday puts its 31st in slot 35, keeping row 5.
            spd1_Main.Rows(5).Visible = (m_DspDays(35).DateValue.Month = m_nCurrentMonth)

            With spd1_Main
                ' Without a focus date the active column is kept and the row moves up to the
                ' nearest visible one, so the cursor does not stay in a row just hidden.
                If nRowIndex >= 0 And nColIndex >= 0 Then
                    .SetActiveCell(nRowIndex, nColIndex)
                Else
                    nRowIndex = .ActiveRowIndex
                    While nRowIndex >= 0
                        If .Rows(nRowIndex).Visible = True Then
                            .SetActiveCell(nRowIndex, .ActiveColumnIndex)
                            Exit While
                        End If
                        nRowIndex -= 1
                    End While
                End If
            End With

            SetSpdFromArray = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Toggles the date in slot PI_Row * 7 + PI_Col, so row 2, column 3 is slot 17. Dates before
    ''' START_YMD only beep; dates after END_YMD can still be toggled and get the out-of-range
    ''' style. List, slot flag, cell style and labels are updated together, with no full redraw.
    ''' </summary>
    Private Sub Select_OffYmd(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim strErrMsg As String = ""
        Dim nIndex As Integer = PI_Row * 7 + PI_Col
        Try
            Dim objBackColor As Color
            Dim objFont As Font

            With FK21.m_SansyoInfo

                If .START_YMD.Trim <> "" AndAlso m_DspDays(nIndex).YyyyMmDd < .START_YMD Then
                    Beep()
                    Exit Try
                End If

                If m_DspDays(nIndex).IsChecked = True Then
                    '選択済の場合、外す
                    With FK21.m_SansyoInfo
                        ' Removes the first matching entry and stops.
                        For ii As Integer = 0 To .OFF_YMD_Lst.Count - 1
                            If .OFF_YMD_Lst.Item(ii) = m_DspDays(nIndex).YyyyMmDd Then
                                .OFF_YMD_Lst.RemoveAt(ii)
                                Exit For
                            End If
                        Next
                    End With
                    m_DspDays(nIndex).IsChecked = False
                    With FK21.m_SansyoInfo
                        If (.START_YMD.Trim <> "" AndAlso m_DspDays(nIndex).YyyyMmDd < .START_YMD) OrElse
                            (.END_YMD.Trim <> "" AndAlso .END_YMD < m_DspDays(nIndex).YyyyMmDd) Then
                            '期間外の休止日の場合
                            objBackColor = C_CELLBACKCOLOR_OUTOFRANGE
                        Else
                            objBackColor = Color.White
                        End If
                    End With

                    ' Unmarking restores the plain style and the back color SetSpdFromArray would
                    ' give.
                    With Me.spd1_Main.Cells(PI_Row, PI_Col)
                        .StyleName = C_STYLENAME_TEXT_MID
                        .BackColor = objBackColor
                    End With
                Else
                    With FK21.m_SansyoInfo
                        Dim bIsInserted As Boolean = False
                        ' The new date goes in before the first entry greater than it, which keeps
                        ' the list ascending for the range check in RefreshCalendar. Adding day 10
                        ' to a list of day 5 and day 20 inserts it at index 1. A date later than
                        ' all entries is appended.
                        For ii As Integer = 0 To .OFF_YMD_Lst.Count - 1
                            If m_DspDays(nIndex).YyyyMmDd < .OFF_YMD_Lst.Item(ii) Then
                                .OFF_YMD_Lst.Insert(ii, m_DspDays(nIndex).YyyyMmDd)
                                bIsInserted = True
                                Exit For
                            End If
                        Next
                        If bIsInserted = False Then
                            .OFF_YMD_Lst.Add(m_DspDays(nIndex).YyyyMmDd)
                        End If
                    End With
                    m_DspDays(nIndex).IsChecked = True
                    ' Only the style changes when marking; the cell's existing back color, gray or
                    ' white, is kept.
                    With FK21.m_SansyoInfo
                        If (.START_YMD.Trim <> "" AndAlso m_DspDays(nIndex).YyyyMmDd < .START_YMD) OrElse
                            (.END_YMD.Trim <> "" AndAlso .END_YMD < m_DspDays(nIndex).YyyyMmDd) Then
                            '期間外の休止日の場合
                            Me.spd1_Main.Cells(PI_Row, PI_Col).StyleName = C_STYLENAME_TEXT_MID_SELECTED_OUTOFRANGE
                        Else
                            Me.spd1_Main.Cells(PI_Row, PI_Col).StyleName = C_STYLENAME_TEXT_MID_SELECTED
                        End If
                    End With

                End If
                ' The font is set again whichever way the toggle went, by the same shown-month
                ' rule as SetSpdFromArray.
                With m_DspDays(nIndex).DateValue
                    If .Year = m_nCurrentYear And .Month = m_nCurrentMonth Then
                        objFont = New Font("MS UI Gothic", 10, FontStyle.Bold)
                    Else
                        objFont = New Font("MS UI Gothic", 9, FontStyle.Regular)
                    End If
                End With
                Me.spd1_Main.Cells(PI_Row, PI_Col).Font = objFont

                ' The marked-day label counts through Get_OffNissu with the period bounds; NISSU
                ' and its label are refreshed only when both bounds are set.
                With FK21.m_SansyoInfo
                    Me.lblOffYmdCnt.Text = CStr(FK21.Get_OffNissu(.OFF_YMD_Lst, .START_YMD, .END_YMD)) & "日"
                    If .START_YMD.Trim <> "" AndAlso .END_YMD.Trim <> "" Then
                        .NISSU = m_nNobeNissu - FK21.Get_OffNissu(.OFF_YMD_Lst, .START_YMD, .END_YMD)
                        If .NISSU < 0 Then
                            .NISSU = 0
                        End If
                        Me.lblNissu.Text = CStr(.NISSU) & "日"
                    End If
                End With

            End With


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Empties OFF_YMD_Lst, including dates in months not on screen, then resets only the marked
    ''' cells of the current grid to the plain style, their range color and font, and refreshes the
    ''' labels.
    ''' </summary>
    Private Sub Clear_OffYmd_All()
        Dim strErrMsg As String = ""

        Try

            'すべての休止日選択を解除
            FK21.m_SansyoInfo.OFF_YMD_Lst.Clear()

            Dim nWeekNum As Integer
            Dim nColIndex As Integer
            Dim objFont As Font

            For ii As Integer = 0 To 41
                If m_DspDays(ii).IsChecked = True Then
                    m_DspDays(ii).IsChecked = False
                    nWeekNum = ii \ 7
                    nColIndex = ii Mod 7

                    Me.spd1_Main.Cells(nWeekNum, nColIndex).StyleName = C_STYLENAME_TEXT_MID

                    With FK21.m_SansyoInfo
                        If (.START_YMD.Trim <> "" AndAlso m_DspDays(ii).YyyyMmDd < .START_YMD) OrElse
                            (.END_YMD.Trim <> "" AndAlso .END_YMD < m_DspDays(ii).YyyyMmDd) Then
                            '期間外の休止日の場合
                            Me.spd1_Main.Cells(nWeekNum, nColIndex).BackColor = C_CELLBACKCOLOR_OUTOFRANGE
                        Else
                            Me.spd1_Main.Cells(nWeekNum, nColIndex).BackColor = Color.White
                        End If
                    End With

                    With m_DspDays(ii).DateValue
                        If .Year = m_nCurrentYear And .Month = m_nCurrentMonth Then
                            objFont = New Font("MS UI Gothic", 10, FontStyle.Bold)
                        Else
                            objFont = New Font("MS UI Gothic", 9, FontStyle.Regular)
                        End If
                    End With
                    Me.spd1_Main.Cells(nWeekNum, nColIndex).Font = objFont

                End If
            Next

            With FK21.m_SansyoInfo
                ' After Clear the list count is 0, so the label shows zero days.
                Me.lblOffYmdCnt.Text = CStr(FK21.m_SansyoInfo.OFF_YMD_Lst.Count) & "日"

                If .START_YMD.Trim <> "" AndAlso .END_YMD.Trim <> "" Then
                    ' NISSU is recomputed from the emptied list with the same clamp at 0.
                    .NISSU = m_nNobeNissu - FK21.Get_OffNissu(.OFF_YMD_Lst, .START_YMD, .END_YMD)
                    If .NISSU < 0 Then
                        .NISSU = 0
                    End If
                    Me.lblNissu.Text = CStr(.NISSU) & "日"
                End If
            End With


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region


End Class
