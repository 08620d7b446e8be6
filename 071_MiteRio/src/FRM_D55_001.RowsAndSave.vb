' Manages the detail grid spd1_Main, where each record spans m_SpdInfo.DanSuu physical rows and
' each field is found by its row offset (Fld(i).Dan) and column (Fld(i).Retu) inside that block.
' The grid methods set which cells of a record can be edited, grey out records whose delete flag
' is on, renumber the row headers and total the quantity of the records still live. The insert,
' update and delete entry points gather and check the screen data, then start bgwKousin with a
' task type and server timestamp in m_BgKousin. Insert and update must call ReadSpdToList,
' ErrCheck_2, ReadHdControlsToStruct and UpdateBdList in that order first. Any path that stops
' before the worker starts instead passes an error result to SubAfterKousinBtn.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine

Imports FkCommon
Imports FkCommon.Util
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D55_001
    Inherits FRM_COM01_001

#Region "定数 - 共通"
#End Region

#Region "グローバル変数 - 共通"
#End Region

#Region "コントロール"
#End Region

#Region "Form[C]"
    ''==========================================================================================
    ''' <summary>
    ''' スプレッド 行追加
    ''' </summary>
    ''' <param name="PI_RowPos"></param>
    ''' <remarks></remarks>
    Private Sub SpdAddNewRow(ByVal PI_RowPos As Integer)
        ' Most methods here use this pattern. Catch builds a message from the exception text plus
        ' the current method's declaring type and name (StackTrace frame 0). Finally shows it only
        ' when it is non-empty, so a normal run stays silent.
        Dim strErrmsg As String = ""
        Try
            ' Inserts a new record at PI_RowPos and gives its first row a top border. After that,
            ' only the lock state of the delete-flag cell is decided here.
            SpdComm2.AddNewRow(m_SpdInfo, spd1_Main, _
                PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "*")

            With m_SpdInfo
                ' The delete flag can be edited only with row-delete permission and only when the
                ' record is not the last DanSuu rows, which form the blank entry record. Example:
                ' RowCount 9, DanSuu 3; a record at row 3 (3 < 6) gets an editable flag, one at
                ' row 6 is locked.
                If m_GamenKyoka.RowDel AndAlso PI_RowPos < spd1_Main.RowCount - .DanSuu Then
                    '「削除F」(0) を変更可能にする
                    With .Fld(0)
                        ' Locked and SetCellState_Editable are both set, so the cell's lock and
                        ' its editable state stay in step.
                        spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + .Dan, .Retu, True)
                    End With
                Else
                    '「削除F」(0) をロックする
                    With .Fld(0)
                        spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = True
                        SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + .Dan, .Retu, False)
                    End With
                End If
            End With
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrmsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetFrame(0).GetMethod.Name
        Finally
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''==========================================================================================
    ''' <summary>
    ''' 列表示可否設定(削除Flagパターン)
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_DelChk(ByVal PI_FirstRow As Integer)
        Dim strErrmsg As String = ""
        Try
            With m_SpdInfo
                ' Reads the delete flag on the record's flag row, which is PI_FirstRow plus the
                ' flag's offset in the block.
                Dim bln As Boolean = SpdComm.GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu)

                If bln = True Then
                    '削除フラグＯＮ
                    For R As Integer = PI_FirstRow To PI_FirstRow + .DanSuu - 1
                        ' Makes read-only every displayed column to the right of the flag, across
                        ' all DanSuu rows of the record.
                        For C As Integer = .Fld(0).Retu + 1 To .ColCnt_Dsp - 1
                            SpdComm.SetCellState_Editable(spd1_Main, R, C, False)
                        Next
                    Next
                    ' Colours the same rectangle in one range call (first row, first column, last
                    ' row, last column).
                    spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = SpdComm.spdDeathRowBackColor
                Else
                    ' Resets the whole block to the locked colour first. SpdSetCellState_OneLine
                    ' then reapplies the per-field rules, so only fields allowed for this record
                    ' become editable again.
                    spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = CtlDef.lockedBackColor
                    SpdSetCellState_OneLine(PI_FirstRow)
                End If
            End With

            ' Row numbers and the total both skip flagged records, so both are recomputed after
            ' any flag change. PI_FirstRow lets RefreshTotal zero this record's quantity if the
            ' total overflows.
            SpdReNumber()
            RefreshTotal(PI_FirstRow)
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrmsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetFrame(0).GetMethod.Name
        Finally
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''==========================================================================================
    ''' <summary>
    ''' 一行単位のロック制御
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <remarks></remarks>
    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)
        Dim strErrmsg As String = ""
        Try
            With m_SpdInfo
                ' Whether the code field (Fld(1)) is blank decides if the quantity-side fields can
                ' be edited.
                Dim strCodeCol As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu)
                Dim blnDenpaZumi As Boolean = SpdComm.GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu)

                '行単位のセルのロック制御
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False)
                ' Fields 1–4, 7, 9 and 11 are locked for every record, whatever its content.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, False)
                ' A blank or whitespace-only code locks fields 5 and 6. Fields 8, 10 and 12 are
                ' not touched in this branch and keep their current state. A non-blank code
                ' unlocks 5, 6, 8, 10 and 12.
                If Trim(strCodeCol) = "" Then
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, False)
                Else
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, True)
                End If
            End With
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrmsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetFrame(0).GetMethod.Name
        Finally
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''==========================================================================================
    ''' <summary>
    ''' 行番号の再付番
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SpdReNumber()
        Dim strErrmsg As String = ""
        Dim intLastRow As Integer
        Dim intNum As Integer = 0
        Try
            ' The last row normally excludes the trailing entry record when rows may be added.
            ' Example: RowCount 12, DanSuu 3, RowAdd on: intLastRow = 11 − 3 = 8, and the loop
            ' below visits records at rows 0, 3 and 6, skipping the entry record at 9.
            intLastRow = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then
                intLastRow = intLastRow - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo
                ' R always lands on the first physical row of a record, and only that row's header
                ' gets a number.
                For R As Integer = 0 To intLastRow - .DanSuu + 1 Step .DanSuu
                    If SpdComm.GetCellValue_Boolean(spd1_Main, R + .Fld(0).Dan, .Fld(0).Retu) = True Then
                        '削除Flagがセットされている場合は行番号を付けない
                        spd1_Main.RowHeader.Cells(R, 0).Value = ""
                    Else
                        ' Numbers count only live records, so they stay consecutive past deleted
                        ' ones. Example: with flags off, on, off, the headers read 1, blank, 2.
                        intNum += 1
                        spd1_Main.RowHeader.Cells(R, 0).Value = intNum
                    End If
                Next
            End With
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrmsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetFrame(0).GetMethod.Name
        Finally
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''==========================================================================================
    ''' <summary>
    ''' 合計
    ''' </summary>
    ''' <remarks></remarks>
    Private Function RefreshTotal(Optional ByVal PI_FirstRow As Integer = -1) As Integer
        ' Return codes: 0 means the total is in range, −100 means out of range or Decimal
        ' overflow, and −255 (left untouched) means any other exception.
        Dim LC_RTN As Integer = -255
        Dim strErrmsg As String = ""
        Dim intLastRow As Integer
        Dim R As Integer
        Dim dec_数量 As Decimal = 0
        Dim blnTempVal As Boolean
        Try
            ' The totals are cleared on every call, so the result is always a full recount and
            ' never an adjustment.
            m_BdTotal.Initialize()

            ' Uses the same last-row rule as SpdReNumber, so the trailing entry record is never
            ' counted.
            intLastRow = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd = True Then
                intLastRow = intLastRow - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo
                For R = 0 To intLastRow - .DanSuu + 1 Step .DanSuu
                    '削除Flag
                    If SpdComm.GetCellValue_Boolean(spd1_Main, R + .Fld(0).Dan, .Fld(0).Retu) = False Then
                        '数量
                        dec_数量 = SpdComm.GetCellValue_Decimal(spd1_Main, R + .Fld(5).Dan, .Fld(5).Retu)
                        ' LineCnt counts live records only, and SUR adds up their quantity from
                        ' field 5.
                        m_BdTotal.LineCnt += 1
                        m_BdTotal.SUR += dec_数量
                    End If
                Next
            End With

            'データ稼働領域に転送　　数量
            With m_BdTotal
                ' The label is written before the range check. After an overflow, the recursive
                ' call in Finally writes it again.
                SetNumericLabelText(lblSurSum, .SUR)
            End With

            '範囲外チェック
            blnTempVal = True
            With m_BdTotal
                ' The allowed range is inclusive: 9999999 passes, 10000000 or −10000000 gives
                ' −100.
                If -9999999 <= .SUR AndAlso .SUR <= 9999999 Then
                    blnTempVal = False
                End If
            End With
            If blnTempVal = True Then
                LC_RTN = -100
                ' Exit Try goes straight to Finally with LC_RTN still −100, skipping the success
                ' assignment.
                Exit Try
            End If

            LC_RTN = 0

        Catch ex As OverflowException
            ' A Decimal overflow while summing is treated the same as an out-of-range total.
            LC_RTN = -100
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrmsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetFrame(0).GetMethod.Name
        Finally
            ' Any earlier exception message is replaced by the 'value too large' text.
            If LC_RTN = -100 Then
                strErrmsg = "入力した数値が大きすぎます。"

                ' Only when a row was given: that row's quantity is zeroed and the total
                ' recounted. The inner call has no row, so it cannot recurse again; if still out
                ' of range it shows its own message. This call still returns −100 even when the
                ' recount succeeds.
                If PI_FirstRow > -1 Then
                    ZeroClearWhenOverFlow(PI_FirstRow)
                    RefreshTotal()
                End If
            End If

            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return LC_RTN
    End Function

    ''==========================================================================================
    ''' <summary>
    ''' 数値項目が範囲外の場合は０クリア
    ''' (決められた桁数範囲外の数値を入力した状態で金額計算した場合、範囲外となった値と
    '''   金額計算した値を比較すると計算した値の方が大きい桁の数値だが表示してしまい、
    '''   スプレッドが赤色に変わる)
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <remarks></remarks>
    Private Sub ZeroClearWhenOverFlow(ByVal PI_FirstRow As Integer)
        ' Zeroes field 5 (quantity) of the record starting at PI_FirstRow.
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, 0, False)
    End Sub
#End Region

#Region "Form[G]"
    ''' <summary>
    ''' 伝票データの新規追加
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubDataInsert()
        Dim strErrmsg As String = ""
        Dim loc_ctl As Control = Nothing
        ' loc_ctl, loc_row and loc_col get the place of the bad input from ErrCheck_2 or
        ' UpdateBdList, so SubAfterKousinBtn can move focus there.
        Dim loc_row As Integer = -1
        Dim loc_col As Integer = -1
        Dim blnKousinResult As Boolean = False
        Try
            ' Commits any cell still being edited in the grid before its contents are read.
            Call Me.CellUpdateFromEditor(btnF5)
            ' The form stays disabled from here. Every exit that does not start the worker goes
            ' through Finally and SubAfterKousinBtn.
            Me.Enabled = False

            ' Each step returns non-zero and fills strErrmsg on failure. Exit Sub inside Try still
            ' runs Finally, which reports the failure.
            If ReadSpdToList(strErrmsg) <> 0 Then
                Exit Sub
            End If

            'Spdのエラーチェック
            If ErrCheck_2(loc_ctl, loc_row, loc_col, strErrmsg) <> 0 Then
                Exit Sub
            End If

            If ReadHdControlsToStruct(strErrmsg) <> 0 Then
                Exit Sub
            End If

            '転送処理
            If UpdateBdList(loc_ctl, loc_row, loc_col, strErrmsg) <> 0 Then
                Exit Sub
            End If


            With m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataInsert
                ' The server's time, not the client's, is recorded as the maintenance timestamp
                ' for the worker.
                .MntYmd = gcnnMain.GetSvrTime(False)

                '更新可否判定用の「無限ループ」から脱出させる
                m_BgKick.Initialize()

                ' blnKousinResult is set only after RunWorkerAsync returns, so a failure to start
                ' the worker still reaches the error report in Finally.
                bgwKousin.RunWorkerAsync() 'BackgroundWorkの開始
                blnKousinResult = True
            End With

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrmsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetFrame(0).GetMethod.Name

        Finally
            ' Builds an error result that keeps the task type and focus location, then hands it to
            ' SubAfterKousinBtn. This also happens when the user declines a confirmation, in which
            ' case ErrMsg is empty.
            If blnKousinResult = False Then
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataInsert
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrmsg
                    .FocusRow = loc_row
                    .FocusCol = loc_col
                    .FocusCtl = loc_ctl
                    SubAfterKousinBtn()
                End With
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 伝票データの書き換え
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubDataUpdate()
        Dim strErrmsg As String = ""
        Dim strWarning As String = ""
        Dim loc_ctl As Control = Nothing
        Dim loc_row As Integer = -1
        Dim loc_col As Integer = -1
        Dim blnKousinResult As Boolean = False

        Try
            Call Me.CellUpdateFromEditor(btnF5)
            Me.Enabled = False

            If ReadSpdToList(strErrmsg) <> 0 Then
                Exit Sub
            End If
            If ErrCheck_2(loc_ctl, loc_row, loc_col, strErrmsg) <> 0 Then
                Exit Sub
            End If
            If ReadHdControlsToStruct(strErrmsg) <> 0 Then
                Exit Sub
            End If
            If UpdateBdList(loc_ctl, loc_row, loc_col, strErrmsg) <> 0 Then
                Exit Sub
            End If

            ' A record already marked as issued (DENHA_FL = 1) adds a warning and forces a
            ' confirmation. Without it, the update goes ahead without asking.
            If m_SebOld.DENHA_FL = 1 Then
                strWarning += "伝票発行済みのデータを変更しようとしています。" & vbNewLine & _
                              "（[はい]を選択した場合は伝票の再発行をして下さい。）" & vbNewLine
            End If

            If strWarning <> "" Then
                ' Adds a blank line between the warning and the closing question.
                strWarning += vbNewLine
            End If
            If strWarning <> "" Then
                ' The default button is No, so pressing Enter cancels the update.
                If MessageBox.Show((strWarning & "この内容で更新してもよろしいですか？"), _
                                   C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                    ' Cancelling exits through Finally with an error result and an empty message.
                    Exit Sub
                End If
            End If

            With m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataUpdate
                .MntYmd = gcnnMain.GetSvrTime(False)

                '更新可否判定用の「無限ループ」から脱出させる
                m_BgKick.Initialize()

                bgwKousin.RunWorkerAsync() 'BackgroundWorkの開始
                blnKousinResult = True
            End With

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrmsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetFrame(0).GetMethod.Name

        Finally
            If blnKousinResult = False Then
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataUpdate
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrmsg
                    .FocusRow = loc_row
                    .FocusCol = loc_col
                    .FocusCtl = loc_ctl
                    SubAfterKousinBtn()
                End With
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 伝票データの削除
    ''' </summary>
    Private Sub SubDataDelete()
        Dim strErrmsg As String = ""
        Dim strWarning As String = ""
        Dim loc_ctl As Control = Nothing
        Dim loc_row As Integer = -1
        Dim loc_col As Integer = -1
        Dim blnKousinResult As Boolean = False

        Try
            Me.Enabled = False
            ' Delete reads no grid or header data and runs no checks. It only marks the old record
            ' with the delete instruction before confirming.
            m_SebOld.KousinSiji = CLS_D55_Seibi.enmKouSiji.Del

            '---------------------------------------------------------------------
            If m_SebOld.DENHA_FL = 1 Then
                strWarning += "伝票発行済みですので、通常は削除すべきではありません。" & vbNewLine
            End If

            If strWarning <> "" Then
                strWarning += vbNewLine
            End If
            ' Unlike update, delete always asks for confirmation; the issued-record warning is
            ' only added in front of the question.
            If MessageBox.Show((strWarning & "この伝票を削除してもよろしいですか？"), _
                               C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                Exit Sub
            End If

            With m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataDelete
                .MntYmd = gcnnMain.GetSvrTime(False)

                '更新可否判定用の「無限ループ」から脱出させる
                m_BgKick.Initialize()

                bgwKousin.RunWorkerAsync() 'BackgroundWorkの開始
                blnKousinResult = True
            End With

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrmsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetFrame(0).GetMethod.Name

        Finally
            If blnKousinResult = False Then
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataDelete
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrmsg
                    .FocusRow = loc_row
                    .FocusCol = loc_col
                    .FocusCtl = loc_ctl
                    SubAfterKousinBtn()
                End With
            End If
        End Try
    End Sub

#End Region

#Region "Form泛用Routine"
    ''' <summary>
    ''' Copies the header controls into m_SebNew. Returns 0 on success, or −255 with the exception
    ''' text in PO_ErrMsg.
    ''' </summary>
    Private Function ReadHdControlsToStruct(ByRef PO_ErrMsg As String) As Integer
        Dim RtnInteger As Integer = -255

        Try
            PO_ErrMsg = ""
            With m_SebNew
                .KAISYA_CD = gstrKaiCd
                .SEIBI_YMD = txtDenYmd.Text
                .SOUKO_CD = txtSoukoCd.Text
                .TAN_CD = txtTanCd.Text
                ' The department and business codes come from m_Tanto, not from text boxes on the
                ' form.
                .BUKA_CD = m_Tanto.BUKA_CD
                .JIGYOU_CD = m_Tanto.JIGYOU_CD
                .TEKI_CD = txtTekiCd.Text
                .TEKI_NM = txtTekiNm.Text

                ' The issued flag is always reset to 0 for the new record, whatever m_SebOld
                ' holds.
                .DENHA_FL = 0       'とりあえず未発行とする
                .INPMAN = gstrInpMan

                .SOUKO_RM = lblSoukoRm.Text
                .TAN_RM = lblTanRm.Text
                .JIGYOU_RM = lblJigyouRm.Text
                .D53_SOUKO_CD = txtKensyuSoukoCd.Text
                .D53_SOUKO_RM = lblKensyuSoukoRm.Text
                .D53_HENK_YMD = txtHenkYmd.Text
                .D53_LEASE_END_YMD = txtLeaseEndYmd.Text
                .D53_KENSYU_YMD = txtKensyuYmd.Text

                '(現)原籍倉庫（現地倉庫）から(前)原籍倉庫への移動があったかを出す
                If Trim(txtSoukoCd.Text) <> Trim(txtKensyuSoukoCd.Text) Then
                    .SoukoIdouFl = True
                Else
                    .SoukoIdouFl = False
                End If

                ' Add_2 takes new keys: data number 0, the inspection number from m_Target, and
                ' the slip number from txtDenNo. If CInt fails on non-numeric text, the result is
                ' −255. Edit_2 copies all keys from m_SebOld so they cannot change. Any other mode
                ' leaves the key fields and KousinSiji as they were.
                Select Case m_Mode
                    Case MyMode.Add_2
                        .SEIBI_DATA_NO = 0
                        .KENSYU_DATA_NO = m_Target.KENSYU_DATA_NO
                        .SEIBI_NO = CInt(txtDenNo.Text)
                        .KousinSiji = CLS_D55_Seibi.enmKouSiji.Add

                    Case MyMode.Edit_2
                        .SEIBI_DATA_NO = m_SebOld.SEIBI_DATA_NO
                        .KENSYU_DATA_NO = m_SebOld.KENSYU_DATA_NO
                        .SEIBI_NO = m_SebOld.SEIBI_NO
                        .KousinSiji = CLS_D55_Seibi.enmKouSiji.Upd
                End Select
            End With

            RtnInteger = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            ' This method does not show a message box. The caller receives the text and reports it
            ' through its own Finally.
            PO_ErrMsg = "" & ex.Message & vbNewLine & vbNewLine & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnInteger
    End Function
#End Region

End Class
