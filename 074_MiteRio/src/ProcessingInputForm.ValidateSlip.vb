' Checks a processing slip before it is registered, in a fixed order: header fields, then the
' material rows held in m_ZaiInfoLst, then every detail line of m_MacNew, then the overall line
' count. ValidateSlip stops at the first failure and reports it through its ByRef outputs. Header
' and material failures name a control to focus, detail-line failures give a spread row and
' column, and each can carry a message. Stock shortages in warning mode and sign mismatches on
' detail lines instead raise a Yes/No prompt, and answering Yes lets checking continue. The
' function returns 0 only when every check passes, and -255 otherwise, including when an exception
' is caught.
Option Strict Off
Option Explicit On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001


    '************************************************************************************************
    '機能      :入力チェック関数(入力受付中用)
    '返り値    :0 = 正常 
    '          :-255 = 異常
    '引数      :O PO_FocusCtl ⇒ エラーの場合にフォーカスを当てるコントロールが入る
    '          :O PO_ErrRow ⇒ エラーの場合にセル位置(行)が入る
    '          :O PO_ErrCol ⇒ エラーの場合にセル位置(列)が入る
    '          :O PO_ErrMsg ⇒ エラーの場合にメッセージが入る
    '************************************************************************************************
    Private Function ValidateSlip(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer

        '----------------- 次の行から下にロジックを記述 --------------------

        Dim nRet As Integer = -255


        ' Holds return codes from GetDenpyoLst and ZaikoCheck and, with Option Strict Off, also
        ' the DialogResult of MessageBox.Show, which is later compared with vbYes; that comparison
        ' works because DialogResult.Yes and vbYes share the same numeric value.
        Dim nErr As Integer

        ' Filled by GetDenpyoLst with the slip headers found for the entered slip number.
        Dim lstMacHd As New List(Of CLS_D65_Mac.gtypMacHd)

        ' Editability of four detail-grid cells (fields 20, 21, 24 and 25) for the current detail
        ' line; each gates the sign check of INSU, JUR, GENTANKA and GENKA respectively, so a
        ' value in a cell the user cannot edit is not sign-checked.
        Dim bCellEditablePrev As Boolean
        Dim bCellEditableCost As Boolean
        Dim bCellEditableGokeiKng As Boolean
        Dim bCellEditableTanka As Boolean
        ' Set when a size or sign check on the current row fails; the material loop never clears
        ' it but leaves on the first True, while the detail loop resets it per line before its
        ' sign checks.
        Dim bErr As Boolean
        ' Spread row where the current detail line begins; each detail line spans m_SpdInfo.DanSuu
        ' rows of the grid.
        Dim MeisaiFirstRow As Integer
        Dim i As Integer

        ' Index into m_DenkuMac of the category entry whose sign rules apply; a negative result
        ' from FK07_GetDenkuIdx is treated as no usable entry.
        Dim nDenkuMacIdx As Integer
        ' Sign labels ("+", "-" or "0") for quantity, unit price and amount, filled while checking
        ' signs and shown in the detail-line prompt.
        Dim SurFugoMsg As String
        Dim TankaFugoMsg As String
        Dim KngFugoMsg As String


        Try
            ' All outputs are reset first, so a caller sees no control, -1 positions and an empty
            ' message unless a check below sets them.
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""


            'チェックされた在庫行を初期化する
            '---------------------------------------------

            ReDim m_ZaikoChecked(0)
            ' Both arrays are cut down to a single element before checking starts, discarding
            ' whatever they held from an earlier pass.
            ReDim m_ZaikoChecked_Lot(0)


            ' Header checks run in screen order and each failure jumps to ERR_GET with nRet still
            ' -255, so only the first problem is reported.
            With txtSirskCd
                If Trim(.Text) = "" Then
                    PO_FocusCtl = txtSirskCd
                    PO_ErrMsg = "加工先ｺｰﾄﾞを入力して下さい。"
                    GoTo ERR_GET
                End If
            End With

            If Trim(txtSirskNm1.Text) = "" Then
                PO_FocusCtl = txtSirskNm1
                PO_ErrMsg = "加工先名を入力して下さい。"
                GoTo ERR_GET

            End If

            ' The duplicate slip-number check applies only in Add2 mode when the numbering method
            ' is Nyuryoku, and then the slip number itself is mandatory.
            If m_Mode = MyMode.Add2 AndAlso m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku Then
                If txtDenNo.Text = "" Then

                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    GoTo ERR_GET

                End If

                ' The search condition is reset and narrowed to a single number by setting both
                ' ends of the range to the entered value.
                With m_clsMac.m_Joken
                    .Initialize()
                    .DenNo_Fr = txtDenNo.Text
                    .DenNo_To = txtDenNo.Text
                End With

                ' The Case Else branch below returns whatever PO_ErrMsg holds after this call.
                nErr = m_clsMac.GetDenpyoLst(lstMacHd, PO_ErrMsg, True)

                Select Case nErr
                    ' Return code 15 lets validation continue without a prompt; 0 means a slip
                    ' with this number exists and the user must confirm reusing it, with No as the
                    ' default button.
                    Case 15

                    Case 0
                        '該当伝票ありの場合、確認メッセージを表示する（はい／いいえ）
                        If MessageBox.Show("入力された伝票Noは既に存在していますが、" & vbCrLf & "この伝票Noで新規伝票の登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                            ' On No the message stays empty, so the caller gets -255 with only the
                            ' focus target set.
                            PO_FocusCtl = txtDenNo
                            GoTo ERR_GET
                        End If

                    ' Any other return code ends validation with the message left in PO_ErrMsg by
                    ' the lookup.
                    Case Else
                        GoTo ERR_GET

                End Select

            End If

            ' Date presence is tested through Value, while the range checks below compare the Text
            ' strings.
            With txtDenYmd
                If .Value Is Nothing Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "伝票日付を入力して下さい。"
                    GoTo ERR_GET
                End If
            End With

            ' A completion date is required only when the actual-result option is selected, which
            ' is also the only case in which the range checks below look at txtFinYmd.
            If radKakouFl_Jisseki.Checked = True And txtFinYmd.Value Is Nothing = True Then
                PO_FocusCtl = txtFinYmd
                PO_ErrMsg = "実績を入力する場合は加工完成日を入力してください。"
                GoTo ERR_GET
            End If



            '●伝票日付・加工完成日

            '入力可能年月日Minチェック
            If Trim(gunyINP_MIN_YMD) <> "" Then
                '入力可能年月日Min＞伝票日付の場合
                If gunyINP_MIN_YMD > txtDenYmd.Text Then
                    ' The range test compares the setting and the text box as strings, so it
                    ' orders dates correctly only when both have the same fixed-width layout; a
                    ' blank setting skips the test altogether.
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                    GoTo ERR_GET
                End If
                ' The completion date is range-checked only for actual results, the same condition
                ' under which it was made mandatory.
                If radKakouFl_Jisseki.Checked = True Then
                    If gunyINP_MIN_YMD > txtFinYmd.Text Then
                        PO_FocusCtl = txtFinYmd
                        PO_ErrMsg = "加工完成日には、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                        GoTo ERR_GET
                    End If

                End If
            End If

            '入力可能年月日MAXチェック
            If Trim(gunyINP_MAX_YMD) <> "" Then

                '伝票日付＞入力可能年月日MAXの場合、エラー

                If txtDenYmd.Text > gunyINP_MAX_YMD Then
                    ' Mirrors the minimum check: a string comparison, skipped when the setting is
                    ' blank, and applied to the completion date only for actual results.
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                    GoTo ERR_GET
                End If
                If radKakouFl_Jisseki.Checked = True Then
                    If txtFinYmd.Text > gunyINP_MAX_YMD Then
                        PO_FocusCtl = txtFinYmd
                        PO_ErrMsg = "加工完成日には、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                        GoTo ERR_GET
                    End If
                End If
            End If


            With txtTanCd

                If Trim(.Text) = "" Then
                    '担当者コードは必須
                    PO_FocusCtl = txtTanCd
                    PO_ErrMsg = "担当者を入力して下さい。"
                    GoTo ERR_GET

                End If

            End With

            ' Counters reused below for the material count and the group-number lookup of each
            ' detail line.
            Dim nLoop As Integer
            Dim nZaiCnt As Integer
            Dim nRow1 As Integer

            ' Counts material rows that carry an item code; rows with a blank code are allowed,
            ' but at least one filled row is required.
            nZaiCnt = 0

            For i = 0 To m_ZaiInfoLst.Count - 1

                If Trim(m_ZaiInfoLst(i).HIN_CD) <> "" Then

                    nZaiCnt = nZaiCnt + 1

                End If

            Next i

            If nZaiCnt = 0 Then

                ' With no materials at all, focus goes to the first material item box.
                PO_FocusCtl = txtZai_HinCd_1

                PO_ErrMsg = "材料を入力してください"

                GoTo ERR_GET

            End If


            ' Material rows have no grid cell, so their cost is always sign-checked.
            bCellEditableCost = True

            ' Each material row is fully checked before the next one; the Select Case blocks map
            ' row indexes 0 to 4 onto the five sets of material text boxes, and any other index
            ' leaves PO_FocusCtl as it was.
            For i = 0 To m_ZaiInfoLst.Count - 1

                'Gnoに0が指定されていないか？
                If Trim(m_ZaiInfoLst(i).HIN_CD) <> "" And m_ZaiInfoLst(i).GROUP_NO = 0 Then
                    Select Case i
                        Case 0
                            PO_FocusCtl = txtZai_LotNo_1
                        Case 1
                            PO_FocusCtl = txtZai_LotNo_2
                        Case 2
                            PO_FocusCtl = txtZai_LotNo_3
                        Case 3
                            PO_FocusCtl = txtZai_LotNo_4
                        Case 4
                            PO_FocusCtl = txtZai_LotNo_5
                    End Select
                    ' A group number of 0 is rejected only for rows that have an item code, with
                    ' focus on that row's lot number box.
                    PO_ErrMsg = "Gnoに0は指定できません。1以上の数字を入力してください"
                    GoTo ERR_GET
                End If


                '在庫管理要否＝要、だが倉庫が未入力なら
                If m_ZaiInfoLst(i).Hin_ZAIKO_YOUHI = genmZaikoYouhi.Need And Trim(m_ZaiInfoLst(i).SOUKO_CD) = "" Then
                    Select Case i
                        Case 0
                            PO_FocusCtl = txtZai_SoukoCd_1
                        Case 1
                            PO_FocusCtl = txtZai_SoukoCd_2
                        Case 2
                            PO_FocusCtl = txtZai_SoukoCd_3
                        Case 3
                            PO_FocusCtl = txtZai_SoukoCd_4
                        Case 4
                            PO_FocusCtl = txtZai_SoukoCd_5
                    End Select

                    PO_ErrMsg = "この明細の商品は在庫管理要否＝要のため、倉庫を入力して下さい。"
                    GoTo ERR_GET

                End If

                'LOT要で、LOTﾅﾝﾊﾞｰが未入力なら
                If m_ZaiInfoLst(i).Hin_LOT_FL = genmLotFl.LOT And Trim(m_ZaiInfoLst(i).LOT_NO) = "" Then
                    Select Case i
                        Case 0
                            PO_FocusCtl = txtZai_LotNo_1
                        Case 1
                            PO_FocusCtl = txtZai_LotNo_2
                        Case 2
                            PO_FocusCtl = txtZai_LotNo_3
                        Case 3
                            PO_FocusCtl = txtZai_LotNo_4
                        Case 4
                            PO_FocusCtl = txtZai_LotNo_5
                    End Select

                    PO_ErrMsg = "この明細の商品はLOT商品のため、LOTNoを入力して下さい。"
                    GoTo ERR_GET

                End If

                ' This runs after the missing lot-number test, so a lot item with a blank lot
                ' number under a NotNeed setting is first reported as lacking its number, and only
                ' after that as a lot item that is not allowed.
                If gunyLOT_YOUHI = genmLotYouhi.NotNeed Then
                    'LOT管理要否＝不要だがLOT商品が指定されている
                    If m_ZaiInfoLst(i).Hin_LOT_FL = genmLotFl.LOT Then
                        Select Case i
                            Case 0
                                PO_FocusCtl = txtZai_LotNo_1
                            Case 1
                                PO_FocusCtl = txtZai_LotNo_2
                            Case 2
                                PO_FocusCtl = txtZai_LotNo_3
                            Case 3
                                PO_FocusCtl = txtZai_LotNo_4
                            Case 4
                                PO_FocusCtl = txtZai_LotNo_5
                        End Select
                        PO_ErrMsg = "運用設定のロット管理要否が「不要」になっていますが、" & vbCrLf & "LOT管理する商品が指定されています。"
                        GoTo ERR_GET
                    End If
                End If

                ' Only material rows with a warehouse code reach the stock check.
                If Trim(m_ZaiInfoLst(i).SOUKO_CD) <> "" Then

                    ' gunyCHECK_ZAIKO is used here as a Boolean, which Option Strict Off allows,
                    ' so any nonzero setting turns the stock check on; its exact value then
                    ' decides between a warning and a blocking error.
                    If gunyCHECK_ZAIKO Then
                        '在庫存在チェック
                        With m_ZaiInfoLst(i)
                            ' The sixth size argument is always a literal 0 rather than a row
                            ' field; the return code picks the branch below.
                            nErr = ZaikoCheck(.SOUKO_CD, .SOUKO_RM, .HIN_CD, .SUNPOU_1, .SUNPOU_2, 0, .SUNPOU_4, .LOT_RENBAN, PO_ErrMsg)
                        End With

                        Select Case nErr


                            ' For material rows, codes 0 and 200 both pass silently, whereas the
                            ' detail-line check further down treats 200 like 100.
                            Case 0, 200

                            Case 100 '在庫なし
                                '在庫管理要＝要の場合、在庫なしは在庫不足の意味合いとなる

                                Select Case gunyCHECK_ZAIKO

                                    ' In warning mode the focus target is set before the prompt,
                                    ' so it is already in place if the user answers No.
                                    Case genmCheck3Type.Warning
                                        Select Case i
                                            Case 0
                                                PO_FocusCtl = txtZai_HinCd_1
                                            Case 1
                                                PO_FocusCtl = txtZai_HinCd_2
                                            Case 2
                                                PO_FocusCtl = txtZai_HinCd_3
                                            Case 3
                                                PO_FocusCtl = txtZai_HinCd_4
                                            Case 4
                                                PO_FocusCtl = txtZai_HinCd_5
                                        End Select

                                        ' The stock message is shown with a continue question;
                                        ' afterwards the form is disabled and the message cleared,
                                        ' so a No answer returns -255 with an empty message and
                                        ' the item box as focus target.
                                        nErr = MessageBox.Show(PO_ErrMsg & vbCrLf & vbCrLf & "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                                                                  MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                        Me.Enabled = False
                                        PO_ErrMsg = ""

                                        Select Case nErr
                                            Case vbYes
                                                '何もしない
                                            Case Else
                                                GoTo ERR_GET
                                        End Select
                                    ' Any other mode turns a 100 result into a blocking error
                                    ' carrying ZaikoCheck's message.
                                    Case Else
                                        Select Case i
                                            Case 0
                                                PO_FocusCtl = txtZai_HinCd_1
                                            Case 1
                                                PO_FocusCtl = txtZai_HinCd_2
                                            Case 2
                                                PO_FocusCtl = txtZai_HinCd_3
                                            Case 3
                                                PO_FocusCtl = txtZai_HinCd_4
                                            Case 4
                                                PO_FocusCtl = txtZai_HinCd_5
                                        End Select
                                        GoTo ERR_GET
                                End Select

                            ' Any other return code also blocks, focusing the row's item box.
                            Case Else
                                Select Case i
                                    Case 0
                                        PO_FocusCtl = txtZai_HinCd_1
                                    Case 1
                                        PO_FocusCtl = txtZai_HinCd_2
                                    Case 2
                                        PO_FocusCtl = txtZai_HinCd_3
                                    Case 3
                                        PO_FocusCtl = txtZai_HinCd_4
                                    Case 4
                                        PO_FocusCtl = txtZai_HinCd_5
                                End Select
                                GoTo ERR_GET
                        End Select


                    End If

                End If


                'マイナス入力のチェックをする

                If m_ZaiInfoLst(i).SUNPOU_1 < 0 Then bErr = True
                If m_ZaiInfoLst(i).SUNPOU_2 < 0 Then bErr = True
                If m_ZaiInfoLst(i).SUNPOU_4 < 0 Then bErr = True

                '伝区設定マスタの符号を取得する。
                nDenkuMacIdx = FK07_GetDenkuIdx(m_DenkuMac, "K12")
                If nDenkuMacIdx < 0 Then nDenkuMacIdx = 0

                Select Case m_DenkuMac(nDenkuMacIdx).SUR_FUGO

                    ' Under a plus quantity sign, INSU and JUR are not checked for material rows;
                    ' a minus sign rejects positive values and any other sign rejects non-zero
                    ' values.
                    Case genmFugouMode.Plus

                        SurFugoMsg = "+"

                    Case genmFugouMode.Minus

                        SurFugoMsg = "-"
                        If m_ZaiInfoLst(i).INSU > 0 Then bErr = True
                        If m_ZaiInfoLst(i).JUR > 0 Then bErr = True

                    Case Else

                        SurFugoMsg = "0"
                        If m_ZaiInfoLst(i).INSU <> 0 Then bErr = True
                        If m_ZaiInfoLst(i).JUR <> 0 Then bErr = True

                End Select

                nDenkuMacIdx = FK07_GetDenkuIdx(m_DenkuMac, "K12")
                If nDenkuMacIdx < 0 Then nDenkuMacIdx = 0

                ' Unit price follows the same pattern, except that a plus sign does reject a
                ' negative GENTANKA.
                Select Case m_DenkuMac(nDenkuMacIdx).TANKA_FUGO

                    Case genmFugouMode.Plus

                        TankaFugoMsg = "+"
                        If m_ZaiInfoLst(i).GENTANKA < 0 Then bErr = True

                    Case genmFugouMode.Minus

                        TankaFugoMsg = "-"
                        If m_ZaiInfoLst(i).GENTANKA > 0 Then bErr = True

                    Case Else
                        TankaFugoMsg = "0"
                        If m_ZaiInfoLst(i).GENTANKA <> 0 Then bErr = True

                End Select

                ' If either the quantity or the price sign is 0, the cost sign comes straight from
                ' KNG_FUGO; otherwise a Plus or Minus KNG_FUGO is replaced by the product of the
                ' two signs, and any other KNG_FUGO value requires a zero cost.
                If m_DenkuMac(nDenkuMacIdx).SUR_FUGO = 0 OrElse m_DenkuMac(nDenkuMacIdx).TANKA_FUGO = 0 Then

                    Select Case m_DenkuMac(nDenkuMacIdx).KNG_FUGO

                        Case genmFugouMode.Plus


                            KngFugoMsg = "+"
                            If m_ZaiInfoLst(i).GENKA < 0 Then bErr = True
                        Case genmFugouMode.Minus

                            KngFugoMsg = "-"
                            If m_ZaiInfoLst(i).GENKA > 0 Then bErr = True
                        Case Else

                            KngFugoMsg = "0"

                            If m_ZaiInfoLst(i).GENKA <> 0 Then bErr = True

                    End Select

                Else


                    Select Case m_DenkuMac(nDenkuMacIdx).KNG_FUGO

                        Case genmFugouMode.Plus, genmFugouMode.Minus

                            ' A product of exactly 1 expects a cost of zero or more, and any other
                            ' product expects zero or less; because bCellEditableCost was set to
                            ' True before the loop, these material checks always run.
                            Select Case m_DenkuMac(nDenkuMacIdx).SUR_FUGO * m_DenkuMac(nDenkuMacIdx).TANKA_FUGO

                                Case 1

                                    KngFugoMsg = "+"

                                    If bCellEditableCost Then

                                        If m_ZaiInfoLst(i).GENKA < 0 Then bErr = True

                                    End If
                                Case Else

                                    KngFugoMsg = "-"

                                    If bCellEditableCost Then

                                        If m_ZaiInfoLst(i).GENKA > 0 Then bErr = True

                                    End If
                            End Select

                        Case Else

                            KngFugoMsg = "0"


                            If bCellEditableCost Then

                                If m_ZaiInfoLst(i).GENKA <> 0 Then bErr = True

                            End If
                    End Select


                End If


                ' A failed size or sign check on a material row blocks registration outright with
                ' no continue prompt, focusing that row's item code box.
                If bErr = True Then
                    Select Case i
                        Case 0
                            PO_FocusCtl = txtZai_HinCd_1
                        Case 1
                            PO_FocusCtl = txtZai_HinCd_2
                        Case 2
                            PO_FocusCtl = txtZai_HinCd_3
                        Case 3
                            PO_FocusCtl = txtZai_HinCd_4
                        Case 4
                            PO_FocusCtl = txtZai_HinCd_5
                    End Select
                    PO_ErrMsg = "寸法、長さ、員数、重量、原単価、原価の符号マイナスは登録できません"
                    GoTo ERR_GET
                End If


            Next


            '明細のチェック-----------------------------------

            '表示外を含むすべての行をチェック
            For i = 0 To m_MacNew.DetailLines.Count - 1

                '明細行の先頭
                MeisaiFirstRow = i * m_SpdInfo.DanSuu

                '削除行はチェック不要
                If m_MacNew.DetailLines(i).DelChk = False Then

                    ' Detail lines take their sign rules from their own category code; a negative
                    ' index here skips the sign checks below instead of falling back to entry 0 as
                    ' the material rows do.
                    nDenkuMacIdx = FK07_GetDenkuIdx(m_DenkuMac, m_MacNew.DetailLines(i).DENKU_CD)

                    ' Each cell is read at MeisaiFirstRow plus the field's Dan offset; for
                    ' example, with DanSuu 3 the fifth line (i = 4) starts at row 12, so a field
                    ' with Dan 1 is read from row 13.
                    bCellEditablePrev = GetCellState_Editable(spd1_Main, MeisaiFirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu)
                    bCellEditableGokeiKng = GetCellState_Editable(spd1_Main, MeisaiFirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)
                    bCellEditableTanka = GetCellState_Editable(spd1_Main, MeisaiFirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu)
                    ' This overwrites the True set for the materials, so from here on cost checks
                    ' follow the grid cell's editability.
                    bCellEditableCost = GetCellState_Editable(spd1_Main, MeisaiFirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu)



                    '=== 主な項目の必須入力
                    '----商品コードチェック

                    If Trim(m_MacNew.DetailLines(i).HIN_CD) = "" Then

                        With m_SpdInfo.Fld(4)

                            ' Detail errors are reported as a grid cell rather than a control: the
                            ' row is the line's first row plus the field's Dan, and the column is
                            ' its Retu.
                            PO_ErrRow = MeisaiFirstRow + CInt(.Dan)
                            PO_ErrCol = CInt(.Retu)
                            PO_ErrMsg = "商品コードを入力して下さい。"
                            GoTo ERR_GET

                        End With

                    End If

                    '----Gnoに0がセットされていないか

                    If m_MacNew.DetailLines(i).GROUP_NO = 0 Then

                        With m_SpdInfo.Fld(5)

                            PO_ErrRow = MeisaiFirstRow + CInt(.Dan)
                            PO_ErrCol = CInt(.Retu)
                            PO_ErrMsg = "Gnoに0は指定できません。1以上の数字を入力してください"
                            GoTo ERR_GET

                        End With

                    End If




                    '--- GNOが材料情報に存在するか
                    nRow1 = 0
                    nRow1 = 0
                    ' Counts the stock lines that share this line's group number; only whether the
                    ' count is zero matters.
                    For nLoop = 0 To m_MacNew.StockLines.Count - 1
                        If m_MacNew.DetailLines(i).GROUP_NO = m_MacNew.StockLines(nLoop).GROUP_NO Then
                            nRow1 = nRow1 + 1
                        End If
                    Next

                    If nRow1 = 0 Then

                        With m_SpdInfo.Fld(5)

                            PO_ErrRow = MeisaiFirstRow + CInt(.Dan)
                            PO_ErrCol = CInt(.Retu)
                            PO_ErrMsg = "指定したグループNoが材料情報に存在しません"
                            GoTo ERR_GET

                        End With

                    End If

                    '--------商品が在庫管理商品なのに倉庫コードの入力がない場合
                    If FK01.gunyUSE_SOUKO = genmKyokaKbn.Ari AndAlso m_MacNew.DetailLines(i).Hin_ZAIKO_YOUHI = genmZaikoYouhi.Need AndAlso m_MacNew.DetailLines(i).SOUKO_CD.Trim() = "" Then

                        ' A warehouse is required only when warehouse use is enabled and the item
                        ' is stock-managed; the error points at field 18.
                        With m_SpdInfo.Fld(18)

                            PO_ErrRow = MeisaiFirstRow + CInt(.Dan)
                            PO_ErrCol = CInt(.Retu)
                            PO_ErrMsg = "この明細の商品は在庫管理要否＝要のため、倉庫を入力して下さい。"
                            GoTo ERR_GET

                        End With

                    End If

                    '--------LOT管理要否が要でないのにLOT商品が指定されている場合
                    If m_MacNew.DetailLines(i).Hin_LOT_FL = genmLotFl.LOT AndAlso FK01.gunyLOT_YOUHI <> genmLotYouhi.Need Then

                        ' The material check rejects lot items only when the setting equals
                        ' NotNeed, while this test rejects them whenever the setting is anything
                        ' other than Need.
                        With m_SpdInfo.Fld(4)

                            PO_ErrRow = MeisaiFirstRow + CInt(.Dan)
                            PO_ErrCol = CInt(.Retu)
                            PO_ErrMsg = "運用設定のロット管理要否が「不要」になっていますが、" & vbCrLf & "LOT管理する商品が指定されています。"
                            GoTo ERR_GET

                        End With

                    End If

                    '--------商品がLOT商品で入庫伝区なのにLOTNoの入力がない場合
                    If m_MacNew.DetailLines(i).Hin_LOT_FL = genmLotFl.LOT AndAlso m_MacNew.DetailLines(i).DENKU_CD = "K14" AndAlso Trim(m_MacNew.DetailLines(i).LOT_NO) = "" Then

                        ' Only lines with category code K14 require a lot number for lot items;
                        ' the error points at field 2.
                        With m_SpdInfo.Fld(2)

                            PO_ErrRow = MeisaiFirstRow + CInt(.Dan)
                            PO_ErrCol = CInt(.Retu)
                            PO_ErrMsg = "入庫伝区で登録する場合はLOTNoを入力してください"
                            GoTo ERR_GET

                        End With

                    End If


                    ' The detail stock check needs warehouse use enabled, a warehouse entered,
                    ' stock checking on and the actual-result option selected, whereas material
                    ' rows were checked without the warehouse-use and actual-result conditions.
                    If FK01.gunyUSE_SOUKO = genmKyokaKbn.Ari AndAlso Trim(m_MacNew.DetailLines(i).SOUKO_CD) <> "" AndAlso FK01.gunyCHECK_ZAIKO <> 0 AndAlso radKakouFl_Jisseki.Checked Then

                        '在庫存在チェック
                        With m_MacNew.DetailLines(i)
                            nErr = ZaikoCheck(.SOUKO_CD, .SOUKO_RM, .HIN_CD, .SUNPOU_1, .SUNPOU_2, 0, .SUNPOU_4, .LOT_RENBAN, PO_ErrMsg)
                        End With

                        Select Case nErr


                            Case 0

                            ' Here 200 is handled like 100, so either code leads to a warning
                            ' prompt or a blocking error, depending on gunyCHECK_ZAIKO.
                            Case 100, 200
                                '在庫管理要＝要の場合、在庫なしは在庫不足の意味合いとなる

                                Select Case gunyCHECK_ZAIKO

                                    Case genmCheck3Type.Warning

                                        ' The error cell is computed first so the editor can be
                                        ' opened on the offending line while the prompt is
                                        ' showing.
                                        With m_SpdInfo.Fld(4)
                                            PO_ErrRow = MeisaiFirstRow + CInt(.Dan)
                                            PO_ErrCol = CInt(.Retu)
                                        End With

                                        ' The form is enabled just long enough to move focus into
                                        ' the grid and open the editor at the line, then disabled
                                        ' again once the prompt closes.
                                        Me.Enabled = True

                                        HideEditor(False)
                                        DetailSpread.Focus()
                                        ShowEditor(PO_ErrRow, PO_ErrCol, True, False)

                                        nErr = MessageBox.Show(PO_ErrMsg & vbCrLf & vbCrLf & "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                                               MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                        Me.Enabled = False
                                        PO_ErrMsg = ""
                                        Select Case nErr
                                            Case vbYes
                                                '在庫不足を承知で続行する

                                                PO_ErrRow = -1
                                                PO_ErrCol = -1

                                            Case Else
                                                GoTo ERR_GET
                                        End Select

                                    Case Else

                                        With m_SpdInfo.Fld(4)
                                            PO_ErrRow = MeisaiFirstRow + CInt(.Dan)
                                            PO_ErrCol = CInt(.Retu)
                                        End With
                                        ' Any other mode blocks with ZaikoCheck's message at the
                                        ' item code cell.
                                        GoTo ERR_GET

                                End Select



                            Case Else
                                '在庫チェックからエラーが返ってきた場合はメッセージも返ってきている

                                With m_SpdInfo.Fld(4)
                                    PO_ErrRow = MeisaiFirstRow + CInt(.Dan)
                                    PO_ErrCol = CInt(.Retu)
                                End With
                                GoTo ERR_GET

                        End Select

                    End If

                    ' Sign checks run only when the line's category was found at a non-negative
                    ' index; bErr is reset so a result from an earlier line cannot carry over.
                    If nDenkuMacIdx >= 0 Then
                        '伝区の符号チェック
                        bErr = False

                        ' Each quantity check runs only when its cell is editable, INSU following
                        ' field 20 and JUR field 21; unlike material rows, a plus sign here
                        ' rejects negative values.
                        Select Case m_DenkuMac(nDenkuMacIdx).SUR_FUGO

                            Case genmFugouMode.Plus

                                SurFugoMsg = "+"
                                If bCellEditablePrev Then

                                    If m_MacNew.DetailLines(i).INSU < 0 Then bErr = True

                                End If

                                If bCellEditableGokeiKng Then

                                    If m_MacNew.DetailLines(i).JUR < 0 Then bErr = True

                                End If
                            Case genmFugouMode.Minus

                                SurFugoMsg = "-"

                                If bCellEditablePrev Then

                                    If m_MacNew.DetailLines(i).INSU > 0 Then bErr = True

                                End If

                                If bCellEditableGokeiKng Then

                                    If m_MacNew.DetailLines(i).JUR > 0 Then bErr = True

                                End If
                            Case Else

                                SurFugoMsg = "0"


                                If bCellEditablePrev Then

                                    If m_MacNew.DetailLines(i).INSU <> 0 Then bErr = True

                                End If

                                If bCellEditableGokeiKng Then

                                    If m_MacNew.DetailLines(i).JUR <> 0 Then bErr = True

                                End If

                        End Select

                        '符号設定あり
                        Select Case m_DenkuMac(nDenkuMacIdx).TANKA_FUGO

                            Case genmFugouMode.Plus

                                TankaFugoMsg = "+"

                                '単価チェック

                                If bCellEditableTanka Then

                                    If m_MacNew.DetailLines(i).GENTANKA < 0 Then bErr = True

                                End If
                            Case genmFugouMode.Minus

                                TankaFugoMsg = "-"
                                '単価チェック

                                If bCellEditableTanka Then

                                    If m_MacNew.DetailLines(i).GENTANKA > 0 Then bErr = True

                                End If

                            Case Else

                                TankaFugoMsg = "0"
                                '単価チェック

                                If bCellEditableTanka Then

                                    If m_MacNew.DetailLines(i).GENTANKA <> 0 Then bErr = True

                                End If

                        End Select


                        ' This is the same cost rule as for materials: a zero quantity or price
                        ' sign lets KNG_FUGO decide directly; otherwise the product of the two
                        ' signs decides when KNG_FUGO is Plus or Minus, and any other KNG_FUGO
                        ' requires a zero cost, with every check gated by field 25's editability.
                        If (m_DenkuMac(nDenkuMacIdx).SUR_FUGO = 0 OrElse m_DenkuMac(nDenkuMacIdx).TANKA_FUGO = 0) Then


                            Select Case m_DenkuMac(nDenkuMacIdx).KNG_FUGO

                                Case genmFugouMode.Plus

                                    KngFugoMsg = "+"

                                    If bCellEditableCost Then

                                        If m_MacNew.DetailLines(i).GENKA < 0 Then bErr = True

                                    End If
                                Case genmFugouMode.Minus

                                    KngFugoMsg = "-"

                                    If bCellEditableCost Then

                                        If m_MacNew.DetailLines(i).GENKA > 0 Then bErr = True

                                    End If
                                Case Else

                                    KngFugoMsg = "0"

                                    If bCellEditableCost Then

                                        If m_MacNew.DetailLines(i).GENKA <> 0 Then bErr = True

                                    End If

                            End Select

                        Else
                            '数量符号 * 単価符号 が 1 ならば
                            '原価の符号は+とする
                            If (m_DenkuMac(nDenkuMacIdx).KNG_FUGO = genmFugouMode.Plus OrElse m_DenkuMac(nDenkuMacIdx).KNG_FUGO = genmFugouMode.Minus) Then
                                ' A product of 1 expects a cost of zero or more; any other product
                                ' expects zero or less.
                                Select Case m_DenkuMac(nDenkuMacIdx).SUR_FUGO * m_DenkuMac(nDenkuMacIdx).TANKA_FUGO


                                    Case 1

                                        KngFugoMsg = "+"

                                        If bCellEditableCost Then

                                            If m_MacNew.DetailLines(i).GENKA < 0 Then bErr = True

                                        End If

                                    Case Else

                                        KngFugoMsg = "-"

                                        If bCellEditableCost Then

                                            If m_MacNew.DetailLines(i).GENKA > 0 Then bErr = True

                                        End If
                                End Select
                            Else

                                KngFugoMsg = "0"

                                If bCellEditableCost Then

                                    If m_MacNew.DetailLines(i).GENKA <> 0 Then bErr = True

                                End If
                            End If

                        End If

                        ' A sign mismatch on a detail line is only a warning: the editor opens at
                        ' field 1 of the line and the prompt lists the expected signs and the line
                        ' number; Yes clears the outputs and moves on, and No returns -255 with an
                        ' empty message and the cell position set.
                        If bErr = True Then

                            With m_SpdInfo.Fld(1)

                                PO_ErrRow = MeisaiFirstRow + CInt(.Dan)
                                PO_ErrCol = CInt(.Retu)

                                Me.Enabled = True
                                HideEditor(False)
                                DetailSpread.Focus()
                                ShowEditor(PO_ErrRow, PO_ErrCol, True, False)

                                nErr = MessageBox.Show("伝区が " & m_DenkuMac(nDenkuMacIdx).DENKU_RM & " の場合、通常は" & vbCrLf & vbCrLf & _
                                                       "   員数･重量･延べ長さ＝ " & SurFugoMsg & " 、単価＝ " & TankaFugoMsg & " 、金額＝ " _
                                                       & KngFugoMsg & vbCrLf & vbCrLf & _
                                                       "で入力しておく必要があります。（行No＝" & m_MacNew.DetailLines(i).LINE_NO & "）" & vbCrLf & _
                                                       "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                                       MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                                Me.Enabled = False
                                If nErr = vbYes Then
                                    PO_ErrRow = -1
                                    PO_ErrCol = -1
                                    PO_ErrMsg = ""
                                Else
                                    PO_ErrMsg = ""
                                    GoTo ERR_GET

                                End If
                            End With
                        End If

                    End If
                End If
            Next
            ' Line-count checks come after the loop and use m_BdTotal.LineCnt rather than the
            ' loop's count; with no lines, the error points at field 4 of the first line, that is
            ' row 0 plus its Dan.
            If m_BdTotal.LineCnt = 0 Then
                With m_SpdInfo.Fld(4)
                    PO_ErrRow = CInt(0 + .Dan)
                    PO_ErrCol = CInt(.Retu)

                    PO_ErrMsg = "明細を1行以上入力して下さい。"
                    ' Outside Add2 mode, the message also explains how to delete the slip rather
                    ' than leaving it empty.
                    If Not m_Mode = MyMode.Add2 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & "伝票を削除したい場合は「取消」ボタンクリック→「削除」ボタンクリックして削除モードで伝票を表示後、「更新」ボタンをクリックしてください"

                    End If

                    GoTo ERR_GET
                End With

            End If

            ' More than 255 lines is rejected, pointing at field 1 of the last detail line; for
            ' example, 300 detail lines with DanSuu 2 give row 598 plus that field's Dan.
            If m_BdTotal.LineCnt > 255 Then

                With m_SpdInfo.Fld(1)

                    PO_ErrRow = CInt((m_MacNew.DetailLines.Count - 1) * m_SpdInfo.DanSuu + .Dan)
                    PO_ErrCol = CInt(.Retu)

                    PO_ErrMsg = "明細が" & 255 & "行を超えています。"
                    GoTo ERR_GET

                End With

            End If

            ' Reached only when no check jumped out; ERR_GET is also the target of every GoTo, so
            ' the same Return serves both outcomes.
            nRet = 0

ERR_GET:
            Return nRet

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is this method itself, so the message ends with the
            ' form's type name and ValidateSlip; the focus and cell outputs keep whatever a check
            ' had set before the exception.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

            Return nRet

        End Try

    End Function

End Class
