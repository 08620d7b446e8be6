' Shows one production record's update history on this form and offers a slip-number picker over
' production records. ShowSansyoForDenNo turns FK03PRD records into FK05 column styles and rows,
' then passes them to FK05.ShowSansyo with PO_SelIdx as the selection result. RefreshRireki shows
' the entry m_Rireki(m_nRirekiPos) in the header controls and calls SetSpdFromList to fill the
' body grid. It then sets the position, log kind and navigation-button emphasis. Each function
' returns 0 on success and -255 on failure. The two refresh functions return errors through
' PO_ErrMsg for the caller to show, while the picker shows its own message box.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class ProductionHistoryForm
    Inherits FRM_COM01_001

    '******************************************************************************
    '作  成  日  :  2023/04/18
    '機能_処理概要  :  FK03PRD参照共通出力
    '備        考  :
    '▽------------- 変更履歴 ------------------------------------------------------
    '******************************************************************************
    Private Function ShowSansyoForDenNo(ByVal PI_DataLst As List(Of FK03PRD.gtypFK03PRD), ByRef PO_SelIdx As Integer) As Integer
        '******************************************************************************
        'ファンクション名     :  ShowSansyoForDenNo
        '機能_処理概要     :  FK03PRD参照共通出力
        '作成日      : 2023/04/18
        '備          考   : 
        '▽変更履歴▽---------------------------------------
        '******************************************************************************
        Dim RtnCd As Integer = -255
        ' Only the Catch block sets this. A non-empty value is the sole trigger for the message
        ' box in Finally.
        Dim sMsg As String = ""
        Dim t As FK05.gtypFK05ColStyles
        Dim lstData As List(Of FK05.gtypFK05Data)
        Dim DtlData As FK05.gtypFK05Data

        t = New FK05.gtypFK05ColStyles
        lstData = New List(Of FK05.gtypFK05Data)
        DtlData = New FK05.gtypFK05Data

        Try
            ' Reset first so that the caller sees 0 if a step fails before FK05.ShowSansyo runs.
            PO_SelIdx = 0

            'ＳＰＲデータ設定
            t.Initialize()

            ' Three columns are frozen in the picker grid. Reordering or inserting columns below
            ' changes which ones stay fixed.
            t.FrozenColCnt = 3  '固定列数
            With t.Col_0
                .Title = "データNo"
                .HAlign = CellHorizontalAlignment.Right
                ' Zero width with Visible left True puts the data number in every picker row
                ' without showing it.
                .Width = 0
                .Visible = True
            End With
            '
            With t.Col_1
                .Title = "伝票No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            With t.Col_2
                .Title = "生産日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With t.Col_3
                .Title = "受注No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            With t.Col_4
                .Title = "完成品名１"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With t.Col_5
                .Title = "完成品名２"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With t.Col_6
                .Title = "担当者略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With

            With lstData
                .Clear()
                ' One picker row is added per input record, in the same order, so row positions
                ' match PI_DataLst positions. An empty input list gives the picker no rows.
                For ii As Integer = 0 To PI_DataLst.Count - 1
                    ' The same DtlData variable is filled for every record. Initialize clears any
                    ' values left over from the previous record before the new fields are copied
                    ' in.
                    DtlData.Initialize()
                    DtlData.Fld_0 = PI_DataLst(ii).DATA_NO
                    DtlData.Fld_1 = PI_DataLst(ii).DEN_NO
                    DtlData.Fld_2 = PI_DataLst(ii).DEN_YMD
                    ' Only a date string of exactly eight characters is reformatted with slashes.
                    ' Any other length, including empty, is shown as stored.
                    If DtlData.Fld_2.Length = 8 Then DtlData.Fld_2 = ToYMDFormat(DtlData.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    DtlData.Fld_3 = PI_DataLst(ii).JYU_NO
                    DtlData.Fld_4 = PI_DataLst(ii).KANSEIHIN_NM1
                    DtlData.Fld_5 = PI_DataLst(ii).KANSEIHIN_NM2
                    DtlData.Fld_6 = PI_DataLst(ii).TAN_RM
                    .Add(DtlData)
                Next
            End With
            ' A nonzero result leaves RtnCd at -255 and sMsg empty. In that case the function
            ' returns failure without showing a message box.
            If FK05.ShowSansyo(Me, "伝票No", t, lstData, PO_SelIdx, False) <> 0 Then Exit Try


            RtnCd = 0

        Catch ex As Exception
            ' Frame 0 of a fresh stack trace is this function, so the message names this class and
            ' ShowSansyoForDenNo.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sMsg = ex.Message() + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        Finally
            ' The message box appears only for exceptions. Title and icon match the other messages
            ' on this screen.
            If sMsg <> "" Then MessageBox.Show(sMsg, "生産更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        ' Returns 0 only if the picker call returned 0. Otherwise it returns -255.
        Return RtnCd
    End Function

    '******************************************************************************
    '作  成  日  :  2023/04/18
    '機能_処理概要  :  共通処理サブルーチン
    '備        考  :
    '▽------------- 変更履歴 ------------------------------------------------------
    '******************************************************************************

    Private Function RefreshRireki(ByRef PO_ErrMsg As String) As Integer
        '******************************************************************************
        'ファンクション名   :  RefreshRireki
        '機能_処理概要    :  現在位置の履歴を表示する
        '作成日        : 2023/04/18
        '変更履歴      :
        '******************************************************************************
        Dim RtnCd As Integer = -255

        Try
            ' Cleared first so that a successful call always returns an empty message.
            PO_ErrMsg = ""

            ' Requires m_nRirekiPos to lie within 0 to m_Rireki.Count - 1. An out-of-range
            ' position throws, and the Catch block turns that into -255 with the exception text in
            ' PO_ErrMsg.
            With m_Rireki(m_nRirekiPos)

                'ヘッダページの値設定
                SlipDateLabel.Text = ToYMDFormat(.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                lblTanCd.Text = .TAN_CD
                lblTanRm.Text = .TAN_RM
                BusinessNameLabel.Text = .JIGYOU_RM
                ' A line number of 0 (no order line) clears the label. Otherwise it reads
                ' JYU_NO, then a hyphen, then the line number, for example "12345-3".
                If .JYU_LINE_NO <> 0 Then
                    lblJyuNo_LineNo.Text = .JYU_NO & "-" & .JYU_LINE_NO
                Else
                    lblJyuNo_LineNo.Text = ""
                End If

                ' A state other than these three checks no radio button. The buttons then keep
                ' whatever the previously shown entry set.
                Select Case .PRD_STATE
                    Case FKDef.genmPrdState.Mi
                        radPrdState_Mi.Checked = True
                    Case FKDef.genmPrdState.Start
                        radPrdState_Start.Checked = True
                    Case FKDef.genmPrdState.Finish
                        radPrdState_Finish.Checked = True
                End Select

                PlannedDateLabel.Text = ToYMDFormat(.YOTEI_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                lblStartYmd.Text = ToYMDFormat(.START_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                lblEndYmd.Text = ToYMDFormat(.END_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                lblSoukoCd.Text = .SOUKO_CD
                lblSoukoRm.Text = .SOUKO_RM
                LotNoLabel.Text = .Hd_LOT_NO
                lblLotRenban.Text = .Hd_LOT_RENBAN
                AmountLabel.Text = Format(.Hd_KIN, gstrFmtSunpouSyosuDisp)
                FractionLabel1.Text = Format(.Hd_SUNPOU_1, gstrFmtSunpouSyosuDisp)
                FractionLabel2.Text = Format(.Hd_SUNPOU_2, gstrFmtSunpouSyosuDisp)
                FractionLabel3.Text = Format(.Hd_SUNPOU_3, gstrFmtSunpouSyosuDisp)
                FractionLabel4.Text = Format(.Hd_SUNPOU_4, gstrFmtSunpouSyosuDisp)
                lblTaniJur.Text = Format(.Hd_TANI_JUR, gstrFmtTaniJurSyosuDisp)
                lblInsu.Text = Format(.Hd_INSU, gstrFmtSurSyosuDisp)
                QuantityLabel.Text = Format(.Hd_JUR, gstrFmtJurSyosuDisp)


                lblTankaInsu.Text = Format(.Hd_TANKA_INSU, gstrFmtTankaSyosuDisp)
                lblTankaJur.Text = Format(.Hd_TANKA_JUR, gstrFmtTankaSyosuDisp)

                ' g_sMemo keeps the memo exactly as stored. The label below gets a trimmed,
                ' single-line copy.
                g_sMemo = .MEMO
                ' A memo of only spaces or line breaks counts as empty: the button says none and
                ' uses the off colour.
                If .MEMO.Trim() = "" Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                ' Each CR and each LF becomes one space, so a CRLF pair becomes two spaces. The
                ' memo then fits on one label line.
                lblMemo.Text = .MEMO.Trim().Replace(vbCr, " ").Replace(vbLf, " ")

            End With

            With m_Rireki(m_nRirekiPos)
                ' The body grid is filled only after the header. If it fails, Exit Try keeps the
                ' callee's PO_ErrMsg and returns -255, while the header already shows the new
                ' entry and the footer still shows the old one.
                If SetSpdFromList(.Bd, PO_ErrMsg) <> 0 Then Exit Try
            End With

            ' The internal position is zero-based but displayed from 1: position 0 shows as 1.
            lblRirekiPos.Text = m_nRirekiPos + 1
            InputStaffNameLabel.Text = m_Rireki(m_nRirekiPos).INPMAN_RM
            MaintenanceDateLabel.Text = m_Rireki(m_nRirekiPos).MNT_YMD
            With lblLogFl
                ' Unknown log kinds get the (不明) text in black, so the label never keeps the
                ' previous entry's kind.
                Select Case m_Rireki(m_nRirekiPos).LOG_FL
                    Case FKDef.genmLogKbn.Insert
                        .Text = "新規"
                        .ForeColor = Color.Green
                    Case FKDef.genmLogKbn.Update
                        .Text = "修正後"
                        .ForeColor = Color.Blue
                    Case FKDef.genmLogKbn.Delete
                        .Text = "削除前"
                        .ForeColor = Color.Red
                    Case FKDef.genmLogKbn.Current
                        .Text = "現在"
                        .ForeColor = Color.Black
                    Case Else
                        .Text = "(不明)"
                        .ForeColor = Color.Black
                End Select
            End With

            ' A bold font marks a direction in which a move is possible. With three entries at
            ' position 0, First and Previous are plain and Next and Last are bold.
            If m_nRirekiPos > 0 Then
                btnMoveFirst.Font = m_fntBold
                btnMovePrevious.Font = m_fntBold
            Else
                btnMoveFirst.Font = m_fntUnBold
                btnMovePrevious.Font = m_fntUnBold
            End If

            ' At position 2 of three entries, 2 is not less than 2, so Next and Last go plain. A
            ' single entry leaves all four buttons plain.
            If m_nRirekiPos < m_Rireki.Count - 1 Then
                btnMoveLast.Font = m_fntBold
                btnMoveNext.Font = m_fntBold
            Else
                btnMoveLast.Font = m_fntUnBold
                btnMoveNext.Font = m_fntUnBold
            End If
            ' These two labels are written last. If an exception occurs earlier in the method,
            ' they still show the previously displayed entry.
            MaintenanceProgramIdLabel.Text = m_Rireki(m_nRirekiPos).MNT_PG_ID
            MaintenancePcNameLabel.Text = m_Rireki(m_nRirekiPos).MNT_PC_NM

            ' Success is reported only after the header, the body grid and the footer have all
            ' been written.
            RtnCd = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

        Return RtnCd
    End Function

    ''' <summary>
    ''' Writes each body record into spd1_Main using the row and column layout held in m_SpdInfo.
    ''' Rows are sized first, then every field is placed cell by cell. Returns 0 on success, or -255
    ''' with PO_ErrMsg set.
    ''' </summary>
    Private Function SetSpdFromList(ByVal PI_Bd As List(Of BodyRecord), ByRef PO_ErrMsg As String) As Integer
        '******************************************************************************
        'ファンクション名   :  SetSpdFromList
        '機能_処理概要    :  Bdを表示する
        '作成日        : 2023/04/18
        '変更履歴      :
        '******************************************************************************
        Dim RtnCd As Integer = -255
        ' Grid row where the current record's block of rows begins.
        Dim RowOrg As Integer

        Try
            PO_ErrMsg = ""

            ' Rows are resized before any cell is written. A nonzero result stops here with the
            ' resize routine's message, and no cells are touched.
            If SpdResizeRowCount(PO_ErrMsg) <> 0 Then Exit Try

            ' Each record takes DanSuu grid rows. Field k goes to row RowOrg + Fld(k).Dan and
            ' column Fld(k).Retu. With DanSuu 2, record 3 starts at row 6, and a field with Dan 1
            ' lands on row 7. Fld indexes 0 to 47 must match the field order used below.
            With m_SpdInfo

                ' 明細データ設定
                For ii As Integer = 0 To PI_Bd.Count - 1

                    'Dimension 計算
                    RowOrg = ii * .DanSuu

                    'Line_No
                    spd1_Main.RowHeader.Cells(RowOrg, 0).Value = PI_Bd(ii).LINE_NO

                    'HIN_CD
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(0).Dan, .Fld(0).Retu, PI_Bd(ii).HIN_CD, False)
                    'HIN_NM
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(1).Dan, .Fld(1).Retu, PI_Bd(ii).HIN_NM, False)
                    'LOT_NO
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(2).Dan, .Fld(2).Retu, PI_Bd(ii).LOT_NO, False)

                    'LOT_RENBAN
                    Dim SetVal As Integer = PI_Bd(ii).LOT_RENBAN
                    ' A lot serial of zero is not written. That cell keeps whatever it held after
                    ' the resize instead of showing 0.
                    If SetVal <> 0 Then
                        ' The integer serial is passed to the string cell setter, so it appears as
                        ' text in that cell.
                        SetCellValue_String(spd1_Main,
                                            RowOrg + .Fld(3).Dan, .Fld(3).Retu, SetVal, False)
                    End If

                    'Z_SOUKO_CD
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(4).Dan, .Fld(4).Retu, PI_Bd(ii).Z_SOUKO_CD, False)

                    'K_SOUKO_CD
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(5).Dan, .Fld(5).Retu, PI_Bd(ii).K_SOUKO_CD, False)

                    'N_SOUKO_CD
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(6).Dan, .Fld(6).Retu, PI_Bd(ii).N_SOUKO_CD, False)

                    'Z_SOUKO_RM
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(7).Dan, .Fld(7).Retu, PI_Bd(ii).Z_SOUKO_RM, False)

                    'K_SOUKO_RM
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(8).Dan, .Fld(8).Retu, PI_Bd(ii).K_SOUKO_RM, False)

                    'N_SOUKO_RM
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(9).Dan, .Fld(9).Retu, PI_Bd(ii).N_SOUKO_RM, False)

                    'KIKAKU
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(10).Dan, .Fld(10).Retu, PI_Bd(ii).KIKAKU, False)
                    'Z_SUNPOU_1
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(11).Dan, .Fld(11).Retu, PI_Bd(ii).Z_SUNPOU_1, False)

                    'K_SUNPOU_1
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(12).Dan, .Fld(12).Retu, PI_Bd(ii).K_SUNPOU_1, False)

                    'N_SUNPOU_1
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(13).Dan, .Fld(13).Retu, PI_Bd(ii).N_SUNPOU_1, False)

                    'Z_SUNPOU_2
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(14).Dan, .Fld(14).Retu, PI_Bd(ii).Z_SUNPOU_2, False)

                    'K_SUNPOU_2
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(15).Dan, .Fld(15).Retu, PI_Bd(ii).K_SUNPOU_2, False)

                    'N_SUNPOU_2
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(16).Dan, .Fld(16).Retu, PI_Bd(ii).N_SUNPOU_2, False)

                    'Z_SUNPOU_3
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(17).Dan, .Fld(17).Retu, PI_Bd(ii).Z_SUNPOU_3, False)

                    'K_SUNPOU_3
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(18).Dan, .Fld(18).Retu, PI_Bd(ii).K_SUNPOU_3, False)

                    'N_SUNPOU_3
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(19).Dan, .Fld(19).Retu, PI_Bd(ii).N_SUNPOU_3, False)

                    'Z_SUNPOU_4
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(20).Dan, .Fld(20).Retu, PI_Bd(ii).Z_SUNPOU_4, False)

                    'K_SUNPOU_4
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(21).Dan, .Fld(21).Retu, PI_Bd(ii).K_SUNPOU_4, False)

                    'N_SUNPOU_4
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(22).Dan, .Fld(22).Retu, PI_Bd(ii).N_SUNPOU_4, False)

                    'Z_TANI_JUR
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(23).Dan, .Fld(23).Retu, PI_Bd(ii).Z_TANI_JUR, False)


                    'K_TANI_JUR
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(24).Dan, .Fld(24).Retu, PI_Bd(ii).K_TANI_JUR, False)

                    'N_TANI_JUR
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(25).Dan, .Fld(25).Retu, PI_Bd(ii).N_TANI_JUR, False)

                    'K_KOUSEI_INSU
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(26).Dan, .Fld(26).Retu, PI_Bd(ii).K_KOUSEI_INSU, False)

                    'Z_INSU 
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(27).Dan, .Fld(27).Retu, PI_Bd(ii).Z_INSU, False)

                    'K_INSU
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(28).Dan, .Fld(28).Retu, PI_Bd(ii).K_INSU, False)

                    'N_INSU
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(29).Dan, .Fld(29).Retu, PI_Bd(ii).N_INSU, False)
                    'Z_JUR
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(30).Dan, .Fld(30).Retu, PI_Bd(ii).Z_JUR, False)


                    'K_JUR
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(31).Dan, .Fld(31).Retu, PI_Bd(ii).K_JUR, False)

                    'N_JUR
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(32).Dan, .Fld(32).Retu, PI_Bd(ii).N_JUR, False)

                    'Z_G_TANKA_KBN
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(33).Dan, .Fld(33).Retu, PI_Bd(ii).Z_G_TANKA_KBN, False)

                    'K_G_TANKA_KBN
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(34).Dan, .Fld(34).Retu, PI_Bd(ii).K_G_TANKA_KBN, False)

                    'N_G_TANKA_KBN
                    SetCellValue_String(spd1_Main,
                                        RowOrg + .Fld(35).Dan, .Fld(35).Retu, PI_Bd(ii).N_G_TANKA_KBN, False)

                    'Z_TANKA
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(36).Dan, .Fld(36).Retu, PI_Bd(ii).Z_TANKA, False)


                    'K_TANKA
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(37).Dan, .Fld(37).Retu, PI_Bd(ii).K_TANKA, False)

                    'N_TANKA
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(38).Dan, .Fld(38).Retu, PI_Bd(ii).N_TANKA, False)

                    'Z_KIN
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(39).Dan, .Fld(39).Retu, PI_Bd(ii).Z_KIN, False)

                    'K_KIN
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(40).Dan, .Fld(40).Retu, PI_Bd(ii).K_KIN, False)


                    'N_KIN
                    SetCellValue_Decimal(spd1_Main,
                                         RowOrg + .Fld(41).Dan, .Fld(41).Retu, PI_Bd(ii).N_KIN, False)

                    'BIKOU
                    SetCellValue_String(spd1_Main,
                                     RowOrg + .Fld(42).Dan, .Fld(42).Retu, PI_Bd(ii).BIKOU, False)

                    'SIRSK_CD
                    SetCellValue_String(spd1_Main,
                                     RowOrg + .Fld(43).Dan, .Fld(43).Retu, PI_Bd(ii).SIRSK_CD, False)

                    'SIRSK_RM
                    SetCellValue_String(spd1_Main,
                                     RowOrg + .Fld(44).Dan, .Fld(44).Retu, PI_Bd(ii).SIRSK_RM, False)

                    'TANI_NM
                    SetCellValue_String(spd1_Main,
                                     RowOrg + .Fld(45).Dan, .Fld(45).Retu, PI_Bd(ii).TANI_NM, False)

                    'HIN_SYU_RM
                    SetCellValue_String(spd1_Main,
                                     RowOrg + .Fld(46).Dan, .Fld(46).Retu, PI_Bd(ii).HIN_SYU_RM, False)

                    'CHECK_MK
                    SetCellValue_Integer(spd1_Main,
                                     RowOrg + .Fld(47).Dan, .Fld(47).Retu, PI_Bd(ii).CHECK_MK, False)

                Next

            End With

            ' Reached only after every record's fields have been written without an exception.
            RtnCd = 0
        Catch ex As Exception
            ' Frame 0 is this function, so the message names SetSpdFromList for the caller that
            ' displays PO_ErrMsg.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

        Return RtnCd
    End Function

End Class
