Partial Class OrderInputForm
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents txtMitNo As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblMitNo_Title As System.Windows.Forms.Label
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents pnlSokuden As System.Windows.Forms.Panel
    Friend WithEvents chkSokuden_Syukko As MiteRio.Ctl_ColorCheck
    Friend WithEvents lblDenpyoInfo As System.Windows.Forms.Label
    Friend WithEvents cboEditor_Syukka As MiteRio.Ctl_GcColorCombo
    Friend WithEvents pnlHdLine_7 As System.Windows.Forms.Panel
    Friend WithEvents lblFilePath As System.Windows.Forms.LinkLabel
    Friend WithEvents btnFileClear As System.Windows.Forms.Button
    Friend WithEvents btnFileSansyo As System.Windows.Forms.Button
    Friend WithEvents lblFilePath_Title As System.Windows.Forms.Label
    Friend WithEvents chkDenchoUpload As CheckBox

    ''' <summary>
    ''' Starts as True. Nothing in these files reads or changes it.
    ''' </summary>
    Private m_saveSpdWidth As Boolean = True
    ''' <summary>
    ''' -1 means no active cell yet. SetSpdFromList sets these two from SearchNextCell and passes
    ''' them to ShowEditor, so they hold the cell the editor was last opened on.
    ''' </summary>
    Private m_curRow As Integer = -1
    Private m_curCol As Integer = -1
    Private m_curEditor As Control = Nothing
    Private m_SpdMouseDownFlg As Boolean = False
    Private m_bCopyAddExMode As Boolean = False
    Private m_bAutoDenpyoBox As Boolean = False
    Private m_Yobidasimoto_Handle As Integer = 0
    Private m_IsSkip_GenkakeFl As Boolean = False
    Private m_SyukkaByJMeiSeq As New List(Of typSyukkaByJMeiSeq)
    Private m_TaxLineOldData As New List(Of CLS_D06_Jyu.gtypJyuBd)
    Private _taxItemCategoryCode As String = ""
    Private m_sKnskInitJigyouCd As String = ""
    Private m_grpHdHeight As Integer = 0
    ''' <summary>
    ''' Holds one entry per order line that has at least one stock allocation. SetSpdFromList
    ''' appends to it without clearing it and writes each entry's index into a hidden grid field,
    ''' which is how a grid line finds its allocations.
    ''' </summary>
    Private m_ZaikoHikiateInfo_Denpyo As New List(Of MDL_Main.typZaikoHikiateInfo_Meisai)
    Private m_WRFileChangeFl As Boolean = False
    Private m_WRFileClearFl As Boolean = False

    ''' <summary>
    ''' Other classes cannot raise this event themselves, since RaiseEvent works only inside the
    ''' declaring class. The public Sub below raises it for them and passes this form as the sender.
    ''' </summary>
    Public Event AfterBgwKousin As AfterBgwKousinEventHandler

    Public Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub

    Public Event AfterBgwKick As AfterBgwKickEventHandler

    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

    ''' <summary>
    ''' Each setup step returns a status, and the first nonzero one stops the rest. The Finally
    ''' block runs even after these early Returns. It shows a message and sets DialogResult to Abort
    ''' only when errMsg is non-empty, so a step that fails without a message just leaves the form
    ''' partly set up.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Dim errMsg As String = ""
        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""
            SetNrmCtlProperty()
            If SetStaticCombo(errMsg) <> 0 Then
                Return
            End If
            If SpdMakeNamedStyle(errMsg) <> 0 Then
                Return
            End If
            If SetSpdInfo(errMsg) <> 0 Then
                Return
            End If
            If MDL_FK30_WebReport.GetC12Program("D06", errMsg) <> 0 Then
                Return
            End If
            ' These four permission flags decide, near the end of Load, which mode the form opens
            ' in.
            With m_Kengen
                .Syokai = FK01.FK01_Kengen_CanSyokai(-1)
                .Add = FK01.FK01_Kengen_CanAdd(-1)
                .Edit = FK01.FK01_Kengen_CanEdit(-1)
                .Delete = FK01.FK01_Kengen_CanDelete(-1)
            End With
            ' The quote, order and customer data objects all share the main connection
            ' FK01.gcnnMain.
            _quoteData = New CLS_D01_Mit(FK01.gcnnMain)
            _orderData = New CLS_D06_Jyu(FK01.gcnnMain)
            m_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)
            titleMenu.Visible = True
            SetMyTitleMenu()
        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString() & vbCrLf & frame.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs the setup steps in order and stops at the first failure. isOk becomes True only after a
    ''' mode has been entered, so any early Return or exception leads the Finally block to switch to
    ''' InitErr mode. MyBase.Show runs before the message box so the form is visible behind it.
    ''' </summary>
    Private Sub OrderInputForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ret As Integer
        Dim errMsg As String = ""
        Dim iniValue As String = ""
        Dim isOk As Boolean = False
        Try
            ret = FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, errMsg)
            If ret < 0 Then
                Return
            End If
            ret = SetShortcutsAll(errMsg)
            If ret <> 0 Then
                Return
            End If

            ' The saved widths are a comma list in column order. Each entry that exists and is
            ' numeric sets its column, and the other columns keep their width. For example,
            ' "80,abc,120" sets column 0 to 80 and column 2 to 120, and leaves column 1 unchanged.
            ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", iniValue)
            If ret = 0 Then
                Dim widths() As String = iniValue.Split(","c)
                For col As Integer = 0 To DetailSpread.ActiveSheet.ColumnCount - 1
                    If col <= widths.Count() - 1 AndAlso IsNumeric(widths(col)) Then
                        DetailSpread.ActiveSheet.Columns(col).Width = CInt(widths(col))
                    End If
                Next
            End If

            ' A result of 15 gets its own message. Any other nonzero result keeps whatever message
            ' the call put in errMsg.
            ret = MDL_FK14.FK14_SetKazeiInfo(m_KazeiAll, errMsg)
            If ret <> 0 Then
                If ret = 15 Then
                    errMsg = "システムエラーです。" & vbCrLf & "（課税区分マスタのデータが空です。）"
                End If
                Return
            End If

            ' Only a negative result stops loading. A result of 0 stores the tax item's category
            ' code, and a positive result goes on with the code left empty.
            ret = FK02.FK02_Search_Hin(FK01.gunyZEI_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
            If ret = 0 Then
                _taxItemCategoryCode = FK02.gusrFK02_Hin.HIN_SYU_CD_JYU
            ElseIf ret < 0 Then
                Return
            End If

            ' Any nonzero result stops loading here, unlike the three list loads below, which stop
            ' only on negative results.
            ret = FK07.FK07_SetDenkuLst("4", m_DenkuJyu, cboEditor_Denku, errMsg, 1, "", False)
            If ret <> 0 Then
                If ret = 15 Then
                    errMsg = "システムエラーです。" & vbCrLf & "（伝区マスタのデータが不足しています。）"
                End If
                Return
            End If

            ret = FK07.FK07_SetHinsyuLst("4", m_Hinsyu, cboEditor_Hinsyu, errMsg, "", True)
            If ret < 0 Then
                Return
            End If

            ret = FK07.FK07_SetTaniLst(m_Tani, cboEditor_Tani, errMsg, "", True)
            If ret < 0 Then
                Return
            End If

            ret = FK07.FK07_SetKazeiLst(FKDef.genmZeibun.Uri, m_KazeiUri, cboEditor_Kazei, errMsg, False)
            If ret < 0 Then
                Return
            End If

            ' The startup date is taken from the server clock, not the client, and it is also the
            ' default slip date.
            With m_KjnDate
                .Initialize()
                .StartUpSysYmd = FK01.gcnnMain.GetSvrTime(True)
                .DefaultDenYmd = .StartUpSysYmd
            End With
            m_PreVal.Initialize()
            m_GamenKyoka.Initialize()

            ' The code stays empty unless the setting says to use the login office.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                m_sKnskInitJigyouCd = FK01.gstrInpJigyou
            End If

            With m_Saiban
                ret = FK01.FK01_GetSaiban_Jyu(False, False, False, m_KjnDate.StartUpSysYmd, .SAIBANHOU, .DATA_NO, .DEN_NO, errMsg, .MIN_NO, .MAX_NO)
            End With
            If ret <> 0 Then
                Return
            End If

            ' The unyou, slip-function and item-skip settings are applied in this order, each
            ' stopping loading on a nonzero result.
            ret = DispSetting_By_Unyou(errMsg)
            If ret <> 0 Then
                Return
            End If
            ret = DispSetting_By_DenpyoKinou(errMsg)
            If ret <> 0 Then
                Return
            End If
            ret = SkipSetting_By_C11_KOUMOKU(errMsg)
            If ret <> 0 Then
                Return
            End If

            ' The grid is emptied before the font settings and SpdInitialize run, so they start
            ' from zero rows.
            spd1_Main.RowCount = 0

            MDL_Main.g_Settei.Initialize()
            ReadUnyo_Settei()
            ChangeFromSettei_FontSize(MDL_Main.g_Settei.FromFontSize)

            ret = ShrinkHeaderPanel(errMsg)
            If ret <> 0 Then
                Return
            End If
            ret = SpdInitialize(errMsg)
            If ret <> 0 Then
                Return
            End If

            ' A saved value of 1 leaves the window state as it is, and 2 maximizes the window. Any
            ' other number restores the saved position and size, and each of the four values is
            ' applied only when it is numeric. A WindowState value that is not numeric skips all
            ' of this.
            ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", iniValue)
            If ret = 0 AndAlso IsNumeric(iniValue) Then
                Select Case CInt(iniValue)
                    Case 1
                    Case 2
                        WindowState = FormWindowState.Maximized
                    Case Else
                        ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", iniValue)
                        If ret = 0 AndAlso IsNumeric(iniValue) Then
                            Me.Left = CInt(iniValue)
                        End If
                        ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", iniValue)
                        If ret = 0 AndAlso IsNumeric(iniValue) Then
                            Me.Top = CInt(iniValue)
                        End If
                        ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", iniValue)
                        If ret = 0 AndAlso IsNumeric(iniValue) Then
                            Me.Width = CInt(iniValue)
                        End If
                        ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", iniValue)
                        If ret = 0 AndAlso IsNumeric(iniValue) Then
                            Me.Height = CInt(iniValue)
                        End If
                End Select
            End If

            ' Reads the permission level for this screen and for three related screens. Any
            ' nonzero result stops loading.
            ret = FK01.FK01_GetKengen(C_HTUINP_PGID, FK01.gstrInpMan, _permissionKind, errMsg)
            If ret <> 0 Then
                Return
            End If
            ret = FK01.FK01_GetKengen(C_MITLST_PGID, FK01.gstrInpMan, m_nKyokaKbn_MitLst, errMsg)
            If ret <> 0 Then
                Return
            End If
            ret = FK01.FK01_GetKengen(C_SYUKKOLST_PGID, FK01.gstrInpMan, m_nKyokaKbn_SyukkoLst, errMsg)
            If ret <> 0 Then
                Return
            End If
            ret = FK01.FK01_GetKengen(C_MITDSP_PGID, FK01.gstrInpMan, m_nKyokaKbn_MitDsp, errMsg)
            If ret <> 0 Then
                Return
            End If

            ' The target and header fields are cleared before a mode is entered, so each mode
            ' starts from blank values.
            m_Target.Initialize()
            OrderNoEditor.Text = ""
            txtMitNo.Text = ""
            txtTokskCd.Text = ""
            m_Toksk.Initialize(False)
            _sequenceCustomerInfo.Initialize(False)
            txtTokskNm1.Text = ""
            txtTokskNm2.Text = ""
            lblZeiKbn.Text = ""

            ' Quick edit needs exactly four parameters: a numeric caller handle in element 1, the
            ' literal "即時修正" in element 2, and a numeric value in element 3 that goes to
            ' SubModeQuickEdit_2. It also needs edit or view permission. Without it, the mode is
            ' chosen by permission in order: add first, then edit or view, then delete. With none
            ' of these, loading fails with a message.
            If FK01.gstrAddParam.Length = 4 AndAlso IsNumeric(FK01.gstrAddParam(1)) AndAlso FK01.gstrAddParam(2) = "即時修正" AndAlso IsNumeric(FK01.gstrAddParam(3)) AndAlso (m_Kengen.Edit Or m_Kengen.Syokai) Then
                m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                SubModeQuickEdit_2(CInt(FK01.gstrAddParam(3)), MyMode.Edit3)
            ElseIf m_Kengen.Add Then
                EnterAddMode()
            ElseIf m_Kengen.Edit Or m_Kengen.Syokai Then
                EnterEditMode(MyMode.Edit2)
            ElseIf m_Kengen.Delete Then
                EnterEditMode(MyMode.Delete2)
            Else
                errMsg = "この画面の操作権限がありません。"
                Return
            End If

            isOk = True
        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString() & vbCrLf & frame.GetMethod().Name
        Finally
            If Not isOk Then
                SubChangeMode(MyMode.InitErr)
            End If
            If errMsg <> "" Then
                MyBase.Show()
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' GetHinCd runs only after the form is first shown, and an error message is raised from here
    ''' instead of from Load.
    ''' </summary>
    Private Sub OrderInputForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Dim errMsg As String = ""
        Try
            GetHinCd(errMsg)
        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString() & vbCrLf & frame.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MyBase.Show()
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Disabling the form is how busy work is signalled: it shows the wait cursor and starts the
    ''' progress animation. Enabling the form again restores the cursor and stops the animation.
    ''' </summary>
    Private Sub OrderInputForm_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub
End Class
