' Runs the form's startup, close and shared control-event handling. Load calls a fixed chain of
' setup steps and stops at the first one that reports failure. Each step fills sErrMsg or members
' that later steps read, and the Finally block turns any early exit into the InitErr mode and
' shows the message. FormClosing saves the same ini keys that Load restores (window geometry and
' column widths), so the two must keep the key names and value formats in step. The other handlers
' send dropdown requests and full-width spaces to each control's own KeyDown handler as F4 or
' Space, move focus on Enter, trim text and track edits.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Shared
Imports FarPoint.Win.Spread

Partial Public Class FRM_D31_001
    Inherits MiteRio.FRM_COM01_001

#Region "定数定義"

#End Region

#Region "メンバー変数"

#End Region

    ''' <summary>
    ''' Order matters: the master lists, date defaults and numbering must exist before the display
    ''' settings, spread setup and mode selection that follow. Every Exit Sub still runs Finally, so
    ''' any failure leaves the form in InitErr mode.
    ''' </summary>
    Private Sub FRM_D31_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim nRet As Integer
        Dim sErrMsg As String = ""
        Dim sIniVal As String = ""
        ' Set to True only after the last step succeeds; Finally reads it to tell a full start
        ' from an early exit or an exception.
        Dim bOk As Boolean = False

        Try
            ' Only negative results stop startup here; zero and positive results go on.
            nRet = FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, sErrMsg)
            If nRet < 0 Then
                Exit Sub
            End If

            nRet = SetShortcutsAll(sErrMsg)
            If nRet <> 0 Then
                Exit Sub
            End If

            ' The stored value is a comma-separated list of widths in column order. For
            ' "80,120,,x", column 0 gets 80 and column 1 gets 120, while columns 2 and 3 keep
            ' their designer widths. Entries past ColumnCount are ignored, and so is the trailing
            ' empty entry that FormClosing writes.
            nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", sIniVal)
            If nRet = 0 Then
                Dim arrWidth() As String = sIniVal.Split(","c)
                For i As Integer = 0 To spd1.ActiveSheet.ColumnCount - 1
                    If i <= arrWidth.Count - 1 AndAlso IsNumeric(arrWidth(i)) Then
                        spd1.ActiveSheet.Columns(i).Width = CInt(arrWidth(i))
                    End If
                Next
            End If

            nRet = MDL_FK14.FK14_SetKazeiInfo(m_KazeiAll, sErrMsg)
            If nRet <> 0 Then
                ' Result 15 replaces the callee's message with a fixed one; any other nonzero
                ' result keeps whatever sErrMsg the callee set.
                If nRet = 15 Then
                    sErrMsg = "システムエラーです。" & vbCrLf & "（課税区分マスタのデータが空です。）"
                End If
                Exit Sub
            End If

            ' Zero means the record was found and its purchase category code is kept. A positive
            ' result leaves m_sHinSyuCd_Zei as it was and startup goes on; only negative results
            ' stop it.
            nRet = FK02.FK02_Search_Hin(FK01.gunyZEI_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
            If nRet = 0 Then
                m_sHinSyuCd_Zei = FK02.gusrFK02_Hin.HIN_SYU_CD_SIR
            ElseIf nRet < 0 Then
                Exit Sub
            End If

            nRet = FK07.FK07_SetDenkuLst("1", m_DenkuSir, cboEditor_Denku, sErrMsg, 1, "", False)
            If nRet <> 0 Then
                If nRet = 15 Then
                    sErrMsg = "システムエラーです。" & vbCrLf & "（伝区マスタのデータが不足しています。）"
                End If
                Exit Sub
            End If

            nRet = FK07.FK07_SetHinsyuLst("1", m_Hinsyu, cboEditor_Hinsyu, sErrMsg, "", True)
            If nRet < 0 Then
                Exit Sub
            End If

            nRet = FK07.FK07_SetTaniLst(m_Tani, cboEditor_Tani, sErrMsg, "", True)
            If nRet < 0 Then
                Exit Sub
            End If

            nRet = FK07.FK07_SetKazeiLst(FKDef.genmZeibun.Sir, m_KazeiSir, cboEditor_Kazei, sErrMsg, False)
            If nRet < 0 Then
                Exit Sub
            End If

            ' The server clock, not the local one, sets the startup date, and the default slip
            ' date starts equal to it.
            With m_KjnDate
                .Initialize()
                .StartUpSysYmd = FK01.gcnnMain.GetSvrTime(True)
                .DefaultDenYmd = .StartUpSysYmd
            End With

            m_PreVal.Initialize()
            m_GamenKyoka.Initialize()

            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                m_sKnskInitJigyouCd = FK01.gstrInpJigyou
            End If

            ' The numbering lookup takes m_KjnDate.StartUpSysYmd, so the date block above must run
            ' first.
            With m_Saiban
                nRet = FK01.FK01_GetSaiban(False, "1", m_KjnDate.StartUpSysYmd, .SAIBANHOU, .DATA_NO, .DEN_NO, sErrMsg, .MIN_NO, .MAX_NO)
            End With
            If nRet <> 0 Then
                Exit Sub
            End If

            nRet = DispSetting_By_Unyou(sErrMsg)
            If nRet <> 0 Then
                Exit Sub
            End If

            nRet = DispSetting_By_DenpyoKinou(sErrMsg)
            If nRet <> 0 Then
                Exit Sub
            End If

            nRet = SkipSetting_By_C11_KOUMOKU(sErrMsg)
            If nRet <> 0 Then
                Exit Sub
            End If

            ' Clears any design-time rows before the settings and spread setup below build the
            ' grid.
            spd1_Main.RowCount = 0

            ' Settings are reset, then filled by ReadUnyo_Settei, and only then read for the font
            ' size; reordering these would apply the reset value.
            MDL_D31_Main.g_Settei.Initialize()
            ReadUnyo_Settei()
            ChangeFromSettei_FontSize(MDL_D31_Main.g_Settei.FromFontSize)

            nRet = ShrinkHeaderPanel(sErrMsg)
            If nRet <> 0 Then
                Exit Sub
            End If

            nRet = SpdInitialize(sErrMsg)
            If nRet <> 0 Then
                Exit Sub
            End If

            ' FormClosing stores the numeric value of FormWindowState. A value of 1 (minimized)
            ' restores nothing, so the form opens at its default geometry. A value of 2 maximizes
            ' without restoring the saved bounds. Any other number, such as 0 for normal, restores
            ' Left, Top, Width and Height, each only if its own key reads back as numeric.
            nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", sIniVal)
            If nRet = 0 AndAlso IsNumeric(sIniVal) Then
                Select Case CInt(sIniVal)
                    Case 1
                    Case 2
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", sIniVal)
                        If nRet = 0 AndAlso IsNumeric(sIniVal) Then
                            Me.Left = CInt(sIniVal)
                        End If
                        nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", sIniVal)
                        If nRet = 0 AndAlso IsNumeric(sIniVal) Then
                            Me.Top = CInt(sIniVal)
                        End If
                        nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", sIniVal)
                        If nRet = 0 AndAlso IsNumeric(sIniVal) Then
                            Me.Width = CInt(sIniVal)
                        End If
                        nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", sIniVal)
                        If nRet = 0 AndAlso IsNumeric(sIniVal) Then
                            Me.Height = CInt(sIniVal)
                        End If
                End Select
            End If

            ' Permission levels for three related screens are stored for later use by other
            ' handlers; failing to read any of them aborts startup.
            nRet = FK01.FK01_GetKengen(C_NYU_LABEL_PGID, FK01.gstrInpMan, m_nKyokaKbn_NyukaLabel, sErrMsg)
            If nRet <> 0 Then
                Exit Sub
            End If

            nRet = FK01.FK01_GetKengen(C_HTUDSP_PGID, FK01.gstrInpMan, m_nKyokaKbn_HtuDsp, sErrMsg)
            If nRet <> 0 Then
                Exit Sub
            End If

            nRet = FK01.FK01_GetKengen(C_JYUDSP_PGID, FK01.gstrInpMan, m_nKyokaKbn_JyuDsp, sErrMsg)
            If nRet <> 0 Then
                Exit Sub
            End If

            ' Header fields and the supplier state are cleared before a start mode is chosen, so
            ' every mode below starts from empty values.
            m_Target.Initialize()
            txtDenNo.Text = ""
            txtHtuNo.Text = ""
            txtJyuNo.Text = ""
            txtSirskCd.Text = ""
            m_Sirsk.Initialize(False)
            m_SimeYmdChkArgs.Initialize()
            m_Sihsk.Initialize(False)
            m_sKaisyuCd = ""
            txtSirskNm1.Text = ""
            txtSirskNm2.Text = ""
            lblZeiKbn.Text = ""

            ' The startup parameters carry the caller's window handle in element 1, a mode keyword
            ' in element 2 and a number in element 3. The three quick modes need exactly 4
            ' elements plus the matching permission. The combined-purchase modes need 5, or at
            ' least 6, elements with a non-blank element 4. When none match, Add is preferred over
            ' Edit/Syokai, and that over Delete.
            If FK01.gstrAddParam.Length = 4 AndAlso IsNumeric(FK01.gstrAddParam(1)) AndAlso FK01.gstrAddParam(2) = "即時修正" AndAlso IsNumeric(FK01.gstrAddParam(3)) AndAlso (m_Kengen.Edit Or m_Kengen.Syokai) Then
                ' The caller handle is kept so FormClosing can bring the calling window back to
                ' the front.
                m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                SubModeQuickEdit_2(CInt(FK01.gstrAddParam(3)), MyMode.Edit_2)
            ElseIf FK01.gstrAddParam.Length = 4 AndAlso IsNumeric(FK01.gstrAddParam(1)) AndAlso FK01.gstrAddParam(2) = "即時限定修正" AndAlso IsNumeric(FK01.gstrAddParam(3)) AndAlso (m_Kengen.Edit Or m_Kengen.Syokai) Then
                m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                SubModeQuickEdit_2(CInt(FK01.gstrAddParam(3)), MyMode.QuickEditWithAutoUnload)
            ElseIf FK01.gstrAddParam.Length = 4 AndAlso IsNumeric(FK01.gstrAddParam(1)) AndAlso FK01.gstrAddParam(2) = "即時限定削除" AndAlso IsNumeric(FK01.gstrAddParam(3)) AndAlso m_Kengen.Delete Then
                m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                SubModeQuickEdit_2(CInt(FK01.gstrAddParam(3)), MyMode.QuickDeleteWithAutoUnload)
            ElseIf FK01.gstrAddParam.Length = 5 AndAlso FK01.gstrAddParam(2) = "売上同時仕入" AndAlso IsNumeric(FK01.gstrAddParam(3)) AndAlso FK01.gstrAddParam(4).Trim() <> "" AndAlso m_Kengen.Add Then
                m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                SubModeDoujiSir(CInt(FK01.gstrAddParam(3)), FK01.gstrAddParam(4).Trim())
            ElseIf FK01.gstrAddParam.Length >= 6 AndAlso FK01.gstrAddParam(2) = "売上同時発注リレー仕入" AndAlso IsNumeric(FK01.gstrAddParam(3)) AndAlso FK01.gstrAddParam(4).Trim() <> "" AndAlso IsNumeric(FK01.gstrAddParam(5)) AndAlso m_Kengen.Add Then
                m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                ' The whole parameter array is passed through, since this mode reads more elements
                ' than the fixed positions checked here.
                SubModeDoujiHtuSir(FK01.gstrAddParam)
            ElseIf m_Kengen.Add Then
                SubModeAdd_1()
            ElseIf m_Kengen.Edit Or m_Kengen.Syokai Then
                SubModeEdit_1(MyMode.Edit_1)
            ElseIf m_Kengen.Delete Then
                SubModeEdit_1(MyMode.Delete_1)
            Else
                ' With no matching permission, this message is shown and Finally switches the form
                ' to InitErr.
                sErrMsg = "この画面の操作権限がありません。"
                Exit Sub
            End If

            bOk = True

        Catch ex As Exception
            ' Frame 0 is this method, so the message names the form type and Load as where the
            ' exception was caught.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' This runs after normal completion, after each Exit Sub and after an exception.
            If Not bOk Then
                SubChangeMode(MyMode.InitErr)
            End If
            If sErrMsg <> "" Then
                ' The form is shown first so the message box appears over a visible window during
                ' Load.
                MyBase.Show()
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' GetHinCd runs only after the form is on screen; its errors are reported through sErrMsg like
    ''' those in Load.
    ''' </summary>
    Private Sub FRM_D31_001_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim sErrMsg As String = ""

        Try
            GetHinCd(sErrMsg)
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MyBase.Show()
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Switching Enabled drives the busy display: disabling shows the wait cursor and starts the
    ''' progress animation, and enabling reverses both.
    ''' </summary>
    Private Sub FRM_D31_001_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' Confirmation is asked only in input modes, only while btnF5 is enabled and only when
    ''' auto-unload is off. Answering anything but Yes cancels the close before any state is saved.
    ''' </summary>
    Private Sub FRM_D31_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case m_Mode
            Case MyMode.Add_2, MyMode.Edit_2, MyMode.QuickEditWithAutoUnload, MyMode.DoujiSir, MyMode.DoujiHtuSir
                If btnF5.Enabled And Not m_bAutoUnload AndAlso MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                    e.Cancel = True
                    Exit Sub
                End If
        End Select

        ' Every exception during cleanup is swallowed, so a failing lookup shutdown or ini write
        ' never stops the form from closing.
        Try
            FK03Sir.EndSansyo()
            FK03Htu.EndSansyo()
            OrderLookup.EndSansyo()
            FK03HtuMei.EndSansyo()
            FK03JyuMei.EndSansyo()

            FK01.FK01_WriteOpeLog("終了", "")

            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            ' Each width is followed by a comma, so widths 80 and 120 are stored as "80,120,"; the
            ' Load parser skips the empty last entry.
            If m_saveSpdWidth Then
                Dim sWidth As String = ""
                For i As Integer = 0 To spd1.ActiveSheet.ColumnCount - 1
                    sWidth = sWidth & CStr(spd1.ActiveSheet.Columns(i).Width) & ","
                Next
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", sWidth)
            End If

            ' Zero means the form was not opened by another window through the startup parameters.
            If m_Yobidasimoto_Handle <> 0 Then
                FK01.FK01_FncToTopGamenEx(CType(m_Yobidasimoto_Handle, IntPtr), "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The native dropdown is cancelled and an F4 KeyDown is sent instead, so the dropdown button
    ''' and the F4 key run the same per-control code.
    ''' </summary>
    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles txtDenNo.DropDownOpening, txtSirskCd.DropDownOpening, txtTanCd.DropDownOpening, txtChokusoCd.DropDownOpening, txtTekiCd.DropDownOpening, txtZeiSum.DropDownOpening, txtHtuNo.DropDownOpening, txtJyuNo.DropDownOpening
        e.Cancel = True

        Dim kea As New KeyEventArgs(Keys.F4)
        Select Case CType(sender, Control).Name
            Case txtDenNo.Name
                txtDenNo_KeyDown(sender, kea)
            Case txtHtuNo.Name
                txtHtuNo_KeyDown(sender, kea)
            Case txtJyuNo.Name
                txtJyuNo_KeyDown(sender, kea)
            Case txtSirskCd.Name
                txtSirskCd_KeyDown(sender, kea)
            Case txtTanCd.Name
                txtTanCd_KeyDown(sender, kea)
            Case txtChokusoCd.Name
                txtChokusoCd_KeyDown(sender, kea)
            Case txtTekiCd.Name
                txtTekiCd_KeyDown(sender, kea)
            Case txtZeiSum.Name
                txtZeiSum_KeyDown(sender, kea)
        End Select
    End Sub

    ''' <summary>
    ''' Every focused control updates the guidance text by its name. For date controls that hold a
    ''' value, the two characters starting at index 4 are pre-selected.
    ''' </summary>
    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs) Handles txtDenNo.GotFocus, txtDenYmd.GotFocus, txtSimeYmd.GotFocus, txtSirskCd.GotFocus, txtTanCd.GotFocus, txtGotantou.GotFocus, txtChokusoCd.GotFocus, txtChokusoNm1.GotFocus, txtAdr2.GotFocus, txtAdr1.GotFocus, txtChokusoNm2.GotFocus, txtPostNo.GotFocus, txtTelNo.GotFocus, txtTikuCd.GotFocus, txtTekiCd.GotFocus, txtTekiNm1.GotFocus, txtTekiNm2.GotFocus, btnMemo.GotFocus, txtZeiSum.GotFocus, txtKenmei.GotFocus, chkKeijoFl.GotFocus, txtHtuNo.GotFocus, txtJyuNo.GotFocus, pnlGenkakeFl.Enter, pnlKakouFl.Enter, txtHaitYmd.GotFocus, txtSirskNm2.GotFocus, txtSirskNm1.GotFocus, chkSokuden_NyukaLabel.GotFocus, lblFilePath.GotFocus, chkDenchoUpload.GotFocus, btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus
        ShowSetumei(CType(sender, Control).Name, -1, -1)

        If TypeName(sender) = "Ctl_GcColorDate" Then
            With CType(sender, Ctl_GcColorDate)
                If Not IsNothing(.Value) Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' A header panel collapsed to height 0 expands to m_grpHdHeight again when focus enters one of
    ''' its controls, so the focused field is never hidden.
    ''' </summary>
    Private Sub hdCtl_GotFocus(sender As Object, e As EventArgs) Handles txtDenYmd.GotFocus, txtSimeYmd.GotFocus, txtTanCd.GotFocus, txtGotantou.GotFocus, txtAdr2.GotFocus, txtAdr1.GotFocus, txtPostNo.GotFocus, txtTelNo.GotFocus, txtTikuCd.GotFocus, txtTekiCd.GotFocus, txtTekiNm1.GotFocus, txtTekiNm2.GotFocus, btnMemo.GotFocus, txtKenmei.GotFocus, chkKeijoFl.GotFocus, pnlGenkakeFl.Enter, txtHaitYmd.GotFocus, chkDenchoUpload.GotFocus
        If grpHd.Visible AndAlso grpHd.Height = 0 Then
            grpHd.Height = m_grpHdHeight
        End If
    End Sub

    ''' <summary>
    ''' Modified is read through the concrete control type; a sender of any type not listed leaves
    ''' bModified False and changes nothing.
    ''' </summary>
    Private Sub NrmCtl_ModifiedChanged(sender As Object, e As EventArgs) Handles txtDenNo.ModifiedChanged, txtDenYmd.ModifiedChanged, txtSimeYmd.ModifiedChanged, txtSirskCd.ModifiedChanged, txtTanCd.ModifiedChanged, txtGotantou.ModifiedChanged, txtChokusoCd.ModifiedChanged, txtChokusoNm1.ModifiedChanged, txtAdr2.ModifiedChanged, txtAdr1.ModifiedChanged, txtChokusoNm2.ModifiedChanged, txtPostNo.ModifiedChanged, txtTelNo.ModifiedChanged, txtTikuCd.ModifiedChanged, txtTekiCd.ModifiedChanged, txtTekiNm1.ModifiedChanged, txtTekiNm2.ModifiedChanged, txtZeiSum.ModifiedChanged, txtKenmei.ModifiedChanged, txtHtuNo.ModifiedChanged, txtJyuNo.ModifiedChanged, txtHaitYmd.ModifiedChanged, txtSirskNm2.ModifiedChanged, txtSirskNm1.ModifiedChanged
        Dim bModified As Boolean = False

        Select Case TypeName(sender)
            Case "Ctl_GcColorText"
                bModified = CType(sender, Ctl_GcColorText).Modified
            Case "Ctl_GcColorNum"
                bModified = CType(sender, Ctl_GcColorNum).Modified
            Case "Ctl_GcColorDate"
                bModified = CType(sender, Ctl_GcColorDate).Modified
            Case "Ctl_GcColorCombo"
                bModified = CType(sender, Ctl_GcColorCombo).Modified
            Case "Ctl_GcCdBox"
                bModified = CType(sender, Ctl_GcCdBox).Modified
        End Select

        If bModified Then
            ' Only a real edit enables the update button; programmatic changes that leave Modified
            ' False do not.
            ChangeKosinBtnStateToCanUse()
        End If
    End Sub

    ''' <summary>
    ''' Enter moves focus forward and Shift+Enter moves it back. While a dropdown is open the key is
    ''' left alone, so Enter can pick a list item.
    ''' </summary>
    Private Sub NrmCtl_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDenYmd.KeyDown, txtSimeYmd.KeyDown, txtGotantou.KeyDown, txtChokusoNm1.KeyDown, txtAdr2.KeyDown, txtAdr1.KeyDown, txtChokusoNm2.KeyDown, txtPostNo.KeyDown, txtTelNo.KeyDown, txtTikuCd.KeyDown, txtTekiNm1.KeyDown, txtTekiNm2.KeyDown, btnMemo.KeyDown, txtZeiSum.KeyDown, txtKenmei.KeyDown, chkKeijoFl.KeyDown, radGenkakeFl_Cash.KeyDown, radGenkakeFl_Kake.KeyDown, radKakouFl_Kakou.KeyDown, radKakouFl_Sir.KeyDown, txtHaitYmd.KeyDown, txtSirskNm2.KeyDown, txtSirskNm1.KeyDown, chkDenchoUpload.KeyDown
        If Not CtlDef.GetCustomControlIsDroppedDown(sender) Then
            Select Case e.KeyCode
                Case Keys.Return
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
            End Select
        End If
    End Sub

    Private Sub txtNrmCtrl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSirskCd.KeyPress, txtTanCd.KeyPress, txtChokusoCd.KeyPress, txtTekiCd.KeyPress, txtZeiSum.KeyPress, txtHtuNo.KeyPress, txtJyuNo.KeyPress
        ' U+3000 is the full-width (ideographic) space that a Japanese IME produces. It is
        ' swallowed and sent on as a Space KeyDown, so both space widths run the same per-control
        ' code.
        If CStr(e.KeyChar) = ChrW(&H3000) Then
            e.Handled = True

            Dim kea As New KeyEventArgs(Keys.Space)
            Select Case CType(sender, Control).Name
                Case txtHtuNo.Name
                    txtHtuNo_KeyDown(sender, kea)
                Case txtJyuNo.Name
                    txtJyuNo_KeyDown(sender, kea)
                Case txtSirskCd.Name
                    txtSirskCd_KeyDown(sender, kea)
                Case txtTanCd.Name
                    txtTanCd_KeyDown(sender, kea)
                Case txtChokusoCd.Name
                    txtChokusoCd_KeyDown(sender, kea)
                Case txtTekiCd.Name
                    txtTekiCd_KeyDown(sender, kea)
                Case txtZeiSum.Name
                    txtZeiSum_KeyDown(sender, kea)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Leading and trailing spaces are trimmed when focus leaves the control, so stored text never
    ''' keeps surrounding blanks.
    ''' </summary>
    Private Sub txtNrmCtl_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtGotantou.Validating, txtChokusoNm1.Validating, txtAdr2.Validating, txtAdr1.Validating, txtChokusoNm2.Validating, txtPostNo.Validating, txtTelNo.Validating, txtTekiNm1.Validating, txtTekiNm2.Validating, txtKenmei.Validating, txtSirskNm2.Validating, txtSirskNm1.Validating
        Dim txt As GcTextBox = CType(sender, GcTextBox)
        txt.Text = txt.Text.Trim()
    End Sub

    ''' <summary>
    ''' Back or Delete resets the combo to its first entry instead of editing text. It only acts
    ''' when the combo is editable and not already at index 0, and it sets Modified by hand because
    ''' the index change is programmatic.
    ''' </summary>
    Private Sub cboUnEditableFirstBlank_KeyDown(sender As Object, e As KeyEventArgs) Handles cboEditor_Hinsyu.KeyDown
        If Not CtlDef.GetCustomControlIsDroppedDown(sender) Then
            Select Case e.KeyCode
                Case Keys.Back, Keys.Delete
                    e.Handled = True
                    With CType(sender, Ctl_GcColorCombo)
                        If .Enabled AndAlso Not .ReadOnly AndAlso .SelectedIndex <> 0 Then
                            .SelectedIndex = 0
                            .Modified = True
                        End If
                    End With
            End Select
        End If
    End Sub

End Class
