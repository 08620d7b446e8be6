Imports MiteRio.GlobalSuper
Imports MiteRio.GdriJpgPrtSuper
Imports MiteRio.MST_MstSuper
Imports GrapeCity.Win.Editors


Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    '==============================================================================
    ' [仕入入力]
    '------------------------------------------------------------------------------

    '------------------------------------------------------------------------------
    ' Form定数定義
    '------------------------------------------------------------------------------


    '------------------------------------------------------------------------------
    ' Fromワーク宣言
    '------------------------------------------------------------------------------

    Private Function ErrCheck_Edit_1(ByRef PO_FocusCtl As Control _
                                   , ByRef PO_ErrMsg As String _
                                   , Optional PI_IsQuickEdit As Boolean = False) As Integer

        ' 関数名     : ErrCheck_Edit_1
        ' 機能       : 編集モードに応じた対象データの存在・枝番チェック等を行い、
        '            : 成功すれば画面項目に対象データの内容を表示する
        '            : 編集中の内容と関連する制約情報を取得する(20180721)
        ' 返り値     : 正数 = システムエラー、0 = 成功、負数 = 入力エラー
        ' 機能説明   : 
        ' 備考       : 20160427 DB登録後に自分をロックする為、ファイルロックチェックは行わない
        '            : 20150707 ロット管理
        '            : 20160613 権限チェック
        ' 引数１　　 : O I/O: フォーカスを当てるべきコントロールを返す
        ' 引数２     : O I/O: エラーメッセージ
        ' 引数３     : I  I : 一覧編集の明細をクリックして編集画面を表示中の場合True

        ' 関数定義
        ErrCheck_Edit_1 = -255

        ' Every Exit Try leaves the return value at -255, even when a lookup returned a positive
        ' code. Blocking rules below do not change the result: they clear m_GamenKyoka flags and
        ' show a message, and the method still returns 0.
        Try

            ' エラーメッセージを初期化
            PO_FocusCtl = Nothing
            ' Focus and message are cleared first, so a caller that gets 0 sees no stale values.
            ' Every early exit below sets focus back to txtDenNo except the exception trap, which
            ' leaves focus as Nothing.
            PO_ErrMsg = ""
            ' rtn is reused for the slip read, the supplier lookup and the tax extraction. Each
            ' value is tested right after its own call, so no result carries over to the next
            ' step.
            Dim rtn As Integer

            ' 入力チェック(必須)
            If (PI_IsQuickEdit = False) AndAlso (txtDenNo.Text = "") Then
                ' Quick edit skips this required check because the slip is then found by
                ' m_Target.DATA_NO and txtDenNo is filled from the loaded slip further down.
                PO_FocusCtl = txtDenNo
                PO_ErrMsg = "伝票Noを入力して下さい。"
                ' 処理終了
                Exit Try
            End If

            ' 伝票データ取得
            rtn = m_clsSir.GetOneDenpyo(m_Target.DATA_NO,
                                        m_SirOld,
                                        PO_ErrMsg,
                                        False,
                                        m_NyuukaInfo)
            ' The slip is read by m_Target.DATA_NO, not by the typed number, which is only
            ' required outside quick edit. Code 15 means not found. For other nonzero codes,
            ' PO_ErrMsg stays as the call left it.
            If rtn <> 0 Then
                ' Focus goes to the slip number box for every read failure, whatever the code, so
                ' the user can type another number and retry.
                PO_FocusCtl = txtDenNo
                If rtn = 15 Then
                    ' With code 15, quick edit has no typed number to blame, so the message says
                    ' the slip is already deleted and quotes the header DATA_NO. A normal load
                    ' says the typed number does not exist.
                    If PI_IsQuickEdit Then
                        PO_ErrMsg = "指定された仕入伝票は既に削除されています。" & vbCrLf &
                            "（仕入データヘッダ　データNo[" & m_Target.DATA_NO & "]）"
                    Else
                        PO_ErrMsg = "入力された伝票Noは存在しません。"
                    End If
                End If
                ' 処理終了
                Exit Try
            End If

            ' In quick edit the number box is filled from the loaded slip and marked unmodified.
            If PI_IsQuickEdit Then
                txtDenNo.Text = CStr(m_SirOld.DEN_NO)
                ' Modified is reset right after the assignment made in code, so the box reads as
                ' unedited, the same as the other code boxes filled below.
                txtDenNo.Modified = False
            End If

            ' 編集用データの退避
            m_SirNew = m_SirOld.Clone()
            ' m_SirOld stays as the snapshot read from the database. m_Target takes its keys and
            ' flags from the working copy.
            With m_Target
                ' These are copied before any check that reads them. The tax-mismatch message and
                ' the price setup below both read TAX_PROC_FL from m_Target, so this copy must
                ' come first.
                .HDATA_NO = m_SirNew.HDATA_NO
                .JDATA_NO = m_SirNew.JDATA_NO
                .UDATA_NO = m_SirNew.UDATA_NO
                .GENKAKE_FL = m_SirNew.GENKAKE_FL
                .TAX_PROC_FL = m_SirNew.TAX_PROC_FL
                .KAKOU_FL = m_SirNew.KAKOU_FL
                .MEMO = m_SirNew.MEMO
            End With
            ' bWK holds only the numbering-range result in both branches. It is set to False just
            ' before each use, so no earlier value leaks in.
            Dim bWK As Boolean
            ' 対象データを画面表示
            With m_SirNew
                ' The order, order-number and supplier-code boxes get Modified = False after being
                ' filled, but the two name boxes below do not.
                txtHtuNo.Text = .HTU_NO : txtHtuNo.Modified = False         ' 発注番号
                txtJyuNo.Text = .JYU_NO : txtJyuNo.Modified = False         ' 受注番号
                ' 仕入先コード
                txtSirskCd.Text = .SIRSK_CD : txtSirskCd.Modified = False
                txtSirskNm1.Text = .SIRSK_NM1       ' 仕入先名称１
                txtSirskNm2.Text = .SIRSK_NM2       ' 仕入先名称２
                ' The label gets the slip's own cost and tax flags, so it shows the slip's values
                ' even when the supplier master now holds different ones.
                SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)  ' 原価計上/税処理区分
            End With

            ' 仕入先マスタ取得
            rtn = GetSirskStruct(m_SirNew.SIRSK_CD, m_SirNew.SIHSK_CD, MstDef.defFindSiyoKbn.All)
            ' The lookup covered every usage kind, so a supplier no longer in use still loads
            ' here. It is stopped by the usage check at the end of either branch.
            If rtn <> 0 Then
                ' A nonzero result leaves the return at -255. For code 15 the message calls it a
                ' system error, because a stored slip points to a supplier code that is no longer
                ' in the master.
                PO_FocusCtl = txtDenNo
                If rtn = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf &
                            "指定伝票の仕入先コード（" & m_SirNew.SIRSK_CD & "）が仕入先マスタから削除されているため、" & vbCrLf &
                            "処理を続行できません"
                End If
                ' 処理終了
                Exit Try
            End If

            ' 税区分が異なる場合メッセージ表示
            Dim SirskZeiKbn As String
            ' Both strings are assigned only inside the mismatch branch, and each Select there
            ' ends in Case Else, so neither is read unassigned.
            Dim DenZeiKbn As String
            ' A mismatch only informs the user. The slip keeps its own TAX_PROC_FL in m_Target,
            ' and the price lookup below uses that value, not the supplier's current one.
            If m_Sirsk.TAX_PROC_FL <> m_Target.TAX_PROC_FL Then
                ' m_Sirsk is read here only after GetSirskStruct returned 0. The supplier's flag
                ' is mapped to its label with the same four-way table used for the slip.
                Select Case m_Sirsk.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.SeiqSoto : SirskZeiKbn = "支払時外税"
                    Case FKDef.genmTaxProcFl.DenSoto : SirskZeiKbn = "伝票毎外税"
                    Case FKDef.genmTaxProcFl.DenUti : SirskZeiKbn = "伝票毎内税"
                    Case FKDef.genmTaxProcFl.DenMeisaiSoto : SirskZeiKbn = "明細毎外税"
                    ' Any flag outside the four listed is shown as non-taxable.
                    Case Else : SirskZeiKbn = "不課税"
                End Select

                ' For example, a slip with DenUti and a supplier now set to DenSoto gives the slip
                ' label 伝票毎内税 and the supplier label 伝票毎外税 in the message.
                Select Case m_Target.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.SeiqSoto : DenZeiKbn = "支払時外税"
                    Case FKDef.genmTaxProcFl.DenSoto : DenZeiKbn = "伝票毎外税"
                    Case FKDef.genmTaxProcFl.DenUti : DenZeiKbn = "伝票毎内税"
                    Case FKDef.genmTaxProcFl.DenMeisaiSoto : DenZeiKbn = "明細毎外税"
                    Case Else : DenZeiKbn = "不課税"
                End Select

                ' This is an information box with OK only. Loading continues afterwards, and
                ' neither the return value nor any permission flag changes.
                MessageBox.Show("【注意】" & vbCrLf &
                                "この伝票の税処理区分は " & DenZeiKbn & " ですが、" & vbCrLf &
                                "仕入先の税処理区分は " & SirskZeiKbn & " に変更されています。",
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
            End If

            ' 仕入単価取得用県スト
            With m_FK08SirTnkArg
                ' The price arguments mix sources. Code, price kind, rate and both rounding flags
                ' come from the current supplier master, the tax type comes from the slip's flag,
                ' and the last two come from FK01 settings.
                .SIRSK_CD = m_Sirsk.CD                      ' 仕入先コード
                .TKA_SYURUI = m_Sirsk.TKA_SYURUI            ' 単価種類
                .TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE      ' 単価掛率
                ' Only per-slip inclusive tax gives Komi. Every other flag, including non-taxable,
                ' is priced tax-exclusive.
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then         ' 消費税区分(内税)
                    ' Example: a slip saved with DenUti gives Komi even if the supplier has since
                    ' moved to DenSoto. The slip's pricing stays consistent with how it was
                    ' entered.
                    .ZeiType = FK08.FK08ZeiType.Komi
                Else
                    .ZeiType = FK08.FK08ZeiType.Nuki
                End If
                .TAX_HSU_FL = m_Sirsk.TAX_HSU_FL            ' 消費税端数処理区分
                .KNG_HSU_FL = m_Sirsk.KNG_HSU_FL            ' 金額端数処理区分
                ' The product price read mode and the last-price option are global settings, so
                ' every supplier gets the same values here.
                .SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN   ' 商品単価読込区分
                .USE_LASTTANKA = FK01.gkinoSIR_USE_LASTTANKA    ' 最終単価の使用
            End With

            ' 表示日付の再セット処理
            ResetKjnDate(m_SirNew.DEN_YMD, m_SirNew.HAIT_YMD, False)

            ' The lump tax slip skips reading tax information from its detail lines. For any other
            ' slip, a failure there ends the load with -255.
            If m_SirNew.DEN_NO <> 999999999 Then ' 通常伝票Noである場合のみ
                ' 明細から消費税情報を取得
                rtn = PullOutTaxInfoFromBdList(PO_ErrMsg)
                ' The message on failure is whatever PullOutTaxInfoFromBdList wrote into
                ' PO_ErrMsg. Only the focus target is set here.
                If rtn <> 0 Then
                    PO_FocusCtl = txtDenNo
                    Exit Try
                End If
            End If

            ' 操作ログ保存
            FK01_WriteOpeLog("表示", "仕入No: " & txtDenNo.Text & ", " &
                                  "仕入先コード: " & txtSirskCd.Text & ", " &
                                  "伝票日付: " & m_SirNew.DEN_YMD)

            ' *画面可否
            ' 権限チェック
            ' 画面様態:編集モード
            Select Case m_Mode
                ' Edit_1 and Edit_2 share one branch. When m_Kengen.Edit is False the whole branch
                ' is skipped: no message is shown and m_GamenKyoka stays as it was before this
                ' call.
                Case MyMode.Edit_1, MyMode.Edit_2
                    If m_Kengen.Edit = True Then
                        ' 入力可能年月日自チェック
                        If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                            ' String comparison of dates. A blank limit means no limit on that
                            ' side.
                            If FK01.gunyINP_MIN_YMD > m_SirNew.DEN_YMD Then
                                ' 以降の業務を許可しない
                                With m_GamenKyoka
                                    ' The rules in this method only ever set m_GamenKyoka flags to
                                    ' False and never back to True, so the starting permissions
                                    ' are whatever was set before the call. None of the rules
                                    ' exits early, so one slip can fail several of them and show
                                    ' several messages in a row.
                                    .EditValue = False
                                    .RowAdd = False
                                    .RowDel = False
                                    .RowMov = False
                                    .DbKousin = False
                                End With
                                ' In quick edit the form is shown first, so it is on screen when
                                ' the message box appears.
                                If PI_IsQuickEdit = True Then
                                    Me.Show()
                                End If
                                ' The comparison above uses the raw limit string. ToYMDFormat only
                                ' formats it with slashes for the message text.
                                MessageBox.Show("指定されたデータは、入力可能年月日自(" & ToYMDFormat(FK01.gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) &
                                         ")未満のため、修正できません。",
                                        C_GAMEN_NAME,
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Exclamation)
                            End If
                        End If
                        ' 入力可能年月日至チェック
                        If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                            ' Both date checks use strict comparisons, so a slip dated exactly on
                            ' either limit passes.
                            If m_SirNew.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                                ' 以降の業務を許可しない
                                With m_GamenKyoka
                                    .EditValue = False
                                    .RowAdd = False
                                    .RowDel = False
                                    .RowMov = False
                                    .DbKousin = False
                                End With
                                If PI_IsQuickEdit = True Then
                                    Me.Show()
                                End If
                                MessageBox.Show("指定されたデータは、入力可能年月日至(" & ToYMDFormat(FK01.gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) &
                                         ")超のため、修正できません。",
                                        C_GAMEN_NAME,
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Exclamation)
                            End If
                        End If
                        ' 採番の範囲内かチェック
                        bWK = False
                        ' Edit checks DATA_NO against the numbering range. A MAX_NO of 0 means no
                        ' upper bound. With MIN_NO 1000 and MAX_NO 0, number 999 is blocked and
                        ' anything from 1000 up passes. With MAX_NO 5000, number 5001 is blocked
                        ' too.
                        If m_Saiban.MAX_NO <> 0 Then
                            ' Both bounds are inclusive. With MIN_NO 1000 and MAX_NO 5000, data
                            ' numbers 1000 and 5000 pass, while 999 and 5001 set bWK.
                            If m_Saiban.MIN_NO > m_SirNew.DATA_NO OrElse m_SirNew.DATA_NO > m_Saiban.MAX_NO Then
                                bWK = True
                            End If
                        Else
                            ' 採番範囲についてMAX_NO=0の場合、MIN_NOを下限として比較し自動採番範囲外かチェック
                            If m_Saiban.MIN_NO > m_SirNew.DATA_NO Then
                                bWK = True
                            End If
                        End If
                        ' The range check runs even after a date check has already blocked the
                        ' slip, so a second message can follow the first.
                        If bWK = True Then
                            ' 以降の業務を許可しない
                            With m_GamenKyoka
                                .EditValue = False
                                .RowAdd = False
                                .RowDel = False
                                .RowMov = False
                                .DbKousin = False
                            End With
                            If PI_IsQuickEdit = True Then
                                Me.Show()
                            End If
                            MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" & vbCrLf & vbCrLf &
                                        "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf &
                                        "　拠点間で採番範囲が重複しないように設定されています。）",
                                    C_GAMEN_NAME,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                        End If
                        '対象データが消費税一括仕入データの場合
                        If m_SirNew.DEN_NO = 999999999 Then
                            '行追加・行削除・表示位置移動は伝票Noを変える事ができないから不可
                            With m_GamenKyoka
                                ' In edit mode, row add, delete and move are always refused for
                                ' the lump tax slip, whatever the setting. Only value editing and
                                ' saving depend on gkinoSIR_USE_ZEIDENPYU.
                                .RowAdd = False
                                .RowDel = False
                                .RowMov = False
                            End With

                            ' 消費税一括仕入データは修正操作を許可する場合がある
                            If FK01.gkinoSIR_USE_ZEIDENPYU = False Then
                                ' When the setting is True, nothing happens here, and EditValue
                                ' and DbKousin stay as the earlier rules left them.
                                With m_GamenKyoka
                                    .EditValue = False
                                    .DbKousin = False
                                End With
                                If PI_IsQuickEdit = True Then
                                    Me.Show()
                                End If
                                MessageBox.Show("指定されたデータは支払時一括消費税データです。" & vbCrLf &
                                        "現在の運用設定では、この画面で修正することはできません。",
                                        C_GAMEN_NAME,
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Exclamation)
                            End If
                        End If

                        ' 対象伝票の仕入先の支払先の締日チェック
                        If Trim(m_Sihsk.SHA_SIM_YMD) <> "" Then

                            ' These three locals exist only inside this If. The delete branch
                            ' declares its own set with the same names.
                            Dim Sha_Sim_YMD As String = ""  ' 社内締日
                            Dim Sime_YMD As String = ""     ' 締日
                            Dim Sime_Disp As String = ""    ' 締日(表示用)

                            ' 締日設定
                            Sha_Sim_YMD = Com06_99toDD(m_Sihsk.SHA_SIM_YMD)
                            ' Both the payee's in-house closing date and the slip's closing date
                            ' pass through the same Com06_99toDD conversion before the comparison
                            ' below. Sime_Disp is only for message text.
                            Sime_YMD = Com06_99toDD(m_SirNew.SIME_YMD)
                            Sime_Disp = ToYMDFormat(Sime_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                            ' 支払締切状況の判定
                            Select Case Sha_Sim_YMD
                                ' Select Case compares these as strings. An in-house closing
                                ' earlier than the slip's closing date leaves everything open.
                                ' Equal or later blocks the slip unless gunySIHAKYOKA_KBN is Ari.
                                Case Is < Sime_YMD
                                ' 処理スルー
                                Case Is = Sime_YMD
                                    ' 社内領収書発行済
                                    If m_Sihsk.SHA_FL = FKDef.genmShaFl.Sumi Then
                                        If FK01.gunySIHAKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                                            With m_GamenKyoka
                                                .EditValue = False
                                                .RowAdd = False
                                                .RowDel = False
                                                .RowMov = False
                                                .DbKousin = False
                                            End With
                                            If PI_IsQuickEdit = True Then
                                                Me.Show()
                                            End If

                                            ' CHU_PRN_FL Nasi gives the shorter message. Any other
                                            ' value adds a note about the payment document.
                                            If m_Sihsk.CHU_PRN_FL = FKDef.genmChuPrnFL.Nasi Then
                                                MessageBox.Show(Sime_Disp & "の支払締切済みです。" & vbCrLf &
                                                                "修正できません。",
                                                               C_GAMEN_NAME,
                                                               MessageBoxButtons.OK,
                                                               MessageBoxIcon.Exclamation)
                                            Else
                                                MessageBox.Show(Sime_Disp & "の支払締切済み、支払書発行済みです。" & vbCrLf &
                                                                "修正できません。",
                                                               C_GAMEN_NAME,
                                                               MessageBoxButtons.OK,
                                                               MessageBoxIcon.Exclamation)
                                            End If
                                        End If
                                    Else
                                        ' This is the same permission test and the same five
                                        ' cleared flags as the Sumi case above. Only the message
                                        ' text differs.
                                        If FK01.gunySIHAKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                                            With m_GamenKyoka
                                                .EditValue = False
                                                .RowAdd = False
                                                .RowDel = False
                                                .RowMov = False
                                                .DbKousin = False
                                            End With
                                            If PI_IsQuickEdit = True Then
                                                Me.Show()
                                            End If

                                            If m_Sihsk.CHU_PRN_FL = FKDef.genmChuPrnFL.Nasi Then
                                                MessageBox.Show(Sime_Disp & "の支払締切済みですので修正できません。",
                                                            C_GAMEN_NAME,
                                                           MessageBoxButtons.OK,
                                                           MessageBoxIcon.Exclamation)
                                            Else
                                                MessageBox.Show(Sime_Disp & "の支払締切済みですので修正できません。" & vbCrLf &
                                                                "支払書は未発行です。",
                                                            C_GAMEN_NAME,
                                                           MessageBoxButtons.OK,
                                                           MessageBoxIcon.Exclamation)
                                            End If
                                        End If
                                    End If
                                ' When the in-house closing is past the slip's closing date, one
                                ' fixed message is shown, whatever SHA_FL or CHU_PRN_FL hold.
                                Case Is > Sime_YMD
                                    If FK01.gunySIHAKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                                        With m_GamenKyoka
                                            .EditValue = False
                                            .RowAdd = False
                                            .RowDel = False
                                            .RowMov = False
                                            .DbKousin = False
                                        End With
                                        If PI_IsQuickEdit = True Then
                                            Me.Show()
                                        End If

                                        MessageBox.Show(Sime_Disp & "の支払締切済みです。" & vbCrLf &
                                                                "修正できません。",
                                                                C_GAMEN_NAME,
                                                               MessageBoxButtons.OK,
                                                               MessageBoxIcon.Exclamation)
                                    End If
                            End Select
                        End If

                        ' 転記区分チェック
                        If m_SirNew.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                            ' A transferred slip is blocked unless gunyTENKIKYOKA_KBN is Ari. A
                            ' slip not marked Sumi passes this rule whatever the setting.
                            If FK01.gunyTENKIKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                                With m_GamenKyoka
                                    .EditValue = False
                                    .RowAdd = False
                                    .RowDel = False
                                    .RowMov = False
                                    .DbKousin = False
                                End With
                                If PI_IsQuickEdit = True Then
                                    Me.Show()
                                End If
                                MessageBox.Show("指定されたデータは転記済みのため、修正できません。",
                                                C_GAMEN_NAME,
                                               MessageBoxButtons.OK,
                                               MessageBoxIcon.Exclamation)
                            End If
                        End If

                        ' 仕入先使用区分チェック
                        If m_Sirsk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                            ' Unlike the closing and transfer rules, no permission setting can
                            ' override this one. Any SIYO_KBN other than SiyoOn clears all five
                            ' flags.
                            With m_GamenKyoka
                                .EditValue = False
                                .RowAdd = False
                                .RowDel = False
                                .RowMov = False
                                .DbKousin = False
                            End With
                            If PI_IsQuickEdit = True Then
                                Me.Show()
                            End If
                            MessageBox.Show("指定されたデータは、仕入先の使用区分が「使用する」に設定されていないため、修正できません。",
                                    C_GAMEN_NAME,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                        End If
                    End If
                ' Any mode other than Edit_1 and Edit_2 is checked for deletion. Only DbKousin is
                ' cleared, m_Kengen is not consulted, and used lot lines are an extra reason to
                ' refuse.
                Case Else
                    ' 入力可能年月日自チェック
                    If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                        ' Here each blocking rule clears only DbKousin, so the view and value
                        ' flags stay as they were, and the messages say 削除 in place of 修正. In this
                        ' branch, only the supplier-usage check at the end calls Me.Show before
                        ' its message.
                        If FK01.gunyINP_MIN_YMD > m_SirNew.DEN_YMD Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、入力可能年月日自(" & ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) &
                                     ")未満のため、削除できません。",
                                    C_GAMEN_NAME,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                        End If
                    End If

                    ' 入力可能年月日至チェック
                    If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                        If m_SirNew.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                            ' As in edit mode, a slip dated exactly on the maximum passes.
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、入力可能年月日至(" & ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) &
                                     ")超のため、削除できません。",
                                    C_GAMEN_NAME,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                        End If
                    End If

                    ' 採番の範囲内かチェック
                    bWK = False
                    ' Deletion checks DATA_NO as the edit branch does, with the same rule that
                    ' MAX_NO 0 leaves only the lower bound.
                    If m_Saiban.MAX_NO <> 0 Then
                        ' These are the same inclusive bounds. With MIN_NO 1000 and MAX_NO 0,
                        ' numbers from 1000 up all pass.
                        If m_Saiban.MIN_NO > m_SirNew.DATA_NO OrElse m_SirNew.DATA_NO > m_Saiban.MAX_NO Then
                            bWK = True
                        End If
                    Else
                        If m_Saiban.MIN_NO > m_SirNew.DATA_NO Then
                            bWK = True
                        End If
                    End If
                    If bWK = True Then
                        ' The range message for deletion differs from the edit one only in the
                        ' verb. It clears DbKousin alone.
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" & vbCrLf & vbCrLf &
                                    "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf &
                                    "　拠点間で採番範囲が重複しないように設定されています。）",
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
                    End If

                    '対象データが消費税一括仕入データの場合
                    If m_SirNew.DEN_NO = 999999999 Then
                        ' 消費税一括仕入データは修正・削除操作を許可する場合がある
                        If FK01.gkinoSIR_USE_ZEIDENPYU = False Then
                            ' No row flags are cleared for the lump tax slip in this branch. Only
                            ' DbKousin depends on gkinoSIR_USE_ZEIDENPYU.
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは支払時一括消費税データです。" & vbCrLf &
                                    "現在の運用設定では、この画面で削除することはできません。",
                                    C_GAMEN_NAME,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                        End If
                    End If


                    ' ロット運用している時に出庫した商品が入荷伝票に含まれていたら削除禁止にする
                    Dim stepBd As CLS_D31_Sir.gtypSirBd
                    ' Lines with DENKU_CD 111 or 121 are skipped. Any other line whose five lot
                    ' counts add to a nonzero total blocks deletion; for example, LotUriCnt 3 with
                    ' the rest 0 gives 3. The loop stops at the first such line, so one message is
                    ' shown.
                    For stepBd_Index As Integer = 0 To m_SirNew.Bd.Count - 1
                        ' Lines are read by index. With an empty Bd list the loop runs from 0 to
                        ' -1, so it does nothing and this rule never blocks.
                        stepBd = m_SirNew.Bd(stepBd_Index)
                        ' Example: a line with DENKU_CD "111" and LotUriCnt 5 is skipped. A line
                        ' with another code and LotCutCnt 2 gives a total of 2 and blocks
                        ' deletion.
                        If Not (stepBd.DENKU_CD = "111" Or stepBd.DENKU_CD = "121") AndAlso _
                           (stepBd.LotUriCnt + stepBd.LotPrdCnt + stepBd.LotMacCnt + stepBd.LotNskCnt + stepBd.LotCutCnt) <> 0 Then

                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("出庫済みのロット商品の明細が含まれているため、この仕入伝票を削除することはできません。",
                                            C_GAMEN_NAME,
                                            MessageBoxButtons.OK,
                                            MessageBoxIcon.Exclamation)
                            ' Leaving at the first hit loses nothing, because DbKousin is already
                            ' False and later lines could only clear it again.
                            Exit For
                        End If
                    Next

                    ' 対象伝票の仕入先の支払先の締日チェック
                    If Trim(m_Sihsk.SHA_SIM_YMD) <> "" Then

                        ' These are the delete branch's own copies of the closing-date locals,
                        ' filled in the same way as in the edit branch.
                        Dim Sha_Sim_YMD As String = ""  ' 社内締日
                        Dim Sime_YMD As String = ""     ' 締日
                        Dim Sime_Disp As String = ""    ' 締日(表示用)

                        ' 締日設定
                        Sha_Sim_YMD = Com06_99toDD(m_Sihsk.SHA_SIM_YMD)
                        Sime_YMD = Com06_99toDD(m_SirNew.SIME_YMD)
                        Sime_Disp = ToYMDFormat(Sime_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                        ' 支払締切状況の判定
                        Select Case Sha_Sim_YMD
                            ' The same three-way string comparison as in edit mode is used. Each
                            ' blocking case here clears only DbKousin.
                            Case Is < Sime_YMD
                            ' 処理スルー
                            Case Is = Sime_YMD
                                ' 社内領収書発行済
                                If m_Sihsk.SHA_FL = FKDef.genmShaFl.Sumi Then
                                    ' As in edit mode, a permission of Ari lets the slip through
                                    ' even when the closing date matches and the receipt is
                                    ' issued.
                                    If FK01.gunySIHAKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                                        m_GamenKyoka.DbKousin = False

                                        If m_Sihsk.CHU_PRN_FL = FKDef.genmChuPrnFL.Nasi Then
                                            MessageBox.Show(Sime_Disp & "の支払締切済みです。" & vbCrLf &
                                                            "削除できません。",
                                                         C_GAMEN_NAME,
                                                             MessageBoxButtons.OK,
                                                             MessageBoxIcon.Exclamation)
                                        Else
                                            MessageBox.Show(Sime_Disp & "の支払締切済み、支払書発行済みです。" & vbCrLf &
                                                            "削除できません。",
                                                         C_GAMEN_NAME,
                                                             MessageBoxButtons.OK,
                                                             MessageBoxIcon.Exclamation)
                                        End If
                                    End If
                                Else
                                    ' Same permission test as the Sumi case. Only the message
                                    ' wording differs.
                                    If FK01.gunySIHAKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                                        m_GamenKyoka.DbKousin = False
                                        If m_Sihsk.CHU_PRN_FL = FKDef.genmChuPrnFL.Nasi Then
                                            MessageBox.Show(Sime_Disp & "の支払締切済みですので削除できません。",
                                                            C_GAMEN_NAME,
                                                            MessageBoxButtons.OK,
                                                            MessageBoxIcon.Exclamation)
                                        Else
                                            MessageBox.Show(Sime_Disp & "の支払締切済みですので削除できません。" & vbCrLf &
                                                            "支払書は未発行です。",
                                                            C_GAMEN_NAME,
                                                            MessageBoxButtons.OK,
                                                            MessageBoxIcon.Exclamation)
                                        End If
                                    End If
                                End If
                            Case Is > Sime_YMD
                                ' A past in-house closing blocks deletion unless gunySIHAKYOKA_KBN
                                ' is Ari. One fixed message is shown.
                                If FK01.gunySIHAKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                                    m_GamenKyoka.DbKousin = False
                                    MessageBox.Show(Sime_Disp & "の支払締切済みです。" & vbCrLf &
                                                           "削除できません。",
                                                           C_GAMEN_NAME,
                                                           MessageBoxButtons.OK,
                                                           MessageBoxIcon.Exclamation)
                                End If
                        End Select

                    End If

                    ' 転記区分チェック
                    If m_SirNew.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                        ' A transferred slip may still be deleted when gunyTENKIKYOKA_KBN is Ari.
                        If FK01.gunyTENKIKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは転記済みのため、削除できません。",
                                    C_GAMEN_NAME,
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Exclamation)
                        End If
                    End If

                    ' 仕入先使用区分チェック
                    If m_Sirsk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                        ' As in edit mode, no setting overrides the usage check. Here it clears
                        ' only DbKousin.
                        m_GamenKyoka.DbKousin = False
                        If PI_IsQuickEdit = True Then
                            Me.Show()
                        End If
                        MessageBox.Show("指定されたデータは、仕入先の使用区分が「使用する」に設定されていないため、削除できません。",
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
                    End If
            End Select

            ' 終了 --------
            Return 0

        Catch ex As Exception
            ' エラートラップ
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message combines the exception text with the type and method name of the current
            ' stack frame. The return value stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString & vbCrLf &
                        st.GetMethod().Name
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' This method assigns 15 itself for each of its three not-found cases, so the caller can tell
    ''' a vanished record from other failures. It reads no stored purchase slip, sets no focus
    ''' control and never touches m_GamenKyoka.
    ''' </summary>
    Private Function ErrCheck_DoujiSir_1(ByVal PI_UriDataNo As Integer _
                                        , ByVal PI_SirskCd As String _
                                        , ByRef PO_ErrMsg As String) As Integer

        ' 関数名     : ErrCheck_DoujiSir_1
        ' 機能       : 売上データ画面から呼ばれ、指定されたデータに伝票Noが振られていない場合、
        '            : 売上データNoと仕入先コードを引数として、同時仕入データNo取得及びチェックを行い、
        '            : 成功すれば画面項目に対象データの内容を表示する
        ' 返り値     : 正数 = システムエラー、0 = 成功、負数 = 入力エラー
        ' 機能説明   : 
        ' 備考       : 20170718 コード基本設計書14.2.2参照
        ' 引数１     : PI_UriDataNo = 呼出し元から渡される売上データ番号
        ' 　　　　　 : PI_SirskCd = 呼出し元から渡される仕入先コード
        ' 　　　　　 : PO_ErrMsg = エラーメッセージ
        Dim rtn As Integer
        ' UriHeader starts as Nothing. It is read only after m_clsUri.GetOneDenpyo returned 0 for
        ' it.
        Dim UriHeader As CLS_D11_Uri.gtypUriHd = Nothing

        ' Returns 15 when the supplier, the sales slip, or that slip's lines for this supplier are
        ' not found. Returns -255 for any other failure, and 0 only on reaching the end.
        ErrCheck_DoujiSir_1 = -255

        ' The steps run in a fixed order: supplier lookup, then the sales slip read, then building
        ' the purchase slip. The flags and price arguments use m_Sirsk, and the build uses
        ' UriHeader, so each step needs the one before it.
        Try
            ' エラーメッセージを初期化
            PO_ErrMsg = ""

            ' 引数で渡された数値を変数に格納
            m_Target.UDATA_NO = PI_UriDataNo

            ' 採番する場所から赤伝データを起すので自動採番として伝票Noを設定
            If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                ' With automatic numbering, the next number from m_Saiban is shown and marked
                ' unmodified. With manual input the box is left as it is.
                txtDenNo.Text = CStr(m_Saiban.DEN_NO)
                ' m_Saiban.DEN_NO fills the box only when the numbering method is not Nyuryoku.
                ' With manual input the user's number stays in place.
                txtDenNo.Modified = False
            End If


            ' 指定された仕入先コードの仕入先マスタ取得
            rtn = GetSirskStruct(PI_SirskCd, "", MstDef.defFindSiyoKbn.SiyoOn)
            ' Unlike the edit load, only in-use suppliers are searched, and no payee code is
            ' passed.
            If rtn <> 0 Then
                ' A code other than 15 leaves the return at -255, and PO_ErrMsg keeps whatever the
                ' lookup wrote into it.
                If rtn = 15 Then
                    ErrCheck_DoujiSir_1 = 15
                    PO_ErrMsg = "システムエラーです。" & vbCrLf &
                            "この仕入先のマスタデータが削除されています。"
                End If
                ' 処理終了
                Exit Try
            End If

            ' 対象データを画面表示
            With m_Sirsk
                ' The supplier code and names are trimmed before display, whereas the edit load
                ' shows the slip's stored supplier values as they are.
                txtSirskCd.Text = Trim(.CD) : txtSirskCd.Modified = False
                txtSirskNm1.Text = .NM1.Trim
                txtSirskNm2.Text = .NM2.Trim
                SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)  ' 原価計上/税処理区分
            End With

            ' 原価計上区分・消費税区分を仕入先マスタから設定
            With m_Target
                ' Cost and tax flags come from the supplier master, not from the sales slip. The
                ' pricing tax type below follows them.
                .GENKAKE_FL = m_Sirsk.GENKAKE_FL            ' 原価計上区分
                .TAX_PROC_FL = m_Sirsk.TAX_PROC_FL          ' 消費税区分
            End With

            ' 加工区分の設定(仕入先の加工印刷区分による)
            If m_Sirsk.KAKOU_PRN_FL <> FKDef.genmKakouPrnFl.Nasi Then
                ' Any KAKOU_PRN_FL other than Tuujyou marks the purchase as processing.
                m_Target.KAKOU_FL = FKDef.genmKakouFl.Kakou         ' 加工区分
            Else
                ' Only KAKOU_PRN_FL Nasi gives an ordinary purchase. Every other value sets Kakou.
                m_Target.KAKOU_FL = FKDef.genmKakouFl.Sir
            End If

            ' 仕入単価取得用県スト
            With m_FK08SirTnkArg
                ' Example: a supplier with DenUti gives Komi here even if the sales slip was taxed
                ' differently. The supplier's rounding flags also apply.
                .SIRSK_CD = m_Sirsk.CD                      ' 仕入先コード
                .TKA_SYURUI = m_Sirsk.TKA_SYURUI            ' 単価種類
                .TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE      ' 単価掛率
                ' 売上データの消費税区分ではなく、指定された仕入先の消費税区分で消費額等を設定するため、
                ' 仕入先マスタから設定した m_Target.TAX_PROC_FL を参照
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then         ' 消費税区分(内税)
                    .ZeiType = FK08.FK08ZeiType.Komi
                Else
                    .ZeiType = FK08.FK08ZeiType.Nuki
                End If
                .TAX_HSU_FL = m_Sirsk.TAX_HSU_FL            ' 消費税端数処理区分
                .KNG_HSU_FL = m_Sirsk.KNG_HSU_FL            ' 金額端数処理区分
                .SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN   ' 商品単価読込区分
                .USE_LASTTANKA = FK01.gkinoSIR_USE_LASTTANKA    ' 最終単価の使用
            End With

            ' 売上データ取得
            Dim SyukkaInfo As List(Of CLS_D06_Jyu.gtypSyukkaInfo) = Nothing
            ' The sales slip is read by the UDATA_NO just stored from the argument. It is not read
            ' from any screen field.
            rtn = m_clsUri.GetOneDenpyo(m_Target.UDATA_NO,
                                        UriHeader,
                                        PO_ErrMsg,
                                        False,
                                        SyukkaInfo)
            If rtn <> 0 Then
                If rtn = 15 Then
                    ErrCheck_DoujiSir_1 = 15
                    PO_ErrMsg = "売上データ登録後に同時仕入処理をするまでの間に、他端末もしくは自端末で" & vbCrLf &
                                "当該の売上データが削除されました。"
                End If

                ' 処理終了
                Exit Try
            End If

            ' 受注Noの画面表示(任意)
            If FK01.gkinoSIR_USE_JYUNO = True Then
                ' The order number is taken only when the order-number setting is on. Otherwise
                ' JDATA_NO keeps whatever value it had.
                txtJyuNo.Text = UriHeader.JYU_NO
                ' The order number box is filled and marked unedited only together with JDATA_NO,
                ' so the two never disagree after this step.
                txtJyuNo.Modified = False
                m_Target.JDATA_NO = UriHeader.JDATA_NO
            End If
            ' 表示日付の再セット処理
            ResetKjnDate(UriHeader.DEN_YMD, UriHeader.DEN_YMD, False)
            ' 売上データをベースとして、呼び出し元から指定された仕入先に相当する仕入データを生成
            rtn = MakeSirData_From_UriData_DoujiSir(UriHeader,
                                                    PI_SirskCd,
                                                    m_SirNew,
                                                    PO_ErrMsg)
            ' On success m_SirNew holds the slip built from the sales data. This method does not
            ' set m_SirOld. Both display dates were set from the sales slip date.
            If rtn <> 0 Then
                ' Code 15 here means the sales slip has no lines left for this supplier. Any other
                ' nonzero code leaves -255 and the builder's own message.
                If rtn = 15 Then
                    ErrCheck_DoujiSir_1 = 15
                    PO_ErrMsg = "売上データ登録後に同時仕入処理をするまでの間に、他端末もしくは自端末で" & vbCrLf &
                                "仕入先コード＝ " & PI_SirskCd & " の売上明細が全て削除されました。"
                End If
                ' 処理終了
                Exit Try
            End If

            ' 終了
            ErrCheck_DoujiSir_1 = 0
        Catch ex As Exception
            ' エラートラップ
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' This is the same trap as in the edit check: the exception text plus the current
            ' frame's type and method name. The return value stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString & vbCrLf &
                        st.GetMethod().Name
            Exit Try
        End Try

    End Function
End Class
