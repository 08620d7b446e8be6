' Loads a list of production-slip detail records into the main spreadsheet and prepares the sheet
' for input. Each record gets a block of DanSuu physical rows, and each value is written at the
' row and column offsets held in m_SpdInfo.Fld(n). While loading, it sets one flag when any
' K_-prefixed value is present and another when any N_-prefixed value is present. After loading it
' applies the screen permissions (delete checkbox, trailing blank row, locking) and moves the
' active cell and editor to the first editable cell. It then compares the two flags with the FK01
' slip settings and returns -255 with an explanatory message when data exists for a row type that
' the settings turn off.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model


Imports MiteRio.SpdComm
Imports MiteRio.SpdComm.genmVirtualState
Imports MiteRio.SpdComm.genmCellState
Imports MiteRio.SpdComm.genmSpdFlags

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

#Region "画面ロード時/画面表示後処理"

#End Region

#Region "スプレッドセット【伝票】"
    ''' <summary>
    '''  スプレッドにデータをセット【リスト版】
    ''' </summary>
    ''' <param name="PI_Bd">明細データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:OK,-255:エラーあり</returns>
    ''' <remarks>リストからのデータ取得がある場合はその処理</remarks>
    Private Function SetSpdFromList(ByVal PI_Bd As List(Of CLS_D61_Prd.gtypPrdBd),
                                    ByRef PO_ErrMsg As String) As Integer
        ' Starts as the error code, so the function returns -255 unless it reaches the success
        ' assignment at the end: an exception, or a settings message, both skip that assignment.
        Dim RtnVal As Integer = -255

        Dim i As Integer
        Dim Dan As Integer
        ' K_data is set by non-zero K_SUNPOU_1-4, K_INSU, K_JUR, K_TANKA or K_KIN, or a non-empty
        ' K_SOUKO_CD; Z_data is set by the matching N_ fields, not by the Z_ fields.
        Dim K_data As Boolean = False
        Dim Z_data As Boolean = False
        Dim strLOT_RENBAN As String

        Try
            ' Cleared first because the settings check near the end appends to this string, and
            ' the test for a non-empty message must not see text passed in by the caller.
            PO_ErrMsg = ""

            ' The sheet is rebuilt from nothing, so SpdAddNewRow(spd1_Main.RowCount) always
            ' appends after the last block and block i starts at physical row i * DanSuu.
            spd1_Main.RowCount = 0

            With m_SpdInfo

                ' An empty list skips the loop; the sheet then holds only the optional blank row
                ' added after the loop, and both flags stay False.
                For i = 0 To PI_Bd.Count - 1
                    '行追加
                    SpdAddNewRow(spd1_Main.RowCount)

                    ' First physical row of this record's block; for example, DanSuu = 2 and i = 3
                    ' give Dan = 6, and a field with .Dan = 1 lands on row 7 in column .Retu.
                    Dan = i * .DanSuu

                    '明細行連番
                    spd1_Main.RowHeader.Cells(Dan, 0).Value = PI_Bd(i).LINE_NO

                    With .Fld(0)
                        ' The Fld(0) checkbox always starts unchecked. It is made editable below
                        ' only when row deletion is permitted.
                        SetCellValue_Boolean(spd1_Main, Dan + .Dan, .Retu, False)
                    End With

                    '品番
                    With .Fld(3)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).HIN_CD)
                    End With


                    '計算書数量
                    With .Fld(20)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_SUNPOU_1)
                        ' Any non-zero K_ dimension marks the record as having component-row data
                        ' for the settings check at the end.
                        If PI_Bd(i).K_SUNPOU_1 <> 0 Then K_data = True
                    End With
                    With .Fld(21)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_SUNPOU_2)
                        If PI_Bd(i).K_SUNPOU_2 <> 0 Then K_data = True
                    End With
                    With .Fld(22)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_SUNPOU_3)
                        If PI_Bd(i).K_SUNPOU_3 <> 0 Then K_data = True
                    End With
                    With .Fld(23)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_SUNPOU_4)
                        If PI_Bd(i).K_SUNPOU_4 <> 0 Then K_data = True
                    End With
                    With .Fld(7)
                        ' The Z_ dimensions are written but, unlike the K_ and N_ dimensions, set
                        ' neither flag.
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Z_SUNPOU_1)
                    End With
                    With .Fld(8)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Z_SUNPOU_2)
                    End With
                    With .Fld(9)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Z_SUNPOU_3)
                    End With
                    With .Fld(10)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Z_SUNPOU_4)
                    End With
                    With .Fld(32)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).N_SUNPOU_1)
                        ' N_ values raise Z_data, which feeds the receipt-row check at the end.
                        If PI_Bd(i).N_SUNPOU_1 <> 0 Then Z_data = True
                    End With
                    With .Fld(33)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).N_SUNPOU_2)
                        If PI_Bd(i).N_SUNPOU_2 <> 0 Then Z_data = True
                    End With
                    With .Fld(34)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).N_SUNPOU_3)
                        If PI_Bd(i).N_SUNPOU_3 <> 0 Then Z_data = True
                    End With
                    With .Fld(35)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).N_SUNPOU_4)
                        If PI_Bd(i).N_SUNPOU_4 <> 0 Then Z_data = True
                    End With

                    '品名1
                    With .Fld(4)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).HIN_NM1)
                    End With
                    '規格
                    With .Fld(42)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).KIKAKU)
                    End With
                    ' Warehouse cells are filled only when warehouse use is enabled. Otherwise
                    ' these cells keep the contents given by SpdAddNewRow, and the two warehouse
                    ' codes cannot raise either flag.
                    If FK01.gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        '材料倉庫
                        With .Fld(18)
                            SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_SOUKO_CD)
                            If PI_Bd(i).K_SOUKO_CD <> "" Then K_data = True
                        End With
                        With .Fld(19)
                            SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_SOUKO_RM)
                        End With
                        '在庫品倉庫
                        With .Fld(5)
                            SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Z_SOUKO_CD)
                        End With
                        With .Fld(6)
                            SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Z_SOUKO_RM)
                        End With
                        '入庫品倉庫
                        With .Fld(30)
                            SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).N_SOUKO_CD)
                            If PI_Bd(i).N_SOUKO_CD <> "" Then Z_data = True
                        End With
                        With .Fld(31)
                            SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).N_SOUKO_RM)
                        End With
                    End If
                    'LOT NO.
                    With .Fld(1)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).LOT_NO)
                    End With

                    '連番
                    If PI_Bd(i).LOT_RENBAN = 0 Then
                        strLOT_RENBAN = ""
                    Else
                        ' Relies on the implicit number-to-string conversion that Option Strict
                        ' Off allows.
                        strLOT_RENBAN = PI_Bd(i).LOT_RENBAN
                    End If

                    With .Fld(2)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, strLOT_RENBAN)
                    End With

                    'k_内数
                    With .Fld(12)                     '被プレス部品の内数　0627
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_KOUSEI_INSU)
                    End With
                    '実数
                    With .Fld(25)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_INSU)
                        If PI_Bd(i).K_INSU <> 0 Then K_data = True
                    End With
                    '被プレス部品の内数
                    With .Fld(13)                     '在庫品の内数　0627
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Z_INSU)
                    End With
                    '中間品の内数
                    With .Fld(37)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).N_INSU)
                        If PI_Bd(i).N_INSU <> 0 Then Z_data = True
                    End With

                    '単位
                    With .Fld(45)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).TANI_NM)
                    End With

                    '材料重量
                    With .Fld(26)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_JUR)
                        If PI_Bd(i).K_JUR <> 0 Then K_data = True
                    End With
                    '在庫品重量
                    With .Fld(14)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Z_JUR)
                    End With
                    '中間品重量
                    With .Fld(38)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).N_JUR)
                        If PI_Bd(i).N_JUR <> 0 Then Z_data = True
                    End With

                    '材料単毛区分
                    With .Fld(27)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_G_TANKA_KBN)
                    End With
                    '在庫品単毛区分
                    With .Fld(15)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Z_G_TANKA_KBN)
                    End With
                    '中間品単毛区分
                    With .Fld(39)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).N_G_TANKA_KBN)
                    End With

                    '材料単価
                    With .Fld(28)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_TANKA)
                        If PI_Bd(i).K_TANKA <> 0 Then K_data = True
                    End With
                    '在庫品単価
                    With .Fld(16)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Z_TANKA)
                    End With
                    '中間品単価
                    With .Fld(40)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).N_TANKA)
                        If PI_Bd(i).N_TANKA <> 0 Then Z_data = True
                    End With

                    '材料金額
                    With .Fld(29)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_KIN)
                        If PI_Bd(i).K_KIN <> 0 Then K_data = True
                    End With
                    '在庫品金額
                    With .Fld(17)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Z_KIN)
                    End With
                    '中間品金額
                    With .Fld(41)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).N_KIN)
                        If PI_Bd(i).N_KIN <> 0 Then Z_data = True
                    End With

                    '備考
                    With .Fld(43)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).BIKOU)
                    End With

                    '仕入先CD
                    With .Fld(51)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).SIRSK_CD)
                    End With

                    '仕入先名
                    With .Fld(44)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).SIRSK_RM)
                    End With

                    'チェック列
                    With .Fld(47)
                        ' CHECK_MK is written straight into the check column's Boolean cell.
                        SetCellValue_Boolean(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).CHECK_MK)
                    End With

                    'ソートシーケンス
                    With .Fld(49)
                        ' The HIN_SYU_CD value goes into the Fld(49) column, which the label marks
                        ' as the sort sequence.
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).HIN_SYU_CD)
                    End With

                    '品種名
                    With .Fld(46)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).HIN_SYU_RM)
                    End With

                    '品種分類(テーブル非表示だが元データ保持)
                    With .Fld(50)
                        SetCellValue_Integer(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).HIN_SYU_BNR)
                    End With

                    '単位重量(k)
                    With .Fld(24)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).K_TANI_JUR)
                    End With

                    '単位重量(z)
                    With .Fld(11)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Z_TANI_JUR)
                    End With

                    '単位重量(N)
                    With .Fld(36)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).N_TANI_JUR)
                    End With

                    'メニューシーケンス(明細順変更で必要)
                    With .Fld(48)
                        ' MEI_SEQ is kept per row so that reordering the detail lines keeps each
                        ' line's sequence.
                        SetCellValue_Integer(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).MEI_SEQ)
                    End With

                    'GV_SUR_KOU_HIJYU
                    With .Fld(67)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Kou_HIJYU)
                    End With

                    'GV_HYO_METUKE
                    With .Fld(68)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hyo_METUKE)
                    End With

                    '品目事業CD
                    With .Fld(52)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_JIGYOU_CD)
                    End With

                    '重量品なし・少量管理あり
                    With .Fld(64)
                        SetCellValue_Integer(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_JUR_HSU_FL)
                    End With
                    'LOT管理なし・ロット管理あり
                    With .Fld(63)
                        SetCellValue_Integer(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_LOT_FL)
                    End With
                    '在庫管理しない・現品限り・在庫管理する
                    With .Fld(53)
                        SetCellValue_Integer(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_ZAIKO_YOUHI)
                    End With
                    '原価方法 平均原価・ＦＩＦＯ原価・売価還元法
                    With .Fld(54)
                        SetCellValue_Integer(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_GENKA_HOU)
                    End With
                    'S.U.R管理なし・S.U.R管理あり
                    With .Fld(55)
                        SetCellValue_Integer(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_SUR_KANRI_KBN)
                    End With
                    '管数量フリー・管数量固定（管数量なし）
                    With .Fld(56)
                        SetCellValue_Integer(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_KNG_HSU_FL)
                    End With
                    '工種コード
                    With .Fld(65)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_KOUSYU_CD)
                    End With
                    '形状コード
                    With .Fld(66)
                        SetCellValue_String(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_KEIJOU_CD)
                    End With
                    '重量計算対象（重量測定用アイテム）
                    With .Fld(69)
                        SetCellValue_Integer(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Kei_JUR_KEI_FL)
                    End With
                    '売上返品数量平均単価 抜き
                    With .Fld(59)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_SUR_HGEN_TNK_NUKI)
                    End With
                    '重量品の返品平均単価 抜き
                    With .Fld(60)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_JUR_HGEN_TNK_NUKI)
                    End With
                    'S.U.R返品時在庫単価
                    With .Fld(61)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_SUR_ZAI_TNK)
                    End With
                    'パレット在庫単価
                    With .Fld(62)
                        SetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu, PI_Bd(i).Hin_JUR_ZAI_TNK)
                    End With

                    ' With delete permission, the Fld(0) checkbox is unlocked and marked editable
                    ' (passing Color.Empty) after the other cells are filled, so the user can tick
                    ' rows for deletion.
                    If m_GamenKyoka.RowDel = True Then
                        With .Fld(0)
                            spd1_Main.Cells(Dan + .Dan, .Retu).Locked = False
                            SetCellState_Editable(spd1_Main, Dan + .Dan, .Retu, True, Color.Empty)
                        End With
                    End If

                    'セル属性情報再セット
                    SpdSetCellState_OneLine(Dan)

                Next

                '行追加入力の場合のみ
                If m_GamenKyoka.RowAdd Then
                    '行追加
                    SpdAddNewRow(spd1_Main.RowCount)
                End If

                ' Without edit permission, every displayed column of every row is locked and set
                ' to UnEditable_Skip. This includes the blank row just added.
                If Not m_GamenKyoka.EditValue Then
                    With spd1_Main
                        ' Guards the range call, because with no rows the end row would be -1.
                        If .RowCount > 0 Then
                            .Cells(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                            SetCellState(spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, genmCellState.UnEditable_Skip)
                        End If
                    End With
                End If

                ' Cursor positioning and opening the editor happen only when the sheet has at
                ' least one row.
                If spd1_Main.RowCount > 0 Then
                    With spd1
                        Dim r As Integer = 0
                        Dim c As Integer = 0
                        With .ActiveSheet
                            ' Moves to the first cell outside the frozen area; for example, 0
                            ' frozen rows and 2 frozen columns give cell (0, 2).
                            If .FrozenRowCount > 0 Then
                                r = .FrozenRowCount
                            End If
                            If .FrozenColumnCount > 0 Then
                                c = .FrozenColumnCount
                            End If
                            .SetActiveCell(r, c)
                        End With
                        ' Scrolls so the active cell is at the top-left of the view.
                        .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                    End With

                    With spd1

                        ' Searches from (0, 0) for the next editable cell. The next two lines then
                        ' use m_curRow and m_curCol as the active cell, so this search decides
                        ' where input starts and overrides the frozen-area position set above.
                        SearchNextCell(m_SpdInfo, spd1.ActiveSheet, 0, 0, SearchDirection.NextEditableNoSkip, m_curRow, m_curCol)

                        ' The same row and column are passed to ShowEditor below, so the editor
                        ' opens on the cell that is made active here.
                        spd1.ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                        spd1.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                    End With

                    'エディットオープン
                    ShowEditor(m_curRow, m_curCol, False, False)

                End If

            End With


            '構成品行にデータが入っている場合は入力不可のため、その旨のメッセージを表示する。要望№2024  20170726
            If FK01.gkinoPRD_INPUT_KOU_ROW = False And K_data = True Then
                ' Component-row data exists while the setting that allows component rows is off.
                ' The message tells the user to close the slip and turn that setting on.
                PO_ErrMsg = "構成品行にデータが登録されています。" & vbCrLf &
                            "一旦この伝票を終了し、" & vbCrLf &
                            "[システム管理]→[伝票機能設定]→[生産]の「材料とは別に構成品や加工費を入力する」のチェックをONにしてから生産入力を開始してください。" & vbCrLf & vbCrLf
            End If
            If FK01.gkinoPRD_INPUT_NYU_ROW = False And Z_data = True Then
                ' Appended rather than assigned, so when both row types have data the user sees
                ' both instructions, separated by the blank lines that end the first message.
                PO_ErrMsg = PO_ErrMsg &
                            "入庫行にデータが登録されています。" & vbCrLf &
                            "一旦この伝票を終了し、" & vbCrLf &
                            "[システム管理]→[伝票機能設定]→[生産]の「端材入庫の明細を入力する」のチェックをONにしてから生産入力を開始してください。"
            End If
            ' A non-empty message jumps past the success assignment. The function then returns
            ' -255 even though the grid has already been filled.
            If PO_ErrMsg <> "" Then
                GoTo STP_END
            End If

            ' Reached only when no exception occurred and neither settings conflict was found.
            RtnVal = 0

        Catch ex As System.Exception
            ' Frame 0 of a new StackTrace is this method, so the message combines the exception
            ' text with the declaring type and the method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        End Try

' Shared exit for the settings-conflict jump, the exception path and normal completion. All three
' return whatever RtnVal holds at that point.
STP_END:
        Return RtnVal

    End Function
#End Region

#Region "未使用"
#End Region

End Class
