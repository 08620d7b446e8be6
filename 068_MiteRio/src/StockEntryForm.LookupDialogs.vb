' Opens two lookup dialogs for the stock entry form and passes the user's choice back to the
' caller. ShowLotZaikoBox reads one detail entry from spd1_Main and takes the warehouse either
' from that entry or from the header fields. It then runs CalcAllLotZaiko for the item and
' warehouse, and opens the FK13Lot lot-stock lookup in a mode chosen from the transaction code and
' the F3 flag. ShowSansyoForDenNo builds column styles and rows from a slip header list and opens
' the FK05 lookup. Both set their result to -255 at the start, change it to 0 only on success, and
' show any collected error text in a message box from the Finally block.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors

Partial Public Class StockEntryForm


    Inherits FRM_COM01_001

    '画面タイトル表示用

    '************************************************************************************************
    '　タイトル　　ロット在庫数照会
    '
    '　機能　
    '　　　　　　・指定行の明細情報を元にロット在庫照会を表示し、選択されたロットを返す。
    '　戻り値　　Integer    0=正常
    '************************************************************************************************
    Private Function ShowLotZaikoBox(ByVal PI_FirstRow As Integer, ByVal PI_CanSelect As Boolean, ByRef PO_SelLot As FK13Lot.gtypFK13SelLot, ByVal PI_KeyDownF3 As Boolean, _
                                     Optional ByVal PI_SearchLotNo As String = "") As Integer
        ' -255 stays the result on every path that leaves early: a negative return from the stock
        ' calculation, a dialog return other than 0 or 100, or an exception.
        ShowLotZaikoBox = -255
        Dim rtn As Integer
        Dim ErrMsg As String = ""
        Dim Arg As FK13Lot.gtypFK13LotZaikoArg = Nothing

        '明細行タイプのエラー情報
        Dim DenKu As String = ""
        ' Held locally because the same serial number is later copied into two argument fields.
        Dim Lot_Renban As Integer

        Try
            '取得データ初期化
            PO_SelLot.Initialize()
            ' The output and the argument are both reset first, so nothing from a previous lookup
            ' reaches the dialog or the caller.
            Arg.Initialize()

            '===========================================================
            '指定行の明細情報を取得して、ロット在庫照会用の引数へセット
            '===========================================================
            '品コード
            Arg.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
            '寸法1
            Arg.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
            '寸法2
            Arg.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu)
            '寸法3
            Arg.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)
            '寸法4
            Arg.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)
            '品名１
            Arg.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu)
            '品名２
            Arg.HIN_NM2 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(6).Dan, m_SpdInfo.Fld(6).Retu)
            'ロット連番
            Lot_Renban = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu)
            '伝区コード
            DenKu = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu)
            '管理区分
            Arg.SUR_KANRI_KBN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(37).Dan, m_SpdInfo.Fld(37).Retu)
            'あいまい検索用のロットNOスタート
            Arg.SearchLotNo = PI_SearchLotNo
            '（ロットNoあいまい検索用）
            Arg.LotNoAimai = PI_SearchLotNo

            '選択可能かどうか
            Arg.CanSelect = PI_CanSelect

            '処理区分が【出庫】の場合
            If cboSyoriKbn.SelectedIndex = 4 Then
                '出庫元倉庫
                Arg.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu)
                ' The name is read from the same entry as the code, so both describe the entry's
                ' own warehouse rather than the header's.
                Arg.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu)
                '倉庫ロック ※検索用倉庫に左右されないようにロックしない
                Arg.bSearchSoukoLocked = False
            Else
                '<伝区別によって倉庫の設定を変える>
                If DenKu = "711" Then
                    '内部移動入の場合は入庫先倉庫
                    Arg.SOUKO_CD = txtNyuSoukoCd.Text.Trim
                    ' Codes are trimmed, but the names from the labels are passed as they appear.
                    Arg.SOUKO_RM = lblNyuSoukoRm.Text
                ElseIf DenKu = "713" Then
                    '内部移動出の場合は出庫元倉庫
                    Arg.SOUKO_CD = txtSyuSoukoCd.Text.Trim
                    Arg.SOUKO_RM = lblSyuSoukoRm.Text
                    ' Only this transaction code also locks the product search; the other branches
                    ' leave that flag as Initialize set it.
                    Arg.bSearchHinLocked = True
                Else
                    ' Any other code, including an empty one, falls back to the header's source
                    ' warehouse.
                    Arg.SOUKO_CD = txtSyuSoukoCd.Text.Trim
                    Arg.SOUKO_RM = lblSyuSoukoRm.Text
                End If
                'あらかじめセットされた倉庫でロックする
                Arg.bSearchSoukoLocked = True
            End If


            'ロット連番
            Arg.InitSel_LOT_RENBAN = Lot_Renban
            ' The entry's lot serial number serves both as the row preselected in the dialog and
            ' as the current lot value.
            Arg.LOT_RENBAN = Lot_Renban

            ' The slip date is passed as the raw text of the date box, without reformatting.
            Arg.DEN_YMD = txtDenYmd.Text
            Arg.KeyDownF3 = PI_KeyDownF3                                            'F3から呼ばれたのかを保持する

            Arg.DENKU_CD = DenKu

            '全ロット在庫計算
            Dim dt As New DataTable
            ' Stock for the item's lots in the chosen warehouse is calculated before the dialog
            ' opens, and Arg.dtMainSpdInfo is passed along. A negative return ends the method with
            ' -255, and any text left in ErrMsg is then shown by the Finally block.
            rtn = CalcAllLotZaiko(Arg.HIN_CD, Arg.SOUKO_CD, Arg.dtMainSpdInfo, ErrMsg)
            If rtn < 0 Then
                Exit Function
            End If

            '伝区が511,521の場合は、モード1でロット在庫照会を呼ぶ
            If DenKu = "511" Or DenKu = "521" Then
                ' These two codes always use mode 1, however the lookup was opened; the F3 flag
                ' changes the mode only for other codes (2 for F3, otherwise 0).
                rtn = FK13Lot.ShowSansyo(Me, Arg, PO_SelLot, 1, False)

            Else
                'F3で呼ばれたか通常かで表示モードを変えて呼ぶ
                If PI_KeyDownF3 Then
                    '入力時'
                    rtn = FK13Lot.ShowSansyo(Me, Arg, PO_SelLot, 2, False)
                Else
                    '入力時'
                    rtn = FK13Lot.ShowSansyo(Me, Arg, PO_SelLot, 0, False)
                End If
            End If


            'キャンセルの場合
            If rtn <> 0 Then
                ' A return of 100 is passed to the caller unchanged, and every other nonzero value
                ' leaves -255. In both cases the selection is cleared, so the caller never
                ' receives a partly filled lot.
                If rtn = 100 Then
                    '戻るボタン押下返り'
                    ShowLotZaikoBox = 100
                End If
                '取得データ初期化'
                PO_SelLot.Initialize()
                ' Exit Function inside Try still runs Finally, which stays silent unless ErrMsg
                ' already holds text.
                Exit Function
            End If

            ' This is reached only when the dialog itself returned 0.
            ShowLotZaikoBox = 0

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            ' Frame 0 of a trace created here is this method, so the message names this method and
            ' its declaring type, not the place where the exception was thrown.
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                     stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                     stFrame.GetMethod.Name
        Finally
            'エラーがあった場合'
            If ErrMsg <> "" Then
                ' Shown from Finally, so the message appears once, whether the text came from the
                ' catch block or from an earlier call that filled ErrMsg.
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    '************************************************************************************************
    '　機能　　伝票No照会のＳＰＲ@FormへNsk.DLLより取得したデータを設定する
    '　引数　　in）PI_DataLst     Nsk.DLLより取得したデータ
    '          out）PO_SelIdx      選択行
    '　戻り値　Integer            0=正常
    '************************************************************************************************
    Private Function ShowSansyoForDenNo(ByVal PI_DataLst As List(Of CLS_D41_Nsk.gtypNskHd), ByRef PO_SelIdx As Integer) As Integer

        ' As in ShowLotZaikoBox, -255 is kept when the dialog returns nonzero or an exception
        ' occurs; a cancelled dialog shows no message because ErrMsg stays empty.
        ShowSansyoForDenNo = -255
        Dim ErrMsg As String = ""
        Dim ClmStyles As FK05.gtypFK05ColStyles = Nothing                  'カラムスタイル
        Dim DataLst As New List(Of FK05.gtypFK05Data)
        Dim tmpData As FK05.gtypFK05Data = Nothing

        Try
            '初期化
            PO_SelIdx = 0
            ' PO_SelIdx is already 0 at this point, and it still holds 0 if building the list
            ' throws.
            ClmStyles.Initialize()

            '■カラム項目定義'
            ClmStyles.FrozenColCnt = 4
            '先頭列データNo'
            With ClmStyles.Col_0
                ' Column 0 carries the data number with zero width; together with columns 1 to 3
                ' it forms the four frozen columns.
                .Title = "データNo"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 0
                .Visible = True
            End With
            '伝票No'
            With ClmStyles.Col_1
                .Title = "伝票No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 75
                .Visible = True
            End With
            '入出庫日'
            With ClmStyles.Col_2
                .Title = "入出庫日"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 90
                .Visible = True
            End With
            '伝区'
            With ClmStyles.Col_3
                .Title = "伝区"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 50
                .Visible = True
            End With
            '入庫先倉庫'
            With ClmStyles.Col_4
                .Title = "入庫先倉庫"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 85
                .Visible = True
            End With
            '出庫元倉庫'
            With ClmStyles.Col_5
                .Title = "出庫元倉庫"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 85
                .Visible = True
            End With
            '担当者略名'
            With ClmStyles.Col_6
                .Title = "担当者略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 85
                .Visible = True
            End With
            '摘要'
            With ClmStyles.Col_7
                .Title = "摘要１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 150
                ' The remarks column is shown only when the FK01 flag is set, but Fld_7 is filled
                ' for every row regardless.
                .Visible = FK01.gkinoNYUSYUKO_USE_TEKIYOU
            End With

            '■Spreadデータの作成
            With DataLst
                .Clear()
                ' Rows are built in the order of PI_DataLst; an empty list still opens the dialog
                ' with no rows.
                For i As Integer = 0 To PI_DataLst.Count - 1
                    ' Reset for each entry so that no field from the previous entry carries over
                    ' into this row.
                    tmpData.Initialize()

                    tmpData.Fld_0 = PI_DataLst(i).DATA_NO
                    tmpData.Fld_1 = PI_DataLst(i).DEN_NO
                    tmpData.Fld_2 = PI_DataLst(i).DEN_YMD
                    '伝票日付はスラッシュ入りへ'
                    If tmpData.Fld_2.Length = 8 Then
                        ' Only an 8-character value, such as one in yyyymmdd layout, is converted
                        ' to the slash form; any other length, including empty, is shown as
                        ' received.
                        tmpData.Fld_2 = Com06.ToYMDFormat(tmpData.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    tmpData.Fld_3 = PI_DataLst(i).DENKU_RM
                    tmpData.Fld_4 = PI_DataLst(i).NYUSOUKO_RM
                    tmpData.Fld_5 = PI_DataLst(i).SYUSOUKO_RM
                    tmpData.Fld_6 = PI_DataLst(i).TAN_RM

                    '摘要'
                    tmpData.Fld_7 = PI_DataLst(i).TEKI_NM1

                    .Add(tmpData)

                Next
            End With

            '正常終了以外はエラー'
            If FK05.ShowSansyo(Me, "伝票No", ClmStyles, DataLst, PO_SelIdx, False) <> 0 Then Exit Function

            ' 0 is returned only when FK05.ShowSansyo returns 0; any other result exits early with
            ' -255 and no message.
            ShowSansyoForDenNo = 0

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            ' Same error text as in ShowLotZaikoBox: the exception message followed by this
            ' method's type and name.
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                     stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                     stFrame.GetMethod.Name
        Finally
            'エラーがあった場合'
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

End Class
