' Handles the form's lifecycle events for a FarPoint Spread data-entry screen. The constructor
' builds combos, spread styles, permissions and data-access objects. Load restores window and
' column layout from the program's ini file, loads lookup lists, numbering and display settings,
' then picks a starting mode from launch parameters and permissions. Shown loads item codes, and
' EnabledChanged toggles a busy indicator. FormClosing may ask before discarding edits, then
' writes the layout back to the same ini keys Load reads. Each handler collects an error message
' and shows it in its Finally block.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.ComponentModel

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Only checked in FormClosing; when False, column widths are not written to the ini file, so
    ''' the next Load keeps whatever was saved before.
    ''' </summary>
    Private m_saveSpdWidth As Boolean = True            ' スプレットの幅を保存する
    Private m_curRow As Integer = -1                    ' スプレット内 現在の行インデックス
    Private m_curCol As Integer = -1                    ' スプレット内 現在の列インデックス
    Private m_SpdMouseDownFlg As Boolean = False        ' スプレットでマウスダウン中か（スプレットでもエディタがFOCUSを持ってしまい複数行に値が入るため制御）

    Private m_bAutoDenpyoBox As Boolean = False         ' 伝票No入力チェックルーチンから呼ばれたらTrue
    Private m_bEventPass As Boolean = False             ' イベント処理を一律パスするか（Trueパス）
    ''' <summary>
    ''' When True, FormClosing skips the discard confirmation even in editing modes.
    ''' </summary>
    Private m_bAutoUnload As Boolean = False            ' 処理終了後に自動アンロードするか
    ''' <summary>
    ''' Set from the launch parameters in Load; a nonzero value makes FormClosing bring that window
    ''' back to the front.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0        ' 呼び出し元のhandle
    Private m_IsSkip_KakouFl As Boolean = False         ' 加工入力をスキップする時、true
    Private m_IsSkip_ZaiSyuFl As Boolean = False

    Private m_MacOldZai As New List(Of CLS_D65_Mac.gtypMacZai)  ''' 前回表示したスプレット行の内容（変更検出用）

    Private m_sKnskInitJigyouCd As String = ""

    Private m_grpHdHeight As Integer = 0

    Private m_ZaiInfoLst As New List(Of CLS_D65_Mac.gtypMacZai)
    Private _currentStockLine As New CLS_D65_Mac.gtypMacZai

    Private m_InitFocus As New Control


    ''' <summary>
    ''' VB events can only be raised inside the declaring class, so this wrapper lets other code
    ''' raise AfterBgwKousin with this form as sender.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub

    ''' <summary>
    ''' Same wrapper pattern as above, for AfterBgwKick.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

    ''' <summary>
    ''' A nonzero result from any setup call stops construction at that point. Finally shows
    ''' strErrMsg if it is non-empty and sets DialogResult to Abort.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Dim strErrMsg As String = ""
        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""

            SetNrmCtlProperty()

            If SetStaticCombo(strErrMsg) <> 0 Then
                Exit Sub
            End If

            If SpdMakeNamedStyle(strErrMsg) <> 0 Then
                Exit Sub
            End If

            If SetSpdInfo(strErrMsg) <> 0 Then
                Exit Sub
            End If

            ' These flags decide which starting mode Load selects at its end.
            With m_Kengen
                .Syokai = FK01.FK01_Kengen_CanSyokai(-1)
                .Add = FK01.FK01_Kengen_CanAdd(-1)
                .Edit = FK01.FK01_Kengen_CanEdit(-1)
                .Delete = FK01.FK01_Kengen_CanDelete(-1)
            End With

            m_clsMac = New CLS_D65_Mac(FK01.gcnnMain)
            m_clsJyu = New CLS_D06_Jyu(FK01.gcnnMain)
            m_clsSirsk = New CLS_M42_Sirsk(FK01.gcnnMain)

            titleMenu.Visible = True
            SetMyTitleMenu()

        Catch ex As Exception
            ' Frame 0 is the current method, so the message names this class and this method.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
            Exit Sub
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' bOk becomes True only after every step succeeds. Any early Exit Sub, exception or missing
    ''' permission leaves it False, so Finally switches the form to InitErr mode.
    ''' </summary>
    Private Sub FRM_D65_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        Dim strVal As String = ""
        Dim bOk As Boolean = False

        Try
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
                Exit Sub
            End If

            If SetShortcutsAll(strErrMsg) <> 0 Then
                Exit Sub
            End If

            ' Restores widths saved by FormClosing. Example: "80,120,,abc" sets column 0 to 80 and
            ' column 1 to 120, and leaves columns 2 and 3 unchanged. Columns beyond the list also
            ' keep their default widths.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", strVal) = 0 Then
                Dim arrWidth() As String = strVal.Split(","c)
                For i As Integer = 0 To DetailSpread.ActiveSheet.ColumnCount - 1
                    If i <= arrWidth.Count() - 1 AndAlso IsNumeric(arrWidth(i)) Then
                        DetailSpread.ActiveSheet.Columns(i).Width = CInt(arrWidth(i))
                    End If
                Next
            End If

            ' The slip category list is restricted to K13 and K14, and K13's index becomes the
            ' initial selection.
            If FK07.FK07_SetDenkuLst("K", m_DenkuMac, cboEditor_Denku, strErrMsg, 1, "(C06.DENKU_CD IN ('K13','K14'))", False) < 0 Then
                Exit Sub
            End If
            m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuMac, "K13")

            If FK07.FK07_SetTaniLst(m_Tani, cboEditor_Tani, strErrMsg, "", True) < 0 Then
                Exit Sub
            End If

            ' Both the start-up date and the default slip date come from server time rather than
            ' the local clock.
            With m_KjnDate
                .Initialize()
                .StartUpSysYmd = FK01.gcnnMain.GetSvrTime(True)
                .DefaultDenYmd = .StartUpSysYmd
            End With

            m_PreVal.Initialize()
            m_GamenKyoka.Initialize()

            ' Only when the setting selects the login business unit is the initial code filled;
            ' otherwise it stays empty.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                m_sKnskInitJigyouCd = FK01.gstrInpJigyou
            End If

            With m_Saiban
                If FK01.FK01_GetSaiban(False, "K", m_KjnDate.StartUpSysYmd, .SAIBANHOU, .DATA_NO, .DEN_NO, strErrMsg, .MIN_NO, .MAX_NO) <> 0 Then
                    Exit Sub
                End If
            End With

            If DispSetting_By_Unyou(strErrMsg) <> 0 Then
                Exit Sub
            End If

            If DispSetting_By_DenpyoKinou(strErrMsg) <> 0 Then
                Exit Sub
            End If

            If SkipSetting_By_C11_KOUMOKU(strErrMsg) <> 0 Then
                Exit Sub
            End If

            ' Clears rows before the settings and spread initialization below run.
            spd1_Main.RowCount = 0

            MDL_Main.g_Settei.Initialize()
            ReadUnyo_Settei()
            ChangeFromSettei_FontSize(MDL_Main.g_Settei.FromFontSize)

            If ShrinkHeaderPanel(strErrMsg) <> 0 Then
                Exit Sub
            End If

            If SpdInitialize(strErrMsg) <> 0 Then
                Exit Sub
            End If

            ' Minimized restores nothing, not even the bounds. Maximized restores only the state.
            ' Any other stored value (Normal) restores each of left, top, width and height
            ' separately, skipping any that is missing or not numeric.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strVal) = 0 AndAlso IsNumeric(strVal) Then
                Select Case CInt(strVal)
                    Case FormWindowState.Minimized
                    Case FormWindowState.Maximized
                        WindowState = FormWindowState.Maximized
                    Case Else
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strVal) = 0 AndAlso IsNumeric(strVal) Then
                            Me.Left = CInt(strVal)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strVal) = 0 AndAlso IsNumeric(strVal) Then
                            Me.Top = CInt(strVal)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strVal) = 0 AndAlso IsNumeric(strVal) Then
                            Me.Width = CInt(strVal)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strVal) = 0 AndAlso IsNumeric(strVal) Then
                            Me.Height = CInt(strVal)
                        End If
                End Select
            End If

            If FK01.FK01_GetKengen(C_MAC_SIJISYO_PGID, FK01.gstrInpMan, _sijisyoPermissionKbn, strErrMsg) <> 0 Then
                Exit Sub
            End If
            If FK01.FK01_GetKengen(C_JYUDSP_PGID, FK01.gstrInpMan, m_nKyokaKbn_JyuDsp, strErrMsg) <> 0 Then
                Exit Sub
            End If

            ' Clears the target and supplier fields before a starting mode is chosen.
            m_Target.Initialize()
            txtDenNo.Text = ""
            OrderNoTextBox.Text = ""
            txtSirskCd.Text = ""
            m_Sirsk.Initialize(False)
            txtSirskNm1.Text = ""
            txtSirskNm2.Text = ""

            ' Quick-launch form: four parameters, where index 1 is the caller's window handle,
            ' index 2 a keyword, and index 3 the number passed to LoadSlipForEdit. Example: {x,
            ' "123456", "即時修正", "42"} stores handle 123456 and loads 42 in Edit2. If no keyword
            ' branch matches, or its permission is missing, the normal order applies: Add, then
            ' Edit or view, then Delete.
            If FK01.gstrAddParam.Length = 4 AndAlso IsNumeric(FK01.gstrAddParam(1)) AndAlso FK01.gstrAddParam(2) = "即時修正" AndAlso IsNumeric(FK01.gstrAddParam(3)) AndAlso (m_Kengen.Edit Or m_Kengen.Syokai) Then
                m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                LoadSlipForEdit(CInt(FK01.gstrAddParam(3)), MyMode.Edit2)
            ElseIf FK01.gstrAddParam.Length = 4 AndAlso IsNumeric(FK01.gstrAddParam(1)) AndAlso FK01.gstrAddParam(2) = "即時限定修正" AndAlso IsNumeric(FK01.gstrAddParam(3)) AndAlso (m_Kengen.Edit Or m_Kengen.Syokai) Then
                m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                LoadSlipForEdit(CInt(FK01.gstrAddParam(3)), MyMode.QuickEditWithAutoUnload)
            ElseIf FK01.gstrAddParam.Length = 4 AndAlso IsNumeric(FK01.gstrAddParam(1)) AndAlso FK01.gstrAddParam(2) = "即時限定削除" AndAlso IsNumeric(FK01.gstrAddParam(3)) AndAlso m_Kengen.Delete Then
                m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                LoadSlipForEdit(CInt(FK01.gstrAddParam(3)), MyMode.QuickDeleteWithAutoUnload)
            ElseIf m_Kengen.Add Then
                BeginAddSlip()
            ElseIf m_Kengen.Edit Or m_Kengen.Syokai Then
                BeginEditSlip(MyMode.Edit_1)
            ElseIf m_Kengen.Delete Then
                BeginEditSlip(MyMode.Delete_1)
            Else
                strErrMsg = "この画面の操作権限がありません。"
                Exit Sub
            End If

            bOk = True

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
            Exit Sub
        Finally
            ' MyBase.Show runs before the message box so the box appears over a visible form.
            If Not bOk Then
                SubChangeMode(MyMode.InitErr)
            End If
            If strErrMsg <> "" Then
                MyBase.Show()
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Item codes load only after the form is on screen, and errors are reported the same way as in
    ''' Load.
    ''' </summary>
    Private Sub FRM_D65_001_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim strErrMsg As String = ""
        Try
            GetHinCd(strErrMsg)
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
            Exit Sub
        Finally
            If strErrMsg <> "" Then
                MyBase.Show()
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Disabling the form shows a wait cursor and starts the progress animation; re-enabling stops
    ''' both.
    ''' </summary>
    Private Sub FRM_D65_001_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' Asks only in these three modes, and only when btnF5 is enabled and auto-unload is off.
    ''' Answering anything but Yes cancels the close, and no log or layout is written.
    ''' </summary>
    Private Sub FRM_D65_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Select Case m_Mode
            Case MyMode.Add2, MyMode.Edit2, MyMode.QuickEditWithAutoUnload
                If btnF5.Enabled And Not m_bAutoUnload AndAlso MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                    e.Cancel = True
                    Exit Sub
                End If
        End Select

        ' The empty Catch swallows any error in these steps, so the close always proceeds.
        Try
            FK03Mac.EndSansyo()

            FK01.FK01_WriteOpeLog("終了", "")

            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(WindowState)))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            ' Every width is followed by a comma; for example, three columns produce "80,120,60,".
            ' The empty last element this leaves is skipped by the IsNumeric check in Load.
            If m_saveSpdWidth Then
                Dim strWidth As String = ""
                For i As Integer = 0 To DetailSpread.ActiveSheet.ColumnCount - 1
                    strWidth = strWidth & CStr(DetailSpread.ActiveSheet.Columns(i).Width) & ","
                Next
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", strWidth)
            End If

            ' Nonzero only when the form was started through one of the quick-launch parameters,
            ' so focus returns to the calling window.
            If m_Yobidasimoto_Handle <> 0 Then
                FK01.FK01_FncToTopGamenEx(CType(m_Yobidasimoto_Handle, IntPtr), "")
            End If

        Catch ex As Exception
        End Try
    End Sub

End Class
