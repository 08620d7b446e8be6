Partial Class OrderInputForm
    Inherits MiteRio.CommonFormBase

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

    Private m_saveSpdWidth As Boolean = True
    Private m_curRow As Integer = -1
    Private m_curCol As Integer = -1
    Private m_curEditor As Control = Nothing
    Private m_SpdMouseDownFlg As Boolean = False
    Private m_bCopyAddExMode As Boolean = False
    Private m_bAutoDenpyoBox As Boolean = False
    Private m_Yobidasimoto_Handle As Integer = 0
    Private m_IsSkip_GenkakeFl As Boolean = False
    Private m_SyukkaByJMeiSeq As New List(Of typSyukkaByJMeiSeq)
    Private m_TaxLineOldData As New List(Of OrderClass.OrderDetail)
    Private _taxItemCategoryCode As String = ""
    Private m_sKnskInitJigyouCd As String = ""
    Private m_grpHdHeight As Integer = 0
    Private m_ZaikoHikiateInfo_Denpyo As New List(Of MDL_Main.typZaikoHikiateInfo_Meisai)
    Private m_WRFileChangeFl As Boolean = False
    Private m_WRFileClearFl As Boolean = False

    Public Event AfterBgwKousin As AfterBgwKousinEventHandler

    Public Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub

    Public Event AfterBgwKick As AfterBgwKickEventHandler

    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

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
            With m_Kengen
                .Syokai = SystemFlags.FK01_Kengen_CanSyokai(-1)
                .Add = SystemFlags.FK01_Kengen_CanAdd(-1)
                .Edit = SystemFlags.FK01_Kengen_CanEdit(-1)
                .Delete = SystemFlags.FK01_Kengen_CanDelete(-1)
            End With
            _quoteData = New CLS_D01_Mit(SystemFlags.gcnnMain)
            _orderData = New OrderClass(SystemFlags.gcnnMain)
            m_clsToksk = New CLS_M32_Toksk(SystemFlags.gcnnMain)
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

    Private Sub FRM_D06_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ret As Integer
        Dim errMsg As String = ""
        Dim iniValue As String = ""
        Dim isOk As Boolean = False
        Try
            ret = SystemFlags.FK01_UpdateActivePG(SystemFlags.gstrPgID, Me.Handle, errMsg)
            If ret < 0 Then
                Return
            End If
            ret = SetShortcutsAll(errMsg)
            If ret <> 0 Then
                Return
            End If

            ret = IniFileHelper.Com05_IniGet(SystemFlags.gstrMyPgIniFullPath, Me.Name, "spdWidth", iniValue)
            If ret = 0 Then
                Dim widths() As String = iniValue.Split(","c)
                For col As Integer = 0 To DetailSpread.ActiveSheet.ColumnCount - 1
                    If col <= widths.Count() - 1 AndAlso IsNumeric(widths(col)) Then
                        DetailSpread.ActiveSheet.Columns(col).Width = CInt(widths(col))
                    End If
                Next
            End If

            ret = TaxRateModule.FK14_SetKazeiInfo(m_KazeiAll, errMsg)
            If ret <> 0 Then
                If ret = 15 Then
                    errMsg = "システムエラーです。" & vbCrLf & "（課税区分マスタのデータが空です。）"
                End If
                Return
            End If

            ret = ItemSearch.FK02_Search_Hin(SystemFlags.gunyZEI_CD, False, ItemSearch.UsageFlag.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
            If ret = 0 Then
                _taxItemCategoryCode = ItemSearch.gusrFK02_Hin.HIN_SYU_CD_JYU
            ElseIf ret < 0 Then
                Return
            End If

            ret = SlipMaster.FK07_SetDenkuLst("4", m_DenkuJyu, cboEditor_Denku, errMsg, 1, "", False)
            If ret <> 0 Then
                If ret = 15 Then
                    errMsg = "システムエラーです。" & vbCrLf & "（伝区マスタのデータが不足しています。）"
                End If
                Return
            End If

            ret = SlipMaster.FK07_SetHinsyuLst("4", m_Hinsyu, cboEditor_Hinsyu, errMsg, "", True)
            If ret < 0 Then
                Return
            End If

            ret = SlipMaster.FK07_SetTaniLst(m_Tani, cboEditor_Tani, errMsg, "", True)
            If ret < 0 Then
                Return
            End If

            ret = SlipMaster.FK07_SetKazeiLst(Definitions.genmZeibun.Uriage, m_KazeiUri, cboEditor_Kazei, errMsg, False)
            If ret < 0 Then
                Return
            End If

            With m_KjnDate
                .Initialize()
                .StartUpSysYmd = SystemFlags.gcnnMain.GetSvrTime(True)
                .DefaultDenYmd = .StartUpSysYmd
            End With
            m_PreVal.Initialize()
            m_GamenKyoka.Initialize()

            If SystemFlags.gunyKNSK_INIT_JIGYOU = Definitions.genmKnskInitJigyou.LoginJigyou Then
                m_sKnskInitJigyouCd = SystemFlags.gstrInpJigyou
            End If

            With m_Saiban
                ret = SystemFlags.FK01_GetSaiban_Jyu(False, False, False, m_KjnDate.StartUpSysYmd, .SAIBANHOU, .DATA_NO, .DEN_NO, errMsg, .MIN_NO, .MAX_NO)
            End With
            If ret <> 0 Then
                Return
            End If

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

            ret = IniFileHelper.Com05_IniGet(SystemFlags.gstrMyPgIniFullPath, Me.Name, "WindowState", iniValue)
            If ret = 0 AndAlso IsNumeric(iniValue) Then
                Select Case CInt(iniValue)
                    Case 1
                    Case 2
                        WindowState = FormWindowState.Maximized
                    Case Else
                        ret = IniFileHelper.Com05_IniGet(SystemFlags.gstrMyPgIniFullPath, Me.Name, "GamenLeft", iniValue)
                        If ret = 0 AndAlso IsNumeric(iniValue) Then
                            Me.Left = CInt(iniValue)
                        End If
                        ret = IniFileHelper.Com05_IniGet(SystemFlags.gstrMyPgIniFullPath, Me.Name, "GamenTop", iniValue)
                        If ret = 0 AndAlso IsNumeric(iniValue) Then
                            Me.Top = CInt(iniValue)
                        End If
                        ret = IniFileHelper.Com05_IniGet(SystemFlags.gstrMyPgIniFullPath, Me.Name, "GamenWidth", iniValue)
                        If ret = 0 AndAlso IsNumeric(iniValue) Then
                            Me.Width = CInt(iniValue)
                        End If
                        ret = IniFileHelper.Com05_IniGet(SystemFlags.gstrMyPgIniFullPath, Me.Name, "GamenHeight", iniValue)
                        If ret = 0 AndAlso IsNumeric(iniValue) Then
                            Me.Height = CInt(iniValue)
                        End If
                End Select
            End If

            ret = SystemFlags.FK01_GetKengen(C_HTUINP_PGID, SystemFlags.gstrInpMan, _permissionKind, errMsg)
            If ret <> 0 Then
                Return
            End If
            ret = SystemFlags.FK01_GetKengen(C_MITLST_PGID, SystemFlags.gstrInpMan, m_nKyokaKbn_MitLst, errMsg)
            If ret <> 0 Then
                Return
            End If
            ret = SystemFlags.FK01_GetKengen(C_SYUKKOLST_PGID, SystemFlags.gstrInpMan, m_nKyokaKbn_SyukkoLst, errMsg)
            If ret <> 0 Then
                Return
            End If
            ret = SystemFlags.FK01_GetKengen(C_MITDSP_PGID, SystemFlags.gstrInpMan, m_nKyokaKbn_MitDsp, errMsg)
            If ret <> 0 Then
                Return
            End If

            m_Target.Initialize()
            OrderNoEditor.Text = ""
            txtMitNo.Text = ""
            txtTokskCd.Text = ""
            m_Toksk.Initialize(False)
            _sequenceCustomerInfo.Initialize(False)
            txtTokskNm1.Text = ""
            txtTokskNm2.Text = ""
            lblZeiKbn.Text = ""

            If SystemFlags.gstrAddParam.Length = 4 AndAlso IsNumeric(SystemFlags.gstrAddParam(1)) AndAlso SystemFlags.gstrAddParam(2) = "即時修正" AndAlso IsNumeric(SystemFlags.gstrAddParam(3)) AndAlso (m_Kengen.Edit Or m_Kengen.Syokai) Then
                m_Yobidasimoto_Handle = CInt(SystemFlags.gstrAddParam(1))
                SubModeQuickEdit_2(CInt(SystemFlags.gstrAddParam(3)), MyMode.Edit3)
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

    Private Sub FRM_D06_001_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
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

    Private Sub FRM_D06_001_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub
End Class
