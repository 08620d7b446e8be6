' Reads the detail rows of the grid into the body list of the new slip, checks the header and
' detail input before saving, renumbers the details that remain, and runs the insert, update or
' delete on a background worker. ReadSpdToList fills m_SebNew.Bd with one entry per record block
' of spd1_Main, and ErrCheck_2 walks that same list, so it must run after ReadSpdToList.
' UpdateBdList then drops the zero-quantity entries and assigns detail sequence numbers.
' bgwKousin_DoWork hands m_SebNew, or m_SebOld for a delete, to m_clsSeibi and records the outcome
' in m_BgKousin, which the completion handler passes on through RaiseEvent_AfterBgwKousin. The
' functions return 0 on success and -255 on failure, with the reason in PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.TextBox
Imports MiteRio.SpdComm
Imports MiteRio.SpdComm2
Imports MiteRio.CLS_D55_Seibi

Partial Public Class FRM_D55_001
    Inherits FRM_COM01_001

#Region " 定数 "
#End Region

#Region " 変数 "
    '表示制御情報

    '更新処理用

#End Region
#Region "コントロール参照"
#End Region
#Region " スプレッド読込 "

#End Region
#Region " ｽﾌﾟﾚｯﾄﾞ⇔ﾃﾞｰﾀ連携 "
    ''' <summary>
    ''' スプレッドの値をﾘｽﾄへ読込 
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer
        ' Each record occupies m_SpdInfo.DanSuu consecutive grid rows, and this holds the first
        ' row of the record being read.
        Dim intDanStart As Integer          '伝票開始行
        ' Index of the last grid row that belongs to detail records.
        Dim intLineEnd As Integer           '明細終了行

        ' One instance serves every record, and Initialize resets it at the top of each loop pass
        ' before the cells are read.
        Dim objSebBd As New gtypSeibiBd

        Try
            '初期化
            PO_ErrMsg = ""

            '処理
            m_SebNew.Bd.Clear()                     '明細部をクリア

            '明細行の取得
            intLineEnd = spd1_Main.RowCount - 1
            '行追加許可の場合、最終行の合計行は除く
            If m_GamenKyoka.RowAdd = True Then
                ' When rows may be added, the last DanSuu rows form the total block and are left
                ' out. For example, RowCount 10 and DanSuu 2 give 9 - 2 = 7, so rows 0 to 7 are
                ' read.
                intLineEnd = intLineEnd - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo
                ' The loop runs from 0 to intLineEnd - DanSuu + 1 in steps of DanSuu. With
                ' intLineEnd 7 and DanSuu 2, that is 0 to 6, giving starts 0, 2, 4 and 6, so four
                ' records. Each field's cell is found at row start + Fld(n).Dan and column
                ' Fld(n).Retu.
                For intDanStart = 0 To intLineEnd - .DanSuu + 1 Step .DanSuu

                    ' Clears values left over from the previous record so that no field carries
                    ' across records.
                    objSebBd.Initialize()
                    '読込前に初期化
                    objSebBd.DelChk = GetCellValue_Boolean(spd1_Main, intDanStart + .Fld(0).Dan, .Fld(0).Retu)                                  '[削除]チェック
                    ' The Fld indexes fix which grid cell feeds which member, and ErrCheck_2 uses
                    ' the same indexes (1, 3, 5, 8, 10, 12) to point back at a cell, so the two
                    ' methods must change together.
                    objSebBd.HIN_CD = GetCellValue_String(spd1_Main, intDanStart + .Fld(1).Dan, .Fld(1).Retu)                                   '品物No
                    objSebBd.HIN_NM1 = GetCellValue_String(spd1_Main, intDanStart + .Fld(2).Dan, .Fld(2).Retu)                                  '品名
                    objSebBd.KIKAKU = GetCellValue_String(spd1_Main, intDanStart + .Fld(3).Dan, .Fld(3).Retu)                                  '規格
                    objSebBd.MI_SEIBI_SUR = GetCellValue_Decimal(spd1_Main, intDanStart + .Fld(4).Dan, .Fld(4).Retu)                           '整備残数
                    objSebBd.SUR = GetCellValue_Decimal(spd1_Main, intDanStart + .Fld(5).Dan, .Fld(5).Retu)                                    '完了数
                    objSebBd.BIKOU = GetCellValue_String(spd1_Main, intDanStart + .Fld(6).Dan, .Fld(6).Retu)                                   '備考
                    objSebBd.SYANAI_SEIBI_1_ZAN_SUR = GetCellValue_Decimal(spd1_Main, intDanStart + .Fld(7).Dan, .Fld(7).Retu)                 '社内1整残
                    objSebBd.SYANAI_SEIBI_1_SUR = GetCellValue_Decimal(spd1_Main, intDanStart + .Fld(8).Dan, .Fld(8).Retu)                     '社内1整備
                    objSebBd.SYANAI_SEIBI_2_ZAN_SUR = GetCellValue_Decimal(spd1_Main, intDanStart + .Fld(9).Dan, .Fld(9).Retu)                 '社内2整残
                    objSebBd.SYANAI_SEIBI_2_SUR = GetCellValue_Decimal(spd1_Main, intDanStart + .Fld(10).Dan, .Fld(10).Retu)                   '社内2整備
                    objSebBd.SYANAI_SEIBI_3_ZAN_SUR = GetCellValue_Decimal(spd1_Main, intDanStart + .Fld(11).Dan, .Fld(11).Retu)               '社内3整残
                    objSebBd.SYANAI_SEIBI_3_SUR = GetCellValue_Decimal(spd1_Main, intDanStart + .Fld(12).Dan, .Fld(12).Retu)                   '社内3整備

                    objSebBd.KENSYU_DATA_NO = GetCellValue_Integer(spd1_Main, intDanStart + .Fld(14).Dan, .Fld(14).Retu)                                      '検収データNo(Fld13はCLS_D51_Kenshu参照の為除外
                    objSebBd.KENSYU_MEI_SEQ = GetCellValue_Integer(spd1_Main, intDanStart + .Fld(15).Dan, .Fld(15).Retu)                                      ' 検収明細NO(Fld13はCLS_D51_Kenshu参照の為除外
                    objSebBd.Hin_JIGYOU_CD = GetCellValue_String(spd1_Main, intDanStart + .Fld(16).Dan, .Fld(16).Retu)                          '商品の事業所コード
                    objSebBd.Hin_ZAIKO_YOUHI = GetCellValue_Integer(spd1_Main, intDanStart + .Fld(17).Dan, .Fld(17).Retu)                       '商品の在庫要否(商品マスタカラム名)
                    objSebBd.Hin_TANPIN_FL = GetCellValue_Boolean(spd1_Main, intDanStart + .Fld(18).Dan, .Fld(18).Retu)                         '単品商品マスタの存在フラグ(False:単品マスタなし True:単品マスタあり
                    ' The input user comes from the global login value, not from the grid, so
                    ' every detail gets the same user.
                    objSebBd.INPMAN = gstrInpMan                                                                                                '(ヘッダ情報)入力者コード-ここ、ヘッダー情報だが、隣に表示する前提
                    ' The counter is always set to -1 here, whatever the grid holds.
                    objSebBd.CNTER = -1                                                                                                          'Ｃ／ＴＥＲ

                    '旧データ→新データ変換時チェック処理
                    If objSebBd.DelChk Then                                                                                                    '「削除」にチェックがある場合
                        ' Rows marked for deletion stay in the list as Skip rather than being
                        ' dropped. This keeps list index intRow equal to record number, which
                        ' ErrCheck_2 relies on when it maps errors back to grid rows.
                        objSebBd.KousinSiji = enmKouSiji.Skip                                                                                   '　┗スキップ
                    Else                                                                                                                            '「削除」にチェックが無い場合
                        ' Every other row, even one with no product entered, is marked Add, so a
                        ' blank block fails the product-code check in ErrCheck_2 unless it is
                        ' marked for deletion.
                        objSebBd.KousinSiji = enmKouSiji.Add                                                                                    '　┗追加
                    End If

                    ' One entry is appended per record block, in grid order.
                    m_SebNew.Bd.Add(objSebBd)
                    '新データ変数へ移送

                Next intDanStart
            End With

            '終了
            ReadSpdToList = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message gets the exception text
            ' followed by this class and method name.
            Dim MyTrace As New StackTrace(0)
            Dim MyFrame As StackFrame = MyTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MyFrame.GetMethod().ReflectedType.ToString & vbCrLf & MyFrame.GetMethod.Name
            ' -255 is the failure code. The only other result is 0, because no validation happens
            ' here.
            Return -255
        End Try
    End Function

#End Region
#Region " 登録・更新チェック "
    ''' <summary>
    ''' Validates the header and then each body entry read by ReadSpdToList. It stops at the first
    ''' hard error and returns -255. A header error sets PO_FocusCtl, while a detail error sets
    ''' PO_ErrRow and PO_ErrCol to the grid cell and leaves them at -1 otherwise. Some checks are
    ''' only warnings and ask Yes/No. Answering No fails the check with an empty PO_ErrMsg.
    ''' </summary>
    Private Function ErrCheck_2(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim intRet As Integer
        Dim lst As New List(Of gtypSeibiHd)

        ' Preset to failure so that every GoTo ERR_EXIT falls through the end of the Try and
        ' returns -255. Only the assignment just before Exit Function reports success.
        ErrCheck_2 = -255
        Try
            '初期化
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            '===============================================================================
            '運用情報チェック
            '===============================================================================
            FK01_GetUnyoInfoComm(PO_ErrMsg)

            '新規・複写モードで伝票番号が社内採番の場合、本日の同一伝票番号をチェック
            If m_Mode = MyMode.Add_2 And m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                ' In add mode, when slip numbers are entered by hand, an empty number is rejected
                ' before the duplicate lookup runs.
                If txtDenNo.Text = "" Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    GoTo ERR_EXIT
                End If
                ' Setting both ends of the range to the entered number makes the lookup an exact
                ' match.
                With m_clsSeibi.m_Joken
                    .Initialize()
                    .DenNo_Fr = txtDenNo.Text
                    .DenNo_To = txtDenNo.Text
                End With
                ' From GetDenpyoLst, 15 means no slip with this number exists, 0 means one does,
                ' and any other value is an error. PO_ErrMsg is passed through, so any message the
                ' call sets is what the caller sees.
                intRet = m_clsSeibi.GetDenpyoLst(lst, PO_ErrMsg, True)
                Select Case intRet
                    Case 15             '存在しない
                        '続行
                    Case 0          '存在
                        ' A duplicate number is only a warning. The default button is No, so
                        ' pressing Enter cancels the save.
                        If MessageBox.Show("入力された伝票Noは既に存在していますが、" & vbCrLf & _
                                   "この伝票Noで新規伝票の登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

                            '続行
                        Else
                            PO_FocusCtl = txtDenNo              'フォーカスをセット
                            GoTo ERR_EXIT
                        End If
                    Case Else           'NG
                        ' On a lookup error, no focus control is set here.
                        GoTo ERR_EXIT
                End Select
            End If

            '===============================================================================
            'ヘッダ情報チェック
            '===============================================================================
            '入力ユーザーチェック
            If m_Mode = MyMode.Edit_2 Or m_Mode = MyMode.Delete_2 Then
                '変更・削除の場合、入力ユーザーチェック行う
                If Trim(gunyINP_MIN_YMD) <> "" Then
                    ' The dates are compared as strings. This orders correctly only for
                    ' equal-length digit dates. Only edit and delete modes check the stored
                    ' completion date of the existing slip, so data outside the allowed input
                    ' period cannot be changed or removed.
                    If gunyINP_MIN_YMD > m_SebOld.SEIBI_YMD Then
                        PO_FocusCtl = txtDenYmd             '整備完了日
                        PO_ErrMsg = "変更前データの" & "整備完了日" & "が入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")より前のため、変更・削除できません"
                        GoTo ERR_EXIT
                    End If
                End If
                If Trim(gunyINP_MAX_YMD) <> "" Then
                    If m_SebOld.SEIBI_YMD > gunyINP_MAX_YMD Then
                        PO_FocusCtl = txtDenYmd             '整備完了日
                        PO_ErrMsg = "変更前データの" & "整備完了日" & "が入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")を超えているため、変更・削除できません"
                        GoTo ERR_EXIT
                    End If
                End If
            End If
            ' A missing completion date is caught before the text comparisons below, which would
            ' otherwise compare an empty string.
            If txtDenYmd.Value Is Nothing Then
                PO_FocusCtl = txtDenYmd         '整備完了日
                PO_ErrMsg = "整備完了日を入力して下さい。"
                GoTo ERR_EXIT
            End If
            '検収日以降チェック
            If Trim(txtKensyuYmd.Text) > Trim(txtDenYmd.Text) Then
                ' The receiving date and completion date are compared as trimmed text. A blank
                ' receiving date is never greater than anything, so it passes this check.
                PO_FocusCtl = txtDenYmd          '整備完了日
                PO_ErrMsg = "整備完了日" & "には、検収" & "日以降の日付のみ入力可能です。"
                GoTo ERR_EXIT
            End If
            If Trim(gunyINP_MIN_YMD) <> "" Then
                ' The entered completion date must not fall before the allowed start date when one
                ' is configured. A blank limit disables this bound.
                If gunyINP_MIN_YMD > txtDenYmd.Text Then
                    PO_FocusCtl = txtDenYmd          '整備完了日
                    PO_ErrMsg = "整備完了日" & "には、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                    GoTo ERR_EXIT
                End If
            End If
            If Trim(gunyINP_MAX_YMD) <> "" Then
                ' The same text comparison applies for the upper limit. A date equal to the limit
                ' is still accepted.
                If txtDenYmd.Text > gunyINP_MAX_YMD Then
                    PO_FocusCtl = txtDenYmd          '整備完了日
                    PO_ErrMsg = "整備完了日" & "には、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                    GoTo ERR_EXIT
                End If
            End If
            '過去または未来の日付チェック
            Dim strMsg As String = ""
            Dim dtm As DateTime
            ' The current time is moved back three years and formatted as yyyyMMdd with the
            ' invariant culture, so it can be compared as text with the entered date.
            dtm = Now
            dtm = dtm.AddYears(-3)
            ' Only one of the two warnings can be set, because the future check runs only when the
            ' date is not too old.
            If dtm.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) > txtDenYmd.Text Then
                strMsg = "整備完了日が本日より３年以上前です"
            Else
                ' The same is done three years ahead for the future-date warning.
                dtm = Now
                dtm = dtm.AddYears(3)
                If dtm.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) < txtDenYmd.Text Then
                    strMsg = "整備完了日が本日より３年以上先です"
                End If
            End If
            ' Dates outside the three-year window are warnings, not errors. Yes continues the
            ' check, and the default No stops it with an empty message.
            If strMsg <> "" Then
                If MessageBox.Show(strMsg & vbCrLf & "登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

                    '続行
                Else
                    PO_FocusCtl = txtDenYmd
                    GoTo ERR_EXIT
                End If
            End If

            '担当者
            If Trim(txtTanCd.Text) = "" Then
                ' A sales rep is required. Their branch, held in m_Tanto, is checked next.
                PO_FocusCtl = txtTanCd          '担当者
                PO_ErrMsg = "担当者を入力して下さい。"
                GoTo ERR_EXIT
            End If
            '事業所コードチェック
            If gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK Then          '他事業所処理 . . 許可
                If gstrInpJigyou.Trim <> "" Then                        'ログインユーザーの事業所がある場合
                    If m_Tanto.JIGYOU_CD.Trim <> "" Then                '担当者の事業所がある場合
                        If gstrInpJigyou.Trim <> m_Tanto.JIGYOU_CD.Trim Then
                            PO_FocusCtl = txtTanCd
                            PO_ErrMsg = "指定された担当者の事業所は、ログイン担当者の事業所と異なるため、" & vbCrLf & _
                                        "この伝票を登録／修正できません。"
                            GoTo ERR_EXIT
                        End If
                    End If
                End If
            End If
            '===============================================================================
            '明細部のチェック
            '===============================================================================
            Dim intRow As Integer
            Dim intLine As Integer

            ' The entries were added one per record block starting at grid row 0, so intRow *
            ' DanSuu is the first grid row of the record. For example, DanSuu 2 and intRow 3 give
            ' row 6, and the error row is 6 + Fld(n).Dan.
            For intRow = 0 To m_SebNew.Bd.Count - 1
                intLine = intRow * m_SpdInfo.DanSuu

                '削除の対象の行ならばチェックは行わない
                If m_SebNew.Bd(intRow).DelChk = True Then

                Else
                    ' Rows marked for deletion skip every detail check.
                    With m_SebNew.Bd(intRow)

                        '===============================================================================
                        '品物Noチェック 
                        '===============================================================================
                        '未入力
                        If Trim(m_SebNew.Bd(intRow).HIN_CD) = "" Then
                            With m_SpdInfo.Fld(1)
                                PO_ErrRow = intLine + .Dan
                                PO_ErrCol = .Retu
                                PO_ErrMsg = "商品コードを入力して下さい (" & intRow + 1 & "行目)　"
                            End With
                            GoTo ERR_EXIT
                        End If

                        '商品マスタの在庫要否区分が"必要(0)"であるか
                        If .Hin_ZAIKO_YOUHI <> FKDef.genmZaikoYouhi.Need Then
                            With m_SpdInfo.Fld(1)
                                PO_ErrRow = intLine + .Dan
                                PO_ErrCol = .Retu
                                PO_ErrMsg = "この商品は在庫管理不要の商品です " & "(" & intRow + 1 & "行目)　"
                            End With
                            GoTo ERR_EXIT
                        End If

                        '商品マスタ存在チェック
                        '品物No
                        If m_SebNew.Bd(intRow).HIN_CD.Trim <> "" Then
                            ' A result of 0 means the product was found, and the flag in
                            ' gusrFK02_Hin is checked next. 15 is treated as the product having
                            ' been deleted by another terminal, and any other value is a failure.
                            intRet = FK02_Search_Hin(m_SebNew.Bd(intRow).HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
                            Select Case intRet
                                Case 0
                                    '商品マスタ項目チェック

                                    '商品マスタの仕入経費用商品の場合は、エラーとする
                                    If gusrFK02_Hin.SYOKEIHI_FL = 1 Then
                                        ' Purchase-expense products are rejected on this screen.
                                        ' The error points at the product-code cell.
                                        With m_SpdInfo.Fld(1)
                                            PO_ErrRow = intLine + .Dan
                                            PO_ErrCol = .Retu
                                            PO_ErrMsg = "この商品コードは仕入経費用商品のため、発注・仕入伝票以外では指定できません。"
                                        End With
                                        GoTo ERR_EXIT
                                    End If
                                Case 15
                                    '割込み削除

                                    With m_SpdInfo.Fld(1)
                                        PO_ErrRow = intLine + .Dan
                                        PO_ErrCol = .Retu
                                        PO_ErrMsg = "この商品コードは他の端末により割り込み削除されました。"
                                    End With
                                    GoTo ERR_EXIT
                                Case Else
                                    With m_SpdInfo.Fld(1)
                                        ' This path positions the error at the product-code cell
                                        ' without setting a message of its own.
                                        PO_ErrRow = intLine + .Dan
                                        PO_ErrCol = .Retu
                                    End With
                                    GoTo ERR_EXIT
                            End Select
                        End If

                        '単品商品の場合
                        If m_SebNew.Bd(intRow).Hin_TANPIN_FL Then
                            '単品商品の場合,規格必須
                            '規格が未入力であったらエラー
                            If Trim(m_SebNew.Bd(intRow).KIKAKU) = "" Then
                                ' For single-item products, the spec field (Fld 3) is required,
                                ' and the message uses the configured spec title.
                                With m_SpdInfo.Fld(3)
                                    PO_ErrRow = intLine + .Dan
                                    PO_ErrCol = .Retu
                                    PO_ErrMsg = gstrKIKAKU_TITLE & "を指定してください " & "(" & intRow + 1 & "行目)　"
                                End With
                                GoTo ERR_EXIT
                            End If
                        End If

                        '整備残数チェック
                        If m_SebNew.Bd(intRow).MI_SEIBI_SUR < m_SebNew.Bd(intRow).SUR Then
                            With m_SpdInfo.Fld(5)
                                PO_ErrRow = intLine + .Dan
                                PO_ErrCol = .Retu
                                PO_ErrMsg = (intRow + 1) & "行目の完了数が整備残数を超えています　"
                            End With
                            GoTo ERR_EXIT
                        End If

                        '完了数チェック
                        If m_SebNew.Bd(intRow).SUR = 0 Then
                            With m_SpdInfo.Fld(5)
                                PO_ErrRow = intLine + .Dan
                                PO_ErrCol = .Retu

                                ' The form is enabled just long enough to open the cell editor at
                                ' the row in question, so the user sees which row the question is
                                ' about. It is disabled again after the dialog, which the caller
                                ' expects during a save.
                                Me.Enabled = True
                                HideEditor(False)
                                spd1.Focus()
                                ShowEditor(PO_ErrRow, PO_ErrCol, True)

                                intRet = MessageBox.Show((intRow + 1) & "行目の完了数が０です " & vbCrLf & _
                                              "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                              MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                Me.Enabled = False
                                ' On Yes, the error position and message are cleared so the loop
                                ' goes on to the next check. On No, the method fails with an empty
                                ' message and the position still set.
                                If intRet = DialogResult.Yes Then
                                    PO_ErrRow = -1
                                    PO_ErrCol = -1
                                    PO_ErrMsg = ""
                                Else
                                    '中断した場合

                                    PO_ErrMsg = ""

                                    GoTo ERR_EXIT
                                End If
                            End With

                        End If

                        '検収社内整備1・2・3(-G)より社内整備数が大きい時に確認
                        If m_SebNew.Bd(intRow).SYANAI_SEIBI_1_ZAN_SUR < m_SebNew.Bd(intRow).SYANAI_SEIBI_1_SUR OrElse
                            m_SebNew.Bd(intRow).SYANAI_SEIBI_2_ZAN_SUR < m_SebNew.Bd(intRow).SYANAI_SEIBI_2_SUR OrElse
                            m_SebNew.Bd(intRow).SYANAI_SEIBI_3_ZAN_SUR < m_SebNew.Bd(intRow).SYANAI_SEIBI_3_SUR Then

                            Dim intFLD As Integer = 0
                            Dim strItemName As String = ""

                            ' Select Case True takes the first exceeded pair in the order 1, 2, 3.
                            ' If several are exceeded, only that one is reported and confirmed for
                            ' this row. Fields 8, 10 and 12 are the in-house quantity cells read
                            ' in ReadSpdToList.
                            Select Case True
                                Case m_SebNew.Bd(intRow).SYANAI_SEIBI_1_ZAN_SUR < m_SebNew.Bd(intRow).SYANAI_SEIBI_1_SUR
                                    intFLD = 8
                                    strItemName = gstrSYANAI_SEIBI1_TITLE
                                Case m_SebNew.Bd(intRow).SYANAI_SEIBI_2_ZAN_SUR < m_SebNew.Bd(intRow).SYANAI_SEIBI_2_SUR
                                    intFLD = 10
                                    strItemName = gstrSYANAI_SEIBI2_TITLE
                                Case m_SebNew.Bd(intRow).SYANAI_SEIBI_3_ZAN_SUR < m_SebNew.Bd(intRow).SYANAI_SEIBI_3_SUR
                                    intFLD = 12
                                    strItemName = gstrSYANAI_SEIBI3_TITLE
                            End Select
                            With m_SpdInfo.Fld(intFLD)
                                PO_ErrRow = intLine + .Dan
                                PO_ErrCol = .Retu

                                ' This uses the same enable, show-editor and disable sequence as
                                ' the zero-quantity warning, and the Yes and No answers have the
                                ' same outcomes.
                                Me.Enabled = True
                                HideEditor(False)
                                spd1.Focus()
                                ShowEditor(PO_ErrRow, PO_ErrCol, True)

                                intRet = MessageBox.Show((intRow + 1) & "行目の" & strItemName & "が残数を超えています " & vbCrLf & _
                                              "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                              MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                Me.Enabled = False
                                If intRet = DialogResult.Yes Then
                                    PO_ErrRow = -1
                                    PO_ErrCol = -1
                                    PO_ErrMsg = ""
                                Else
                                    '中断した場合
                                    PO_ErrMsg = ""
                                    GoTo ERR_EXIT
                                End If
                            End With
                        End If

                    End With

                End If
            Next intRow


            '明細0行チェック
            If m_BdTotal.LineCnt = 0 Then
                With m_SpdInfo.Fld(1)   'とりあえず品物Noに項目あわせる
                    PO_ErrRow = 0 + .Dan
                    PO_ErrCol = .Retu
                    PO_ErrMsg = "明細を1行以上入力して下さい。"
                End With
                ' Outside add mode, the message adds how to delete the slip, because saving with
                ' no details is not a way to delete it.
                If m_Mode <> MyMode.Add_2 Then
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & _
                                "伝票を削除したい場合は「取消」ボタンクリック→「削除」ボタンクリックして削除モードで伝票を表示後、「更新」ボタンをクリックしてください"
                End If
                GoTo ERR_EXIT
            End If

            '正常終了
            ErrCheck_2 = 0
            Exit Function

ERR_EXIT:
            '異常終了

        Catch ex As Exception
            Dim MyTrace As New StackTrace(0)
            Dim MyFrame As StackFrame = MyTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MyFrame.GetMethod().ReflectedType.ToString & vbCrLf & MyFrame.GetMethod.Name
            Return -255
        End Try

    End Function

#End Region
#Region " テーブル・ﾘｽト更新 "
    ''' <summary>
    ''' テーブル内容をWORKテーブル内容として反映 
    ''' </summary>
    ''' <param name="PO_FocusCtl"></param>
    ''' <param name="PO_ErrRow"></param>
    ''' <param name="PO_ErrCol"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Private Function UpdateBdList(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Prepares m_SebNew.Bd for saving. It drops every entry with a zero completed quantity,
        ' fails with -255 if none remain, and otherwise numbers the rest 1 to n in SEIBI_MEI_SEQ
        ' in list order.
        Dim objSebBd As New gtypSeibiBd
        Dim intRowIdx As Integer = 0

        UpdateBdList = -255
        Try
            '初期化
            PO_ErrMsg = ""

            '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
            '数量が0の明細を削除する
            '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
            For intRowIdx = m_SebNew.Bd.Count - 1 To 0 Step -1
                ' The loop runs backwards, so removing an entry never shifts the indexes still to
                ' be visited. Deleted-marked Skip rows with a nonzero quantity stay in the list.
                objSebBd = m_SebNew.Bd(intRowIdx)
                If objSebBd.SUR = 0 Then                              '数量
                    m_SebNew.Bd.Remove(objSebBd)
                End If
            Next intRowIdx

            '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
            '整理No付与 
            '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
            If m_SebNew.Bd.Count = 0 Then
                ' When every row had zero quantity, the error points at the completed-quantity
                ' cell of the first record.
                With m_SpdInfo.Fld(5)    'とりあえず完了数に項目あわせる
                    PO_ErrRow = 0 + .Dan
                    PO_ErrCol = .Retu
                    PO_ErrMsg = "更新対象となる明細を1行以上入力して下さい。"
                End With
                GoTo ERR_EXIT
            End If

            Dim intSeibiSeq As Integer

            intSeibiSeq = 0
            ' The sequence restarts at 1 on each call. For example, three remaining entries get 1,
            ' 2 and 3, so any gaps left by removed rows are closed.
            For intRowIdx = 0 To m_SebNew.Bd.Count - 1
                intSeibiSeq = intSeibiSeq + 1
                objSebBd = m_SebNew.Bd(intRowIdx)

                objSebBd.SEIBI_MEI_SEQ = intSeibiSeq
                ' The updated entry is written back by index so that the list holds the new
                ' sequence number.
                m_SebNew.Bd(intRowIdx) = objSebBd
            Next

            '終了
            UpdateBdList = 0
            Exit Function

ERR_EXIT:
            '異常終了

        Catch ex As Exception
            Dim MyTrace As New StackTrace(0)
            Dim MyFrame As StackFrame = MyTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MyFrame.GetMethod().ReflectedType.ToString & vbCrLf & MyFrame.GetMethod.Name
            Return -255
        End Try

    End Function

#End Region
#Region " ＤＢ更新 "

#End Region
#Region " 処理制御 "
#End Region
#Region " 処理制御・非同期処理用・更新系 "
    ''' <summary>
    ''' Runs on the BackgroundWorker thread. TaskType, which is set before the worker starts, picks
    ''' the operation. Insert and update send the new slip, and delete sends the old slip as loaded.
    ''' In each case, -150 and -100 map to Warikomi, 0 maps to Ok and any other value maps to Err,
    ''' and the error text is returned through m_BgKousin.ErrMsg.
    ''' </summary>
    Private Sub bgwKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKousin.DoWork
        Dim intRet As Integer
        '========================================================================================
        '更新処理実行
        '========================================================================================
        Select Case m_BgKousin.TaskType
            Case bgKousinType.DataInsert
                ' Only the insert also returns a warning message, through m_BgKousin.SaiWrnMsg.
                intRet = m_clsSeibi.InsertOneDenpyo(m_SebNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, m_BgKousin.SaiWrnMsg)
                Select Case intRet
                    Case -150, -100          '割込・ユーザーキャンセル
                        m_BgKousin.Result = bgKousinResult.Warikomi
                    Case 0                             '正常
                        m_BgKousin.Result = bgKousinResult.Ok
                        ' When the slip-number message feature is on, the message uses
                        ' m_SebNew.SEIBI_NO as it stands after the insert. Otherwise the message
                        ' is cleared so no earlier text is shown.
                        If g_Settei.Kinou_ItemValue(enmKinou.Ex_Denno_msg) = True Then       '20180409r1ADD
                            m_BgKousin.DenNoMsg = "伝票No[" & m_SebNew.SEIBI_NO & "]で登録しました。"
                        Else                                                                 '20180409r1ADD
                            m_BgKousin.DenNoMsg = ""                                         '20180409r1ADD
                        End If                                                               '20180409r1ADD
                    Case Else
                        m_BgKousin.Result = bgKousinResult.Err
                End Select
            Case bgKousinType.DataUpdate
                intRet = m_clsSeibi.UpdateOneDenpyo(m_SebNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg)
                Select Case intRet
                    Case -150, -100          '割込・ユーザーキャンセル
                        m_BgKousin.Result = bgKousinResult.Warikomi
                    Case 0                             '正常
                        m_BgKousin.Result = bgKousinResult.Ok
                    Case Else
                        m_BgKousin.Result = bgKousinResult.Err
                End Select
            Case bgKousinType.DataDelete
                ' Delete works from m_SebOld, so it needs the slip as originally loaded, not the
                ' edited grid content.
                intRet = m_clsSeibi.DeleteOneDenpyo(m_SebOld, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg)
                Select Case intRet
                    Case -150, -100          '割込・ユーザーキャンセル
                        m_BgKousin.Result = bgKousinResult.Warikomi
                    Case 0                             '正常
                        m_BgKousin.Result = bgKousinResult.Ok
                    Case Else
                        m_BgKousin.Result = bgKousinResult.Err
                End Select
            ' For any other task type, Result is left as it was.
            Case Else
        End Select

    End Sub
    Private Sub bgwKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKousin.ProgressChanged
    End Sub
    ''' <summary>
    ''' BackgroundWorker raises this after DoWork returns. The result stored in m_BgKousin is then
    ''' handled through RaiseEvent_AfterBgwKousin.
    ''' </summary>
    Private Sub bgwKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted
        Me.RaiseEvent_AfterBgwKousin()
    End Sub
#End Region


End Class
