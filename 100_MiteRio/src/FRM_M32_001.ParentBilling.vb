' Loads a parent customer's billing settings and presents them on this form, switches the detail
' area between parent and child editing, and builds the status texts shown for closing,
' confirmation and closing type. ReadOyaIzonKoumoku fetches one record through CLS_M32_Toksk and
' copies it either into the screen controls or into one row of the active spdMaster sheet. The
' spreadsheet columns it fills (46 for the closing type, 48 and 50 to 57 for closing days and
' collection codes) are the same ones CreateSimeTypeString reads back. SetStatusSeqKoumoku reads
' the closing radio buttons, so it gives the intended lock state only after those buttons have
' been set. InitKobetuModified clears edit flags across pnlKobetuBody after values have been
' loaded.
Option Explicit On
Option Strict On

Imports MiteRio.FKDef
Imports MiteRio.MstDef

Partial Public Class FRM_M32_001
    Inherits MiteRio.FRM_COM01_001

#Region "親項目情報"
    ''' <summary>
    ''' 親項目情報を読み込む(画面&Spreadへ)
    ''' </summary>
    ''' <param name="PI_OyaCd"></param>
    ''' <param name="PI_SpdRowNo">-1=画面,1～Spreadのその行</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Private Function ReadOyaIzonKoumoku(ByVal PI_OyaCd As String, ByVal PI_SpdRowNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Starts at -255 and becomes 0 only after every assignment succeeds, so both the
        ' lookup-failure jump and a caught exception return -255.
        Dim rtn As Integer = -255

        ' The form is disabled with a wait cursor for the duration, and the Finally block restores
        ' both on every exit, including the GoTo below.
        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim cls As New CLS_M32_Toksk(gcnnMain)

            ' All usage categories are searched. On a non-zero result, PO_ErrMsg already holds the
            ' lookup's message and the method leaves with -255.
            If cls.GetOneToksk(PI_OyaCd, PO_ErrMsg, MstDef.defFindSiyoKbn.All) <> 0 Then
                ' Jumping out of the Try block still runs Finally, so the form is re-enabled
                ' before the return.
                GoTo QUIT
            End If

            ' The caller chooses the target with PI_SpdRowNo: -1 writes to the screen controls,
            ' and any other value is used as a row index on the active sheet.
            Dim s As CLS_M32_Toksk.gtypToksk
            If PI_SpdRowNo = -1 Then
                ' --- 画面へ表示
                s = cls.OyaData

                ' Picks the combo item that matches the stored group value. The trailing arguments
                ' are passed as FK04 expects them here.
                FK04.FK04_GetComboSelectIndex(CObj(cboNyukinGrpKbn), s.NYUKIN_GRP_KBN, True, 0, 1)
                ' Closing types other than monthly and weekly fall through to per-occasion. Only
                ' in that case are the per-occasion collection code and name loaded.
                If s.SIME_TYPE = genmSimeType.Tuki Then
                    radSimeTuki.Checked = True
                ElseIf s.SIME_TYPE = genmSimeType.Syu Then
                    radSimeSyu.Checked = True
                Else
                    radSimeTudo.Checked = True
                    txtKaisyuCdTudo.Text = s.KAISYU_CD_TUDO
                    txtKaisyuCdTudo.m_Rm = s.KAISYU_NM_TUDO
                End If

                ' Each closing slot has a day, shown as text in the combo, and a collection code.
                ' The code's name goes into m_Rm instead of a separate label.
                cboSimeYmd1.Text = CStr(s.SIME_YMD1)
                txtKaisyuCd1.Text = s.KAISYU_CD1
                txtKaisyuCd1.m_Rm = s.KAISYU_NM1
                cboSimeYmd2.Text = CStr(s.SIME_YMD2)
                txtKaisyuCd2.Text = s.KAISYU_CD2
                txtKaisyuCd2.m_Rm = s.KAISYU_NM2
                cboSimeYmd3.Text = CStr(s.SIME_YMD3)
                txtKaisyuCd3.Text = s.KAISYU_CD3
                txtKaisyuCd3.m_Rm = s.KAISYU_NM3
                ' CHUKET_MD is split as month and day: a four-character value "0315" gives month
                ' "03" and day "15".
                cboChuketM.Text = Strings.Left(s.CHUKET_MD, 2)
                cboChuketD.Text = Strings.Right(s.CHUKET_MD, 2)
                txtChuketKaisyuCd.Text = s.CHUKET_KAISYU_CD
                txtChuketKaisyuCd.m_Rm = s.CHUKET_KAISYU_NM
                cboHonketM.Text = Strings.Left(s.HONKET_MD, 2)
                cboHonketD.Text = Strings.Right(s.HONKET_MD, 2)
                txtHonketKaisyuCd.Text = s.HONKET_KAISYU_CD
                txtHonketKaisyuCd.m_Rm = s.HONKET_KAISYU_NM

                ' These combos are indexed directly by the stored value, so the value has to fall
                ' inside the combo's item range.
                cboTokskSyubetu.SelectedIndex = s.TOKSK_SYUBETU
                cboSekPrnFl.SelectedIndex = s.SEK_PRN_FL
                ' The flag is converted to Integer and then to String so it can be matched against
                ' the combo's values.
                FK04.FK04_GetComboSelectIndex(CObj(cboTesuuryoFl), CStr(CInt(s.TESUURYO_FL)), True, 0, 0)
                txtTegataSite.Value = s.TEGATA_SITE
                txtKozaCd.Text = s.KOZA_CD
                ' Called after the code is assigned so the control works on the value just loaded.
                txtKozaCd.CdCheck()
                txtIraininNm.Text = s.IRAININ_NM.Trim()

                ' Only a stored value of 1 checks the box. Every other value leaves it unchecked.
                chkJidoHikiYouhi.Checked = (s.JIDO_HIKI_YOUHI = 1)

                ' A stored flag of 0 selects the account-code option.
                radJidoHikiKozaFl_KozaCd.Checked = (s.JIDO_HIKI_KOZA_FL = 0)

                txtJidoBankCd.Text = s.JIDO_BANK_CD.Trim()
                txtJidoBankNm.Text = s.JIDO_BANK_NM.Trim()
                txtJidoSitenCd.Text = s.JIDO_SITEN_CD.Trim()
                txtJidoSitenNm.Text = s.JIDO_SITEN_NM.Trim()

                ' The ordinary-account option is checked only when the account type equals
                ' genmKozaSyu.Futu.
                radJidoKozaSyu_Futu.Checked = s.JIDO_KOZA_SYU = genmKozaSyu.Futu

                txtJidoKozaNo.Text = s.JIDO_KOZA_NO.Trim()
                txtJidoMeigi.Text = s.JIDO_MEIGI.Trim()

            Else
                ' --- 子項目Spreadへ表示
                Dim ssData As FarPoint.Win.Spread.SheetView = spdMaster.ActiveSheet
                s = cls.OyaData

                ' Writes into fixed column positions of the target row. CreateSimeTypeString later
                ' reads columns 46, 48 and 50 to 57 back to build the closing-type text, so these
                ' positions must stay in step with it.
                ssData.Cells(PI_SpdRowNo, 45).Value = s.NYUKIN_GRP_KBN
                ssData.Cells(PI_SpdRowNo, 46).Value = s.SIME_TYPE
                ssData.Cells(PI_SpdRowNo, 48).Value = s.KAISYU_CD_TUDO
                ssData.Cells(PI_SpdRowNo, 49).Text = s.KAISYU_NM_TUDO
                ssData.Cells(PI_SpdRowNo, 50).Value = s.SIME_YMD1
                ssData.Cells(PI_SpdRowNo, 51).Text = s.KAISYU_CD1
                ssData.Cells(PI_SpdRowNo, 52).Text = s.KAISYU_NM1
                ssData.Cells(PI_SpdRowNo, 53).Value = s.SIME_YMD2
                ssData.Cells(PI_SpdRowNo, 54).Text = s.KAISYU_CD2
                ssData.Cells(PI_SpdRowNo, 55).Text = s.KAISYU_NM2
                ssData.Cells(PI_SpdRowNo, 56).Value = s.SIME_YMD3
                ssData.Cells(PI_SpdRowNo, 57).Text = s.KAISYU_CD3
                ssData.Cells(PI_SpdRowNo, 58).Text = s.KAISYU_NM3
                ssData.Cells(PI_SpdRowNo, 59).Text = s.CHUKET_MD
                ssData.Cells(PI_SpdRowNo, 60).Text = s.CHUKET_KAISYU_CD
                ssData.Cells(PI_SpdRowNo, 61).Text = s.CHUKET_KAISYU_NM
                ssData.Cells(PI_SpdRowNo, 62).Text = s.HONKET_MD
                ssData.Cells(PI_SpdRowNo, 63).Text = s.HONKET_KAISYU_CD
                ssData.Cells(PI_SpdRowNo, 64).Text = s.HONKET_KAISYU_NM

                cboTokskSyubetu.SelectedIndex = s.TOKSK_SYUBETU
                cboSekPrnFl.SelectedIndex = s.SEK_PRN_FL

                ' --- ｺｰﾄﾞ保持列に書込
                ssData.Cells(PI_SpdRowNo, 69).Value = s.TOKSK_SYUBETU
                ssData.Cells(PI_SpdRowNo, 70).Text = MstDef.GetValListNm(m_listTokskSyubetu, s.TOKSK_SYUBETU)
                ssData.Cells(PI_SpdRowNo, 71).Value = s.SEK_PRN_FL
                ssData.Cells(PI_SpdRowNo, 72).Text = MstDef.GetValListNm(m_listSekPrnFl, s.SEK_PRN_FL)

                ssData.Cells(PI_SpdRowNo, 73).Value = s.TESUURYO_FL
                ssData.Cells(PI_SpdRowNo, 74).Text = MstDef.GetValListNm(m_listTesuuryoFl, s.TESUURYO_FL)
                ssData.Cells(PI_SpdRowNo, 75).Value = s.TEGATA_SITE
                ssData.Cells(PI_SpdRowNo, 76).Text = s.KOZA_CD
                ' Column 77 holds the account name next to its code, as with the other code/name pairs.
                ssData.Cells(PI_SpdRowNo, 77).Text = s.KOZA_NM

                ssData.Cells(PI_SpdRowNo, 83).Text = s.IRAININ_NM.Trim()

                ' The column receives a Boolean, True only when the stored value is 1, rather than
                ' the raw number.
                ssData.Cells(PI_SpdRowNo, 84).Value = (s.JIDO_HIKI_YOUHI = 1)

                ssData.Cells(PI_SpdRowNo, 85).Value = s.JIDO_HIKI_KOZA_FL

                ssData.Cells(PI_SpdRowNo, 87).Text = s.JIDO_BANK_CD
                ssData.Cells(PI_SpdRowNo, 88).Text = s.JIDO_BANK_NM
                ssData.Cells(PI_SpdRowNo, 89).Text = s.JIDO_SITEN_CD
                ssData.Cells(PI_SpdRowNo, 90).Text = s.JIDO_SITEN_NM

                ssData.Cells(PI_SpdRowNo, 91).Value = s.JIDO_KOZA_SYU
                ssData.Cells(PI_SpdRowNo, 92).Text = MstDef.GetValListNm(m_listJidoKozaSyu, s.JIDO_KOZA_SYU)

                ssData.Cells(PI_SpdRowNo, 93).Text = s.JIDO_KOZA_NO.Trim()
                ssData.Cells(PI_SpdRowNo, 94).Text = s.JIDO_MEIGI.Trim()

            End If
            rtn = 0

        Catch ex As Exception
            ' A StackTrace created here has this method as frame 0, so the message names
            ' ReadOyaIzonKoumoku and its type rather than the place the exception was thrown.
            Dim stk As New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stk.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stk.GetFrame(0).GetMethod.Name

        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

QUIT:
        Return rtn
    End Function
#End Region

#Region "明細部の制御－親/子"
    ''' <summary>
    ''' セキュリティ対応（B端末用）親なのか子なのかによる制御(セキュリティとは関係が無い)
    ''' </summary>
    ''' <param name="PI_IsOya"></param>
    ''' <remarks></remarks>
    Private Sub SetStatusSeqKoumoku(ByVal PI_IsOya As Boolean)
        ' Both flags come from one input. For a parent, the fields below become writable and
        ' reachable by Tab; for a child, they become read-only and are skipped by Tab.
        Dim flg_ActivNotOya As Boolean = (Not PI_IsOya)
        Dim flg_TabStopOya As Boolean = PI_IsOya

        If PI_IsOya = True Then    ' --- 親項目
            ' A parent is its own billing parent, so the parent code is fixed to the form's own
            ' code and its name mirrors txtRm.
            txtSeqskCd.Enabled = False
            txtSeqskCd.Text = txtCd.Text
            txtSeqskCd.TabStop = False
            lblSeqskRm.Text = txtRm.Text
            cboNyukinGrpKbn.ReadOnly = flg_ActivNotOya
            cboNyukinGrpKbn.TabStop = True
            radSimeTuki.Enabled = True
            radSimeSyu.Enabled = True
            radSimeTudo.Enabled = True
            pnlSime.BackColor = Color.Transparent
            ' 親ならば中決、本決は使えない
            cboChuketM.Text = ""
            cboChuketD.Text = ""
            txtChuketKaisyuCd.Text = ""
            cboHonketM.Text = ""
            cboHonketD.Text = ""
            txtHonketKaisyuCd.Text = ""

        Else    ' --- 子項目
            ' A child must enter a parent code, so the field is opened and the parent name label
            ' is cleared until a code is entered.
            txtSeqskCd.Enabled = True
            txtSeqskCd.TabStop = True
            lblSeqskRm.Text = ""
            cboNyukinGrpKbn.ReadOnly = True
            cboNyukinGrpKbn.TabStop = False
            radSimeTuki.Enabled = False
            radSimeSyu.Enabled = False
            radSimeTudo.Enabled = False
            ' 月締、週締
            pnlSime.BackColor = CtlDef.lockedBackColor
            ' 子ならば処理記録、請求項目が入る
            txtYsn_t_day.Text = ""
            txtYsn_t_gak.Value = 0
            txtYsn_r_day.Text = ""
            txtYsn_r_gak.Value = 0
            txtSousaiSirskCd.Text = ""
            lblSousaiSirskRm.Text = ""
        End If

        ' ---  締区分  ---
        txtKaisyuCdTudo.ReadOnly = flg_ActivNotOya
        txtKaisyuCdTudo.TabStop = flg_TabStopOya
        ' The closing-day fields are updated only when monthly or weekly is checked. Slots 2 and 3
        ' are updated only for monthly. Any field not updated in a given case keeps its previous
        ' state.
        If radSimeTuki.Checked Or radSimeSyu.Checked Then
            ' 月締、週締
            cboSimeYmd1.ReadOnly = flg_ActivNotOya
            cboSimeYmd1.TabStop = flg_TabStopOya
            txtKaisyuCd1.ReadOnly = flg_ActivNotOya
            txtKaisyuCd1.TabStop = flg_TabStopOya
            If radSimeTuki.Checked Then
                cboSimeYmd2.ReadOnly = flg_ActivNotOya
                cboSimeYmd2.TabStop = flg_TabStopOya
                txtKaisyuCd2.ReadOnly = flg_ActivNotOya
                txtKaisyuCd2.TabStop = flg_TabStopOya
                cboSimeYmd3.ReadOnly = flg_ActivNotOya
                cboSimeYmd3.TabStop = flg_TabStopOya
                txtKaisyuCd3.ReadOnly = flg_ActivNotOya
                txtKaisyuCd3.TabStop = flg_TabStopOya
            End If
            cboChuketM.ReadOnly = flg_ActivNotOya
            cboChuketM.TabStop = flg_TabStopOya
            cboChuketD.ReadOnly = flg_ActivNotOya
            cboChuketD.TabStop = flg_TabStopOya
            txtChuketKaisyuCd.ReadOnly = flg_ActivNotOya
            txtChuketKaisyuCd.TabStop = flg_TabStopOya
            cboHonketM.ReadOnly = flg_ActivNotOya
            cboHonketM.TabStop = flg_TabStopOya
            cboHonketD.ReadOnly = flg_ActivNotOya
            cboHonketD.TabStop = flg_TabStopOya
            txtHonketKaisyuCd.ReadOnly = flg_ActivNotOya
            txtHonketKaisyuCd.TabStop = flg_TabStopOya
        End If

        txtYsn_t_day.ReadOnly = flg_ActivNotOya
        txtYsn_t_day.TabStop = flg_TabStopOya
        txtYsn_t_gak.ReadOnly = flg_ActivNotOya
        txtYsn_t_gak.TabStop = flg_TabStopOya
        txtYsn_r_day.ReadOnly = flg_ActivNotOya
        txtYsn_r_day.TabStop = flg_TabStopOya
        txtYsn_r_gak.ReadOnly = flg_ActivNotOya
        txtYsn_r_gak.TabStop = flg_TabStopOya

        ' These three fields change only their read-only state. Their tab stops are left as they
        ' are.
        txtYayoiHjo.ReadOnly = flg_ActivNotOya
        txtBugyoTorisk.ReadOnly = flg_ActivNotOya
        txtDaijinHjo.ReadOnly = flg_ActivNotOya

        txtSousaiSirskCd.ReadOnly = flg_ActivNotOya

        cboTokskSyubetu.ReadOnly = flg_ActivNotOya
        cboTokskSyubetu.TabStop = flg_TabStopOya
        cboSekPrnFl.ReadOnly = flg_ActivNotOya
        cboSekPrnFl.TabStop = flg_TabStopOya
        cboTesuuryoFl.ReadOnly = flg_ActivNotOya
        cboTesuuryoFl.TabStop = flg_TabStopOya
        txtTegataSite.ReadOnly = flg_ActivNotOya
        txtTegataSite.TabStop = flg_TabStopOya
        txtKozaCd.ReadOnly = flg_ActivNotOya
        txtKozaCd.TabStop = flg_TabStopOya
        txtIraininNm.ReadOnly = flg_ActivNotOya
        txtIraininNm.TabStop = flg_TabStopOya

        ' Check boxes and radio buttons are enabled or disabled instead of made read-only. Their
        ' panel colour is switched so the locked look matches the text fields.
        chkJidoHikiYouhi.Enabled = Not flg_ActivNotOya
        If flg_ActivNotOya = True Then
            chkJidoHikiYouhi.BackColor = CtlDef.lockedBackColor
        Else
            chkJidoHikiYouhi.BackColor = Color.Transparent
        End If

        radJidoHikiKozaFl_KozaCd.Enabled = Not flg_ActivNotOya
        radJidoHikiKozaFl_Toksk.Enabled = Not flg_ActivNotOya
        If flg_ActivNotOya = True Then
            pnlJidoHikiKozaFl.BackColor = CtlDef.lockedBackColor
        Else
            pnlJidoHikiKozaFl.BackColor = Color.Transparent
        End If


        txtJidoBankCd.ReadOnly = flg_ActivNotOya
        txtJidoBankCd.TabStop = flg_TabStopOya

        txtJidoBankCd.ReadOnly = flg_ActivNotOya
        txtJidoBankCd.TabStop = flg_TabStopOya

        txtJidoBankNm.ReadOnly = flg_ActivNotOya
        txtJidoBankNm.TabStop = flg_TabStopOya

        txtJidoSitenCd.ReadOnly = flg_ActivNotOya
        txtJidoSitenCd.TabStop = flg_TabStopOya

        txtJidoSitenNm.ReadOnly = flg_ActivNotOya
        txtJidoSitenNm.TabStop = flg_TabStopOya


        radJidoKozaSyu_Toza.Enabled = Not flg_ActivNotOya
        radJidoKozaSyu_Futu.Enabled = Not flg_ActivNotOya
        If flg_ActivNotOya = True Then
            pnlJidoKozaSyu.BackColor = CtlDef.lockedBackColor
        Else
            pnlJidoKozaSyu.BackColor = Color.Transparent
        End If

        txtJidoKozaNo.ReadOnly = flg_ActivNotOya
        txtJidoKozaNo.TabStop = flg_TabStopOya

        txtJidoMeigi.ReadOnly = flg_ActivNotOya
        txtJidoMeigi.TabStop = flg_TabStopOya

    End Sub
    ''' <summary>
    ''' 親項目／子共通項目部のModifiedをクリアする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitKobetuModified()
        '' --- 個別項目部を再帰的にModifiedリセット
        InitContainerModified(CType(pnlKobetuBody, Control))

    End Sub
    ''' <summary>
    ''' Containerの項目を再帰的にModified=Falseとする 
    ''' </summary>
    ''' <param name="PI_Container"></param>
    ''' <remarks></remarks>
    Private Sub InitContainerModified(ByRef PI_Container As Control)
        ' An empty msg means no error. Finally shows a dialog only when the Catch has filled it.
        Dim msg As String = ""
        Dim ctl As Control

        Try
            For Each ctl In PI_Container.Controls
                ' Select Case True runs the first case whose type test succeeds. Only the four
                ' editor types have their Modified flag cleared.
                Select Case True
                    Case TypeOf (ctl) Is GrapeCity.Win.Editors.GcTextBox
                        CType(ctl, GrapeCity.Win.Editors.GcTextBox).Modified = False
                    Case TypeOf (ctl) Is GrapeCity.Win.Editors.GcNumber
                        CType(ctl, GrapeCity.Win.Editors.GcNumber).Modified = False
                    Case TypeOf (ctl) Is GrapeCity.Win.Editors.GcDateTime
                        CType(ctl, GrapeCity.Win.Editors.GcDateTime).Modified = False
                    Case TypeOf (ctl) Is GrapeCity.Win.Editors.GcComboBox
                        CType(ctl, GrapeCity.Win.Editors.GcComboBox).Modified = False
                    ' Only Panel and GroupBox are searched recursively. Controls inside any other
                    ' kind of container keep their Modified state.
                    Case TypeOf (ctl) Is Panel OrElse TypeOf (ctl) Is GroupBox
                        ' --- Panelの場合、再帰処理
                        InitContainerModified(ctl)
                    Case Else
                        ' --- 上記以外は、今のところ何も無し
                End Select
            Next
        Catch ex As Exception
            ' Frame 0 is this method, so the dialog names InitContainerModified rather than the
            ' exact failing control.
            Dim st As New StackTrace
            msg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' 親の請求締状況の文字部分を返す
    ''' </summary>
    ''' <param name="PI_SeiqSimYmd">親の請求締日付</param>
    ''' <param name="PI_SeiqFl">0=未発行、1=発行済</param>
    ''' <returns>最終締切　未締処理/最終締切　yyyy/mm/dd 請求書未発行/請求書発行済み</returns>
    ''' <remarks></remarks>
    Private Function CreateSeiqSimString(ByVal PI_SeiqSimYmd As String, ByVal PI_SeiqFl As Integer) As String
        Dim rtn As String

        ' A blank or whitespace-only date means no closing has been run yet, and the issue flag is
        ' then ignored.
        If Trim(PI_SeiqSimYmd) = "" Then
            rtn = "最終締切　未締処理"
        Else
            ' The date is expected in yyyymmdd form and is shown as yyyy/mm/dd. A flag of 1 means
            ' the invoice has been issued, and any other value is reported as not issued.
            If PI_SeiqFl = 1 Then
                rtn = "最終締切　" & Strings.Left(PI_SeiqSimYmd, 4) & "/" & Mid(PI_SeiqSimYmd, 5, 2) & "/" & Mid(PI_SeiqSimYmd, 7, 2) & " 請求書発行済み"
            Else
                rtn = "最終締切　" & Strings.Left(PI_SeiqSimYmd, 4) & "/" & Mid(PI_SeiqSimYmd, 5, 2) & "/" & Mid(PI_SeiqSimYmd, 7, 2) & " 請求書未発行"
            End If
        End If

        Return rtn

    End Function
    ''' <summary>
    ''' 親の請求確定状況の文字部分を返す
    ''' </summary>
    ''' <param name="PI_SeiqSimYmd">親の請求確定日付</param>
    ''' <returns>最終請求確定　未確定/⇒○月△日</returns>
    ''' <remarks></remarks>
    Private Function CreateSeiqKakuteiString(ByVal PI_SeiqSimYmd As String) As String
        Dim rtn As String

        ' Blank or whitespace means not yet confirmed. Otherwise the same yyyymmdd to yyyy/mm/dd
        ' split is applied as in CreateSeiqSimString.
        If Trim(PI_SeiqSimYmd) = "" Then
            rtn = "最終請求確定　未確定"
        Else
            rtn = "最終請求確定　" & Strings.Left(PI_SeiqSimYmd, 4) & "/" & Mid(PI_SeiqSimYmd, 5, 2) & "/" & Mid(PI_SeiqSimYmd, 7, 2)
        End If

        Return rtn

    End Function
    ''' <summary>
    ''' 締のボタンに表示する文字を返す
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <returns>月締 締１=○日　回収方法:　締２=◇日　回収方法：　締３=△日　回収方法:/
    ''' 週締　締１=○日　回収方法:/
    ''' 都度　回収方法：
    ''' </returns>
    ''' <remarks></remarks>
    Private Function CreateSimeTypeString(ByVal PI_Row As Integer) As String
        Dim rtn As String
        Dim youbi As String = ""

        ' Reads the row's closing type from column 46. CInt of an empty cell value gives 0, which
        ' is then compared against the closing-type values like any other number.
        With spdMaster.ActiveSheet
            If CInt(.Cells(PI_Row, 46).Value) = genmSimeType.Tuki Then
                ' --- 月締
                rtn = "月締 "
                ' Format {0, 2} right-aligns the day in two characters, so "5" becomes " 5". For
                ' example, column 50 "20" with column 51 "A" gives "月締 締１=20日締め 回収方法:A".
                rtn &= "締１=" & String.Format("{0, 2}", .Cells(PI_Row, 50).Text) & "日締め 回収方法:" & .Cells(PI_Row, 51).Text
                ' Closing slots 2 and 3 are appended, each after a "/", only when their day value
                ' is non-zero. An unused slot therefore adds nothing.
                If CInt(.Cells(PI_Row, 53).Value) <> 0 Then
                    rtn &= "/締２=" & String.Format("{0, 2}", .Cells(PI_Row, 53).Text) & "日締め 回収方法:" & .Cells(PI_Row, 54).Text
                End If
                If CInt(.Cells(PI_Row, 56).Value) <> 0 Then
                    rtn &= "/締３=" & String.Format("{0, 2}", .Cells(PI_Row, 56).Text) & "日締め 回収方法:" & .Cells(PI_Row, 57).Text
                End If

            ElseIf CInt(.Cells(PI_Row, 46).Value) = genmSimeType.Syu Then
                ' --- 週締
                rtn = "週締 "
                ' As a side effect, this call also replaces the help label text with the list of
                ' weekday codes.
                lblSetumei.Text = "【締日】リストから選択してください。91=月曜、92=火曜、93=水曜、94=木曜、95=金曜、96=土曜、97=日曜です"
                ' Codes 91 to 97 map to Monday through Sunday. Any other code leaves the weekday
                ' text empty, and the raw code is still shown.
                Select Case .Cells(PI_Row, 50).Text
                    Case "91" : youbi = "月曜"
                    Case "92" : youbi = "火曜"
                    Case "93" : youbi = "水曜"
                    Case "94" : youbi = "木曜"
                    Case "95" : youbi = "金曜"
                    Case "96" : youbi = "土曜"
                    Case "97" : youbi = "日曜"
                End Select
                rtn &= String.Format("{0, 2}", .Cells(PI_Row, 50).Text) & youbi & "締め 回収方法:" & .Cells(PI_Row, 51).Text

            Else
                ' --- 都度請求
                rtn = "都度請求 回収方法:" & .Cells(PI_Row, 48).Text
            End If
        End With

        Return rtn

    End Function
#End Region

End Class
