' Holds three mode-transition handlers of the partial form FRM_D11_001. SubModeEdit_1 returns the
' screen to key entry. SubModeAdd_2 moves to detail entry for a new document, and SubModeEdit_2
' does the same for an existing one loaded into m_UriNew. The two detail handlers follow one path:
' clear working variables, run a key check that reports the control to focus and a message, fill
' header controls, pick the initial denku index, load m_UriNew.Bd into spd1_Main, set up the
' tax-total box from m_Target.TAX_PROC_FL, recompute totals, then call SubChangeMode. All three
' catch exceptions into sMsg, and their Finally blocks re-enable the form, set focus, and only
' then show any message.
Imports FarPoint.Win.Spread.Model
Imports System.Drawing
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports System.Linq
Imports System.Collections.Generic
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '外税行消費税用の旧データ

#Region "[SubMode] EDIT_1"
    ''' <summary>
    ''' Clears the key area only when the current mode is neither Edit_1 nor Delete_1. Switching
    ''' between those two keeps the typed document number, customer and loaded lookups. From any
    ''' other mode, m_Target, the customer records, m_SimeYmdChkArgs and the key text boxes are
    ''' reset before SubChangeMode(PI_Mode).
    ''' </summary>
    Private Sub SubModeEdit_1(ByVal PI_Mode As FRM_D11_001.MyMode)
        Dim sMsg As String = ""
        Dim objControl As Control = Nothing

        Try
            If (Me.m_Mode <> MyMode.Edit_1 AndAlso Me.m_Mode <> MyMode.Delete_1) Then
                Me.m_Target.Initialize()
                ' Setting Modified to False after writing Text marks the blanked value as not
                ' user-edited, so any later check of Modified sees no pending change.
                Me.txtDenNo.Text = "" : Me.txtDenNo.Modified = False
                Me.txtJyuNo.Text = "" : Me.txtJyuNo.Modified = False
                Me.txtTokskCd.Text = "" : Me.txtTokskCd.Modified = False
                Me.m_Toksk.Initialize(False)
                Me.m_SimeYmdChkArgs.Initialize()
                Me.m_Seqsk.Initialize(False)

                Me.m_sKaisyuCd = ""
                Me.txtTokskNm1.Text = ""
                Me.txtTokskNm2.Text = ""

                Me.lblZeiKbn.Text = ""
            End If
            ' objControl is set before SubChangeMode, so focus still goes to txtDenNo in Finally
            ' even if the mode change throws.
            objControl = Me.txtDenNo
            Me.SubChangeMode(PI_Mode)
        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is this method, so the message ends with this
            ' class and method name; it is shown later, in Finally, after focus handling.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            sMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod.ReflectedType.ToString + ControlChars.CrLf + sf.GetMethod.Name
        Finally
            ' The inner Try swallows errors from Show and Focus, so a focus failure cannot stop
            ' the captured message from being shown below.
            Try
                ' The form is shown before focusing, because Control.Focus only succeeds on a
                ' visible control.
                Me.Show() '';20110222
                If (objControl IsNot Nothing) AndAlso (objControl.Enabled) Then
                    objControl.Focus()
                Else
                    ' When txtDenNo is disabled, focus falls back to Com09.SetFocusToNextControl
                    ' over pnlKey.
                    Com09.SetFocusToNextControl(Me, Me.pnlKey, True, True, True)
                End If
                objControl = Nothing
            Catch ex As Exception
                '何もしない
            End Try

            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "[SubMode] ADD_2"
    ''' <summary>
    ''' Starts a new document. When m_Target.JDATA_NO is 0, header defaults come from the login or
    ''' customer settings and lookups. Otherwise they are copied from m_UriNew. Any Exit Sub inside
    ''' Try still runs Finally, so the form is re-enabled and objControl or sMsg is handled on every
    ''' path.
    ''' </summary>
    Private Sub SubModeAdd_2()
        Dim bCheck As Boolean = False
        Dim sMsg As String = ""
        Dim objControl As Control = Nothing
        ' NounyuDef is filled only inside the delivery-destination branch below; otherwise it
        ' stays at its initial value.
        Dim NounyuDef As New FK02.gtypNounyu_Rec

        Dim sSimeYmd As String = ""

        Try
            ' The form is disabled while controls are rewritten, which blocks user input midway;
            ' Finally turns it back on.
            Me.Enabled = False

            '----------------------------------------------------------------------
            '変数クリア
            '----------------------------------------------------------------------
            HensuuClear_On_DataInput()
            ' m_UriOld is cleared so nothing from a previous document carries over. The key check
            ' that follows sets objControl and sMsg on failure, and any non-zero result exits.
            m_UriOld.Initialize()

            '----------------------------------------------------------------------
            'キー入力チェック
            '----------------------------------------------------------------------
            If ErrCheck_Add_1(objControl, sMsg) <> 0 Then Exit Sub

            '----------------------------------------------------------------------
            '日付項目の表示フォーマットを、締め区分により変更。
            '----------------------------------------------------------------------
            SetHdDateDisplayFormat(m_Toksk.SIME_TYPE)

            'ヘッダーに値をセット
            Me.chkKeijoFl.Checked = True '' 20151216
            ' The document date starts from m_KjnDate.DefaultDenYmd; the closing date and delivery
            ' date are then derived from it.
            Me.txtDenYmd.Text = Me.m_KjnDate.DefaultDenYmd
            Me.txtDenYmd.Modified = False

            '買掛締め日を算出
            If 0 = FK01.FK01_CalcSimeYmd(Me.txtDenYmd.Text, Me.m_Toksk.SIME_TYPE, m_SimeYmdChkArgs.SIME_YMD, m_SimeYmdChkArgs.KET_MD, sSimeYmd) Then
                ' FK01_CalcSimeYmd derives the closing date from the document date, the customer's
                ' SIME_TYPE and m_SimeYmdChkArgs.SIME_YMD/KET_MD; a return of 0 is treated as
                ' success.
                Me.txtSimeYmd.Text = sSimeYmd
            End If
            Me.txtSimeYmd.Text = sSimeYmd
            Me.txtSimeYmd.Modified = False

            ' The delivery date defaults to the same value as the document date.
            Me.txtHaitYmd.Text = Me.txtDenYmd.Text
            Me.txtHaitYmd.Modified = False

            ' SetRadGenkakeFl reflects m_Target.GENKAKE_FL in the form's radio buttons.
            SetRadGenkakeFl(Me.m_Target.GENKAKE_FL)

            If Me.m_Target.JDATA_NO = 0 Then
                '担当者の読込
                '設定の判断
                With Me.txtTanCd
                    ' The staff code comes from the logged-in user (gstrInpMan) when
                    ' gunyINP_TAN_KBN is Login, and from the customer's EIG_TNT_CD otherwise.
                    If gunyINP_TAN_KBN = FKDef.genmInpTanKbn.Login Then
                        .Text = gstrInpMan
                    Else
                        .Text = Trim(Me.m_Toksk.EIG_TNT_CD)
                    End If
                    .Modified = False
                End With

                '担当者の情報を取得
                If (FK02.FK02_Search_Tanto(Me.txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0) Then Exit Sub
                ' FK02_Search_Tanto returns its record through the shared FK02.gusrFK02_Tanto, so
                ' it must be read right after the search. A negative result exits with sMsg still
                ' empty, so no message box appears.
                Me.m_Tanto = FK02.gusrFK02_Tanto
                With Me.m_Tanto
                    Me.lblTanRm.Text = .TAN_RM.Trim
                    Me.lblJigyouRm.Text = .JIGYOU_RM
                End With
                '
                '商品ヘッダーを初期化
                Me.txtGotantou.Text = ""
                Me.txtNounyuCd.Text = "" : Me.txtNounyuCd.Modified = False
                Me.txtNounyuNm1.Text = ""
                Me.txtNounyuNm2.Text = ""
                Me.txtPostNo.Text = "" '20110401
                Me.txtAdr1.Text = ""
                Me.txtAdr2.Text = ""
                Me.txtTelNo.Text = "" '20110401
                '

                '納入先よく使用するチェック時、納入先の最頻値を取得・セット
                If (gkinoURI_USE_NOUNYUSAKI) And bCheck Then
                    ' GetNounyusaki_HindoMax fills NounyuDef for customer m_Toksk.CD. A negative
                    ' result exits, and any sMsg it set is shown in Finally.
                    If (Me.GetNounyusaki_HindoMax(Me.m_Toksk.CD, NounyuDef, sMsg) < 0) Then Exit Sub

                    ' An empty NOUNYU_CD means no destination was found, so the delivery fields
                    ' stay blank.
                    If (NounyuDef.NOUNYU_CD <> "") Then  '納入先あり
                        Me.txtNounyuCd.Text = NounyuDef.NOUNYU_CD : Me.txtNounyuCd.Modified = False
                        Me.txtNounyuNm1.Text = NounyuDef.NOUNYU_NM1
                        Me.txtNounyuNm2.Text = NounyuDef.NOUNYU_NM2
                        '納入先住所使用の時
                        If (gkinoURI_USE_NOUNYUSAKIADR) Then '20110401
                            Me.txtPostNo.Text = NounyuDef.POST_NO
                            Me.txtAdr1.Text = NounyuDef.ADR1
                            Me.txtAdr2.Text = NounyuDef.ADR2
                            Me.txtTelNo.Text = NounyuDef.TELNO '20110401
                        Else '納入先住所不使用
                        End If
                    End If
                End If
                '
                If (gkinoURI_USE_TIKU) Then  '地区使用
                    ' The district comes from the customer record when gkinoURI_USE_TIKU is on;
                    ' Trim drops the field's padding.
                    Me.txtTikuCd.Text = Trim(Me.m_Toksk.TIKU_CD)
                    Me.lblTikuNm.Text = Trim(Me.m_Toksk.TIKU_NM)
                Else
                    Me.txtTikuCd.Text = ""
                    Me.lblTikuNm.Text = ""
                End If
                '
                Me.txtTokskTno.Text = ""
                Me.txtKenmei.Text = ""
                Me.txtTekiCd.Text = "" : Me.txtTekiCd.Modified = False
                Me.txtTekiNm1.Text = ""
                Me.txtTekiNm2.Text = ""
                '
                Me.m_Target.MEMO = ""
                '
                If Me.m_Target.MEMO.Trim = "" Then
                    Me.btnMemo.Text = "メモ 無"
                    Me.btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    Me.btnMemo.Text = "メモ 有"
                    Me.btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                ' lblMemo shows the memo on one line by turning CR and LF into spaces. For
                ' example, "A" CR LF "B" becomes "A  B", with two spaces.
                Me.lblMemo.Text = Me.m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")
            Else '受注戻しの時
                '担当者
                With Me.m_UriNew
                    With Me.m_Tanto
                        ' The order's staff fields are copied into m_Tanto so txtTanCd shows them.
                        ' The search that follows then replaces all of m_Tanto with the full staff
                        ' record.
                        Me.m_Tanto.TAN_CD = Me.m_UriNew.TAN_CD
                        Me.m_Tanto.TAN_RM = Me.m_UriNew.TAN_RM
                        Me.m_Tanto.BUKA_CD = Me.m_UriNew.BUKA_CD
                        Me.m_Tanto.JIGYOU_CD = Me.m_UriNew.JIGYOU_CD
                        Me.m_Tanto.JIGYOU_RM = Me.m_UriNew.JIGYOU_RM
                    End With
                    With Me.m_Tanto
                        Me.txtTanCd.Text = .TAN_CD.Trim
                        Me.txtTanCd.Modified = False
                        Me.lblTanRm.Text = .TAN_RM.Trim
                        Me.lblJigyouRm.Text = .JIGYOU_RM
                    End With

                    If (FK02.FK02_Search_Tanto(Me.txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0) Then Exit Sub
                    Me.m_Tanto = FK02.gusrFK02_Tanto '20110612
                    '
                    If (gkinoURI_USE_GOTANTOU) Then  '御担当使用
                        ' The inner With m_Tanto blocks have ended, so .GOTANTOU and the later
                        ' dotted names read from m_UriNew.
                        Me.txtGotantou.Text = .GOTANTOU
                    Else '御担当不使用
                        Me.txtGotantou.Text = ""
                    End If

                    ' The delivery fields are blanked first so that, with the feature flags off,
                    ' they end up empty rather than keeping the previous document's values.
                    Me.txtNounyuCd.Text = "" : Me.txtNounyuCd.Modified = False
                    Me.txtNounyuNm1.Text = ""
                    Me.txtNounyuNm2.Text = ""
                    Me.txtPostNo.Text = "" '20110401
                    Me.txtAdr1.Text = ""
                    Me.txtAdr2.Text = ""
                    Me.txtTelNo.Text = "" '20110401
                    If (gkinoURI_USE_NOUNYUSAKI) Then '納入先使用
                        Me.txtNounyuCd.Text = .NOUNYU_CD : Me.txtNounyuCd.Modified = False
                        Me.txtNounyuNm1.Text = .NOUNYU_NM1
                        Me.txtNounyuNm2.Text = .NOUNYU_NM2
                        '納入先住所使用の時
                        If (gkinoURI_USE_NOUNYUSAKIADR) Then '20110401
                            Me.txtPostNo.Text = .POST_NO
                            Me.txtAdr1.Text = .ADR1
                            Me.txtAdr2.Text = .ADR2
                            Me.txtTelNo.Text = .TELNO '20110401
                        Else '納入先住所不使用
                        End If
                    Else '納入先不使用
                    End If
                    '
                    If (gkinoURI_USE_TIKU) Then  '地区使用
                        Me.txtTikuCd.Text = .TIKU_CD
                        Me.lblTikuNm.Text = .TIKU_NM
                    Else
                        Me.txtTikuCd.Text = ""
                        Me.lblTikuNm.Text = ""
                    End If
                    '
                    If (gkinoURI_USE_TOKSKTNO) Then
                        Me.txtTokskTno.Text = .TOKSK_TNO
                    Else
                        Me.txtTokskTno.Text = ""
                    End If
                    '
                    If gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari Then  '件名使用
                        txtKenmei.Text = .KENMEI
                    Else '件名不使用
                        Me.txtKenmei.Text = ""
                    End If
                    '
                    If (gkinoURI_USE_TEKIYOU) Then
                        Me.txtTekiCd.Text = .TEKI_CD : Me.txtTekiCd.Modified = False
                        Me.txtTekiNm1.Text = .TEKI_NM1
                        Me.txtTekiNm2.Text = .TEKI_NM2
                    Else '摘要_使用しないとき
                        Me.txtTekiCd.Text = "" : Me.txtTekiCd.Modified = False
                        Me.txtTekiNm1.Text = ""
                        Me.txtTekiNm2.Text = ""
                    End If
                    '
                    Me.m_Target.MEMO = ""
                    '
                    If Me.m_Target.MEMO.Trim = "" Then
                        Me.btnMemo.Text = "メモ 無" '20110609 色変更 ↓行より移動
                        Me.btnMemo.BackColor = CtlDef.btnColorMemoOff
                    Else
                        Me.btnMemo.Text = "メモ 有" '20110609 色変更 ↓行より移動
                        Me.btnMemo.BackColor = CtlDef.btnColorMemoOn
                    End If
                    Me.lblMemo.Text = Me.m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ") '20110630
                End With
            End If

            '電区コンボ
            Me.ChangeVisible_cboDenkuList(Me.m_Target.GENKAKE_FL)
            ' The initial denku index is the position of "520" in m_DenkuUri for cash documents
            ' and of "510" otherwise, looked up by FK07_GetDenkuIdx.
            Select Case Me.m_Target.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash '20110322
                    Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(Me.m_DenkuUri, "520")
                Case Else
                    Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(Me.m_DenkuUri, "510")
            End Select

            '受注明細使用時の列表示
            If (gkinoURI_USE_JYUNOMEISAI) Then
                With Me.m_SpdInfo.Fld(2)
                    ' The column of m_SpdInfo.Fld(2) is visible only when the document has a
                    ' nonzero JDATA_NO; with gkinoURI_USE_JYUNOMEISAI off, its visibility is left
                    ' untouched.
                    Me.spd1_Main.Columns(.Retu).Visible = (Me.m_Target.JDATA_NO <> 0)
                End With
            End If

            'スプレッドにデータセット
            '****************************************************
            If (Me.SetSpdFromList(Me.m_UriNew.Bd, sMsg) <> 0) Then Exit Sub
            '****************************************************

            '初期
            Me.txtZeiSum.Value = 0 '' 20150109②
            ' The tax total starts at 0 with Modified False; RefreshTotal below computes the shown
            ' totals.
            Me.txtZeiSum.Modified = False

            '消費税及び外税計ラベルのテキスト設定（消費税の税区分記載をなくすため） 20120411

            Select Case (Me.m_Target.TAX_PROC_FL)
                ' DenSoto and DenMeisaiSoto label the box as the outer-tax total, and DenUti as
                ' the inner-tax total. Any other setting hides the label and box. The box is
                ' read-only in every case, and its side button is enabled only in the two visible
                ' cases.
                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                    Me.lblZeiSum_Title.Text = "外税計"
                    Me.lblZeiSum_Title.Visible = True
                    Me.txtZeiSum.ReadOnly = True
                    Me.txtZeiSum.SideButtons(0).Enabled = True
                    Me.txtZeiSum.Visible = True
                Case FKDef.genmTaxProcFl.DenUti
                    Me.lblZeiSum_Title.Text = "内税計"
                    Me.lblZeiSum_Title.Visible = True
                    Me.txtZeiSum.ReadOnly = True
                    Me.txtZeiSum.SideButtons(0).Enabled = True
                    Me.txtZeiSum.Visible = True
                Case Else
                    Me.lblZeiSum_Title.Text = ""
                    Me.lblZeiSum_Title.Visible = False
                    Me.txtZeiSum.ReadOnly = True
                    Me.txtZeiSum.Visible = False
            End Select


            '合計行で計算
            Call Me.RefreshTotal(-1)

            ' The mode switch comes last, so any earlier Exit Sub leaves the form in its previous
            ' mode.
            SubChangeMode(MyMode.Add_2)

            '
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            sMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod.ReflectedType.ToString + ControlChars.CrLf + sf.GetMethod.Name

        Finally
            Me.Enabled = True

            Try
                If (objControl IsNot Nothing) AndAlso (objControl.Enabled) Then
                    objControl.Focus()
                Else 'Spd1_Mainへ移動  '_20110526
                    ' With no control reported by the check, focus moves to the next control in
                    ' pnlHd.
                    Com09.SetFocusToNextControl(Me, Me.pnlHd, True, True, True)
                End If
                objControl = Nothing
            Catch ex As Exception
            End Try

            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "[SubMode] EDIT_2"
    ''' <summary>
    ''' Loads an existing document for PI_Mode, usually Edit_2 or Delete_2. The header comes from
    ''' m_UriNew. Totals come either from summing detail IKKATUZEI (when DEN_NO is 999999999) or
    ''' from RefreshTotal. For the outer-tax settings, the tax total is then rebuilt from
    ''' m_TaxLineOldData.
    ''' </summary>
    Private Sub SubModeEdit_2(ByVal PI_Mode As FRM_D11_001.MyMode)
        Dim sMsg As String = ""
        Dim objControl As Control = Nothing '20110613
        ' nTotalKingaku is used only in the DEN_NO = 999999999 branch.
        Dim nTotalKingaku As Decimal '20110701

        Try
            Me.Enabled = False

            '変数クリア
            HensuuClear_On_DataInput()
            m_UriOld.Initialize() '⑰ add  20110707
            '---------------------------------------------------------------------
            'キー入力チェック
            If (PI_Mode = MyMode.Edit_2 And m_Kengen.Edit = False) _
            Or (PI_Mode = MyMode.Delete_2) Then
                ' And binds tighter than Or, so the flags are turned off for Delete_2, or for
                ' Edit_2 without m_Kengen.Edit. For example, Edit_2 with Edit True leaves
                ' m_GamenKyoka untouched. This happens before ErrCheck_Edit_1 runs.
                With m_GamenKyoka
                    .EditValue = False
                    .RowAdd = False
                    .RowDel = False
                    .RowMov = False
                End With '20110512 追加
            End If
            ' A non-zero result from the key check exits; Finally then focuses objControl and
            ' shows sMsg.
            If ErrCheck_Edit_1(objControl, sMsg, False) <> 0 Then Exit Sub

            '日付項目の表示フォーマットを、締め区分により変更。
            '----------------------------------------------------------------------
            SetHdDateDisplayFormat(m_Toksk.SIME_TYPE)

            '----------------------------------------------------------------------
            'ヘッダーに値をセット
            '----------------------------------------------------------------------
            With Me.m_UriNew
                ' Unlike an add, the posting checkbox and the delivery date come from the stored
                ' record rather than from defaults.
                Me.chkKeijoFl.Checked = .KEIJO_FL
                Me.txtDenYmd.Text = .DEN_YMD : Me.txtDenYmd.Modified = False
                Me.txtSimeYmd.Text = Com06_99toDD(.SIME_YMD) : Me.txtSimeYmd.Modified = False
                Me.txtHaitYmd.Text = .HAIT_YMD : Me.txtHaitYmd.Modified = False '' 20110526【データ編集：配布日セット対応】
                With Me.m_Tanto
                    ' Same staff handling as in SubModeAdd_2: copy from m_UriNew for display, then
                    ' replace m_Tanto with the searched record.
                    Me.m_Tanto.TAN_CD = Me.m_UriNew.TAN_CD
                    Me.m_Tanto.TAN_RM = Me.m_UriNew.TAN_RM
                    Me.m_Tanto.BUKA_CD = Me.m_UriNew.BUKA_CD
                    Me.m_Tanto.JIGYOU_CD = Me.m_UriNew.JIGYOU_CD
                    Me.m_Tanto.JIGYOU_RM = Me.m_UriNew.JIGYOU_RM
                End With
                With Me.m_Tanto
                    Me.txtTanCd.Text = .TAN_CD.Trim
                    Me.txtTanCd.Modified = False
                    Me.lblTanRm.Text = .TAN_RM.Trim
                    Me.lblJigyouRm.Text = .JIGYOU_RM
                End With

                If (FK02.FK02_Search_Tanto(Me.txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0) Then Exit Sub
                Me.m_Tanto = FK02.gusrFK02_Tanto '20110612
                If (gkinoURI_USE_GOTANTOU) Then  '御担当使用
                    Me.txtGotantou.Text = .GOTANTOU
                Else '御担当不使用
                    Me.txtGotantou.Text = ""
                End If
                Me.txtNounyuCd.Text = "" : Me.txtNounyuCd.Modified = False
                Me.txtNounyuNm1.Text = ""
                Me.txtNounyuNm2.Text = ""
                Me.txtPostNo.Text = "" '20110401
                Me.txtAdr1.Text = ""
                Me.txtAdr2.Text = ""
                Me.txtTelNo.Text = "" '20110401
                If (gkinoURI_USE_NOUNYUSAKI) Then '納入先使用
                    Me.txtNounyuCd.Text = .NOUNYU_CD : Me.txtNounyuCd.Modified = False
                    Me.txtNounyuNm1.Text = .NOUNYU_NM1
                    Me.txtNounyuNm2.Text = .NOUNYU_NM2
                    '納入先住所使用の時
                    If (gkinoURI_USE_NOUNYUSAKIADR) Then '20110401
                        Me.txtPostNo.Text = .POST_NO
                        Me.txtAdr1.Text = .ADR1
                        Me.txtAdr2.Text = .ADR2
                        Me.txtTelNo.Text = .TELNO '20110401
                    Else '納入先住所不使用
                    End If
                Else '納入先不使用
                End If
                '
                If (gkinoURI_USE_TIKU) Then '地区使用
                    Me.txtTikuCd.Text = .TIKU_CD
                    Me.lblTikuNm.Text = .TIKU_NM
                Else
                    Me.txtTikuCd.Text = ""
                    Me.lblTikuNm.Text = ""
                End If
                '
                If (gkinoURI_USE_TOKSKTNO) Then
                    Me.txtTokskTno.Text = .TOKSK_TNO
                Else
                    Me.txtTokskTno.Text = ""
                End If
                If gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari Then  '件名使用
                    Me.txtKenmei.Text = .KENMEI
                Else '件名不使用
                    Me.txtKenmei.Text = ""
                End If
                '
                If (gkinoURI_USE_TEKIYOU) Then
                    Me.txtTekiCd.Text = .TEKI_CD : Me.txtTekiCd.Modified = False
                    Me.txtTekiNm1.Text = .TEKI_NM1
                    Me.txtTekiNm2.Text = .TEKI_NM2
                Else '摘要_使用しないとき
                    Me.txtTekiCd.Text = "" : Me.txtTekiCd.Modified = False
                    Me.txtTekiNm1.Text = ""
                    Me.txtTekiNm2.Text = ""
                End If
                '現金掛Flag
                Me.SetRadGenkakeFl(Me.m_Target.GENKAKE_FL)

                If (gkinoURI_USE_MEMO) Then 'メモ使用
                    ' The memo is loaded only when gkinoURI_USE_MEMO is on. Otherwise it is
                    ' cleared, so the button shows the empty state.
                    Me.m_Target.MEMO = .MEMO
                Else
                    Me.m_Target.MEMO = ""
                End If
                If Me.m_Target.MEMO.Trim = "" Then
                    Me.btnMemo.Text = "メモ 無" '20110609 色変更
                    Me.btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    Me.btnMemo.Text = "メモ 有" '20110609 色変更
                    Me.btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                Me.lblMemo.Text = Me.m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ") '20110630
            End With

            '電区コンボ
            Me.ChangeVisible_cboDenkuList(Me.m_Target.GENKAKE_FL)
            Select Case Me.m_Target.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash '20110322
                    Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(Me.m_DenkuUri, "520")
                Case Else
                    Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(Me.m_DenkuUri, "510")
            End Select

            '受注明細使用時の列表示
            If (gkinoURI_USE_JYUNOMEISAI) Then
                With Me.m_SpdInfo.Fld(2)
                    ' As in SubModeAdd_2, this column shows only for documents with a nonzero
                    ' JDATA_NO.
                    Me.spd1_Main.Columns(.Retu).Visible = (Me.m_Target.JDATA_NO <> 0)
                End With
            End If

            'スプレッドにデータセット
            '****************************************************
            If (Me.SetSpdFromList(Me.m_UriNew.Bd, sMsg) <> 0) Then Exit Sub
            '****************************************************

            '消費税
            Me.txtZeiSum.Value = 0 '' 20150109②
            Me.txtZeiSum.Modified = False

            '消費税及び外税計ラベルのテキスト設定（消費税の税区分記載をなくすため） 20120411

            Select Case (Me.m_Target.TAX_PROC_FL)
                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                    Me.lblZeiSum_Title.Text = "外税計"
                    Me.lblZeiSum_Title.Visible = True
                    Me.txtZeiSum.ReadOnly = True
                    Me.txtZeiSum.SideButtons(0).Enabled = True
                    Me.txtZeiSum.Visible = True
                Case FKDef.genmTaxProcFl.DenUti
                    Me.lblZeiSum_Title.Text = "内税計"
                    Me.lblZeiSum_Title.Visible = True
                    Me.txtZeiSum.ReadOnly = True
                    Me.txtZeiSum.SideButtons(0).Enabled = True
                    Me.txtZeiSum.Visible = True
                Case Else
                    Me.lblZeiSum_Title.Text = ""
                    Me.lblZeiSum_Title.Visible = False
                    Me.txtZeiSum.ReadOnly = True
                    Me.txtZeiSum.Visible = False
            End Select

            '>>>20110701
            '削除データの時集計再計算
            If m_UriNew.DEN_NO = 999999999 Then
                ' For DEN_NO 999999999, lblGokeiKin is the plain sum of IKKATUZEI over all detail
                ' rows instead of a RefreshTotal result. For example, rows of 100 and 250 give
                ' 350, and an empty Bd gives 0.
                nTotalKingaku = 0
                For ii As Integer = 0 To m_UriNew.Bd.Count - 1
                    nTotalKingaku = nTotalKingaku + m_UriNew.Bd(ii).IKKATUZEI
                Next
                Me.SetNumericLabelText(Me.lblGokeiKin, nTotalKingaku, "")
            Else
                Call Me.RefreshTotal(-1)
            End If

            ' Applies only to the DenSoto and DenMeisaiSoto settings, and only when old tax-line
            ' data exists.
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto _
            OrElse m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto _
            Then
                '旧データがある時
                If m_TaxLineOldData.Count > 0 Then
                    '外税計初期化
                    Me.txtZeiSum.Value = 0

                    ' txtZeiSum becomes the sum of the old lines' IKKATUZEI, so lines of 80 and 20
                    ' give 100. Uwagaki_TotalByZeirit is called with each line's index in order.
                    For ii As Integer = 0 To m_TaxLineOldData.Count - 1
                        '外税計取得
                        Me.txtZeiSum.Value += m_TaxLineOldData.Item(ii).IKKATUZEI
                        Uwagaki_TotalByZeirit(ii)
                    Next
                    ' Modified is set to True before the direct call, so any Modified check in
                    ' txtZeiSum_Validating treats the rebuilt total as changed.
                    Me.txtZeiSum.Modified = True
                    ' The handler is called directly with Nothing for its event args, so it must
                    ' not read that argument on this path.
                    Call txtZeiSum_Validating(txtZeiSum, Nothing)
                End If
            End If

            ' The mode switch happens only after the header, spread and totals are fully set.
            SubChangeMode(PI_Mode) '20110623 整理

        Catch ex As Exception
            ' This captures the exception text plus this class and method name; it is shown after
            ' focus handling in Finally.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            sMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod.ReflectedType.ToString + ControlChars.CrLf + sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Try
                If (objControl IsNot Nothing) AndAlso (objControl.Enabled) Then
                    objControl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, Me.pnlHd, True, True, True)
                End If
                objControl = Nothing
            Catch ex As Exception
            End Try

            '2010.11.26【ポカミス】msg復活
            If sMsg <> "" Then
                ' The message is shown after the form is re-enabled and focus is set, so the
                ' dialog returns to a usable screen.
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region

End Class
