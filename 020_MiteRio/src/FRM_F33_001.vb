' Provides a screen that looks up one lot by lot number, with optional warehouse and item codes,
' and lets the user edit its receipt date, unit prices, spec, remarks and mill number, then save
' the change. A search fills the result fields and keeps a copy of the loaded values. When several
' lot serials match, the user picks one first. F5 then updates the lot and writes a history row of
' old and new values inside one transaction. SubChangeMode decides which function keys work: F5
' only after a successful search, and any edit to the search fields drops back to the initial mode
' and clears the results. Window size, position and state are read from the program's INI file on
' construction and written back on closing.
Option Explicit On
Option Strict On
Option Infer Off

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports System.Text

Public Class FRM_F33_001

    ''' <summary>画面の処理状態</summary>
    Private Enum MyMode
        InitErr     '初期処理でエラー発生
        Init        '使用可能
        Hyoji       'データ表示中
    End Enum

#Region "メンバー定数・変数定義"

    ''' <summary>画面の処理状態</summary>
    Private m_mode As MyMode

    ''' <summary>
    ''' Snapshot of the lot's fields as they were when the search loaded them. SubF5Syori passes it
    ''' as the before image to the history insert and then resets it, so each update needs a fresh
    ''' search.
    ''' </summary>
    Private m_R33_LotInfo_Old As New MDL_F33_001.R33_LotInfo

#End Region

    '----------------------------------------------------------
    '   画面初期処理
    '----------------------------------------------------------
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Dim MyErMsg As String = ""
        Dim strTmpWinSt As String = ""

        ' Any exception here becomes a message in the Finally and sets DialogResult to Abort,
        ' which the code that opens the form can check.
        Try
            'タイトル
            Me.Text = lblFrmTitle.Text


            'エラー配置画面は、初期状態では非表示にして、隙間を空けない様にしておく
            pnl1.Visible = False

            'ボタン関連を空ける
            pnl1.Dock = DockStyle.Fill

            ''----------------------------------------------
            ''前回画面状態(WindowState)を取得
            ''----------------------------------------------
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strTmpWinSt) = 0 And strTmpWinSt <> "" Then
                ' The window state was saved as the enum's numeric string through CStr(CInt(...)),
                ' and CStr on the enum also yields the number, so Maximized compares "2" with "2".
                ' A saved Minimized ("1") restores neither state nor size. Any other value, such
                ' as Normal ("0"), restores the saved width, height and position.
                If strTmpWinSt = CStr(System.Windows.Forms.FormWindowState.Maximized) Then
                    WindowState = System.Windows.Forms.FormWindowState.Maximized
                ElseIf strTmpWinSt = CStr(System.Windows.Forms.FormWindowState.Minimized) Then
                    'op未対応 ex.Icon化していない
                Else
                    '前回の画面サイズを反映
                    'Width
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strTmpWinSt) = 0 And strTmpWinSt <> "" Then
                        ' Each size and position key is read separately and applied only when the
                        ' read returns 0 and gives a non-empty value. A non-numeric value makes
                        ' CInt throw, and the Catch reports it.
                        Me.Width = CInt(strTmpWinSt)
                    End If

                    'Height
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strTmpWinSt) = 0 And strTmpWinSt <> "" Then
                        Me.Height = CInt(strTmpWinSt)
                    End If

                    '位置
                    'Top
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strTmpWinSt) = 0 And strTmpWinSt <> "" Then
                        Me.Top = CInt(strTmpWinSt)
                    End If
                    'Left
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strTmpWinSt) = 0 And strTmpWinSt <> "" Then
                        Me.Left = CInt(strTmpWinSt)
                    End If
                End If

            End If

            'データ入力  初期表示順調整
            pnl1.SendToBack()       'データ入力パネル
            ' Docking is laid out from the back of the z-order forward. Sending pnl1, then the
            ' footer, then the title to the back lets the title and footer claim their edges
            ' first, and pnl1, docked Fill, takes what remains.
            pnlFoot.SendToBack()    'ファンクションボタン
            pnlTitle.SendToBack()   'タイトルエリア

            lblKikakuTitle.Text = gstrKIKAKU_TITLE    '規格型番ラベル

            '------------------------------------------------
            '各コントロールの打込み仕様の変更
            '------------------------------------------------
            SetCtlProperty()
            '------------------------------------------------

            '-------------------------------
            'ロット情報クリア
            '-------------------------------
            InitControl(False)
            '------------------------------------------------
            '検索条件を入れるフィールドの初期化
            '------------------------------------------------
            m_F33_SearchJoken = Nothing

        Catch ex As Exception
            Dim st As New StackTrace(0)
            ' Frame 0 of StackTrace(0) is the current method, so the message names this class and
            ' method after the exception text. The same pattern is used in each handler below.
            MyErMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            If MyErMsg <> "" Then
                MessageBox.Show(MyErMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------
    '   画面　Loadイベント
    '------------------------------------------------------------------------------------------------------
    Private Sub FRM_F33_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim MyErMsg As String = ""
        Try

            'アクティブ画面の更新
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, MyErMsg) < 0 Then
                ' Exit Sub still runs the Finally, which shows any message the call placed in
                ' MyErMsg and switches to InitErr. With no message, no mode is applied.
                Exit Sub
            End If

            'キーイベント設定
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

            ' Init shows the input panel, enables only F10 and F11, and puts focus on the lot
            ' number search box.
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As New StackTrace(0)
            MyErMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            If MyErMsg <> "" Then
                MessageBox.Show(MyErMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    '----------------------------------------------------------
    '   画面　FormClosingイベント
    '----------------------------------------------------------
    Private Sub FRM_F33_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Saves the state and bounds on every close. When the form is maximized, the saved width,
        ' height and position are the maximized ones, but the constructor ignores them in that
        ' case.
        FK01.FK01_WriteOpeLog("終了", "")

        'WindowState
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))

        '画面サイズを保存
        'Width
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        'Height
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

        '位置
        'Top
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        'Left
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

    End Sub

    Private Sub FRM_F33_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' While a custom control's dropdown is open the key belongs to that control, and while the
        ' form is disabled a search or update is running. F1 is ignored in both cases.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            Exit Sub
        End If

        If Me.Enabled = False Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.F1
                '検索ボタンを押す
                e.Handled = True
                ' F1 runs the same search as the button, passing no sender or arguments because
                ' the handler reads neither.
                btnSearch_Click(Nothing, Nothing)

        End Select

    End Sub

    '----------------------------------------------------------
    '   画面の状態制御  Private Enum MyMode 型のパラメータを参照
    '----------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim MyErMsg As String = ""

        Try

            ' Every mode sets F5 through F11 explicitly, so the result never depends on the
            ' previous mode. InitErr disables all of them, Init allows only F10 (history) and F11
            ' (Excel output), and Hyoji adds F5 (save). F6 to F9 stay unusable in every mode.
            Select Case PI_Mode

                Case MyMode.InitErr
                    ''データ表示フレームを見せない
                    pnl1.Visible = False

                    '全てのボタンを使用不可
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    ''データ表示フレームは見せる
                    pnl1.Visible = True

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.CanUse)
                    Me.ActiveControl = txtSearch_LotNo
                Case MyMode.Hyoji
                    ''データ表示フレームは見せる
                    pnl1.Visible = True

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.CanUse)

                    ' Focus goes to the receipt date, the field that F5 requires before saving.
                    Me.ActiveControl = txtLotInYmd

                Case Else
                    ' An undefined mode value changes no control and reports the value. The
                    ' assignment after the Select still runs, but an exception skips it.
                    MyErMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & _
                     "  SubChangeModeプロシージャ"

            End Select

            'ここで状態を保持
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace(0)
            MyErMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & _
                        vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If MyErMsg <> "" Then
                MessageBox.Show(MyErMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------
    '   画面初期化
    '------------------------------------------------------------------------------------------------------
    Private Sub InitControl(ByVal PI_ResultAreaOnly As Boolean)
        ' With PI_ResultAreaOnly True, the search criteria stay as typed and only the result
        ' fields are cleared. False also clears the criteria and their looked-up names.
        If PI_ResultAreaOnly = False Then
            txtSearch_LotNo.Text = ""
            txtSearch_SoukoCd.Text = ""
            lblSearch_SoukoRm.Text = ""
            txtSearch_HinCd.Text = ""
            lblSearch_HinRm.Text = ""
        End If

        txtLotNo.Text = ""
        txtLotRenban.Text = ""
        txtSunpou.Text = ""
        txtLotInYmd.Text = ""
        ' The price boxes are numeric, so they reset to 0 rather than to empty text.
        txtInsuTanka.Value = 0
        txtJurTanka.Value = 0
        txtKikaku.Text = ""
        txtBikou.Text = ""
        txtMillNo.Text = ""

    End Sub

    Private Sub SetCtlProperty()
        Dim wTankaIns As Ctl_GcColorNum = txtInsuTanka

        '****************************************************************************
        '単価（員数）
        '　GcNumBoxの設定をする。小数点以下桁数は、環境マスタより取得する
        '****************************************************************************
        With wTankaIns
            ' The range 0 to 999999999 allows nine integer digits, matching the 9 given to
            ' SetInputFields. The decimal places come from gKetaTANKA_SYOSU_DISP and are used for
            ' both input and display, so the two agree.
            .orgMinValue = 0
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")

            .ReadOnly = False

        End With

        ' txtJurTanka gets the same range and digit settings as txtInsuTanka.
        Dim wTankaJyu As Ctl_GcColorNum = txtJurTanka
        With wTankaJyu
            .orgMinValue = 0
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .ReadOnly = False

        End With

        Dim wDateCtl As Ctl_GcColorDate = txtLotInYmd
        '****************************************************************************
        '入庫日
        '****************************************************************************
        With wDateCtl
            ' Bounds for the receipt date control are given as slash-separated date strings.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        '****************************************************************************
        ' CB,TextBox関連
        '****************************************************************************
        txtKikaku.MaxLength = 20
        ' Remarks allow 40 characters, and spec and mill number 20 each. SubF5Syori passes the
        ' text to UpdateR33_LOT untrimmed.
        txtBikou.MaxLength = 40
        txtMillNo.MaxLength = 20
    End Sub


    '----------------------------------------------------------
    '  データ検索（データ取得）
    '----------------------------------------------------------
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim MyErMsg As String = ""
        Dim dataLst As New List(Of MDL_F33_001.R33_LotInfo)
        Dim intMode As MDL_F33_001.F33_DataType = MDL_F33_001.F33_DataType.OneData
        Dim One_Data As MDL_F33_001.R33_LotInfo

        Try

            ' Returning to Init first disables F5, so a failed or cancelled search never leaves
            ' earlier results savable.
            SubChangeMode(MyMode.Init)

            ' Clearing Modified means the next keystroke in any search box raises ModifiedChanged,
            ' which clears the results and returns to Init. The loaded lot therefore always
            ' matches the criteria on screen.
            txtSearch_LotNo.Modified = False
            txtSearch_HinCd.Modified = False
            txtSearch_SoukoCd.Modified = False

            ' The form stays disabled, with a two-step progress window open, for the whole search.
            ' The Finally re-enables the form and closes the window on every exit path.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ' Only the result area is cleared, so the criteria just typed are kept.
            InitControl(True)

            '---------------------------------------------
            '検索条件を入れるフィールドの初期化
            '---------------------------------------------
            With m_F33_SearchJoken
                ' The criteria are filled here before the empty check and assigned again after it,
                ' this time with the lot number trimmed. The later values are the ones left in
                ' place.
                .Initialize()
                .LotNoAimai = txtSearch_LotNo.Text
                .SoukoCd = Trim(txtSearch_SoukoCd.Text)
                .HinCd = Trim(txtSearch_HinCd.Text)
            End With
            '---------------------------------------------

            If Trim(txtSearch_LotNo.Text) = "" Then
                Me.ActiveControl = txtSearch_LotNo
                ' Exit Sub still runs the Finally, which shows this message.
                MyErMsg = "LOTNoを指定してください"
                Exit Sub
            End If
            With m_F33_SearchJoken
                .SoukoCd = Trim(txtSearch_SoukoCd.Text)
                .HinCd = Trim(txtSearch_HinCd.Text)
                .LotNoAimai = Trim(txtSearch_LotNo.Text)

            End With

            'lot連番の検索
            If SeekLotRenban(dataLst, intMode, MyErMsg) <> 0 Then
                ' SeekLotRenban reports through its return value. A nonzero result leaves with
                ' whatever message it set. Otherwise intMode tells whether one lot serial matched
                ' or several did.
                Exit Sub
            End If

            '複数データあり
            If intMode = MDL_F33_001.F33_DataType.DupData Then
                ' With several matches, the user picks one in a lookup dialog. That lot serial is
                ' then read again on its own, so dataLst ends with just the chosen row.
                Dim intIdx As Integer = -1
                If ShowSansyoForLotRenban(dataLst, intIdx) <> 0 Then
                    Exit Sub
                End If

                ' A negative index skips the reload and leaves every candidate in dataLst, so the
                ' first candidate is shown.
                If intIdx >= 0 Then
                    ' The serial is copied before Clear because dataLst(intIdx) no longer exists
                    ' afterwards.
                    Dim intLotRenban As Integer = dataLst(intIdx).LOT_RENBAN
                    Call dataLst.Clear()
                    If GetOneLot(intLotRenban, dataLst, MyErMsg) <> 0 Then
                        Exit Sub
                    End If
                End If
            End If

            '１レコード目を取得
            One_Data = dataLst(0)

            ' The first row fills the result fields. LOT_IN_YMD, KIKAKU, BIKOU and MILL_NO are
            ' trimmed for display, while the snapshot below keeps the untrimmed values.
            txtLotNo.Text = One_Data.LOT_NO
            txtLotRenban.Text = CStr(One_Data.LOT_RENBAN)
            txtSunpou.Text = One_Data.SUNPOU
            txtLotInYmd.Text = One_Data.LOT_IN_YMD.Trim
            txtInsuTanka.Value = One_Data.LOT_SUR_GENTANKA
            txtJurTanka.Value = One_Data.LOT_JUR_GENTANKA
            txtKikaku.Text = One_Data.KIKAKU.Trim
            txtBikou.Text = One_Data.BIKOU.Trim
            txtMillNo.Text = One_Data.MILL_NO.Trim

            '------------------------------------------------
            'IUD共通ログ用TABLE 以前の情報内容を保持する
            '------------------------------------------------
            m_R33_LotInfo_Old.Initialize()

            ' Only the serial and the editable fields are captured as the before image. They pair
            ' with the same fields that SubF5Syori builds from the screen.
            m_R33_LotInfo_Old.LOT_RENBAN = One_Data.LOT_RENBAN
            m_R33_LotInfo_Old.LOT_SUR_GENTANKA = One_Data.LOT_SUR_GENTANKA
            m_R33_LotInfo_Old.LOT_JUR_GENTANKA = One_Data.LOT_JUR_GENTANKA
            m_R33_LotInfo_Old.KIKAKU = One_Data.KIKAKU
            m_R33_LotInfo_Old.BIKOU = One_Data.BIKOU
            m_R33_LotInfo_Old.LOT_IN_YMD = One_Data.LOT_IN_YMD
            m_R33_LotInfo_Old.MILL_NO = One_Data.MILL_NO

            '初期化も兼ねる
            One_Data = Nothing

            ' The form is brought to the front and the progress window closed here. The window is
            ' then set to Nothing so the Finally does not close it a second time.
            FK01_FncToTopGamen(Me.Handle, MyErMsg)
            m_frmSyori.Close() : m_frmSyori = Nothing

            ' The form is enabled before switching to Hyoji so that the focus move to the receipt
            ' date can take effect.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            SubChangeMode(MyMode.Hyoji)
        Catch ex As Exception
            Dim st As New StackTrace(0)
            MyErMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            ' Cleanup errors are swallowed so they cannot replace the message about the real
            ' failure.
            Try
                If Not m_frmSyori Is Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close() : m_frmSyori = Nothing
                End If
            Catch ex As Exception
                'ここは何があってもエラーにさせない！！
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If MyErMsg <> "" Then
                MessageBox.Show(MyErMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------
    '   LOT連番の選択画面表示
    '-----------------------------------------------------------------------------------------------
    Private Function ShowSansyoForLotRenban(ByVal PI_DataLst As List(Of MDL_F33_001.R33_LotInfo), _
                                            ByRef PO_SelIdx As Integer) As Integer
        ' Stays -255 unless the lookup dialog returns 0. An exception or a dialog failure
        ' therefore reads as nonzero to the caller, which then abandons the search.
        Dim RTN_CODE As Integer = -255
        Dim MyErMsg As String = ""

        Dim typColSet As New gtypFK05ColStyles
        Dim LD_Data As New List(Of FK05.gtypFK05Data)
        Dim rtnRec As New FK05.gtypFK05Data

        Try
            ' The index starts at 0 before ShowSansyo receives it.
            PO_SelIdx = 0

            typColSet.Initialize()
            '----------------------------------------------
            ' 項目設定
            '----------------------------------------------

            typColSet.FrozenColCnt = 1

            ' One frozen column keeps the lot serial in view while scrolling. Col_0 to Col_7
            ' define the eight columns and line up with Fld_0 to Fld_7, filled below.
            With typColSet.Col_0
                .Title = "LOT連番"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With

            With typColSet.Col_1
                .Title = "LOTNo"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With
            With typColSet.Col_2
                .Title = "入庫日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With

            With typColSet.Col_3
                .Title = "伝票"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 45
                .Visible = True
            End With

            With typColSet.Col_4
                .Title = "伝票No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With

            With typColSet.Col_5
                .Title = "商品コード"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 150
                .Visible = True
            End With
            With typColSet.Col_6
                .Title = "商品略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 150
                .Visible = True
            End With

            With typColSet.Col_7
                .Title = "寸法"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 220
                .Visible = True
            End With

            With LD_Data
                .Clear()
                ' One row is added per candidate, in list order, so the selected row index is also
                ' an index into PI_DataLst, which is how the caller uses it.
                For i As Integer = 0 To PI_DataLst.Count - 1
                    rtnRec.Initialize()
                    rtnRec.Fld_0 = CStr(PI_DataLst(i).LOT_RENBAN)
                    rtnRec.Fld_1 = PI_DataLst(i).LOT_NO
                    rtnRec.Fld_2 = PI_DataLst(i).LOT_IN_YMD
                    ' Only an 8-character date is converted to the slash display form. Other
                    ' lengths, including blank, are shown as stored.
                    If rtnRec.Fld_2.Length = 8 Then
                        rtnRec.Fld_2 = ToYMDFormat(rtnRec.Fld_2, FORMAT_DATE_TYPE.SLASH_YMD)
                    End If


                    rtnRec.Fld_3 = PI_DataLst(i).DEN_BNR_NM
                    rtnRec.Fld_4 = PI_DataLst(i).DEN_NO
                    rtnRec.Fld_5 = PI_DataLst(i).HIN_CD
                    rtnRec.Fld_6 = PI_DataLst(i).HIN_RM
                    rtnRec.Fld_7 = PI_DataLst(i).SUNPOU

                    .Add(rtnRec)
                Next
            End With

            '-----------------------------------------------------------
            'SHOW SANSYO呼ぶだし
            If FK05.ShowSansyo(Me, "LotNo", typColSet, LD_Data, PO_SelIdx, True) <> 0 Then
                ' Exit Try skips setting RTN_CODE to 0, so a nonzero dialog result reaches the
                ' caller as -255.
                Exit Try
            End If

            RTN_CODE = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            MyErMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            If MyErMsg <> "" Then
                MessageBox.Show(MyErMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try

        ShowSansyoForLotRenban = RTN_CODE

    End Function

    '------------------------------------------------------------------------------------------------------
    '   実行：
    '------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()
        Dim MyErMsg As String = ""
        Dim blnTra As Boolean = False

        Dim R33_LotInfo As New MDL_F33_001.R33_LotInfo

        Try

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Ani_ProgressRev1.StartDsp()

            ' Validation comes before the confirmation and the transaction, so a missing lot
            ' number or receipt date changes nothing. The lot number is filled only by a search.
            If Trim(txtLotNo.Text) = "" Then
                MyErMsg = "LOTNoが指定されていません"
                Exit Try
            ElseIf Trim(txtLotInYmd.Text) = "" Then
                Me.ActiveControl = txtLotInYmd
                MyErMsg = "入庫日を入力してください"
                Exit Try
            End If

            ' Answering No leaves with an empty message: no transaction, no error box, and focus
            ' back on the receipt date.
            If MessageBox.Show("LOTNo=" & Trim(txtLotNo.Text) & " の情報を表示中の内容で変更しますか？ ", _
                               "LOT情報変更処理", _
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                        MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Yes Then
                Me.ActiveControl = txtLotInYmd
                Exit Try
            End If

            FK01.FK01_WriteOpeLog("実行", "対象LOT連番: " & txtLotNo.Text)

            '-------------------------------.
            'トランザクション開始          .
            '-------------------------------
            If CInt(gcnnMain.BeginTrans()) <> 0 Then
                ' The result of BeginTrans is converted to an integer, and nonzero counts as
                ' failure. blnTra is set only after success, so the Finally rolls back only a
                ' transaction that was actually opened.
                MyErMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTra = True

            'IUD共通ログ用TABLE　にセットしていく

            R33_LotInfo.LOT_RENBAN = CInt(txtLotRenban.Text)
            ' These values, and LOT_RENBAN above, are taken from the screen. Unlike the display
            ' after a search, the text fields are not trimmed here.
            R33_LotInfo.LOT_SUR_GENTANKA = CDec(txtInsuTanka.Value)
            R33_LotInfo.LOT_JUR_GENTANKA = CDec(txtJurTanka.Value)
            R33_LotInfo.LOT_IN_YMD = txtLotInYmd.Text
            R33_LotInfo.KIKAKU = txtKikaku.Text
            R33_LotInfo.BIKOU = txtBikou.Text
            R33_LotInfo.MILL_NO = txtMillNo.Text

            ' The update runs first, then the history row pairing these new values with
            ' m_R33_LotInfo_Old. If either returns nonzero, the method exits with its message and
            ' the Finally rolls both back.
            If MDL_F33_001.UpdateR33_LOT(R33_LotInfo, MyErMsg) <> 0 Then
                Exit Try
            End If

            If MDL_F33_001.InsertR33_LOT_RIREKI(R33_LotInfo, Me.m_R33_LotInfo_Old, MyErMsg) <> 0 Then
                Exit Try
            End If

            ' The before image is cleared once used, so saving again requires another search.
            m_R33_LotInfo_Old.Initialize()

            gcnnMain.Commit()
            ' After Commit, blnTra is False. A message set later, for example by
            ' FK01_FncToTopGamen, is shown but triggers no rollback.
            blnTra = False

            MessageBox.Show("変更しました", _
                            "LOT情報変更処理", _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)

            FK01_FncToTopGamen(Me.Handle, MyErMsg)

            '結果情報画面の復元

            SubChangeMode(MyMode.Init)
            ' The screen returns to Init with the results cleared and the criteria kept. F5 stays
            ' disabled until the next search.
            InitControl(True)

        Catch ex As Exception
            Dim st As New StackTrace(0)
            MyErMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            ' Rollback needs both an error message and an open transaction. The No answer and
            ' validation failures never open one.
            If MyErMsg <> "" And blnTra = True Then
                gcnnMain.RollBack() : blnTra = False
            End If

            'Progress 個別にしないと機能しない為
            Try
                ' SubF5Syori opens no progress window itself. This closes any that is still open.
                If Not m_frmSyori Is Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close() : m_frmSyori = Nothing
                End If

            Catch ex As Exception
                'ここは何があってもエラーにさせない！！
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' The progress animation started at the top is stopped on every path.
            Ani_ProgressRev1.EndDsp()

            If MyErMsg <> "" Then
                MessageBox.Show(MyErMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub


    '------------------------------------------------------------------------------------------------------
    '   一時保留　登録　
    '------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()

    End Sub

    '------------------------------------------------------------------------------------------------------
    '   一時保留　取消　
    '------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF7Syori()

    End Sub

    '------------------------------------------------------------------------------------------------------
    '   取消　
    '------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()

    End Sub

    '------------------------------------------------------------------------------------------------------
    '   変更　
    '------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()

    End Sub

    '----------------------------------------------------------
    '   履歴
    '----------------------------------------------------------
    Protected Overrides Sub SubF10Syori()
        'LOT情報変更履歴画面
        Dim wfrm As FRM_F33_002 = Nothing
        Dim MyErMsg As String = ""

        Try

            FK01.FK01_WriteOpeLog("履歴", "LOT情報変更履歴の表示")

            wfrm = New FRM_F33_002

            ' The history screen is modal. A form shown with ShowDialog is not disposed when it
            ' closes, so the Finally disposes it.
            wfrm.ShowDialog(Me)

        Catch ex As Exception
            Dim st As New StackTrace(0)
            MyErMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            If MyErMsg <> "" Then
                MessageBox.Show(MyErMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Not wfrm Is Nothing Then
                Try
                    wfrm.Dispose()

                Catch ex As Exception
                    'wfrm.Close()はなし！ここは何があってもエラーにさせない！！
                End Try
                wfrm = Nothing
            End If

        End Try
    End Sub

    '----------------------------------------------------------
    '   EXCEL出力
    '----------------------------------------------------------
    Protected Overrides Sub SubF11Syori()

        Dim frm As FRM_F33_003 = Nothing
        Dim MyErMsg As String = ""

        Dim sbDataIdx As New System.Text.StringBuilder

        Try
            ' The form is disabled while the Excel output dialog is open and re-enabled in the
            ' Finally.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            FK01.FK01_WriteOpeLog("出力", "LOT情報のｴｸｾﾙ出力")

            frm = New FRM_F33_003
            ' Shown modally and disposed in the Finally, as with the history screen.
            frm.ShowDialog(Me)

        Catch ex As Exception
            Dim st As New StackTrace(0)
            MyErMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            Try
                If Not m_frmSyori Is Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close() : m_frmSyori = Nothing
                End If
            Catch ex As Exception
                'ここは何があってもエラーにさせない！！
            End Try

            If Not frm Is Nothing Then
                Try
                    frm.Dispose()

                Catch ex As Exception
                    'frm.Close()はなし！ここは何があってもエラーにさせない！！
                End Try
                frm = Nothing
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If MyErMsg <> "" Then
                MessageBox.Show(MyErMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub


    '----------------------------------------------------------
    '   検索条件が変わった時
    '----------------------------------------------------------
    Private Sub txtSearch_HinCd_ModifiedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtSearch_HinCd.ModifiedChanged, txtSearch_SoukoCd.ModifiedChanged, txtSearch_LotNo.ModifiedChanged
        ' Raised when Modified changes on any of the three search boxes, including the reset to
        ' False at the start of a search. Either way the results are cleared and F5 is disabled
        ' until a search succeeds.
        SubChangeMode(MyMode.Init)
        InitControl(True)
    End Sub
End Class
