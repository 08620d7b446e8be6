' Checks the acceptance screen before an update: first the header fields and settings, then the
' customer and site master records and any linked maintenance-completion slips, then every grid
' detail row. ErrCheck_2 returns 0 only when all checks pass and -255 otherwise. It reports
' failures through its ByRef arguments: the control to focus, the grid row and column, and the
' message text. Along the way it reloads the shared g_Toksk and g_GenbaRec records and sets
' m_KanrenExist.SeibiHd, which later steps and other members of the form can read. Several checks
' ask the user Yes/No; answering No fails the check with an empty message and only a focus target
' set.
Option Explicit On
Option Strict On
Imports FarPoint.Win.Spread

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

    '------------------------------------------------------------------------------------------------------------------------------------
    Private Function ErrCheck_2(ByRef PO_FocusCtl As Windows.Forms.Control _
                                , ByRef PO_ErrRow As Integer _
                                , ByRef PO_ErrCol As Integer _
                                , ByRef PO_ErrMsg As String _
                                ) As Integer
        '------------------------------------------------------------------------------------------------------------------------------------
        '処理概要：入力チェック関数（更新時)
        '   引数：PO_FocusCtl   フォーカス戻す先のオブジェクト
        '   引数：PO_ErrRow     エラー行位置
        '   引数：PO_ErrCol     エラー列位置
        '   引数：PO_ErrMsg     エラーメッセージ
        '------------------------------------------------------------------------------------------------------------------------------------
        ErrCheck_2 = -255

        ' Return code of the lookup calls: 0 means found, 15 means no match or deleted, and any
        ' other value, or a negative one for the slip list calls, is a failure whose message the
        ' callee left in PO_ErrMsg.
        Dim iTempErr As Integer
        Dim LIST_KensyuNo As New List(Of CLS_D53_Kensyu.gtypKensyuHd)
        ' Holds the direct-sales setting as it was before the settings call below, so the two
        ' values can be compared afterwards.
        Dim KyokaMn As FKDef.genmKyokaKbn = FK01.gunyKENSYU_DIRECT_URI

        ' Filled only when linked maintenance-completion slips exist; its first table is searched
        ' per grid row by KENSYU_MEI_SEQ.
        Dim dsSeibi As New DataSet                      '整備完了明細
        ' True only when the maintenance detail table has at least one row; gates the per-row
        ' completion checks near the end of the loop.
        Dim bRet As Boolean = False                     '整備完了明細を持つか否か

        Try

            ' Resets every output first, so a caller sees no focus target, row -1, column -1 and
            ' an empty message unless a check below sets them.
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = System.String.Empty

            ' Reloads the shared settings; its return value is not checked here, and any message
            ' it writes may be overwritten by a later check.
            Call FK01.FK01_GetUnyoInfoComm(PO_ErrMsg)

            '在庫チェック済情報の初期化
            ReDim Me.m_ZaikoChecked(0)

            ' A difference means the direct-sales setting changed while the screen was open.
            ' Continuing would validate against a mode the screen was not built for, so the update
            ' is refused outright.
            If KyokaMn <> FK01.gunyKENSYU_DIRECT_URI Then
                PO_ErrMsg = "運用設定で「検収入力で整備売上を同時計上する」が「する」に変更された" + vbCrLf + "ため、検収入力を更新することができません。" + vbCrLf + "検収入力を終了してもう一度起動し直して下さい。"
                GoTo EXIT_FUNC
            End If

            '入力採番で新規の場合、検収Noの重複チェック
            If Me.m_Mode = MyMode.Add_2 AndAlso Me.m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                ' Only for new slips whose number is typed by hand: the number is required, and an
                ' existing number needs explicit confirmation.
                If Me.txtKensyuNo.Text = "" Then
                    PO_FocusCtl = Me.txtKensyuNo
                    PO_ErrMsg = "検収Noを入力して下さい。"
                    GoTo EXIT_FUNC
                End If
                ' Setting both ends of the range to the typed number turns the list query into an
                ' exact-match lookup.
                With Me.m_clsKensyu.m_Joken
                    .Initialize()
                    .KensyuNo_Fr = Me.txtKensyuNo.Text
                    .KensyuNo_To = Me.txtKensyuNo.Text
                End With
                iTempErr = Me.m_clsKensyu.GetDenpyoLst(LIST_KensyuNo, PO_ErrMsg, True)
                ' 15 (no slip found) is the normal case and falls through. 0 means the number is
                ' already used. Any other code exits with the lookup's own message.
                If iTempErr = 15 Then
                    '該当なし
                Else
                    If iTempErr = 0 Then
                        ' Button2 makes No the default, so pressing Enter does not register a
                        ' duplicate number; choosing No exits with focus on the number box and no
                        ' message.
                        If MessageBox.Show("入力された検収Noは既に存在していますが、" + vbCrLf + "この検収Noで新規伝票の登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                           MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                            PO_FocusCtl = Me.txtKensyuNo
                            GoTo EXIT_FUNC
                        End If
                    Else
                        '該当なし、以外
                        GoTo EXIT_FUNC
                    End If
                End If
            End If

            '得意先名１
            If Me.txtTokskNm1.Text.Trim = "" Then
                PO_FocusCtl = Me.txtTokskNm1
                PO_ErrMsg = "得意名１を入力して下さい。"
                GoTo EXIT_FUNC
            End If

            '倉庫区分
            If Me.txtSoukoCd.Text = "" Then
                PO_FocusCtl = Me.txtSoukoCd
                PO_ErrMsg = "倉庫を入力して下さい。"
                GoTo EXIT_FUNC
            End If

            'リース止日
            If Trim(Me.txtLeaseEndYmd.Text) = "" Then
                PO_FocusCtl = Me.txtLeaseEndYmd
                PO_ErrMsg = "リース止日を入力して下さい。"
                GoTo EXIT_FUNC
            End If

            '検収確定
            If Me.chkKensyuKakutei.Checked = True Then
                '検収日必須チェック
                If Me.txtKensyuYmd.Value Is Nothing Then
                    PO_FocusCtl = Me.txtKensyuYmd
                    PO_ErrMsg = "検収日を入力して下さい。"
                    GoTo EXIT_FUNC
                End If

                '入力可能年月日自ﾁｪｯｸ
                If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                    ' Dates are compared as yyyyMMdd strings. With equal length and digit-only
                    ' content, character order matches date order, so a greater string is a later
                    ' date. This relies on the text box and the setting using the same format.
                    If FK01.gunyINP_MIN_YMD > Me.txtKensyuYmd.Text Then
                        PO_FocusCtl = Me.txtKensyuYmd
                        PO_ErrMsg = "検収日には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                        GoTo EXIT_FUNC
                    End If
                End If

                '入力可能年月日至ﾁｪｯｸ
                If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                    ' Same string comparison as the lower bound; a date equal to the maximum
                    ' passes because only a strictly greater value fails.
                    If Me.txtKensyuYmd.Text > FK01.gunyINP_MAX_YMD Then
                        PO_FocusCtl = Me.txtKensyuYmd
                        PO_ErrMsg = "検収日には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                        GoTo EXIT_FUNC
                    End If
                End If

                '検収入力で整備売上を同時計上する場合
                If FK01.gunyKENSYU_DIRECT_URI = FKDef.genmKyokaKbn.Ari Then
                    '請求確定日
                    If Not (Trim(g_Toksk.SEIQ_KAKUTEI_YMD) = "") Then
                        ' Uses >=, so the acceptance date must be strictly later than the last
                        ' billing close date. This reads g_Toksk as it stood before the customer
                        ' reload further down.
                        If Trim(g_Toksk.SEIQ_KAKUTEI_YMD) >= Me.txtKensyuYmd.Text Then
                            PO_FocusCtl = Me.txtKensyuYmd
                            PO_ErrMsg = "検収日には、最終請求確定日(" & Com06.ToYMDFormat(Com06.Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD), Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")より後の日付のみ入力可能です。"
                            GoTo EXIT_FUNC
                        End If
                    End If
                End If

                '返却日より検収日が前の場合
                If Me.txtKensyuYmd.Text < Me.txtHenkYmd.Text Then
                    PO_FocusCtl = Me.txtKensyuYmd
                    PO_ErrMsg = "検収日は返却日未満の日付を指定することはできません。"
                    GoTo EXIT_FUNC
                End If

                Dim str_Msg As String = ""
                ' InvariantInfo keeps the digits and calendar fixed as yyyyMMdd regardless of the
                ' user's culture. Dates beyond three years in either direction only trigger a
                ' Yes/No warning, not a hard error.
                If Now.AddYears(-3).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) > Me.txtKensyuYmd.Text Then  '本日３年前
                    str_Msg = "検収日が本日より３年以上前です"
                ElseIf Now.AddYears(3).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) < Me.txtKensyuYmd.Text Then  '本日３年後
                    str_Msg = "検収日が本日より３年以上先です"
                End If
                If str_Msg <> "" Then
                    If MessageBox.Show(str_Msg & vbNewLine & "登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                       MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                        PO_FocusCtl = Me.txtKensyuYmd
                        GoTo EXIT_FUNC
                    End If
                End If

            End If '検収確定

            '担当者の必須チェック
            If Trim(Me.txtTanCd.Text) = "" Then
                PO_FocusCtl = Me.txtTanCd
                PO_ErrMsg = "担当者を入力して下さい。"
                GoTo EXIT_FUNC
            End If

            '入力者事業所と入力指定者事業所が異なる場合はエラーとする
            If CInt(FK01.gstrInpYaku) <> FKDef.genmYaku.OtherJigyoOK Then

                If FK01.gstrInpJigyou.Trim <> "" Then
                    If m_Tanto.JIGYOU_CD.Trim <> "" Then
                        If FK01.gstrInpJigyou.Trim <> m_Tanto.JIGYOU_CD.Trim Then
                            PO_FocusCtl = Me.txtTanCd
                            PO_ErrMsg = "指定された担当者の事業所は、ログイン担当者の事業所と異なるため、" + vbCrLf + _
                                        "この伝票を登録／修正できません。"
                            GoTo EXIT_FUNC
                        End If
                    End If
                End If

            End If

            '得意先
            If Me.txtTokskCd.Text.Trim <> "" Then
                ' Clears the shared customer record before reloading it, so a failed lookup cannot
                ' leave the previous customer's data behind. The grid checks later read its
                ' closing settings.
                g_Toksk.Initialize()
                iTempErr = Me.GetTokskStruct(Trim(Me.txtTokskCd.Text), MstDef.defFindSiyoKbn.All)
                If iTempErr <> 0 Then
                    ' 15 is reported as a deleted customer; any other non-zero code is reported as
                    ' a lookup failure.
                    If iTempErr = 15 Then
                        '削除済
                        PO_ErrMsg = "得意先が既に削除されています。得意先コード[" & Trim(Me.txtTokskCd.Text) & "]"
                    Else
                        PO_ErrMsg = "得意先マスタの存在チェックに失敗しました。得意先コード[" & Trim(Me.txtTokskCd.Text) & "]"
                    End If
                    GoTo EXIT_FUNC
                End If
                ' Even an existing customer is rejected unless its usage flag is SiyoOn.
                If Not MDL_Main.g_Toksk.SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn Then
                    PO_ErrMsg = "得意先の使用区分が「使用する」ではないため、検収伝票を登録できません。得意先コード[" & Trim(Me.txtTokskCd.Text) & "]"
                    GoTo EXIT_FUNC
                End If
            End If

            '現場
            If Not Me.txtGenbaCd.Text.Trim = "" Then
                MDL_Main.g_GenbaRec.Initialize()
                ' Sites are keyed by customer code plus site code, so the customer code box also
                ' feeds this lookup.
                iTempErr = FK02.FK02_Search_Genba(Trim(Me.txtTokskCd.Text), Trim(Me.txtGenbaCd.Text), _
                                                  False, FK02.FK02Siyokbn.SiyoAll)
                If iTempErr = 0 Then
                    ' Copies the found site into the shared g_GenbaRec, which the usage check
                    ' below reads.
                    MDL_Main.g_GenbaRec = FK02.gusrFK02_Genba
                Else
                    PO_FocusCtl = Me.txtKensyuNo
                    If iTempErr = 15 Then
                        PO_ErrMsg = "現場が既に削除されています。得意先コード[" & Trim(Me.txtTokskCd.Text) & "]、現場コード[" & Trim(Me.txtGenbaCd.Text) & "]"
                    Else
                        PO_ErrMsg = "現場マスタの存在チェックに失敗しました。得意先コード[" & Trim(Me.txtTokskCd.Text) & "]、現場コード[" & Trim(Me.txtGenbaCd.Text) & "]"
                    End If
                    GoTo EXIT_FUNC
                End If
            End If

            ' Runs even when the site code box is blank; in that case it tests whatever g_GenbaRec
            ' held before this method ran.
            If Not MDL_Main.g_GenbaRec.SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn Then
                PO_ErrMsg = "指定されたデータは、現場の使用区分が「使用する」に設定されていないため、検収伝票を登録できません。" + vbCrLf + _
                            "現場登録で使用区分の設定を変更して下さい。"
                GoTo EXIT_FUNC
            End If

            '関連する整備完了伝票を取得
            Dim LIST_Seibi As New List(Of CLS_D55_Seibi.gtypSeibiHd)
            Dim maxDate As String = "" '関連する整備完了伝票の、最小年月日
            ' KENSYU_DATA_NO 0 means the slip has no stored data number yet, so no
            ' maintenance-completion slips can be linked to it.
            If m_Target.KENSYU_DATA_NO = 0 Then
                m_KanrenExist.SeibiHd = False
            Else
                With Me.m_clsSeibiKanryo.m_Joken
                    .Initialize()
                    .Kensyu_DataNo_Fr = m_Target.KENSYU_DATA_NO
                    .Kensyu_DataNo_To = m_Target.KENSYU_DATA_NO
                End With
                ' Only negative codes abort here; a no-match result just leaves the list empty and
                ' SeibiHd False.
                iTempErr = Me.m_clsSeibiKanryo.GetDenpyoLst(LIST_Seibi, PO_ErrMsg, True)
                If iTempErr < 0 Then
                    GoTo EXIT_FUNC
                End If
                If LIST_Seibi.Count > 0 Then
                    m_KanrenExist.SeibiHd = True '整備完了伝票あり
                Else
                    m_KanrenExist.SeibiHd = False '整備完了伝票なし
                End If
                ' Despite its name, maxDate ends up as the smallest SEIBI_YMD among the linked
                ' slips. The first entry seeds it, and each later entry replaces it only when that
                ' entry's string is smaller.
                For ii As Integer = 0 To LIST_Seibi.Count - 1
                    '最小年月日取得
                    If ii = 0 Then
                        maxDate = LIST_Seibi(ii).SEIBI_YMD
                    Else
                        If maxDate > LIST_Seibi(ii).SEIBI_YMD Then
                            maxDate = LIST_Seibi(ii).SEIBI_YMD
                        End If
                    End If
                Next
            End If

            ' Once maintenance is completed, the acceptance date becomes mandatory even when the
            ' confirm box is off, and it may not be later than the earliest completion date.
            If m_KanrenExist.SeibiHd = True Then '整備完了データを取得できた
                '検収日必須チェック
                If Me.txtKensyuYmd.Value Is Nothing Then
                    PO_FocusCtl = Me.txtKensyuYmd
                    PO_ErrMsg = "整備完了済のため、検収日は必ず入力して下さい。"
                    GoTo EXIT_FUNC
                End If

                '関連する整備完了伝票の整備完了日より後の場合エラー
                If maxDate <> "" Then
                    If Me.txtKensyuYmd.Text > maxDate Then
                        PO_FocusCtl = Me.txtKensyuYmd
                        PO_ErrMsg = "検収日には、整備完了日(" & Com06.ToYMDFormat(maxDate, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                        GoTo EXIT_FUNC
                    End If
                End If

                '整備完了明細を取得
                With Me.m_clsSeibiKanryo.m_Joken
                    ' The conditions are reset and set again to the same data number because the
                    ' header query above used the same condition object.
                    .Initialize()
                    .Kensyu_DataNo_Fr = m_Target.KENSYU_DATA_NO
                    .Kensyu_DataNo_To = m_Target.KENSYU_DATA_NO
                End With
                ' Loads the maintenance detail rows whose per-line quantities are checked against
                ' each grid row at the end of the loop.
                iTempErr = Me.m_clsSeibiKanryo.GetDenpyDataSet_KenMei(dsSeibi, PO_ErrMsg)
                If iTempErr < 0 Then
                    GoTo EXIT_FUNC
                End If

                If dsSeibi.Tables(0).Rows.Count > 0 Then
                    bRet = True
                End If

            End If


            ' An empty detail list stops the update before the grid is read.
            If Me.m_KensyuNew.Bd.Count = 0 Then
                PO_ErrMsg = "登録する明細行が存在しないため、" + vbCrLf + "登録/修正できません。"
                GoTo EXIT_FUNC
            End If

            '明細チェックの準備
            Dim strSimeYmd As String = ""                   'リース止日
            ' The quantity variables are overwritten for each non-skipped row; they do not
            ' accumulate across rows.
            Dim HENKYAKU_ZANSU As Decimal = 0               '返却残数
            Dim IN_SURYO As Decimal = 0                     '今回返却数
            Dim SEIBI_ZUMISU As Decimal = 0                 '整備済数
            Dim BUTU_SONSITU As Decimal = 0                 '滅失数
            Dim ZEN_SONSITU As Decimal = 0                  '全損数
            Dim IN_SYANAI_SEIBI1_SURYO As Decimal = 0       '車内整備1
            Dim IN_SYANAI_SEIBI2_SURYO As Decimal = 0       '車内整備2
            Dim IN_SYANAI_SEIBI3_SURYO As Decimal = 0       '車内整備3
            Dim iHideIdx As Integer
            Dim KENSYU_MEISAI As typSpdHideFld = Nothing
            Dim ExistData As Boolean = False
            Dim GyouNo As Integer = 0
            Dim currentRow As Integer
            With Me.m_SpdInfo
                ' Each detail line spans DanSuu physical grid rows. Fld(n).Dan is the row offset
                ' inside that block and .Retu is the column. For example, with DanSuu 2 a field
                ' with Dan 1 in the second line is read from row 3.
                For i As Integer = 0 To Me.spd1_Main.RowCount - 1 Step .DanSuu

                    currentRow = i '現在の行を保持

                    ' Counts grid lines from 1 before any row is skipped, so the line number in
                    ' messages matches the line's position on screen.
                    GyouNo += 1

                    '隠し項目の情報を取得
                    With .Fld(25)
                        ' The hidden Fld(25) cell stores an index into m_SpdHideFldLst, linking
                        ' the visible line to its stored detail record.
                        iHideIdx = SpdComm.GetCellValue_Integer(Me.spd1_Main, currentRow + .Dan, .Retu)
                    End With
                    KENSYU_MEISAI = Me.m_SpdHideFldLst(iHideIdx)

                    '中古行の摘要チェック
                    Dim bDelChk As Boolean = False
                    With .Fld(0)
                        bDelChk = SpdComm.GetCellValue_Boolean(Me.spd1_Main, currentRow + .Dan, .Retu)
                    End With

                    ' Lines whose Fld(0) box is checked skip every check below.
                    If bDelChk = False Then

                        '今回返却数
                        With .Fld(10)
                            IN_SURYO = SpdComm.GetCellValue_Decimal(Me.spd1_Main, currentRow + .Dan, .Retu)
                        End With

                        ' A zero return quantity makes the line skip the remaining checks. The
                        ' exception is when direct sales are off and any of the three sales data
                        ' numbers is positive; such a line is rejected.
                        If IN_SURYO = 0 Then
                            '整備売上済の明細は、返却数０は許可しない
                            If FK01.gunyKENSYU_DIRECT_URI = FKDef.genmKyokaKbn.Nasi AndAlso _
                                (KENSYU_MEISAI.MESSON_SEIBIURI_DATA_NO > 0 Or KENSYU_MEISAI.ZENSON_SEIBIURI_DATA_NO > 0 Or KENSYU_MEISAI.SEIBI_SEIBIURI_DATA_NO > 0) Then
                                PO_ErrRow = currentRow + Me.m_SpdInfo.Fld(10).Dan
                                PO_ErrCol = Me.m_SpdInfo.Fld(10).Retu
                                PO_ErrMsg = "整備売上済の明細は返却数を0にすることはできません。"
                                GoTo EXIT_FUNC
                            End If
                            Continue For
                        End If

                        'リース止日の入力可否
                        With .Fld(7)
                            ' Whether the lease end cell is editable decides below whether the
                            ' allowed-date range applies to it; the required check applies either
                            ' way.
                            ExistData = SpdComm.GetCellState_Editable(Me.spd1_Main, currentRow + .Dan, .Retu)
                        End With

                        '部品コード・商品コード
                        With .Fld(1)
                            Dim strCode As String = SpdComm.GetCellValue_String(Me.spd1_Main, currentRow + .Dan, .Retu)
                        End With
                        '部品名
                        With .Fld(2)
                            Dim strName As String = SpdComm.GetCellValue_String(Me.spd1_Main, currentRow + .Dan, .Retu)
                        End With
                        '区分
                        With .Fld(3)
                            Dim strKbn As String = SpdComm.GetCellValue_String(Me.spd1_Main, currentRow + .Dan, .Retu)
                        End With

                        'リース止日
                        With .Fld(7)
                            strSimeYmd = Replace(SpdComm.GetCellValue_Date(Me.spd1_Main, currentRow + .Dan, .Retu), "/", "")   'yyyyMMdd (the cell reads as yyyy/MM/dd)
                        End With

                        '返却残数
                        With .Fld(8)
                            HENKYAKU_ZANSU = SpdComm.GetCellValue_Decimal(Me.spd1_Main, currentRow + .Dan, .Retu)
                        End With

                        '滅失数
                        With .Fld(13)
                            BUTU_SONSITU = SpdComm.GetCellValue_Decimal(Me.spd1_Main, currentRow + .Dan, .Retu)
                        End With

                        '全損数
                        With .Fld(15)
                            ZEN_SONSITU = SpdComm.GetCellValue_Decimal(Me.spd1_Main, currentRow + .Dan, .Retu)
                        End With

                        '整備済数
                        With .Fld(16)
                            SEIBI_ZUMISU = SpdComm.GetCellValue_Decimal(Me.spd1_Main, currentRow + .Dan, .Retu)
                        End With

                        '車内整備1
                        With .Fld(20)
                            IN_SYANAI_SEIBI1_SURYO = SpdComm.GetCellValue_Decimal(Me.spd1_Main, currentRow + .Dan, .Retu)
                        End With
                        '車内整備2
                        With .Fld(22)
                            IN_SYANAI_SEIBI2_SURYO = SpdComm.GetCellValue_Decimal(Me.spd1_Main, currentRow + .Dan, .Retu)
                        End With
                        '車内整備3
                        With .Fld(24)
                            IN_SYANAI_SEIBI3_SURYO = SpdComm.GetCellValue_Decimal(Me.spd1_Main, currentRow + .Dan, .Retu)
                        End With

                        ' An empty lease end date is always an error, even when the cell is
                        ' read-only.
                        If strSimeYmd = "" Then
                            PO_ErrRow = currentRow + Me.m_SpdInfo.Fld(7).Dan
                            PO_ErrCol = Me.m_SpdInfo.Fld(7).Retu
                            PO_ErrMsg = "リース止日を入力して下さい。"
                            GoTo EXIT_FUNC
                        Else
                            ' Only editable lease end dates are held to the allowed input range;
                            ' read-only ones skip that range check.
                            If ExistData = True Then '入力可能

                                '入力可能年月日自ﾁｪｯｸ
                                If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                                    If FK01.gunyINP_MIN_YMD > strSimeYmd Then
                                        PO_ErrRow = currentRow + Me.m_SpdInfo.Fld(7).Dan
                                        PO_ErrCol = Me.m_SpdInfo.Fld(7).Retu
                                        PO_ErrMsg = "リース止日には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                                        GoTo EXIT_FUNC
                                    End If
                                End If

                                '入力可能年月日至ﾁｪｯｸ
                                If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                                    If strSimeYmd > FK01.gunyINP_MAX_YMD Then
                                        PO_ErrRow = currentRow + Me.m_SpdInfo.Fld(7).Dan
                                        PO_ErrCol = Me.m_SpdInfo.Fld(7).Retu
                                        PO_ErrMsg = "リース止日には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                                        GoTo EXIT_FUNC
                                    End If
                                End If

                            End If

                        End If

                        '返却日よりリース止日が後の場合
                        If Me.txtHenkYmd.Text < strSimeYmd Then
                            PO_ErrRow = currentRow + Me.m_SpdInfo.Fld(7).Dan
                            PO_ErrCol = Me.m_SpdInfo.Fld(7).Retu
                            PO_ErrMsg = "リース止日は返却日よりあとの日付を指定することはできません。"
                            GoTo EXIT_FUNC
                        End If

                        Dim HENKYAKU_AKA_TAISHO As Boolean = False
                        '返却対象・赤伝対象チェック
                        With .Fld(9)
                            HENKYAKU_AKA_TAISHO = SpdComm.GetCellValue_Boolean(Me.spd1_Main, currentRow + .Dan, .Retu)

                            ' When the Fld(9) box is on, the return date and the lease end date
                            ' must fall in different billing periods.
                            If HENKYAKU_AKA_TAISHO = True Then
                                '返却日と、リース止日の請求期間が同じ場合はエラー

                                Dim tmpStr(3) As String '文字列のままで計算処理を行う
                                tmpStr(0) = ""
                                ' The customer's closing day is padded to two digits; for example
                                ' 5 becomes "05".
                                tmpStr(1) = CStr(g_Toksk.SIME_YMD1).PadLeft(2, "0"c)
                                tmpStr(2) = "00"
                                tmpStr(3) = "00"

                                Dim strKikan As String() = _
                                        {g_Toksk.CHUKET_MD, _
                                        g_Toksk.HONKET_MD}

                                Dim strKJNFrom As String = ""

                                '返却日に対する年月割り出し
                                iTempErr = FK01.FK01_CalcSimeYmd(Me.txtHenkYmd.Text, g_Toksk.SIME_TYPE, tmpStr, strKikan, strKJNFrom)

                                If iTempErr <> 0 Then
                                    PO_ErrMsg = "返却日からの請求締日算出に失敗しました。"
                                    GoTo EXIT_FUNC
                                End If

                                Dim strKJNTo As String = ""

                                'リース止日に対する年月割り出し
                                iTempErr = FK01.FK01_CalcSimeYmd(strSimeYmd, g_Toksk.SIME_TYPE, tmpStr, strKikan, strKJNTo)

                                If iTempErr <> 0 Then
                                    PO_ErrMsg = "リース止日からの請求締日算出に失敗しました。"
                                    GoTo EXIT_FUNC
                                End If

                                '年月度の整合性チェック
                                If strKJNFrom = strKJNTo Then
                                    PO_ErrMsg = "返却日とリース止日が同月請求期間の場合に赤伝対象のチェックはOnにできません。"
                                    PO_ErrRow = currentRow + .Dan
                                    PO_ErrCol = .Retu
                                    GoTo EXIT_FUNC
                                End If

                            End If
                        End With

                        '===============================================================================================================
                        '0 未満判定
                        If HENKYAKU_ZANSU - IN_SURYO < 0 Then
                            PO_ErrMsg = GyouNo & "行目の今回返却数が返却残数を上回るため、登録できません。"
                            PO_ErrRow = currentRow + Me.m_SpdInfo.Fld(10).Dan
                            PO_ErrCol = Me.m_SpdInfo.Fld(10).Retu

                            GoTo EXIT_FUNC
                        End If

                        '0 未満判定
                        If IN_SURYO - BUTU_SONSITU - ZEN_SONSITU < 0 Then
                            PO_ErrMsg = GyouNo & "行目の(滅失数 + 全損数)が今回返却数を上回るため、登録できません。"
                            PO_ErrRow = currentRow + Me.m_SpdInfo.Fld(13).Dan
                            PO_ErrCol = Me.m_SpdInfo.Fld(13).Retu
                            GoTo EXIT_FUNC
                        End If

                        '整備済数判定
                        If (SEIBI_ZUMISU > (IN_SURYO - BUTU_SONSITU - ZEN_SONSITU)) Then
                            PO_ErrMsg = GyouNo & "行目の整備済数が(今回返却数 - 滅失数 - 全損数)を上回るため、登録できません。"
                            PO_ErrRow = currentRow + Me.m_SpdInfo.Fld(13).Dan
                            PO_ErrCol = Me.m_SpdInfo.Fld(13).Retu
                            GoTo EXIT_FUNC
                        End If

                        If bRet = True Then
                            ' Matches this line's stored sequence number against the maintenance
                            ' detail table; only the first matching row is used.
                            Dim dAry As DataRow() = dsSeibi.Tables(0).Select("KENSYU_MEI_SEQ = " & KENSYU_MEISAI.KENSYU_MEI_SEQ)

                            If dAry.Length > 0 Then
                                ' CDec throws on a DBNull column value; such an exception lands in
                                ' the Catch below and the method returns -255.
                                Dim retuSURYO As Decimal = CDec(dAry(0)("SUR"))
                                Dim retuSYANAI_SEIBI_1 As Decimal = CDec(dAry(0)("SYANAI_SEIBI_1_SUR"))
                                Dim retuSYANAI_SEIBI_2 As Decimal = CDec(dAry(0)("SYANAI_SEIBI_2_SUR"))
                                Dim retuSYANAI_SEIBI_3 As Decimal = CDec(dAry(0)("SYANAI_SEIBI_3_SUR"))

                                '整備完了数が未整備数(今回返却数 - 整備済数 - 滅失数 - 全損数)より大きい場合エラー
                                If retuSURYO > IN_SURYO - SEIBI_ZUMISU - BUTU_SONSITU - ZEN_SONSITU Then
                                    PO_ErrMsg = GyouNo & "行目は整備完了数が未整備数(今回返却数 - 整備済数 - 滅失数 - 全損数)を上回るため、登録できません。"
                                    PO_ErrRow = currentRow + Me.m_SpdInfo.Fld(10).Dan
                                    PO_ErrCol = Me.m_SpdInfo.Fld(10).Retu
                                    GoTo EXIT_FUNC
                                End If

                                ' Each of the three in-house maintenance counts only raises a
                                ' Yes/No warning when the completion count exceeds it. Button2
                                ' makes No the default; choosing No fails with focus on that
                                ' count's cell and no message.
                                If retuSYANAI_SEIBI_1 > IN_SYANAI_SEIBI1_SURYO Then
                                    If MessageBox.Show(GyouNo & "行目は" & FK01.gstrSYANAI_SEIBI1_TITLE & "の整備完了数が" & FK01.gstrSYANAI_SEIBI1_TITLE & _
                                                      "を上回ります。" + vbCrLf + "登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                                      MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                                        PO_ErrRow = currentRow + Me.m_SpdInfo.Fld(20).Dan
                                        PO_ErrCol = Me.m_SpdInfo.Fld(20).Retu
                                        GoTo EXIT_FUNC
                                    End If
                                End If
                                If retuSYANAI_SEIBI_2 > IN_SYANAI_SEIBI2_SURYO Then
                                    If MessageBox.Show(GyouNo & "行目は" & FK01.gstrSYANAI_SEIBI2_TITLE & "の整備完了数が" & FK01.gstrSYANAI_SEIBI2_TITLE & _
                                                      "を上回ります。" + vbCrLf + "登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                                      MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                                        PO_ErrRow = currentRow + Me.m_SpdInfo.Fld(22).Dan
                                        PO_ErrCol = Me.m_SpdInfo.Fld(22).Retu
                                        GoTo EXIT_FUNC
                                    End If
                                End If
                                If retuSYANAI_SEIBI_3 > IN_SYANAI_SEIBI3_SURYO Then
                                    If MessageBox.Show(GyouNo & "行目は" & FK01.gstrSYANAI_SEIBI3_TITLE & "の整備完了数が" & FK01.gstrSYANAI_SEIBI3_TITLE & _
                                                      "を上回ります。" + vbCrLf + "登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                                      MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                                        PO_ErrRow = currentRow + Me.m_SpdInfo.Fld(24).Dan
                                        PO_ErrCol = Me.m_SpdInfo.Fld(24).Retu
                                        GoTo EXIT_FUNC
                                    End If
                                End If

                            End If
                        End If
                    End If

                Next  '行全体をなめる
            End With

            ' Reached only after every header and line check has passed; every other path leaves
            ' -255.
            ErrCheck_2 = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message adds the declaring type
            ' and method name to the exception text.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)     'スタックフレームの取得
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        End Try

' Every failing check jumps here with the return value still -255 and the ByRef outputs describing
' the failure.
EXIT_FUNC:

    End Function
End Class
