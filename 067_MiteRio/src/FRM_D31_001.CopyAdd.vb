' Builds the second stage of a copy-add for a purchase slip. The source record in m_SirOld and the
' chosen new values in g_CopySetting produce a freshly numbered record in m_SirNew. The source is
' cloned and its identity and status fields are cleared. Any change of supplier, cash/credit kind
' or tax mode is re-applied, and the header controls, memo, tax total and spread are refilled from
' the clone before the form switches to Add_2 mode. Shared state flows through m_SirOld, m_SirNew,
' m_Target, m_Sirsk, m_Tanto and m_FK08SirTnkArg. Every failure leaves Try early and is resolved
' in Finally, which puts the screen into InitErr.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D31_001
    Inherits MiteRio.FRM_COM01_001

    '④

    '外税③⑤⑥の場合、再表示する消費税額を保持

    'FK08用の構造体

#Region "DBCopy追加後の編集処理開始"
    ''' <summary>
    ''' Expects m_SirOld to still hold the copy source, because its DEN_YMD feeds the numbering call
    ''' and the whole record is cloned later. A nonzero return from any step jumps out of Try with
    ''' bOkFlag still False.
    ''' </summary>
    Private Sub SubModeCopyAdd_2()
        Dim nRtn As Integer = 0
        Dim strMsg As String = ""
        Dim ctrlNextFocus As Control = Nothing
        Dim strNewDenNo As String = ""
        Dim bTxLnOldDtChanged As Boolean = False
        Dim bOkFlag = False

        Try
            ' The form stays disabled while controls are rewritten so no user input lands
            ' mid-rebuild; Finally re-enables it on every path, including exceptions.
            Me.Enabled = False
            '--------------------------------------------------------------
            'ハンドリング変数クリア
            '--------------------------------------------------------------
            Call HensuuClear_On_DataInput()

            '--------------------------------------------------------------
            '採番
            '--------------------------------------------------------------
            nRtn = FK01.FK01_GetSaiban(False, "1", m_SirOld.DEN_YMD, _
                                       m_Saiban.SAIBANHOU, m_Saiban.DATA_NO, m_Saiban.DEN_NO, strMsg, _
                                       m_Saiban.MIN_NO, m_Saiban.MAX_NO)
            ' A numbering failure aborts before any control is touched, and the message in strMsg
            ' is shown from Finally.
            If (nRtn <> 0) Then
                Exit Try
            End If

            With g_CopySetting

                '伝票No
                If (m_Saiban.SAIBANHOU <> genmSaibanHou.Nyuryoku) Then
                    ' The new number is prefilled only when the numbering method is not manual
                    ' entry; otherwise strNewDenNo stays blank for the user to type.
                    strNewDenNo = CType(m_Saiban.DEN_NO, String)
                End If

                txtDenNo.Text = strNewDenNo
                ' Each Modified reset after a programmatic assignment marks that control as
                ' unchanged, so the loaded value is not counted as a user edit.
                txtDenNo.Modified = False

                '発注№
                txtHtuNo.Text = ""
                txtHtuNo.Modified = False
                '受注№
                txtJyuNo.Text = ""
                txtJyuNo.Modified = False

                '仕入先コード、名称1、名称2
                txtSirskCd.Text = .New_SIRSK_CD.Trim
                txtSirskCd.Modified = False

                txtSirskNm1.Text = .New_SIRSK_NM1.Trim
                txtSirskNm2.Text = .New_SIRSK_NM2.Trim

                '伝票区分をコピー
                SetZeiKbnText(.New_GENKAKE_FL, .New_TAX_PROC_FL)

                '伝票区分をセット
                m_Target.GENKAKE_FL = g_CopySetting.New_GENKAKE_FL
                m_Target.TAX_PROC_FL = g_CopySetting.New_TAX_PROC_FL

                'マスタデータ
                nRtn = GetSirskStruct(g_CopySetting.New_SIRSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn)
                ' GetSirskStruct loads m_Sirsk for the new supplier, and the tax argument built
                ' further down reads from it.
                If (nRtn <> 0) Then
                    ' Only return code 15 gets the "deleted or turned off" text here; other
                    ' nonzero codes leave strMsg as it stands.
                    If (nRtn = 15) Then
                        strMsg = "新伝票に指定された仕入先コードは、他端末もしくは自端末で" & vbCrLf & _
                                 "割り込み削除されたか、もしくは使用区分をOFFにされました。"
                    End If
                    Exit Try
                End If

                '新規モードへ移行する
                SubChangeMode(MyMode.Add_1)

                '新しいSIRレコードを設定
                m_SirNew = m_SirOld.Clone

                '古いコピー元をクリア
                m_SirOld.Initialize()

                '実際に新たに設定するスタートポイント
                With m_SirNew

                    ' The clone keeps lines, dates and names, but zeroing the data, slip, order
                    ' and receipt numbers separates it from the source slip and its linked
                    ' records.
                    .DATA_NO = 0
                    .DEN_NO = 0
                    .JDATA_NO = 0
                    .JYU_NO = ""
                    .HDATA_NO = 0
                    .HTU_NO = ""

                    ' Check, slip, transfer and payment flags start over from their initial
                    ' values, with TENSO_FL set to Mi.
                    .CHECK_FL = 0
                    .DEN_FL = 0
                    .TENSO_FL = genmTensoFl.Mi

                    .SIH_FL = 0

                    .TRK_YMD = ""
                    .MNT_YMD = ""
                    .CHG_YMD = ""
                    .INPMAN = ""

                    '自端末管理に加算する
                    .CNTER = -1
                    .CNTER_Htu = -1
                    .CNTER_Jyu = -1

                    'WEBからのDLされた仕入先マスタからコピー
                    .CNTER_Sir = m_Sirsk.CNTER

                End With

                'ターゲット
                With m_Target

                    ' m_Target mirrors the cleared numbers, and KAKOU_FL and MEMO are taken from
                    ' the clone before the controls are filled from m_Target.
                    .DATA_NO = 0
                    .HDATA_NO = 0
                    .JDATA_NO = 0
                    .KAKOU_FL = m_SirNew.KAKOU_FL

                    .MEMO = m_SirNew.MEMO

                End With

                '日付設定
                ResetKjnDate(m_SirNew.DEN_YMD, m_SirNew.HAIT_YMD, False)

                '--------------------------------------------------------------
                '編集処理
                '--------------------------------------------------------------
                If (g_CopySetting.Old_SIRSK_CD.Trim <> g_CopySetting.New_SIRSK_CD.Trim) Then

                    'PIN:DenMei分再設定処理
                    nRtn = ReplaceHdFields_ForSirskChanging(strMsg)
                    ' Supplier-dependent header fields are replaced before the cash/credit and tax
                    ' steps, so those steps already see the new supplier.
                    If (nRtn <> 0) Then Exit Try
                End If

                ' GENKAKE_FL is written into m_SirNew before ReplaceDenku_ForGenkakeFlChanging
                ' runs, so that routine works on the new value.
                If (g_CopySetting.Old_GENKAKE_FL <> g_CopySetting.New_GENKAKE_FL) Then

                    '掛/現金取引の変更処理（科目区分名なども含めて）
                    m_SirNew.GENKAKE_FL = g_CopySetting.New_GENKAKE_FL
                    nRtn = ReplaceDenku_ForGenkakeFlChanging(strMsg)
                    If (nRtn <> 0) Then Exit Try

                End If

                ' The price lookup argument is filled from the freshly loaded m_Sirsk. ZeiType is
                ' Komi only for DenUti; every other tax mode uses Nuki.
                With m_FK08SirTnkArg
                    .SIRSK_CD = m_Sirsk.CD
                    .TKA_SYURUI = m_Sirsk.TKA_SYURUI
                    .TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE
                    If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                        .ZeiType = FK08.FK08ZeiType.Komi
                    Else
                        .ZeiType = FK08.FK08ZeiType.Nuki
                    End If
                    .TAX_HSU_FL = m_Sirsk.TAX_HSU_FL
                    .KNG_HSU_FL = m_Sirsk.KNG_HSU_FL
                    .SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN
                    .USE_LASTTANKA = FK01.gkinoSIR_USE_LASTTANKA

                End With


                '2015/11/20 外税の場合かつ仕入先、内外税区分が変更されている場合は消費税額を再計算
                Dim bfl As Boolean = (g_CopySetting.Old_SIRSK_CD.Trim <> g_CopySetting.New_SIRSK_CD.Trim) OrElse (g_CopySetting.Old_TAX_PROC_FL <> g_CopySetting.New_TAX_PROC_FL)

                ' Amounts are recalculated when the supplier or tax mode changed, with codes
                ' compared after Trim so "A " equals "A". Otherwise tax amounts are pulled from
                ' the line list, which may set bTxLnOldDtChanged and trigger the tax-total
                ' overwrite near the end.
                If bfl Then
                    m_SirNew.TAX_PROC_FL = g_CopySetting.New_TAX_PROC_FL
                    nRtn = ReCalcKinFields_ForTaxProcFlChanging(strMsg)
                    If (nRtn <> 0) Then Exit Try
                Else
                    '明細画面から再表示させる消費税額を取り出す
                    nRtn = PullOutTaxInfoFromBdList_ForCopyAdd(bTxLnOldDtChanged, strMsg)
                    If nRtn <> 0 Then
                        Exit Try
                    End If
                End If


                '--------------------------------------------------------------
                'ヘッダー画面のコントロールに対して設定
                '--------------------------------------------------------------
                '伝票入力日付,伝票締日,入荷予定日
                SetHdDateDisplayFormat(m_Sirsk.SIME_TYPE)

                '消込フラグ
                With m_SirNew
                    ' The box is checked for every KEIJO_FL value except Mi.
                    chkKeijoFl.Checked = (.KEIJO_FL <> genmKeijoFl.Mi)
                End With

                '加工フラグ
                SetRadKakouFl(m_Target.KAKOU_FL)

                '2011/01/16 回避処置
                txtDenYmd.Text = m_SirNew.DEN_YMD
                txtDenYmd.Modified = False

                '締日は99の表示変換のみで明細には99をセット
                txtSimeYmd.Text = Com06_99toDD(m_SirNew.SIME_YMD)
                txtSimeYmd.Modified = False

                txtHaitYmd.Text = m_SirNew.HAIT_YMD
                txtHaitYmd.Modified = False

                '担当者コード
                With m_SirNew
                    ' The clone's person fields are copied into m_Tanto and shown first, then
                    ' replaced by the search result below.
                    m_Tanto.TAN_CD = .TAN_CD
                    m_Tanto.TAN_RM = .TAN_RM
                    m_Tanto.BUKA_CD = .BUKA_CD
                    m_Tanto.JIGYOU_CD = .JIGYOU_CD
                    m_Tanto.JIGYOU_RM = .JIGYOU_RM
                End With

                '担当者設定
                With m_Tanto
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False
                    lblTanRm.Text = .TAN_RM.Trim

                    '再検索で確実なものとする
                    lblJigyouRm.Text = .JIGYOU_RM

                    '2014/03/01 DLされていない場合は画面にある最新の名称を表示する仕様とする


                    nRtn = FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                    ' Only a negative search result aborts. Zero or positive results both
                    ' continue, and m_Tanto is overwritten from gusrFK02_Tanto before the labels
                    ' are set a second time.
                    If (nRtn < 0) Then
                        Exit Try
                    End If
                    '再検索・確定
                    m_Tanto = gusrFK02_Tanto

                    With m_Tanto
                        lblTanRm.Text = .TAN_RM.Trim
                        lblJigyouRm.Text = .JIGYOU_RM
                    End With

                End With

                '後担当
                If gkinoSIR_USE_GOTANTOU Then
                    ' The follow-up person is copied only when that feature flag is on; otherwise
                    ' the box is blanked.
                    txtGotantou.Text = m_SirNew.GOTANTOU
                Else
                    txtGotantou.Text = ""
                End If

                '直送先データ、および、郵便番号、住所1、住所2、電話番号
                '2011/01/16 回避処置
                txtChokusoCd.Text = ""
                txtChokusoCd.Modified = False

                ' All delivery fields are cleared first, so a disabled feature always leaves them
                ' empty.
                txtChokusoNm1.Text = ""
                txtChokusoNm2.Text = ""

                txtPostNo.Text = ""
                txtAdr1.Text = ""
                txtAdr2.Text = ""
                txtTelNo.Text = ""

                '2016/08/02 仕様変更：再表示
                If gkinoSIR_USE_CHOKUSOSAKI Then
                    With m_SirNew
                        ' The code and names need only the delivery flag, while postal code,
                        ' addresses and phone also need the address flag.
                        txtChokusoCd.Text = .CHOKUSO_CD
                        txtChokusoCd.Modified = False

                        txtChokusoNm1.Text = .CHOKUSO_NM1
                        txtChokusoNm2.Text = .CHOKUSO_NM2

                        If gkinoSIR_USE_CHOKUSOSAKIADR Then
                            txtPostNo.Text = .POST_NO
                            txtAdr1.Text = .ADR1
                            txtAdr2.Text = .ADR2
                            txtTelNo.Text = .TELNO
                        End If
                    End With
                End If

                '地区コードのコード、名称
                If (gkinoSIR_USE_TIKU = True) Then
                    With m_SirNew
                        ' Area code and name come from the clone only when the area feature is on;
                        ' otherwise both are blanked.
                        txtTikuCd.Text = .TIKU_CD
                        lblTikuNm.Text = .TIKU_NM
                    End With
                Else
                    txtTikuCd.Text = ""
                    lblTikuNm.Text = ""
                End If

                '件名
                If (gunyUSE_KENMEI = genmKyokaKbn.Ari) Then
                    txtKenmei.Text = m_SirNew.KENMEI
                Else
                    txtKenmei.Text = ""
                End If

                'テーブルレコードの摘要欄名称
                If (gkinoSIR_USE_TEKIYOU = True) Then
                    With m_SirNew
                        txtTekiCd.Text = .TEKI_CD
                        txtTekiCd.Modified = False
                        txtTekiNm1.Text = .TEKI_NM1
                        txtTekiNm2.Text = .TEKI_NM2
                    End With
                Else
                    txtTekiCd.Text = ""
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = ""
                    txtTekiNm2.Text = ""
                End If

                '現金取引
                SetRadGenkakeFl(m_Target.GENKAKE_FL)

                '備考
                If (gkinoSIR_USE_MEMO) Then
                    ' A disabled memo feature discards the copied memo entirely, so the button and
                    ' label below show no memo.
                    m_Target.MEMO = m_SirNew.MEMO
                Else
                    m_Target.MEMO = ""
                End If

                ' A memo made only of spaces counts as empty because of the Trim.
                If (m_Target.MEMO.Trim = "") Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                ' CR and LF each become a space so the label stays on one line; for example, "a"
                ' CR LF "b" shows as "a  b" with two spaces.
                lblMemo.Text = m_Target.MEMO.Trim.Replace(Chr(13), " ").Replace(Chr(10), " ")

                'データ時に空だった可能性もあるので・・
                With m_SirNew
                    ' A path is shown only when it contains a backslash. For example, "" or
                    ' "scan.pdf" both clear the label text and Tag.
                    If .FILE_PATH.Contains("\") Then
                        lblFilePath.Text = .FILE_PATH
                        lblFilePath.Tag = .FILE_PATH
                    Else
                        lblFilePath.Text = ""
                        lblFilePath.Tag = ""
                    End If
                End With

                'Webチェックスキャンの可視設定
                If gunyWEB_REPORT_OPTION = genmWebReportOption.Ari Then
                    ' Both branches leave the upload box unchecked and disabled; only its
                    ' visibility depends on the option.
                    chkDenchoUpload.Visible = True
                    chkDenchoUpload.Checked = False
                    chkDenchoUpload.Enabled = False
                Else
                    chkDenchoUpload.Visible = False
                    chkDenchoUpload.Checked = False
                    chkDenchoUpload.Enabled = False
                End If

                '--------------------------------------------------------------
                '明細押下後画面に対して設定
                '--------------------------------------------------------------

                '④ 掛取引の時には"110"を現金取引の時に
                'は"120"をセットする

                '明細画面上部の控除選択コンボ設定
                Call ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)
                ' The initial deduction index uses "120" for Cash and "110" for every other
                ' cash/credit value.
                Select Case m_Target.GENKAKE_FL
                    Case genmGenKakeFl.Cash
                        m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuSir, "120")
                    Case Else
                        m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuSir, "110")
                End Select

                '発注№カラム
                If gkinoSIR_USE_HTUNOMEISAI = True Then
                    With m_SpdInfo.Fld(1)
                        ' m_Target.HDATA_NO was zeroed above, so unless a called routine sets it
                        ' again this column is hidden whenever the feature is on.
                        spd1_Main.Columns(.Retu).Visible = (m_Target.HDATA_NO <> 0)
                    End With
                End If

                '　●スプレッド
                '　　<明細データ追加モード>
                '　　　　　　　└ＤＢコピー時、再表示する仕入明細テーブルを
                '　　　　　　　　　１～Ｎ(MaxLine)まで表示する
                nRtn = SetSpdFromList(m_SirNew.Bd, strMsg)
                ' The spread is filled from the clone's line list, and a failure aborts before the
                ' totals are touched.
                If (nRtn <> 0) Then
                    Exit Try
                End If

            End With

            '--------------------------------------------------------------
            'フィールド設定
            '--------------------------------------------------------------
            With txtZeiSum
                ' The tax total starts at 0 and unmodified before visibility is chosen and
                ' RefreshTotal recomputes.
                .Value = 0
                .Modified = False
            End With

            '--------------------------------------------------------------
            'スプレッドのデータに基づいて設定
            '--------------------------------------------------------------
            Select Case m_Target.TAX_PROC_FL

                ' Both outer-tax modes show the total read-only with its side button enabled;
                ' DenUti does the same with an inner-tax title.
                Case genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto

                    lblZeiSum_Title.Text = "外税計"
                    lblZeiSum_Title.Visible = True

                    With txtZeiSum
                        .ReadOnly = True
                        .SideButtons(0).Enabled = True
                        .Visible = True
                    End With

                Case genmTaxProcFl.DenUti

                    lblZeiSum_Title.Text = "内税計"
                    lblZeiSum_Title.Visible = True

                    With txtZeiSum
                        .ReadOnly = True
                        .SideButtons(0).Enabled = True
                        .Visible = True
                    End With

                ' Every other tax mode hides the total and its title.
                Case Else

                    lblZeiSum_Title.Text = ""
                    lblZeiSum_Title.Visible = False

                    With txtZeiSum
                        .ReadOnly = True
                        .Visible = False
                    End With

            End Select

            'フィールド再計算
            Call RefreshTotal(-1)

            'フィールドコントロール設定用
            If bTxLnOldDtChanged = True Then

                ' When old tax lines were pulled, their IKKATUZEI values replace the computed
                ' total; for example, entries of 80 and 100 give 180. Uwagaki_TotalByZeirit runs
                ' once per index, then the box is flagged modified and its Validating handler is
                ' called directly with a Nothing argument.
                With txtZeiSum
                    .Value = 0
                    For i As Integer = 0 To m_TaxLineOldData.Count - 1
                        .Value += m_TaxLineOldData(i).IKKATUZEI
                        Call Uwagaki_TotalByZeirit(i)
                    Next i
                    .Modified = True
                End With
                'フォーカスは外させる…
                txtZeiSum_Validating(txtZeiSum, Nothing)
            End If

            '追加2モードへ移行する
            SubChangeMode(MyMode.Add_2)
            ' The flag is set when supplier, tax mode or payee differ from the source; this method
            ' never sets it back to False.
            If g_CopySetting.Old_SIRSK_CD.Trim <> g_CopySetting.New_SIRSK_CD.Trim OrElse
                g_CopySetting.Old_TAX_PROC_FL <> g_CopySetting.New_TAX_PROC_FL OrElse
                g_CopySetting.Old_SIHSK_CD.Trim <> m_Sihsk.CD.Trim Then
                m_bCopyAddExMode = True
            End If

            ' This is the only place bOkFlag becomes True, so any earlier exit or exception takes
            ' the failure path in Finally.
            bOkFlag = True
            Exit Try


        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message gains its class and
            ' method name.
            Dim stkFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & stkFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                    stkFrame.GetMethod.Name
        Finally

            Me.Enabled = True

            If (bOkFlag = False) Then
                ' On failure the screen drops into InitErr mode, and the second message below
                ' tells the user to close and reopen it.
                SubChangeMode(MyMode.InitErr)
            End If

            Try
                ' ctrlNextFocus is still Nothing here, so focus is moved by SetFocusToNextControl
                ' within pnlHd. Any focus exception is swallowed so the messages below still
                ' appear.
                If (Not ctrlNextFocus Is Nothing) AndAlso (ctrlNextFocus.Enabled) Then
                    ctrlNextFocus.Focus()
                Else
                    Call SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                ctrlNextFocus = Nothing

            Catch ex As Exception

            End Try

            ' Any collected error text is shown first, followed by the restart notice when the run
            ' failed.
            If (strMsg <> "") Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If (bOkFlag = False) Then
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" & vbNewLine & _
                                "メニューから再度この画面を呼び出して下さい。", _
                                C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

End Class
