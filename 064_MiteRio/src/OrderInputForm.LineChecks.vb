' Validates an order slip entered on the form before it is saved. It checks the header fields
' first, then each live detail record of m_JyuNew.Bd, then the line count, and finally the
' customer's credit balance. ErrCheck_2 stops at the first failure and reports it through its
' ByRef arguments: a control to focus for header problems, a spreadsheet row and column for detail
' problems, and a message. Several checks are only warnings; they show a Yes/No dialog and carry
' on when the user answers Yes. The result is 0 only when the whole sequence completes, and any
' early exit or exception leaves -255.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "チェック"
    ''' <summary>
    ''' エラーチェック
    ''' </summary>
    ''' <param name="PO_FocusCtl">   O   </param>
    ''' <param name="PO_ErrRow">     O   </param>
    ''' <param name="PO_ErrCol">     O   </param>
    ''' <param name="PO_ErrMsg">     O   </param>
    ''' <returns>int    0 ：正常
    ''' 　　　　　　-255：システムエラー</returns>
    Private Function ErrCheck_2(ByRef PO_FocusCtl As Control _
                              , ByRef PO_ErrRow As Integer _
                              , ByRef PO_ErrCol As Integer _
                              , ByRef PO_ErrMsg As String) As Integer

        ' Preset to the failure value so that every Exit Function below returns -255 without
        ' setting it again; only the assignment at the end of the Try block turns it into 0.
        ErrCheck_2 = -255

        Try

            ' Clear every output first, so a caller sees Nothing, -1, -1 and an empty message
            ' unless a check fills them in; -1 means no spreadsheet cell is pointed at.
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            ' Shared holder for return codes from lookups and for MessageBox results; each call
            ' overwrites it, so each value is read right after it is set.
            Dim rtn As Integer

            '車上渡/在庫引取り チェック済フラグの初期化
            ReDim m_ZaikoChecked(0)

            'ヘッダー部

            '得意先
            If Trim(txtTokskNm1.Text) = "" Then
                ' Header checks come first and name a control to focus, while the detail checks
                ' further down leave PO_FocusCtl as Nothing and name a spreadsheet cell instead.
                PO_FocusCtl = txtTokskNm1
                PO_ErrMsg = "得意先名を入力して下さい。"
                Exit Function
            End If

            ' Receives the slips found by the order-number lookup; only the return code of that
            ' lookup is read here.
            Dim Jyuhtus As New List(Of CLS_D06_Jyu.gtypJyuHd)

            '受注No
            If m_Mode = MyMode.Add2 AndAlso m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                ' The order number is required and checked for duplicates only when adding a slip
                ' under the numbering mode in which the user types the number.
                If OrderNoEditor.Text = "" Then
                    PO_FocusCtl = OrderNoEditor
                    PO_ErrMsg = "受注Noを入力して下さい。"
                    Exit Function
                End If
                ' The search conditions are reset, then given a range whose start and end are the
                ' same number, so the lookup matches that single order number.
                With _orderData.m_Joken
                    '検索条件設定
                    .Initialize()
                    .JyuNo_Fr = OrderNoEditor.Text
                    .JyuNo_To = OrderNoEditor.Text
                    rtn = _orderData.GetDenpyoLst(Jyuhtus, PO_ErrMsg, True)
                    ' Return code 15 means nothing was found, so the number is free and checking
                    ' goes on; any other nonzero code aborts with whatever GetDenpyoLst put into
                    ' PO_ErrMsg; 0 means the number already exists.
                    If rtn = 15 Then

                    ElseIf rtn <> 0 Then
                        Exit Function
                    Else
                        ' An existing number is only a warning: the dialog defaults to No, and any
                        ' answer but Yes returns with focus on the order number and an empty
                        ' message.
                        If MessageBox.Show("入力された受注Noは既に存在していますが、" & vbCrLf &
                                "この受注Noで新規伝票の登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                MessageBoxDefaultButton.Button2) <> MsgBoxResult.Yes Then
                            PO_FocusCtl = OrderNoEditor
                            Exit Function
                        End If
                    End If

                End With

            End If
            '受発注入力OKかチェック追加　2013/4/25
            '変更・削除の場合、変更前データが受発注入力可の範囲外 2013/8/21
            If m_Mode = MyMode.Edit3 OrElse m_Mode = MyMode.Delete_2 Then

                '変更または削除モードの時
                If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" AndAlso gunyINP_MIN_YMD_JYUHTU > m_JyuOld.DEN_YMD Then
                    ' In edit and delete modes the slip date before the change (m_JyuOld.DEN_YMD)
                    ' must lie inside the permitted entry window; a blank bound turns off that
                    ' side of the window.
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "変更前データの受注日が受発注入力可能年月日自(" &
                        Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")より前のため、変更・削除できません"
                    Exit Function
                End If
                ' Dates here are compared as strings, so the ordering follows calendar order only
                ' while both sides share one fixed-width year-month-day form; the bound is
                ' reformatted with slashes only for the message.
                If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" AndAlso m_JyuOld.DEN_YMD > gunyINP_MAX_YMD_JYUHTU Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "変更前データの受注日が受発注入力可能年月日至(" &
                        Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")を超えているため、変更・削除できません"
                    Exit Function
                End If

            End If

            '受注日
            If txtDenYmd.Value.HasValue = False Then
                ' Presence of the date is tested through Value, while the range checks after it
                ' compare the control's Text against the window bounds.
                PO_FocusCtl = txtDenYmd
                PO_ErrMsg = "受注日を入力して下さい。"
                Exit Function
            End If

            '受発注入力OKかチェック追加　2013/4/25
            If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" AndAlso gunyINP_MIN_YMD_JYUHTU > txtDenYmd.Text Then
                ' The new slip date must also fall inside the same window: a date sorting below
                ' the lower bound is rejected, and one equal to it is accepted.
                PO_FocusCtl = txtDenYmd
                PO_ErrMsg = "受注日には、受発注入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                Exit Function
            End If

            ' A date equal to the upper bound is allowed; only a date sorting after it fails.
            If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" AndAlso txtDenYmd.Text > gunyINP_MAX_YMD_JYUHTU Then
                PO_FocusCtl = txtDenYmd
                PO_ErrMsg = "受注日には、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                Exit Function
            End If

            '納期
            If txtNoukiYmd.Value.HasValue = False Then
                PO_FocusCtl = txtNoukiYmd
                PO_ErrMsg = "納期を入力して下さい。"
                Exit Function
            End If
            ' The due date may equal the slip date but may not come before it.
            If txtNoukiYmd.Text < txtDenYmd.Text Then
                PO_FocusCtl = txtNoukiYmd
                PO_ErrMsg = "納期には受注日以降の日付を入力して下さい。"
                Exit Function
            End If

            '担当者
            If Trim(txtTanCd.Text) = "" Then
                ' A staff code made only of spaces fails as well, because Trim reduces it to an
                ' empty string.
                PO_FocusCtl = txtTanCd
                PO_ErrMsg = "担当者を入力して下さい。"
                Exit Function
            End If

            ' The attachment size limit applies only when the web report option is on, the upload
            ' box is ticked and a file path is shown; no control is focused for this error.
            If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari AndAlso chkDenchoUpload.Checked AndAlso lblFilePath.Text <> "" Then
                Dim finfo As New System.IO.FileInfo(lblFilePath.Text)
                ' Length is in bytes and is divided twice by 1024 to give megabytes, so a file of
                ' 25,000,000 bytes gives about 23.8 and is rejected, while exactly 20 MB passes.
                ' If the file no longer exists, reading Length throws and the Catch block reports
                ' it.
                If CDec(finfo.Length / 1024 / 1024) > 20L Then
                    PO_ErrMsg = "アップロードできるファイルサイズは２０ＭＢまでです。処理を終了します"
                    Exit Function
                End If
            End If

            'スプレッドシートの各項目が入力可能か（チェック対象か）
            Dim insuRok As Boolean
            ' Each flag records whether the matching cell of the current record is editable; the
            ' sign checks below run only for editable cells, so locked cells never trigger a sign
            ' warning.
            Dim jyuryoRok As Boolean
            Dim nagasaRok As Boolean
            Dim genTankaRok As Boolean
            Dim tankaRok As Boolean
            Dim genkaRok As Boolean
            Dim kinRok As Boolean

            ' Expected-sign labels ("+", "-" or "0") for quantities, unit prices and amounts; the
            ' sign checks fill them in, and they are used only to build the warning text.
            Dim strWkFugo As String
            Dim strWkTankaFugo As String
            Dim strWkKngFugo As String
            ' i indexes the detail records, j is the first spreadsheet row of record i, and K is
            ' the index of the record's slip-type entry in m_DenkuJyu, negative when none matches.
            Dim i As Integer, j As Integer, K As Integer
            For i = 0 To m_JyuNew.Bd.Count - 1
                ' Each record spans DanSuu spreadsheet rows, so a cell's row is j plus the field's
                ' Dan offset; with DanSuu 2, record 3 starts at row 6, and a field with Dan 1 sits
                ' on row 7.
                j = i * m_SpdInfo.DanSuu

                ' Records flagged DelChk are skipped entirely, so none of the per-record checks
                ' apply to them.
                If (Not m_JyuNew.Bd(i).DelChk) Then

                    ' K is tested for being non-negative before each use, so a code not found in
                    ' m_DenkuJyu skips the slip-type and sign checks instead of failing.
                    K = FK07.FK07_GetDenkuIdx(m_DenkuJyu, m_JyuNew.Bd(i).DENKU_CD)

                    With m_SpdInfo
                        ' Field numbers index m_SpdInfo.Fld, which gives each item's row offset
                        ' and column; the same indexes name the error cells further down.
                        insuRok = SpdComm.GetCellState_Editable(spd1_Main, j + .Fld(20).Dan, .Fld(20).Retu)
                        jyuryoRok = SpdComm.GetCellState_Editable(spd1_Main, j + .Fld(21).Dan, .Fld(21).Retu)
                        nagasaRok = SpdComm.GetCellState_Editable(spd1_Main, j + .Fld(30).Dan, .Fld(30).Retu)
                        genTankaRok = SpdComm.GetCellState_Editable(spd1_Main, j + .Fld(32).Dan, .Fld(32).Retu)
                        tankaRok = SpdComm.GetCellState_Editable(spd1_Main, j + .Fld(34).Dan, .Fld(34).Retu)
                        genkaRok = SpdComm.GetCellState_Editable(spd1_Main, j + .Fld(33).Dan, .Fld(33).Retu)
                        kinRok = SpdComm.GetCellState_Editable(spd1_Main, j + .Fld(35).Dan, .Fld(35).Retu)
                    End With

                    '伝区の現掛区分に合っているかチェック
                    If K >= 0 Then
                    ' A slip type whose cash/credit flag is None fits any slip, and one equal to
                    ' the header's m_Target.GENKAKE_FL fits too; any other value is an error
                    ' pointed at the slip-type cell.
                    Select Case m_DenkuJyu(K).GENKAKE_FL
                        Case FKDef.genmGenKakeFl.None
                        Case m_Target.GENKAKE_FL

                        Case Else
                            PO_ErrRow = j + m_SpdInfo.Fld(2).Dan
                            PO_ErrCol = m_SpdInfo.Fld(2).Retu
                            PO_ErrMsg = "この伝票の現掛区分では、伝区に「" & m_DenkuJyu(K).DENKU_RM & "」を指定することはできません。"
                            Exit Function
                    End Select
                    End If

                    '受発注変換対応
                    Select Case Trim(m_JyuNew.Bd(i).DENKU_CD)

                        ' For these slip-type codes an empty product code is an error; other codes
                        ' may leave it blank, and the lookup below runs only when a code is
                        ' present.
                        Case "410", "420", "412", "422", "413", "423"
                            If Trim(m_JyuNew.Bd(i).HIN_CD) = "" Then
                                PO_ErrRow = j + m_SpdInfo.Fld(4).Dan
                                PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                PO_ErrMsg = "商品コードを入力して下さい。"
                                Exit Function
                            End If
                    End Select

                    If m_JyuNew.Bd(i).HIN_CD.Trim <> "" Then
                        ' A nonzero lookup result points at the product cell and ends the check;
                        ' result 15 gets a message saying the product was deleted from another
                        ' terminal.
                        rtn = FK02.FK02_Search_Hin(m_JyuNew.Bd(i).HIN_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                        If rtn <> 0 Then
                            PO_ErrRow = j + m_SpdInfo.Fld(4).Dan
                            PO_ErrCol = m_SpdInfo.Fld(4).Retu
                            If rtn = 15 Then
                                PO_ErrMsg = "この商品コードは他の端末により割り込み削除されました。"
                            End If
                            Exit Function
                        Else
                            '商品自体は仕入経費用=1なら受注時エラー
                            If FK02.gusrFK02_Hin.SYOKEIHI_FL = 1 Then
                                ' After a successful lookup the product's flags are read from
                                ' FK02.gusrFK02_Hin, and a product flagged for purchase expenses
                                ' cannot appear on an order.
                                PO_ErrRow = j + m_SpdInfo.Fld(4).Dan
                                PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                PO_ErrMsg = "この商品コードは仕入経費用商品のため、受注・売上伝票では入力できません。"
                                Exit Function
                            End If
                        End If
                    End If

                    ' Per-record due dates are required only when this feature setting is on and
                    ' only for codes 410 and 420; a record due date may equal the slip date but
                    ' not precede it.
                    If gkinoJYU_USE_NOUKIMEISAI = True Then
                        Select Case Trim(m_JyuNew.Bd(i).DENKU_CD)
                            Case "410", "420"
                                If Trim(m_JyuNew.Bd(i).NOUKI_YMD) = "" Then
                                    PO_ErrRow = j + m_SpdInfo.Fld(24).Dan
                                    PO_ErrCol = m_SpdInfo.Fld(24).Retu
                                    PO_ErrMsg = "明細納期を入力して下さい。"
                                    Exit Function
                                End If
                                If m_JyuNew.Bd(i).NOUKI_YMD < txtDenYmd.Text Then
                                    PO_ErrRow = j + m_SpdInfo.Fld(24).Dan
                                    PO_ErrCol = m_SpdInfo.Fld(24).Retu
                                    PO_ErrMsg = "明細納期には受注日以降の日付を入力して下さい。"
                                    Exit Function
                                End If
                        End Select
                    End If

                    '倉庫指定が必要な明細行があればエラーにする
                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari AndAlso m_JyuNew.Bd(i).Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need _
                    AndAlso m_JyuNew.Bd(i).SOUKO_CD.Trim = "" AndAlso m_JyuNew.Bd(i).CHOKUSO_FL = 0 _
                    AndAlso m_JyuNew.Bd(i).CUT_KBN <> FKDef.genmCutTnkKbn.CutOnly Then
                        ' Reaching here means all of these hold: warehouses are in use, the
                        ' product needs stock control, no warehouse is given, the record is not
                        ' direct-shipped and it is not cut-only. Only codes 410 and 420 are then
                        ' rejected, at the warehouse cell.
                        Select Case Trim(m_JyuNew.Bd(i).DENKU_CD)
                            Case "410", "420"
                                PO_ErrRow = j + m_SpdInfo.Fld(22).Dan
                                PO_ErrCol = m_SpdInfo.Fld(22).Retu
                                PO_ErrMsg = "この明細の商品は在庫管理要否＝要のため、倉庫を入力して下さい。"
                                Exit Function
                        End Select
                    End If

                    'LOT商品は仕入先の指定をクリアしてください
                    If m_JyuNew.Bd(i).Hin_LOT_FL = FKDef.genmLotFl.LOT AndAlso m_JyuNew.Bd(i).SIRSK_CD.Trim <> "" _
                        AndAlso m_JyuNew.Bd(i).CHOKUSO_FL = 0 Then
                        ' A LOT product with a supplier entered is rejected unless the record is
                        ' direct-shipped, and the error points at the supplier cell.
                        PO_ErrRow = j + m_SpdInfo.Fld(37).Dan
                        PO_ErrCol = m_SpdInfo.Fld(37).Retu
                        PO_ErrMsg = "この明細の商品はLOT区分＝LOT商品のため、直送チェックオフで同時発注することができません。仕入先の指定をクリアしてください。"
                        Exit Function
                    End If

                    '課税区分チェック
                    If m_JyuNew.Bd(i).KAZEI_CD <> "" Then
                        ' Fflag becomes True only when the tax code is found in m_KazeiUri and its
                        ' use flag is on; a code that is not found and a code that is switched off
                        ' both lead to the same confirmation.
                        Dim Fflag As Boolean = False '課税区分コードが存在する時に通す
                        Dim kSekou As String = "" '施工日
                        Dim Nouki As String = ""
                        ' The record's due date is used for the effective-date test, falling back
                        ' to the header due date when the record has none.
                        Nouki = m_JyuNew.Bd(i).NOUKI_YMD.Trim '納期
                        If Nouki = "" Then
                            Nouki = txtNoukiYmd.Text.Trim
                        End If
                        ' The scan stops at the first entry whose code matches and takes that
                        ' entry's earliest effective date into kSekou.
                        For Kazei As Integer = 0 To m_KazeiUri.Length - 1
                            If m_JyuNew.Bd(i).KAZEI_CD = m_KazeiUri(Kazei).KAZEI Then
                                kSekou = m_KazeiUri(Kazei).MinSEKOU
                                If m_KazeiUri(Kazei).SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn Then
                                    'データがあって使用区分がON
                                    Fflag = True
                                Else
                                    'データがあって使用区分がOFF
                                End If
                                Exit For
                            End If
                        Next
                        ' The form is enabled and the editor is opened on the record's product
                        ' cell, so the user sees the record while the dialog is up; the form is
                        ' disabled again once the dialog closes.
                        If Fflag = False Then
                            PO_ErrRow = j + m_SpdInfo.Fld(4).Dan
                            PO_ErrCol = m_SpdInfo.Fld(4).Retu
                            Me.Enabled = True
                            HideEditor(False)
                            DetailSpread.Focus()
                            ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                            rtn = MessageBox.Show("課税区分が「使用しない」に設定されています。" & vbCrLf & vbCrLf &
                                                          "このまま続行してもよろしいですか？",
                                                          C_GAMEN_NAME,
                                                          MessageBoxButtons.YesNo,
                                                          MessageBoxIcon.Question,
                                                          MessageBoxDefaultButton.Button2
                                                          )
                            Me.Enabled = False
                            PO_ErrMsg = ""
                            ' Yes clears the error position, so checking goes on with the
                            ' effective-date test; No returns -255 with an empty message and the
                            ' product cell as the error position.
                            If rtn = MsgBoxResult.Yes Then
                                PO_ErrRow = -1
                                PO_ErrCol = -1
                            Else
                                Exit Function
                            End If
                        End If

                        '施工日チェック
                        If Nouki < kSekou Then
                            '施工日よりも前ならエラー
                            PO_ErrRow = j + m_SpdInfo.Fld(40).Dan
                            ' When the tax code was not found, kSekou stays empty and no string
                            ' sorts below it, so this test cannot fail; otherwise a due date
                            ' sorting before the earliest effective date is rejected at the tax
                            ' cell.
                            PO_ErrCol = m_SpdInfo.Fld(40).Retu
                            PO_ErrMsg = "指定した税区分の施工日(" & Com06_DayFmt(kSekou) & ")より納期が古い日付になっているため、登録できません。"
                            Exit Function
                        End If
                        '税処理区分"税計算なし"なら課税対象の課税区分は登録不可
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.Nasi AndAlso m_JyuNew.Bd(i).ZEIRIT <> 0 Then
                            ' When the header says taxes are not calculated, any record with a
                            ' nonzero rate is rejected at the tax cell.
                            PO_ErrRow = j + m_SpdInfo.Fld(40).Dan
                            PO_ErrCol = m_SpdInfo.Fld(40).Retu
                            PO_ErrMsg = "税処理区分が「税計算なし」の場合は課税対象の税区分を登録できません。"
                            Exit Function
                        End If
                    End If

                    If K >= 0 Then
                        ' Wkflg collects every sign mismatch on the record, and all of them lead
                        ' to one combined confirmation instead of separate errors.
                        Dim Wkflg As Boolean = False '入力チェック
                        '員数、重量、延べ長さはチェック対象
                        Select Case m_DenkuJyu(K).SUR_FUGO
                            ' SUR_FUGO sets the expected sign of pieces, weight and total length:
                            ' a Minus setting flags any positive value, Plus flags any negative
                            ' value, and any other setting flags anything nonzero. Zero passes
                            ' under both Minus and Plus.
                            Case FKDef.genmFugoHenkan.Minus
                                strWkFugo = "-"
                                If insuRok Then 'チェック行なら
                                    If m_JyuNew.Bd(i).INSU > 0 Then
                                        Wkflg = True
                                    End If
                                End If
                                If jyuryoRok Then 'チェック行なら
                                    If m_JyuNew.Bd(i).JUR > 0 Then
                                        Wkflg = True
                                    End If
                                End If
                                '延べ長さチェック
                                If nagasaRok Then
                                    If m_JyuNew.Bd(i).JYU_NAGASA > 0 Then
                                        Wkflg = True
                                    End If
                                End If
                            Case FKDef.genmFugoHenkan.Plus
                                strWkFugo = "+"
                                If insuRok Then 'チェック行なら
                                    If m_JyuNew.Bd(i).INSU < 0 Then
                                        Wkflg = True
                                    End If
                                End If
                                If jyuryoRok Then 'チェック行なら
                                    If m_JyuNew.Bd(i).JUR < 0 Then
                                        Wkflg = True
                                    End If
                                End If
                                '延べ長さチェック
                                If nagasaRok Then
                                    If m_JyuNew.Bd(i).JYU_NAGASA < 0 Then
                                        Wkflg = True
                                    End If
                                End If
                            Case Else
                                strWkFugo = "0"
                                If insuRok Then 'チェック行なら
                                    If m_JyuNew.Bd(i).INSU <> 0 Then
                                        Wkflg = True
                                    End If
                                End If
                                If jyuryoRok Then 'チェック行なら
                                    If m_JyuNew.Bd(i).JUR <> 0 Then
                                        Wkflg = True
                                    End If
                                End If
                                '延べ長さチェック
                                If nagasaRok Then
                                    If m_JyuNew.Bd(i).JYU_NAGASA <> 0 Then
                                        Wkflg = True
                                    End If
                                End If
                        End Select

                        '単価・原単価
                        Select Case m_DenkuJyu(K).TANKA_FUGO
                            ' TANKA_FUGO applies the same three-way rule to unit cost and unit
                            ' price.
                            Case FKDef.genmFugoHenkan.Minus
                                strWkTankaFugo = "-"
                                If genTankaRok Then 'チェック行なら
                                    If m_JyuNew.Bd(i).GENTANKA > 0 Then
                                        Wkflg = True
                                    End If
                                End If
                                If tankaRok Then  'チェック行なら
                                    If m_JyuNew.Bd(i).TANKA > 0 Then
                                        Wkflg = True
                                    End If
                                End If
                            Case FKDef.genmFugoHenkan.Plus
                                strWkTankaFugo = "+"
                                If genTankaRok Then 'チェック行なら
                                    If m_JyuNew.Bd(i).GENTANKA < 0 Then
                                        Wkflg = True
                                    End If
                                End If
                                If tankaRok Then  'チェック行なら
                                    If m_JyuNew.Bd(i).TANKA < 0 Then
                                        Wkflg = True
                                    End If
                                End If
                            Case Else
                                strWkTankaFugo = "0"
                                If genTankaRok Then 'チェック行なら
                                    If m_JyuNew.Bd(i).GENTANKA <> 0 Then
                                        Wkflg = True
                                    End If
                                End If
                                If tankaRok Then  'チェック行なら
                                    If m_JyuNew.Bd(i).TANKA <> 0 Then
                                        Wkflg = True
                                    End If
                                End If
                        End Select

                        ' When either the quantity or the price setting is 0, the amount sign
                        ' comes straight from KNG_FUGO, using the same three-way rule for cost and
                        ' amount.
                        If m_DenkuJyu(K).SUR_FUGO = 0 OrElse m_DenkuJyu(K).TANKA_FUGO = 0 Then
                            Select Case m_DenkuJyu(K).KNG_FUGO
                                Case FKDef.genmFugoHenkan.Minus
                                    strWkKngFugo = "-"

                                    If genkaRok Then  'チェック行なら
                                        If m_JyuNew.Bd(i).GENKA > 0 Then
                                            Wkflg = True
                                        End If
                                    End If
                                    If kinRok Then  'チェック行なら
                                        If m_JyuNew.Bd(i).KIN > 0 Then
                                            Wkflg = True
                                        End If
                                    End If
                                Case FKDef.genmFugoHenkan.Plus
                                    strWkKngFugo = "+"

                                    If genkaRok Then  'チェック行なら
                                        If m_JyuNew.Bd(i).GENKA < 0 Then
                                            Wkflg = True
                                        End If
                                    End If
                                    If kinRok Then  'チェック行なら
                                        If m_JyuNew.Bd(i).KIN < 0 Then
                                            Wkflg = True
                                        End If
                                    End If
                                Case Else
                                    strWkKngFugo = "0"
                                    If genkaRok Then  'チェック行なら
                                        If m_JyuNew.Bd(i).GENKA <> 0 Then
                                            Wkflg = True
                                        End If
                                    End If
                                    If kinRok Then  'チェック行なら
                                        If m_JyuNew.Bd(i).KIN <> 0 Then
                                            Wkflg = True
                                        End If
                                    End If
                            End Select
                        Else
                            '金額は員数、単価の符号を参照する
                            Select Case m_DenkuJyu(K).KNG_FUGO
                                ' With both quantity and price signs set and KNG_FUGO set to Minus
                                ' or Plus, the expected amount sign comes from multiplying the two
                                ' settings. A product of 1 expects non-negative cost and amount,
                                ' and any other product expects non-positive ones, whichever of
                                ' Minus or Plus KNG_FUGO holds.
                                Case FKDef.genmFugoHenkan.Minus, FKDef.genmFugoHenkan.Plus
                                    '掛け算の結果
                                    If (m_DenkuJyu(K).SUR_FUGO * m_DenkuJyu(K).TANKA_FUGO = 1) Then
                                        'この場合はプラス要素であればOK
                                        strWkKngFugo = "+"
                                        If genkaRok Then  'チェック行なら
                                            If m_JyuNew.Bd(i).GENKA < 0 Then
                                                Wkflg = True
                                            End If
                                        End If
                                        If kinRok Then  'チェック行なら
                                            If m_JyuNew.Bd(i).KIN < 0 Then
                                                Wkflg = True
                                            End If
                                        End If
                                    Else
                                        'こちらの場合はマイナス要素であればOK
                                        strWkKngFugo = "-"
                                        If genkaRok Then  'チェック行なら
                                            If m_JyuNew.Bd(i).GENKA > 0 Then
                                                Wkflg = True
                                            End If
                                        End If
                                        If kinRok Then  'チェック行なら
                                            If m_JyuNew.Bd(i).KIN > 0 Then
                                                Wkflg = True
                                            End If
                                        End If
                                    End If
                                ' Any other KNG_FUGO value expects cost and amount to be zero.
                                Case Else
                                    strWkKngFugo = "0"
                                    If genkaRok Then  'チェック行なら
                                        If m_JyuNew.Bd(i).GENKA <> 0 Then
                                            Wkflg = True
                                        End If
                                    End If
                                    If kinRok Then  'チェック行なら
                                        If m_JyuNew.Bd(i).KIN <> 0 Then
                                            Wkflg = True
                                        End If
                                    End If
                            End Select
                        End If


                        If Wkflg = True Then

                            '符号が伝区の指定と異なる場合は確認する
                            PO_ErrRow = j + m_SpdInfo.Fld(2).Dan
                            ' One dialog lists all three expected signs and the line number, with
                            ' the slip-type cell open in the editor. Yes clears the error and
                            ' moves on; any other answer returns with an empty message.
                            PO_ErrCol = m_SpdInfo.Fld(2).Retu
                            Me.Enabled = True
                            HideEditor(False)
                            DetailSpread.Focus()
                            ShowEditor(PO_ErrRow, PO_ErrCol, True, False)

                            rtn = MessageBox.Show("伝区が " & m_DenkuJyu(K).DENKU_RM & " の場合、通常は" & vbCrLf & vbCrLf & "   員数･重量･延べ長さ＝ " &
                                  strWkFugo & " 、単価･原単価＝ " & strWkTankaFugo & " 、金額･原価＝ " & strWkKngFugo & vbCrLf & vbCrLf & "で入力しておく必要があります。" &
                                  "（行No＝" & m_JyuNew.Bd(i).LINE_NO & "）" & vbCrLf & "このまま続行してもよろしいですか？",
                                  C_GAMEN_NAME,
                                  MessageBoxButtons.YesNo,
                                  MessageBoxIcon.Question,
                                  MessageBoxDefaultButton.Button2
                                  )
                            Me.Enabled = False

                            If rtn = MsgBoxResult.Yes Then
                                PO_ErrRow = -1
                                PO_ErrCol = -1
                                PO_ErrMsg = ""
                            Else
                                PO_ErrMsg = ""
                                Exit Function
                            End If

                        End If
                    End If

                    '売上区分チェック
                    '明細が売上伝票の場合は、原価が金額を超えた場合にエラー（警告）を出す
                    Select Case Trim(m_JyuNew.Bd(i).DENKU_CD)

                        ' For codes 410 and 420, a cost above the amount is checked unless the
                        ' setting is Nasi. Warning asks for confirmation at the cost cell, and any
                        ' other setting is a hard error; equal cost and amount pass.
                        Case "410", "420"
                            '警告・エラーの場合
                            If gunyCHECK_GENKAWARE <> FKDef.genmCheck3Type.Nasi Then
                                If m_JyuNew.Bd(i).GENKA > m_JyuNew.Bd(i).KIN Then
                                    If gunyCHECK_GENKAWARE = FKDef.genmCheck3Type.Warning Then
                                        PO_ErrRow = j + m_SpdInfo.Fld(33).Dan
                                        PO_ErrCol = m_SpdInfo.Fld(33).Retu
                                        Me.Enabled = True
                                        HideEditor(False)
                                        DetailSpread.Focus()
                                        ShowEditor(PO_ErrRow, PO_ErrCol, True, False)

                                        rtn = MessageBox.Show("受注原価が受注金額を超えています。（行No＝" & m_JyuNew.Bd(i).LINE_NO & "）" & vbCrLf & "このまま続行してもよろしいですか？",
                                              C_GAMEN_NAME,
                                              MessageBoxButtons.YesNo,
                                              MessageBoxIcon.Question,
                                              MessageBoxDefaultButton.Button2
                                              )
                                        Me.Enabled = False
                                        PO_ErrMsg = ""
                                        If rtn = MsgBoxResult.Yes Then
                                            PO_ErrRow = -1
                                            PO_ErrCol = -1
                                            ' Continue For moves to the next record; this is the
                                            ' last check in the loop body, so nothing on the
                                            ' current record is skipped.
                                            Continue For
                                        Else
                                            Exit Function
                                        End If
                                    Else
                                        PO_ErrRow = j + m_SpdInfo.Fld(33).Dan
                                        PO_ErrCol = m_SpdInfo.Fld(33).Retu
                                        PO_ErrMsg = "受注原価が受注金額を超えています。（行No＝" & m_JyuNew.Bd(i).LINE_NO & "）"
                                        Exit Function
                                    End If
                                End If
                            End If
                    End Select
                End If
            Next i

            ' The line count comes from m_BdTotal.LineCnt, not from counting records here, so it
            ' has to reflect the current details already. Zero lines points at the first record's
            ' product cell, and outside add mode the message also explains how to delete the slip
            ' instead.
            If m_BdTotal.LineCnt = 0 Then
                PO_ErrRow = 0 + m_SpdInfo.Fld(4).Dan
                PO_ErrCol = m_SpdInfo.Fld(4).Retu
                PO_ErrMsg = "明細を1行以上入力して下さい。"
                If m_Mode <> MyMode.Add2 Then
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & "伝票を削除したい場合は「取消」ボタンクリック→「削除」ボタンクリックして削除モードで伝票を表示後、「更新」ボタンをクリックしてください"
                End If
                Exit Function
            ElseIf m_BdTotal.LineCnt > 255 Then
                ' More than 255 lines points at the slip-type cell of the last record: with 300
                ' records and DanSuu 2, the row is 598 plus that field's Dan offset.
                PO_ErrRow = (m_JyuNew.Bd.Count - 1) * m_SpdInfo.DanSuu + m_SpdInfo.Fld(2).Dan
                PO_ErrCol = m_SpdInfo.Fld(2).Retu
                PO_ErrMsg = "明細が" & 255 & "行を超えています。"
                Exit Function
            End If


            '与信額チェック
            If _sequenceCustomerInfo.YSN_T_DAY.Trim <> "" OrElse _sequenceCustomerInfo.YSN_R_DAY.Trim <> "" Then
                ' The credit check runs only when the customer has a credit date set, the
                ' credit-check setting is not Nasi and the slip is on credit terms (Kake).
                If gunyCHECK_YOSINGAKU <> FKDef.genmCheck3Type.Nasi Then
                    If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Kake Then    '現掛区分が「掛取引」

                        Dim Saiken As New FK20.typFK20Saiken
                        ' Return code 15 from GetSaikenInfo skips the credit test and lets the
                        ' slip pass; any other nonzero code returns -255.
                        rtn = GetSaikenInfo(False, Saiken)
                        If rtn = 15 Then
                        ElseIf rtn <> 0 Then
                            Exit Function
                        Else
                            ' The balance compared depends on gunyJYU_YOSHIN_CHECK: with Nasi it
                            ' is UrikkSaiken, otherwise EigyoSaiken. Either must not exceed
                            ' YsnLimGak, and an equal balance passes.
                            If gunyJYU_YOSHIN_CHECK = FKDef.genmKyokaKbn.Nasi Then
                                If Saiken.UrikkSaiken > Saiken.YsnLimGak Then
                                    '売掛債権額が与信限度額を超えている

                                    Dim TC As String = ""
                                    ' The message starts with the limit date when one is set, or
                                    ' with wording for the current balance otherwise; Format with
                                    ' #,##0 groups thousands, so 1234567 becomes 1,234,567.
                                    If Saiken.YsnLimDay.Trim = "" Then
                                        TC = "現在の"
                                    Else
                                        TC = Com06.ToYMDFormat(Saiken.YsnLimDay, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & " までの"
                                    End If
                                    TC = TC & "登録済み伝票の売掛債権額は" & vbCrLf & Format(Saiken.UrikkSaiken, "#,##0") & "円です。"

                                    ' Warning mode lets the user continue with Yes, and any other
                                    ' answer returns -255 with an empty message; the other mode
                                    ' returns with a message telling the user to raise the limit
                                    ' in customer registration.
                                    If gunyCHECK_YOSINGAKU = FKDef.genmCheck3Type.Warning Then
                                        If MessageBox.Show(TC & vbCrLf & vbCrLf &
                                                      "売掛債権が与信限度額を超えています。" & vbCrLf &
                                                      "このまま続行してもよろしいですか？",
                                                      C_GAMEN_NAME,
                                                      MessageBoxButtons.YesNo,
                                                      MessageBoxIcon.Question,
                                                      MessageBoxDefaultButton.Button2
                                                      ) <> MsgBoxResult.Yes Then
                                            Exit Function
                                        End If
                                    Else
                                        PO_ErrMsg = TC & vbCrLf & vbCrLf &
                                                  "売掛債権が与信限度額を超えていますので登録できません。" & vbCrLf &
                                                  "この画面を一旦終了し、[メニュー]→[得意先登録]で与信限度額を増額して下さい。"
                                        Exit Function
                                    End If
                                End If
                            Else
                                ' Same flow as the UrikkSaiken branch, with EigyoSaiken as both
                                ' the compared value and the figure shown in the message.
                                If Saiken.EigyoSaiken > Saiken.YsnLimGak Then
                                    '営業債権額が与信限度額を超えている

                                    Dim TC As String = ""
                                    If Saiken.YsnLimDay.Trim = "" Then
                                        TC = "現在の"
                                    Else
                                        TC = Com06.ToYMDFormat(Saiken.YsnLimDay, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & " までの"
                                    End If

                                    TC = TC & "登録済み伝票の営業債権額は" & vbCrLf & Format(Saiken.EigyoSaiken, "#,##0") & "円です。"

                                    If gunyCHECK_YOSINGAKU = FKDef.genmCheck3Type.Warning Then
                                        If MessageBox.Show(TC & vbCrLf & vbCrLf &
                                                      "営業債権額が与信限度額を超えています。" & vbCrLf &
                                                      "このまま続行してもよろしいですか？",
                                                      C_GAMEN_NAME,
                                                      MessageBoxButtons.YesNo,
                                                      MessageBoxIcon.Question,
                                                      MessageBoxDefaultButton.Button2
                                                      ) <> MsgBoxResult.Yes Then
                                            Exit Function
                                        End If
                                    Else
                                        PO_ErrMsg = TC & vbCrLf & vbCrLf &
                                                  "営業債権額が与信限度額を超えていますので登録できません。" & vbCrLf &
                                                  "この画面を一旦終了し、[メニュー]→[得意先登録]で与信限度額を増額して下さい。"
                                        Exit Function
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Reached only when no check exited early, so 0 means the slip passed every test or
            ' the user accepted every warning.
            ErrCheck_2 = 0

        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message carries the exception text
            ' plus the declaring type and the method name; the result stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString() & vbCrLf &
                        st.GetMethod.Name
        End Try

    End Function
#End Region

End Class
