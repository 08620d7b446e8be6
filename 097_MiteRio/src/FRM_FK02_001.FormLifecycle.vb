' Builds and tears down a single lookup dialog that serves many kinds of master data, choosing its
' kind from the shared FK02 mode and SQL fields. The constructor first restores the user's last
' search, sort, lot and display choices from the program's ini file under this form's name, then
' prepares the spread grid, and then shows, hides and fills controls for the active mode before
' picking the grid columns. FormClosing writes the same choices back with the same keys and number
' codes, so the two methods must stay in step whenever a key or code changes. SetSpdDefine must
' succeed before any mode setup runs.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FarPoint.Win
Imports System.Math


Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    'データセット
    Private m_ds As New DataSet

    'Form開始Mode退避領域

    '初期処理時のSQL文字列


    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で、初期化処理を追加します。
        Dim strErrMsg As String = ""
        Dim strIniVal As String = ""

        Try
            ' The first classification name goes into the radio caption so that it matches the
            ' first entry of cboSortBnrSunpou below.
            radHinSortBnrSunpou.Text = FK01.gstrHIN_BNR1 & " 寸法順"

            ' The mode and SQL are captured at the start so they can be written back to the FK02
            ' fields before the mode switch, and so the closing handler builds the same
            ' SyokeihiParam key as the one read here.
            m_iniFK02Mode = FK02.genmFK02_Mode
            m_iniSql = FK02.gstrFK02_Sql

            radBassuiNm.Checked = True
            ' Each ini setting is used only when the read returns 0 and gives a non-empty value;
            ' otherwise the default checked on the line before stays. Bassui codes: "0" selects
            ' code, "1" selects the Km option, and any other text falls back to name, which
            ' FormClosing saves as "2".
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui", strIniVal) = 0 And strIniVal <> "" Then
                Select Case strIniVal
                    Case CStr(0)
                        radBassuiCd.Checked = True
                    Case CStr(1)
                        radBassuiKm.Checked = True
                    Case Else
                        radBassuiNm.Checked = True
                End Select
            End If

            radSortCd.Checked = True
            ' Only "1" selects the Km sort; every other value, including stray text, keeps the
            ' code sort.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort", strIniVal) = 0 And strIniVal <> "" Then
                If strIniVal = CStr(1) Then
                    radSortKm.Checked = True
                Else
                    radSortCd.Checked = True
                End If
            End If

            radHinSortCd.Checked = True
            ' HinSort codes are "2" for classification-size order, "1" for Km and anything else
            ' for code, matching what FormClosing writes.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "HinSort", strIniVal) = 0 And strIniVal <> "" Then
                Select Case strIniVal
                    Case CStr(2)
                        radHinSortBnrSunpou.Checked = True
                    Case CStr(1)
                        radHinSortKm.Checked = True
                    Case Else
                        radHinSortCd.Checked = True
                End Select
            End If

            ' The combo always holds six entries, one per classification name, so the saved index
            ' lies in the range 0 to 5. A saved value that CInt cannot convert, or one the combo
            ' rejects, raises an exception, which the Catch turns into a message and an Abort
            ' result.
            With cboSortBnrSunpou
                .Items.Clear()
                .AddList(FK01.gstrHIN_BNR1 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR2 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR3 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR4 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR5 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR6 & "寸法順", 0)
                .SelectedIndex = 0
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SortBnrSunpou", strIniVal) = 0 And strIniVal <> "" Then
                    .SelectedIndex = CInt(strIniVal)
                End If
            End With

            ' Both lot check boxes default to checked and are cleared only when the ini holds a
            ' value other than "1", so both can end up cleared.
            chkLotFl_Normal.Checked = True
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Normal", strIniVal) = 0 And strIniVal <> "" Then
                If strIniVal = "1" Then
                    chkLotFl_Normal.Checked = True
                Else
                    chkLotFl_Normal.Checked = False
                End If
            End If

            chkLotFl_Lot.Checked = True
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Lot", strIniVal) = 0 And strIniVal <> "" Then
                If strIniVal = "1" Then
                    chkLotFl_Lot.Checked = True
                Else
                    chkLotFl_Lot.Checked = False
                End If
            End If

            ' When the lot setting is 0, the Normal box is forced back on, whatever the ini said.
            If FK01.gunyLOT_YOUHI = 0 Then
                chkLotFl_Normal.Checked = True
            End If

            radBasyoFukumu.Checked = True
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Basyo", strIniVal) = 0 And strIniVal <> "" Then
                If strIniVal = CStr(1) Then
                    radBasyoHajimaru.Checked = True
                Else
                    radBasyoFukumu.Checked = True
                End If
            End If

            chkSiborikomi.Visible = False
            chkSiborikomi.Checked = False
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Siborikomi", strIniVal)

            lblSyokeihiTitle.Visible = False
            pnlSyokeihi.Visible = False
            m_init_SYOKEIHI_FL_CheckOn = 0
            ' The key carries the mode's number, so each lookup kind keeps its own value. For
            ' example, if Hin were mode 8, the key would be "SyokeihiParam_8". A blank value or
            ' "0" leaves m_init_SYOKEIHI_FL_CheckOn at 0; otherwise it takes the stored 1, 2 or
            ' 3-free code written at close.
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokeihiParam_" & CInt(m_iniFK02Mode), strIniVal)
            If strIniVal.Trim() <> "" AndAlso strIniVal <> "0" Then
                m_init_SYOKEIHI_FL_CheckOn = CInt(strIniVal)
            End If

            lblSrsrchTop.Text = ""

            ' If the grid cannot be set up, the constructor stops here. SetSpdDefine has already
            ' shown its own message, strErrMsg is still empty, so the Finally block adds nothing,
            ' and no mode setup, positioning or focus step runs.
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            ' The blank first item is there for the modes that never call FK04_SetCombo_Jigyou
            ' (Unsou, Soufu, Tekiyou, Koza), so their combo still holds one selectable entry.
            cboJigyou.Items.Clear()
            cboJigyou.Items.Add("")

            lblBassui1.Text = ""
            txtBassui1_Cd.orgNeedKeyDownSansyo = False
            txtBassui1_Cd.Text = ""
            lblBassui1_Rm.Text = ""
            txtBassui1_Cd.SideButtons.Clear()

            ' All six classification rows are captioned and cleared here but stay hidden. Only the
            ' Hin case makes them visible.
            lblHinBnr1.Text = FK01.gstrHIN_BNR1
            lblHinBnr2.Text = FK01.gstrHIN_BNR2
            lblHinBnr3.Text = FK01.gstrHIN_BNR3
            lblHinBnr4.Text = FK01.gstrHIN_BNR4
            lblHinBnr5.Text = FK01.gstrHIN_BNR5
            lblHinBnr6.Text = FK01.gstrHIN_BNR6
            lblHinBnr1.Visible = False
            lblHinBnr2.Visible = False
            lblHinBnr3.Visible = False
            lblHinBnr4.Visible = False
            lblHinBnr5.Visible = False
            lblHinBnr6.Visible = False

            txtHinBnrCd1.Visible = False
            lblHinBnrNm1.Visible = False
            txtHinBnrCd1.Text = ""
            lblHinBnrNm1.Text = ""
            txtHinBnrCd2.Visible = False
            lblHinBnrNm2.Visible = False
            txtHinBnrCd2.Text = ""
            lblHinBnrNm2.Text = ""
            txtHinBnrCd3.Visible = False
            lblHinBnrNm3.Visible = False
            txtHinBnrCd3.Text = ""
            lblHinBnrNm3.Text = ""
            txtHinBnrCd4.Visible = False
            lblHinBnrNm4.Visible = False
            txtHinBnrCd4.Text = ""
            lblHinBnrNm4.Text = ""
            txtHinBnrCd5.Visible = False
            lblHinBnrNm5.Visible = False
            txtHinBnrCd5.Text = ""
            lblHinBnrNm5.Text = ""
            txtHinBnrCd6.Visible = False
            lblHinBnrNm6.Visible = False
            txtHinBnrCd6.Text = ""
            lblHinBnrNm6.Text = ""

            lblHinTaisyo.Visible = False
            pnlHinTaisyo.Visible = False

            lblZaikoYou.Visible = False

            ' The mode and SQL captured at the top are put back into the shared FK02 fields, so
            ' the switch below and later code see the values as they stood when construction
            ' began.
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql

            ' Every case sets the caption and the grid columns through its SetCol routine. Cases
            ' that hide GroupBox4 move GroupBox2 up to (11, 454) to take its place. When a
            ' starting code prefix is supplied, the search is switched to code plus "begins with"
            ' and the prefix is placed in txtAimai, which overrides the ini choices made above.
            Select Case FK02.genmFK02_Mode
                ' Toksk and Seqsk both read the business code and prefix from the Toksk fields.
                ' With no code, the combo is set to its first entry.
                Case FK02.FK02Mode.Toksk
                    Me.Text = "得意先参照"
                    FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)
                    If FK02.gusrFK02_Toksk.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Toksk.JIGYOU_CD, True, -1, 0)
                    Else
                        cboJigyou.SelectedIndex = 0
                    End If
                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False
                    If FK02.gusrFK02_TokskCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_TokskCdTop
                    End If
                    GroupBox4.Visible = False
                    GroupBox2.Location = New Point(11, 454)
                    SetColToksk()

                Case FK02.FK02Mode.Seqsk
                    Me.Text = "請求先参照"
                    FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)
                    If FK02.gusrFK02_Toksk.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Toksk.JIGYOU_CD, True, -1, 0)
                    Else
                        cboJigyou.SelectedIndex = 0
                    End If
                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False
                    If FK02.gusrFK02_TokskCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_TokskCdTop
                    End If
                    GroupBox4.Visible = False
                    GroupBox2.Location = New Point(11, 454)
                    SetColSeqsk()

                ' Sirsk and Sihsk share the Sirsk fields. Unlike the Toksk case, no first-entry
                ' index is forced when the business code is empty.
                Case FK02.FK02Mode.Sirsk
                    Me.Text = "仕入先参照"
                    FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)
                    If FK02.gusrFK02_Sirsk.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Sirsk.JIGYOU_CD, True, -1, 0)
                    End If
                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False
                    If FK02.gusrFK02_SirskCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_SirskCdTop
                    End If
                    GroupBox4.Visible = False
                    GroupBox2.Location = New Point(11, 454)
                    SetColSirsk()

                Case FK02.FK02Mode.Sihsk
                    Me.Text = "支払先参照"
                    FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)
                    If FK02.gusrFK02_Sirsk.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Sirsk.JIGYOU_CD, True, -1, 0)
                    End If
                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False
                    If FK02.gusrFK02_SirskCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_SirskCdTop
                    End If
                    GroupBox4.Visible = False
                    GroupBox2.Location = New Point(11, 454)
                    SetColSihsk()

                ' Nounyu shows the extra filter row labelled with the customer master and, when a
                ' code is given, fills it and runs CdCheck so the filter is validated on entry.
                Case FK02.FK02Mode.Nounyu
                    Me.Text = "納入先参照"
                    FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)
                    If FK02.gusrFK02_Nounyu.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Nounyu.JIGYOU_CD, True, -1, 0)
                    Else
                        cboJigyou.SelectedIndex = 0
                    End If
                    lblBassui1.Visible = True
                    txtBassui1_Cd.Visible = True
                    lblBassui1_Rm.Visible = True
                    lblBassui1.Text = "得意先"
                    txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
                    If FK02.gusrFK02_Nounyu.TOKSK_CD <> "" Then
                        txtBassui1_Cd.Text = FK02.gusrFK02_Nounyu.TOKSK_CD
                        txtBassui1_Cd.CdCheck()
                    End If
                    If FK02.gusrFK02_NounyuCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_NounyuCdTop
                    End If
                    GroupBox4.Visible = False
                    GroupBox2.Location = New Point(11, 454)
                    SetColNounyu()

                ' Chokuso mirrors Nounyu but aims the filter row at the supplier master and takes
                ' its code from the Chokuso fields.
                Case FK02.FK02Mode.Chokuso
                    Me.Text = "直送先参照"
                    FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)
                    If FK02.gusrFK02_Chokuso.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Chokuso.JIGYOU_CD, True, -1, 0)
                    Else
                        cboJigyou.SelectedIndex = 0
                    End If
                    lblBassui1.Visible = True
                    txtBassui1_Cd.Visible = True
                    lblBassui1_Rm.Visible = True
                    lblBassui1.Text = "仕入先"
                    txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
                    If FK02.gusrFK02_Chokuso.SIRSK_CD <> "" Then
                        txtBassui1_Cd.Text = FK02.gusrFK02_Chokuso.SIRSK_CD
                        txtBassui1_Cd.CdCheck()
                    End If
                    If FK02.gusrFK02_ChokusoCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_ChokusoCdTop
                    End If
                    GroupBox4.Visible = False
                    GroupBox2.Location = New Point(11, 454)
                    SetColChokuso()

                Case FK02.FK02Mode.Unsou
                    Me.Text = "運送会社参照"
                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False
                    GroupBox4.Visible = False
                    GroupBox2.Location = New Point(11, 454)
                    SetColUnsou()

                Case FK02.FK02Mode.Soufu
                    Me.Text = "送付元参照"
                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False
                    GroupBox4.Visible = False
                    GroupBox2.Location = New Point(11, 454)
                    SetColSoufu()

                ' Hin is the only case that keeps GroupBox4 and instead hides GroupBox2. It also
                ' shows the six classification rows.
                Case FK02.FK02Mode.Hin
                    Me.Text = "商品参照"
                    FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)
                    If FK02.gusrFK02_Hin.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Hin.JIGYOU_CD, True, -1, 0)
                    Else
                        cboJigyou.SelectedIndex = 0
                    End If
                    ' A customer code takes precedence: the supplier filter is used only when
                    ' TOKSK_CD is empty, and the filter row stays hidden when both are empty.
                    If FK02.gusrFK02_Hin.TOKSK_CD <> "" Then
                        txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
                        lblBassui1.Visible = True
                        txtBassui1_Cd.Visible = True
                        lblBassui1_Rm.Visible = True
                        lblBassui1.Text = "得意先"
                        txtBassui1_Cd.Text = FK02.gusrFK02_Hin.TOKSK_CD
                        txtBassui1_Cd.CdCheck()
                    ElseIf FK02.gusrFK02_Hin.SIRSK_CD <> "" Then
                        txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
                        lblBassui1.Visible = True
                        txtBassui1_Cd.Visible = True
                        lblBassui1_Rm.Visible = True
                        lblBassui1.Text = "仕入先"
                        txtBassui1_Cd.Text = FK02.gusrFK02_Hin.SIRSK_CD
                        txtBassui1_Cd.CdCheck()
                    Else
                        lblBassui1.Visible = False
                        txtBassui1_Cd.Visible = False
                        lblBassui1_Rm.Visible = False
                    End If

                    ' The target panel appears only when lot handling is set to Need.
                    If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                        lblHinTaisyo.Visible = True
                        pnlHinTaisyo.Visible = True
                    Else
                        lblHinTaisyo.Visible = False
                        pnlHinTaisyo.Visible = False
                    End If

                    lblHinBnr1.Visible = True
                    lblHinBnr2.Visible = True
                    lblHinBnr3.Visible = True
                    lblHinBnr4.Visible = True
                    lblHinBnr5.Visible = True
                    lblHinBnr6.Visible = True
                    txtHinBnrCd1.Visible = True
                    lblHinBnrNm1.Visible = True
                    txtHinBnrCd2.Visible = True
                    lblHinBnrNm2.Visible = True
                    txtHinBnrCd3.Visible = True
                    lblHinBnrNm3.Visible = True
                    txtHinBnrCd4.Visible = True
                    lblHinBnrNm4.Visible = True
                    txtHinBnrCd5.Visible = True
                    lblHinBnrNm5.Visible = True
                    txtHinBnrCd6.Visible = True
                    lblHinBnrNm6.Visible = True

                    ' The label is shown only for the value 1. Every other value leaves the hidden
                    ' state set earlier.
                    If FK02.gusrFK02_Hin.ZAIKO_YOUHI = 1 Then
                        lblZaikoYou.Visible = True
                    End If

                    ' The panel is hidden before InitSyokeihiChk runs, passing the caller's check
                    ' and lock flags, so any display of the panel is left to that call.
                    lblSyokeihiTitle.Visible = False
                    pnlSyokeihi.Visible = False
                    InitSyokeihiChk(FK02.gusrFK02_Hin.SYOKEIHI_FL_CheckOn, FK02.gusrFK02_Hin.SYOKEIHI_FL_LockOn)

                    If FK02.gusrFK02_HinCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_HinCdTop
                    End If
                    GroupBox2.Visible = False
                    SetColHin()

                ' Tekiyou and Koza also hide the business combo and its label, so only the blank
                ' item added earlier remains in it.
                Case FK02.FK02Mode.Tekiyou
                    Me.Text = "摘要参照"
                    lblJigyou.Visible = False
                    cboJigyou.Visible = False
                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False
                    GroupBox4.Visible = False
                    GroupBox2.Location = New Point(11, 454)
                    SetColTekiyou()

                Case FK02.FK02Mode.Koza
                    Me.Text = "口座参照"
                    lblJigyou.Visible = False
                    cboJigyou.Visible = False
                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False
                    GroupBox4.Visible = False
                    GroupBox2.Location = New Point(11, 454)
                    SetColKoza()
            End Select

            ' Positioning runs after the mode setup, so the form is placed with its final layout.
            Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)

            ' Focus goes to whichever Bassui radio ended up checked, which reflects any prefix
            ' override made in the mode switch.
            If radBassuiCd.Checked Then
                Me.ActiveControl = radBassuiCd
            ElseIf radBassuiKm.Checked Then
                Me.ActiveControl = radBassuiKm
            Else
                Me.ActiveControl = radBassuiNm
            End If

            ' OK starts disabled whatever the mode.
            btnOk.Enabled = False

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this constructor, so the message shows the form type
            ' and the name "New" under the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' strErrMsg is also passed to FK04_SetCombo_Jigyou. Any text left in it, from that
            ' call or from the Catch, is shown and makes the dialog return Abort.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub


    ''' <summary>
    ''' ロードイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_FK02_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
    End Sub


    ''' <summary>
    ''' Releases the dataset and then saves every search and display choice to the ini file, using
    ''' the keys and codes the constructor reads. Errors from Dispose are swallowed so that the
    ''' settings are still written.
    ''' </summary>
    Private Sub FRM_FK02_001_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
            End If
        Catch ex As Exception
        End Try

        ' Any state other than code or Km is saved as "2", which the constructor reads back
        ' through its name default.
        If radBassuiCd.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui", CStr(0))
        ElseIf radBassuiKm.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui", CStr(1))
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui", CStr(2))
        End If

        If radSortKm.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort", CStr(1))
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort", CStr(0))
        End If

        If radHinSortBnrSunpou.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "HinSort", CStr(2))
        ElseIf radHinSortKm.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "HinSort", CStr(1))
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "HinSort", CStr(0))
        End If

        ' The combo index is saved as is, so a selection of 0 to 5 comes back as the same entry on
        ' the next open.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SortBnrSunpou", CStr(cboSortBnrSunpou.SelectedIndex))

        ' The lot boxes are saved as "1" or "0", the exact values the constructor compares
        ' against.
        If chkLotFl_Normal.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Normal", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Normal", "0")
        End If

        If chkLotFl_Lot.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Lot", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Lot", "0")
        End If

        If radBasyoHajimaru.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Basyo", CStr(1))
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Basyo", CStr(0))
        End If

        ' Checking both Syokeihi boxes is stored as "0", the same value as checking neither, and
        ' the constructor then leaves m_init_SYOKEIHI_FL_CheckOn at 0.
        If chkSyokeihiOff.Checked And chkSyokeihiOn.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokeihiParam_" & CInt(m_iniFK02Mode), "0")
            Exit Sub
        End If

        ' The remaining cases form a bit code: Off only gives 1 and On only gives 2. Neither gives
        ' 0, which is also written to the per-mode key.
        Dim intSyokeihi As Integer = 0
        If chkSyokeihiOff.Checked Then
            intSyokeihi += 1
        End If
        If chkSyokeihiOn.Checked Then
            intSyokeihi += 2
        End If
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokeihiParam_" & CInt(m_iniFK02Mode), CStr(intSyokeihi))
    End Sub


    ''' <summary>
    ''' Prepares spdMain and returns 0 on success, or -255 if any step fails; the constructor stops
    ''' at once on a non-zero result. Any error text is shown here before returning, so the caller
    ''' shows nothing more.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim strErrMsg As String = ""
        Dim intRet As Integer = -255

        Try
            ' The tab strip is always shown, and selecting a block selects whole rows.
            spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            SpdComm.SetFocusIndicator(spdMain)
            SpdComm.ChangeInputmap(spdMain)
            spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows
            ' R1C1 reference style is set on the sheet that is active at this point.
            spdMain.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            ' If the named text style cannot be added, Exit Try skips the row reset and the
            ' success code, so -255 is returned. Any message that the call leaves in strErrMsg is
            ' shown by the Finally block.
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            ' The sheet starts empty. Rows are added only once the mode's columns and data are in
            ' place.
            spdMain.ActiveSheet.RowCount = 0

            intRet = 0

        Catch ex As Exception
            ' Frame 0 here is SetSpdDefine, so the message names this method rather than the
            ' constructor.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRet
    End Function


End Class
