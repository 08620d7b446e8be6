' Checks a stock receipt and issue slip on this form before it is saved, and returns 0 only when
' every check passes or the user accepts each warning. It checks header fields first: the slip
' number for a new slip, the slip date against the allowed date range, and the person in charge.
' Then it walks each line that is not marked for deletion and checks the product, warehouse, lot,
' stock and order-line rules. Last come the sign rules set for each slip class, and then the
' line-count limits. Failures go back through ByRef outputs that name the control or spread cell
' to focus and the message to show.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Math

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType


Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

#Region "定数"
#End Region

#Region "メンバー変数"
    '画面共通情報

    '画面状態

    '入出庫伝票クラス

    '採番情報 2009.06.04

    '倉庫情報

    '伝区マスタ配列

    '分類別採番情報 2009.06.04

    'チェックリスト作成用 2009.08.13

#End Region

    ''' <summary>
    ''' Returns 0 on success and -255 on any failure or refusal. Each check that fails sets
    ''' PO_FocusCtl for a header control, or PO_ErrRow/PO_ErrCol for a spread cell, plus PO_ErrMsg,
    ''' then leaves through Exit Try so the default return value stands. Some checks ask the user
    ''' Yes/No; Yes clears the error position and lets validation go on. No returns -255 with the
    ''' position set and an empty message, so the caller can move focus without showing a second
    ''' message.
    ''' </summary>
    Private Function ValidateSlip(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer

        ' -255 stays the result on every path that leaves early through Exit Try or the Catch
        ' block; only the final assignment sets 0.
        Dim ret As Integer = -255

        Dim iRet As Integer
        ' Receives the slip list that GetDenpyoLst returns for the duplicate-number lookup; only
        ' that call's return code is used, not the list itself.
        Dim arySTOCK As New List(Of CLS_D41_Nsk.gtypNskHd)

        Dim i As Integer
        Dim iDanNo As Integer
        Dim iDenkuIdx As Integer

        ' Editable flags for the quantity, weight, length, unit price and amount cells of the
        ' current line. The sign checks further down skip any of these cells that the spread has
        ' made non-editable.
        Dim blnEditable_JYU_INSU As Boolean
        Dim blnEditable_JYU_JUR As Boolean
        Dim blnEditable_JYU_MEN As Boolean
        Dim blnEditable_JYU_TANKA As Boolean
        Dim blnEditable_JYU_KIN As Boolean

        ' Sign text ("+", "-" or "0") that the sign checks fill in and the warning message shows.
        ' These are declared outside the loop, so a 713 line that skips the quantity and amount
        ' branches keeps the text from an earlier line; its message uses only the unit-price sign.
        Dim strSurFugo As String = ""
        Dim strTankaFugo As String = ""
        Dim strKingakuFugo As String = ""
        Dim strSOUKO_CD As String = ""
        Dim strSOUKO_RM As String = ""

        ' The outputs are reset at the start so that a success leaves no focus target, a row and
        ' column of -1, and an empty message.
        Try
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            ' ReDim without Preserve empties both stock-check arrays down to a single element, so
            ' no results from an earlier validation run carry into this one.
            ReDim m_ZaikoChecked(0)                             'V1.06
            ReDim m_ZaikoChecked_Lot(0)                         'V1.06
            '新規伝票の場合入力した伝票ＮｏがＤＢに存在する確認----↓----V1.02
            If m_Mode = MyMode.Add_2 Then
                ' The duplicate-number check runs only when a new slip is being added and the
                ' numbering method says the slip number is typed in by hand; in other cases the
                ' number is not taken from the text box here.
                If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                    If txtDenNo.Text = "" Then
                        PO_FocusCtl = Me.txtDenNo
                        PO_ErrMsg = "伝票Noを入力して下さい。"
                        Exit Try
                    Else
                        With _nskData.m_Joken
                            .Initialize()

                            .DenNo_Fr = Me.txtDenNo.Text
                            .DenNo_To = Me.txtDenNo.Text
                        End With

                        ' From and to are both set to the typed number, so the lookup matches that
                        ' single slip number exactly.
                        iRet = _nskData.GetDenpyoLst(arySTOCK, PO_ErrMsg, True)

                        ' A return of 15 lets validation continue without a prompt. A return of 0
                        ' means the number is already in use, and the user is asked whether to go
                        ' on. Any other code leaves with whatever message GetDenpyoLst left in
                        ' PO_ErrMsg.
                        If iRet = 15 Then
                        ElseIf iRet = 0 Then
                            ' The default button is No (Button2), so pressing Enter keeps the
                            ' duplicate number from being used; answering No sends focus back to
                            ' the slip-number box with no message.
                            Select Case MessageBox.Show("入力された伝票Noは既に存在していますが、" & ControlChars.CrLf & _
                                                        "この伝票Noで新規伝票の登録を続行しますか？", _
                                                        C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                                        MessageBoxDefaultButton.Button2)
                                Case System.Windows.Forms.DialogResult.Yes
                                Case Else
                                    PO_FocusCtl = Me.txtDenNo
                                    Exit Try
                            End Select
                        Else
                            Exit Try
                        End If

                    End If
                End If
            End If
            '新規伝票の場合入力した伝票ＮｏがＤＢに存在する確認----↑----V1.02

            If txtDenYmd.Value Is Nothing Then
                PO_FocusCtl = Me.txtDenYmd
                PO_ErrMsg = "入出庫日を入力して下さい。"
                Exit Try
            End If

            ' The bounds are compared with the date box text as plain strings, so the range check
            ' holds only when both sides use the same fixed-width digit format. A blank bound
            ' turns that side of the check off.
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                If FK01.gunyINP_MIN_YMD > Me.txtDenYmd.Text Then
                    PO_FocusCtl = Me.txtDenYmd
                    PO_ErrMsg = "入出庫日には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                    Exit Try
                End If

            End If

            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If Me.txtDenYmd.Text > FK01.gunyINP_MAX_YMD Then
                    PO_FocusCtl = Me.txtDenYmd
                    PO_ErrMsg = "入出庫日には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                    Exit Try
                End If

            End If

            If Trim(txtTanCd.Text) = "" Then
                PO_FocusCtl = Me.txtTanCd
                PO_ErrMsg = "担当者を入力して下さい。"
                Exit Try
            End If

            With m_NskNew
                ' Bd holds one entry per slip line. Each spread line covers DanSuu spread rows, so
                ' a line index has to be turned into a spread row before an error can point at a
                ' cell.
                For iDanNo = 0 To .Bd.Count - 1

                    i = iDanNo * m_SpdInfo.DanSuu
                    ' Lines marked for deletion are skipped entirely, including the
                    ' line-count-independent checks below.
                    If m_NskNew.Bd(iDanNo).DelChk = False Then
                        ' Finds this line's slip class in the m_Denku master array; a negative
                        ' result later skips all of the sign checks for the line.
                        iDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, m_NskNew.Bd(iDanNo).DENKU_CD)

                        ' The editable state is read from the spread, not from the data, so the
                        ' sign checks follow whatever locking the screen currently applies to each
                        ' cell.
                        blnEditable_JYU_INSU = SpdComm.GetCellState_Editable(spd1_Main, i + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu)
                        blnEditable_JYU_JUR = SpdComm.GetCellState_Editable(spd1_Main, i + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu)
                        blnEditable_JYU_MEN = SpdComm.GetCellState_Editable(spd1_Main, i + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu)
                        blnEditable_JYU_TANKA = SpdComm.GetCellState_Editable(spd1_Main, i + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu)
                        blnEditable_JYU_KIN = SpdComm.GetCellState_Editable(spd1_Main, i + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)

                        ' For the four line classes 710 to 713, a product code is required. On
                        ' processing type 4 (an internal move, per the code's own comment), a
                        ' warehouse code is required as well.
                        Select Case Trim(m_NskNew.Bd(iDanNo).DENKU_CD)
                            Case "711", "712", "710", "713"
                                If Trim(m_NskNew.Bd(iDanNo).HIN_CD) = "" Then
                                    PO_ErrRow = i + m_SpdInfo.Fld(4).Dan
                                    PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                    PO_ErrMsg = "商品コードを入力して下さい。"
                                    Exit Try
                                End If

                                If Me.cboSyoriKbn.SelectedIndex = 4 Then
                                    '庫内移動場合、倉庫コードは必須
                                    If Trim(m_NskNew.Bd(iDanNo).SOUKO_CD) = "" Then
                                        PO_ErrRow = i + m_SpdInfo.Fld(12).Dan
                                        PO_ErrCol = m_SpdInfo.Fld(12).Retu
                                        PO_ErrMsg = "倉庫コードを入力して下さい。"
                                        Exit Try
                                    End If
                                End If
                            Case Else
                        End Select

                        ' Only classes 710, 711 and 712 get the lot check. A lot-managed product
                        ' with a blank lot number is an error only when lot management is switched
                        ' off in the settings; otherwise a blank lot passes here.
                        Select Case m_NskNew.Bd(iDanNo).DENKU_CD.Trim

                            Case "710", "711", "712"

                                If m_NskNew.Bd(iDanNo).Hin_LOT_FL = FKDef.genmLotFl.LOT Then
                                    If m_NskNew.Bd(iDanNo).LOT_NO.Trim = "" Then
                                        If FK01.gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need Then
                                            PO_ErrRow = i + m_SpdInfo.Fld(4).Dan
                                            PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                            PO_ErrMsg = "運用設定のロット管理要否が「不要」になっていますが、" & ControlChars.CrLf & _
                                                        "LOT管理する商品が指定されています。"
                                            Exit Try
                                        End If
                                    End If
                                End If
                            Case Else

                        End Select

                        ' Stock checks apply only to lines that have a product and are not class
                        ' 713. Such a product must be stock-managed, or the line is rejected.
                        If Trim(m_NskNew.Bd(iDanNo).HIN_CD) <> "" Then
                            If Trim(m_NskNew.Bd(iDanNo).DENKU_CD) <> "713" Then
                                If m_NskNew.Bd(iDanNo).Hin_ZAIKO_YOUHI <> FKDef.genmZaikoYouhi.Need Then
                                    PO_ErrRow = i + m_SpdInfo.Fld(4).Dan
                                    PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                    PO_ErrMsg = "この商品は在庫管理不要の商品です。"
                                    Exit Try
                                End If

                                '在庫管理をする商品
                                If Me.cboSyoriKbn.SelectedIndex = 4 Then
                                    ' This repeats the warehouse requirement for processing type 4
                                    ' with a different message. It is reached even when the
                                    ' earlier class-based check was skipped because the class was
                                    ' not in 710 to 713.
                                    If Trim(m_NskNew.Bd(iDanNo).SOUKO_CD) = "" Then
                                        PO_ErrRow = i + m_SpdInfo.Fld(12).Dan
                                        PO_ErrCol = m_SpdInfo.Fld(12).Retu
                                        PO_ErrMsg = "倉庫を入力してください"
                                        Exit Try
                                    End If
                                End If
                                '在庫チェックV1.05↓
                                '在庫チェックV1.05追加--------------------------------------------------
                                '伝票チェック作成 2009.08.05
                                If Me.cboSyoriKbn.SelectedIndex <> 3 Then
                                    ' The stock lookup is skipped for processing type 3 and
                                    ' whenever the stock-check setting is 0. The setting also
                                    ' decides, below, whether a failed check warns or blocks.
                                    If FK01.gunyCHECK_ZAIKO <> 0 Then

                                        '庫内有りの場合入庫・移動・廃棄時の入庫倉庫・庫内移動・移動時出庫・廃棄時の倉庫
                                        If Trim(m_NyuSouko.SOUKO_CD) <> "" Or (Me.cboSyoriKbn.SelectedIndex = 4 AndAlso m_NskNew.Bd(iDanNo).DENKU_CD = "711") Then

                                            'V1.06
                                            strSOUKO_CD = m_NyuSouko.SOUKO_CD
                                            strSOUKO_RM = m_NyuSouko.SOUKO_RM
                                            ' The warehouse to check is normally the header's
                                            ' receiving warehouse. A slip whose header class is
                                            ' 714 uses the line's own warehouse instead.
                                            If m_NskNew.DENKU_CD = "714" Then
                                                strSOUKO_CD = m_NskNew.Bd(iDanNo).SOUKO_CD
                                                strSOUKO_RM = m_NskNew.Bd(iDanNo).SOUKO_RM
                                            Else
                                                strSOUKO_CD = m_NyuSouko.SOUKO_CD
                                                strSOUKO_RM = m_NyuSouko.SOUKO_RM
                                            End If

                                            ' ZaikoCheck is given the warehouse, the product, four
                                            ' size values and the lot sequence; its return code
                                            ' picks one of the branches below.
                                            With m_NskNew.Bd(iDanNo)
                                                'V1.06
                                                iRet = Me.ZaikoCheck(strSOUKO_CD, strSOUKO_RM,
                                                                     .HIN_CD, .SUNPOU_1, .SUNPOU_2,
                                                                     .SUNPOU_3, .SUNPOU_4, .LOT_RENBAN, PO_ErrMsg)
                                            End With

                                            ' For the receiving warehouse, codes 0 and 100 pass
                                            ' and 200 is the failure case. The shipping check
                                            ' further down reverses this and passes 0 and 200
                                            ' instead.
                                            Select Case iRet
                                                Case 0, 100
                                                ' With the Warning setting, the user is shown the
                                                ' cell and asked whether to continue. With any other
                                                ' setting the line is blocked, and the message from
                                                ' the stock check is returned as it stands.
                                                Case 200
                                                    '在庫不足の場合  2009.08.13
                                                    If FK01.gunyCHECK_ZAIKO = FKDef.genmCheck3Type.Warning Then
                                                        PO_ErrRow = i + m_SpdInfo.Fld(4).Dan
                                                        PO_ErrCol = m_SpdInfo.Fld(4).Retu

                                                        '----------------------------------------------
                                                        Me.Enabled = True
                                                        ' The form is turned on only while the dialog is up,
                                                        ' so the cell editor can be placed on the product
                                                        ' cell of the offending line. It is turned off again
                                                        ' afterwards, which leaves the form in the disabled
                                                        ' state the caller works in.
                                                        HideEditor(False)
                                                        ItemSpread.Focus()
                                                        ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                                                        '----------------------------------------------

                                                        iRet = MessageBox.Show(PO_ErrMsg & ControlChars.CrLf & ControlChars.CrLf & _
                                                                               "このまま続行してもよろしいですか？", _
                                                                               C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                                                        '----------------------------------------------
                                                        Me.Enabled = False
                                                        '----------------------------------------------

                                                        PO_ErrMsg = ""

                                                        ' The message is already cleared at this point. Yes
                                                        ' resets the cell position and moves on to the next
                                                        ' check; No leaves the product cell as the focus
                                                        ' target and returns -255.
                                                        If iRet = System.Windows.Forms.DialogResult.Yes Then
                                                            PO_ErrRow = -1
                                                            PO_ErrCol = -1
                                                        Else
                                                            Exit Try
                                                        End If

                                                    Else '禁止の場合
                                                        PO_ErrRow = i + m_SpdInfo.Fld(4).Dan
                                                        PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                                        Exit Try
                                                    End If
                                                ' Any code other than 0, 100 or 200 blocks the line
                                                ' at its product cell, with no prompt.
                                                Case Else
                                                    PO_ErrRow = i + m_SpdInfo.Fld(4).Dan
                                                    PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                                    Exit Try
                                            End Select
                                        End If

                                        '払出・移動・廃棄時の出荷倉庫

                                        If Trim(m_SyuSouko.SOUKO_CD) <> "" Or (Me.cboSyoriKbn.SelectedIndex = 4 AndAlso m_NskNew.Bd(iDanNo).DENKU_CD = "712") Then

                                            'V1.06
                                            If m_NskNew.DENKU_CD = "714" Then
                                                ' The shipping side runs after the receiving side on
                                                ' the same line and uses the same warehouse rule:
                                                ' the line's warehouse for a class-714 slip header,
                                                ' otherwise the header's shipping warehouse.
                                                strSOUKO_CD = m_NskNew.Bd(iDanNo).SOUKO_CD
                                                strSOUKO_RM = m_NskNew.Bd(iDanNo).SOUKO_RM
                                            Else
                                                strSOUKO_CD = m_SyuSouko.SOUKO_CD
                                                strSOUKO_RM = m_SyuSouko.SOUKO_RM
                                            End If

                                            With m_NskNew.Bd(iDanNo)
                                                'V1.06
                                                iRet = Me.ZaikoCheck(strSOUKO_CD, strSOUKO_RM,
                                                                     .HIN_CD, .SUNPOU_1, .SUNPOU_2,
                                                                     .SUNPOU_3, .SUNPOU_4, .LOT_RENBAN, PO_ErrMsg)
                                            End With

                                            ' Code 200 is accepted without action here, unlike the
                                            ' receiving check. Code 100 goes through the same
                                            ' warn-or-block handling as 200 does above.
                                            Select Case iRet
                                                Case 0
                                                Case 200
                                                Case 100
                                                    '在庫不足の場合  2009.08.13
                                                    If FK01.gunyCHECK_ZAIKO = FKDef.genmCheck3Type.Warning Then
                                                        PO_ErrRow = i + m_SpdInfo.Fld(4).Dan
                                                        PO_ErrCol = m_SpdInfo.Fld(4).Retu

                                                        '----------------------------------------------
                                                        Me.Enabled = True
                                                        HideEditor(False)
                                                        ItemSpread.Focus()
                                                        ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                                                        '----------------------------------------------

                                                        iRet = MessageBox.Show(PO_ErrMsg & ControlChars.CrLf & ControlChars.CrLf & _
                                                                               "このまま続行してもよろしいですか？", _
                                                                               C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                                                        '----------------------------------------------
                                                        Me.Enabled = False
                                                        '----------------------------------------------

                                                        PO_ErrMsg = ""

                                                        If iRet = System.Windows.Forms.DialogResult.Yes Then
                                                            PO_ErrRow = -1
                                                            PO_ErrCol = -1
                                                        Else
                                                            Exit Try
                                                        End If
                                                    Else '禁止の場合
                                                        PO_ErrRow = i + m_SpdInfo.Fld(4).Dan
                                                        PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                                        Exit Try
                                                    End If
                                                Case Else
                                                    PO_ErrRow = i + m_SpdInfo.Fld(4).Dan
                                                    PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                                    Exit Try
                                            End Select

                                        End If
                                    End If
                                End If
                                '在庫チェックV1.05↑

                            End If
                        End If
                        '受注明細 2010.01.05
                        '出庫の場合で必須設定がされていたら受注明細Noの入力チェック
                        If FK01.gkinoNYUSYUKO_USE_JYUNOMEISAI Then
                            ' When the order-line feature is on and the setting makes it required,
                            ' a class-712 line on processing type 2 must carry an order number;
                            ' the error points at field 24 of the line.
                            If ((cboSyoriKbn.SelectedIndex = 2) Or (cboSyoriKbn.SelectedIndex = 2)) AndAlso m_NskNew.Bd(iDanNo).DENKU_CD = "712" Then
                                If Trim(m_NskNew.Bd(iDanNo).JYU_NO) = "" AndAlso FK01.gkinoNYUSYUKO_HISSU_JYUNO Then
                                    PO_ErrRow = i + m_SpdInfo.Fld(24).Dan
                                    PO_ErrCol = m_SpdInfo.Fld(24).Retu
                                    PO_ErrMsg = "明細受注Noを入力して下さい。"
                                    Exit Try
                                End If
                            End If
                        End If


                        '2011/04/26 チェック追加 -----START-----
                        If Not (iDenkuIdx < 0) Then

                            ' Collects every sign violation on the line, so that one prompt covers
                            ' all of them instead of one prompt per field.
                            Dim blnErr As Boolean

                            blnErr = False

                            ' Class 713 lines skip the quantity and amount sign rules and are
                            ' checked only for the unit-price sign.
                            If Trim(m_NskNew.Bd(iDanNo).DENKU_CD) <> "713" Then

                                ' SUR_FUGO 1 rejects negative quantity, weight or length values,
                                ' and -1 rejects positive ones. Any other value requires zero. For
                                ' example, with SUR_FUGO -1 an editable weight of 5 sets the error
                                ' flag.
                                Select Case m_Denku(iDenkuIdx).SUR_FUGO

                                    Case 1

                                        strSurFugo = "+"
                                        If blnEditable_JYU_INSU = True Then
                                            If m_NskNew.Bd(iDanNo).INSU < 0 Then
                                                blnErr = True
                                            End If
                                        End If
                                        If blnEditable_JYU_JUR = True Then
                                            If m_NskNew.Bd(iDanNo).JUR < 0 Then
                                                blnErr = True
                                            End If
                                        End If
                                        If blnEditable_JYU_MEN = True Then
                                            If m_NskNew.Bd(iDanNo).NAGASA < 0 Then
                                                blnErr = True
                                            End If
                                        End If

                                    Case -1

                                        strSurFugo = "-"
                                        If blnEditable_JYU_INSU = True Then
                                            If m_NskNew.Bd(iDanNo).INSU > 0 Then
                                                blnErr = True
                                            End If
                                        End If
                                        If blnEditable_JYU_JUR = True Then
                                            If m_NskNew.Bd(iDanNo).JUR > 0 Then
                                                blnErr = True
                                            End If
                                        End If
                                        If blnEditable_JYU_MEN = True Then
                                            If m_NskNew.Bd(iDanNo).NAGASA > 0 Then
                                                blnErr = True
                                            End If
                                        End If

                                    Case Else

                                        strSurFugo = "0"
                                        If blnEditable_JYU_INSU = True Then
                                            If m_NskNew.Bd(iDanNo).INSU <> 0 Then
                                                blnErr = True
                                            End If
                                        End If
                                        If blnEditable_JYU_JUR = True Then
                                            If m_NskNew.Bd(iDanNo).JUR <> 0 Then
                                                blnErr = True
                                            End If
                                        End If
                                        If blnEditable_JYU_MEN = True Then
                                            If m_NskNew.Bd(iDanNo).NAGASA <> 0 Then
                                                blnErr = True
                                            End If
                                        End If

                                End Select

                            End If

                            ' The unit-price sign follows the same three-way rule using
                            ' TANKA_FUGO, and applies to every line class, 713 included.
                            Select Case m_Denku(iDenkuIdx).TANKA_FUGO

                                Case 1

                                    strTankaFugo = "+"
                                    If blnEditable_JYU_TANKA = True Then
                                        If m_NskNew.Bd(iDanNo).TANKA < 0 Then
                                            blnErr = True
                                        End If
                                    End If

                                Case -1

                                    strTankaFugo = "-"
                                    If blnEditable_JYU_TANKA = True Then
                                        If m_NskNew.Bd(iDanNo).TANKA > 0 Then
                                            blnErr = True
                                        End If
                                    End If

                                Case Else

                                    strTankaFugo = "0"
                                    If blnEditable_JYU_TANKA = True Then
                                        If m_NskNew.Bd(iDanNo).TANKA <> 0 Then
                                            blnErr = True
                                        End If
                                    End If

                            End Select

                            If Trim(m_NskNew.Bd(iDanNo).DENKU_CD) <> "713" Then

                                ' When either the quantity sign or the price sign is 0, the amount
                                ' sign comes straight from KNG_FUGO. Otherwise it is worked out
                                ' from the other two signs.
                                If m_Denku(iDenkuIdx).SUR_FUGO = 0 OrElse m_Denku(iDenkuIdx).TANKA_FUGO = 0 Then

                                    Select Case m_Denku(iDenkuIdx).KNG_FUGO

                                        Case 1

                                            strKingakuFugo = "+"
                                            If blnEditable_JYU_KIN = True Then
                                                If m_NskNew.Bd(iDanNo).KIN < 0 Then
                                                    blnErr = True
                                                End If
                                            End If

                                        Case -1

                                            strKingakuFugo = "-"
                                            If blnEditable_JYU_KIN = True Then
                                                If m_NskNew.Bd(iDanNo).KIN > 0 Then
                                                    blnErr = True
                                                End If
                                            End If

                                        Case Else

                                            strKingakuFugo = "0"
                                            If blnEditable_JYU_KIN = True Then
                                                If m_NskNew.Bd(iDanNo).KIN <> 0 Then
                                                    blnErr = True
                                                End If
                                            End If

                                    End Select

                                Else

                                    ' KNG_FUGO of 0 or an unexpected value forces the amount to
                                    ' zero. KNG_FUGO of 1 or -1 only switches on the derived check
                                    ' below, whose direction does not depend on which of the two
                                    ' it is.
                                    Select Case m_Denku(iDenkuIdx).KNG_FUGO

                                        Case -1, 1

                                            ' The expected amount sign is the quantity sign times
                                            ' the price sign. For example, quantity -1 and price 1
                                            ' give -1, so a positive amount is flagged; -1 times
                                            ' -1 gives 1, so a negative amount is flagged.
                                            Select Case m_Denku(iDenkuIdx).SUR_FUGO * m_Denku(iDenkuIdx).TANKA_FUGO

                                                Case 1

                                                    strKingakuFugo = "+"
                                                    If blnEditable_JYU_KIN = True Then
                                                        If m_NskNew.Bd(iDanNo).KIN < 0 Then
                                                            blnErr = True
                                                        End If
                                                    End If

                                                Case Else

                                                    strKingakuFugo = "-"
                                                    If blnEditable_JYU_KIN = True Then
                                                        If m_NskNew.Bd(iDanNo).KIN > 0 Then
                                                            blnErr = True
                                                        End If
                                                    End If

                                            End Select

                                        Case Else

                                            strKingakuFugo = "0"
                                            If blnEditable_JYU_KIN = True Then
                                                If m_NskNew.Bd(iDanNo).KIN <> 0 Then
                                                    blnErr = True
                                                End If
                                            End If

                                    End Select

                                End If

                            End If

                            ' Sign violations are warnings, not hard errors. The editor is moved
                            ' to field 1 of the line and the user is asked once, with the expected
                            ' signs and the line number shown.
                            If blnErr = True Then

                                PO_ErrRow = i + m_SpdInfo.Fld(1).Dan
                                PO_ErrCol = m_SpdInfo.Fld(1).Retu

                                '----------------------------------------------
                                Me.Enabled = True
                                HideEditor(False)
                                ItemSpread.Focus()
                                ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                                '----------------------------------------------

                                If Trim(m_NskNew.Bd(iDanNo).DENKU_CD) <> "713" Then
                                    ' Non-713 lines show all three expected signs; the 713 variant
                                    ' below shows only the unit-price sign, because only that was
                                    ' checked.
                                    iRet = MessageBox.Show("伝区が " & m_Denku(iDenkuIdx).DENKU_RM & " の場合、通常は" & ControlChars.CrLf & ControlChars.CrLf & _
                                                    "   員数･重量･延べ長さ＝ " & strSurFugo & " 、単価＝ " & strTankaFugo & " 、金額＝ " & strKingakuFugo & ControlChars.CrLf & ControlChars.CrLf & _
                                                    "で入力しておく必要があります。（行No＝" & m_NskNew.Bd(iDanNo).LINE_NO & "）" & ControlChars.CrLf & _
                                                    "このまま続行してもよろしいですか？", _
                                                    C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                Else
                                    iRet = MessageBox.Show("伝区が " & m_Denku(iDenkuIdx).DENKU_RM & " の場合、通常は" & ControlChars.CrLf & ControlChars.CrLf & _
                                                    "   単価＝ " & strTankaFugo & ControlChars.CrLf & ControlChars.CrLf & _
                                                    "で入力しておく必要があります。（行No＝" & m_NskNew.Bd(iDanNo).LINE_NO & "）" & ControlChars.CrLf & _
                                                    "このまま続行してもよろしいですか？", _
                                                    C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                End If


                                '----------------------------------------------
                                Me.Enabled = False
                                '----------------------------------------------

                                If iRet = System.Windows.Forms.DialogResult.Yes Then
                                    ' Yes clears the error and the loop goes on to the next line.
                                    ' No exits with an empty message, so only the focus position
                                    ' reaches the caller.
                                    PO_ErrRow = -1
                                    PO_ErrCol = -1
                                    PO_ErrMsg = ""
                                Else
                                    PO_ErrMsg = ""
                                    Exit Try
                                End If
                            End If

                        End If
                        '2011/04/26 チェック追加 -----END-------

                    End If

                Next

            End With

            ' Runs only after every line has passed. An empty slip is reported at the product cell
            ' of the first line; in non-add modes the message also explains how to delete the slip
            ' instead.
            If m_BdTotal.LineCnt = 0 Then
                PO_ErrRow = 0 + m_SpdInfo.Fld(4).Dan
                PO_ErrCol = m_SpdInfo.Fld(4).Retu
                PO_ErrMsg = "明細を1行以上入力して下さい。"
                If m_Mode <> MyMode.Add_2 Then
                    PO_ErrMsg = PO_ErrMsg & ControlChars.CrLf & ControlChars.CrLf & "伝票を削除したい場合は「取消」ボタンクリック→「削除」ボタンクリックして削除モードで伝票を表示後、「更新」ボタンをクリックしてください" 'V1.03
                End If
                Exit Try
            End If

            '在庫移動時最大行数チェックは行わない 2015.11.13 
            If m_BdTotal.LineCnt > 255 Then
                ' More than 255 lines is rejected, except on processing type 5 (stock transfer,
                ' per the code's comment). The error is placed on field 1 of the last entry in Bd.
                If Me.cboSyoriKbn.SelectedIndex <> 5 Then
                    PO_ErrRow = (m_NskNew.Bd.Count - 1) * m_SpdInfo.DanSuu + m_SpdInfo.Fld(1).Dan
                    PO_ErrCol = m_SpdInfo.Fld(1).Retu
                    PO_ErrMsg = "明細が" & 255 & "行を超えています。"
                    Exit Try
                End If
            End If

            ' Reached only when no check exited early and every warning was accepted.
            ret = 0

        Catch ex As Exception
            ' A fresh StackTrace's frame 0 is this method, so the message ends with the form's
            ' type name and "ValidateSlip" to show where the exception was caught; the return
            ' value stays -255.
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                        New StackTrace().GetFrame(0).GetMethod.Name
        End Try

        ' Callers should test for 0. Any other value means the outputs hold the focus target and,
        ' possibly, a message to show.
        Return ret

    End Function

End Class
