' Serves the function keys of a sales detail list. F8 ranks the loaded rows by sales or
' gross-profit totals and charts the top entries. F9 exports the data to Excel through a format
' file, a data file and a macro. F10 prints or previews a report, and F11 writes the on-screen
' grid straight to Excel. All four read the search conditions in m_curJoken, and F10 hands report
' building to PrintCommon, which fills m_prtJoken and picks a layout by aggregation mode. Each
' handler collects error text locally and exits the Try early; its Finally block then re-enables
' the form or the F9 button, closes any progress window in m_frmSyori and shows the message once.
Option Strict Off

Imports MiteRio.AppContext
Imports MiteRio.Com02
Imports MiteRio.IniFileHelper
Imports MiteRio.DateHelper
Imports MiteRio.Com08
Imports MiteRio.Com09

Imports FarPoint.Win.Spread

Partial Public Class SalesDetailForm
    Inherits FRM_COM01_001

    '-----------------------------------------------------------------------
    '
    '   機能      : 順位グラフを表示する
    '
    '-----------------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()

        Dim strMsg As String = ""

        ' Declared outside the Try so the Finally block can close the condition dialog on every
        ' path.
        Dim frmToujitsuJoken As FRM_LU01_004

        Dim frmChart As FRM_COM01_chart

        ' Parallel arrays: index 0 is the measure that the ranking sorts on and index 1 is the
        ' secondary one. The chart receives column names, labels and colors in this same order.
        Dim key1Pn() As String
        Dim key1Nm() As String
        Dim barColor() As System.Drawing.Color

        ' key1Name is the column that rows are grouped and summed by, and key1Code is the column
        ' handed to the chart for labels. A key text not listed below leaves both empty.
        Dim key1Code As String = ""
        Dim key1Name As String = ""

        Dim dtJoutai As DataTable = Nothing
        Dim dtGroup As DataTable = Nothing
        Dim dtRanking As DataTable = Nothing

        Try

            frmToujitsuJoken = New FRM_LU01_004
            ' The form stays disabled while the work runs. A cancelled dialog re-enables it and
            ' leaves, and the Finally block re-enables it again on every other path.
            Dim dlgResult As Windows.Forms.DialogResult = frmToujitsuJoken.ShowDialog(Me)
            Me.Enabled = False
            If dlgResult <> Windows.Forms.DialogResult.OK Then
                Me.Enabled = True
                Exit Sub
            End If
            Me.Enabled = False

            ' m_Chart_Sort 0 ranks by TARGET_KIN with crimson first; any other value ranks by
            ' ARARI with blue first.
            If m_Chart_Sort = 0 Then
                key1Pn = {"TARGET_KIN", "ARARI"}
                key1Nm = {"売上金額", "粗利金額"}
                barColor = {System.Drawing.Color.Crimson, System.Drawing.Color.DodgerBlue}
            Else
                key1Pn = {"ARARI", "TARGET_KIN"}
                key1Nm = {"粗利金額", "売上金額"}
                barColor = {System.Drawing.Color.DodgerBlue, System.Drawing.Color.Crimson}
            End If

            ' In the two total modes the key comes from fixed KEY1 columns whatever the combo
            ' shows. Otherwise the combo text picks the column pair; the three item-category cases
            ' compare against labels held in variables.
            If m_curJoken.SyukeiGokei = AggregationMode.gokei Or m_curJoken.SyukeiGokei = AggregationMode.gokei_zei Then
                key1Code = "KEY1_NM"
                key1Name = "KEY1_CD"
            Else
                Select Case cboKey1.Text
                    Case "得意先"
                        key1Code = "TOKSK_RM"
                        key1Name = "TOKSK_CD"
                    Case "倉庫"
                        key1Code = "SOUKO_RM"
                        key1Name = "SOUKO_CD"
                    Case "商品"
                        key1Code = "HIN_RM"
                        key1Name = "HIN_CD"
                    Case "売上日"
                        key1Code = "DEN_YMD_"
                        key1Name = "DEN_YMD"
                    Case "請求締日"
                        key1Code = "SIME_YMD_"
                        key1Name = "SIME_YMD"
                    Case "納入先"
                        key1Code = "NOUNYU_RM"
                        key1Name = "NOUNYU_CD"
                    Case "伝票No"
                        key1Code = "DEN_NO"
                        key1Name = "DEN_NO"
                    Case "商品カナ名"
                        key1Code = "HIN_KM"
                        key1Name = "HIN_CD"
                    Case gstrHIN_BNR1
                        key1Code = "HIN_BNR_NM1"
                        key1Name = "HIN_BNR_CD1"
                    Case gstrHIN_BNR2
                        key1Code = "HIN_BNR_NM2"
                        key1Name = "HIN_BNR_CD2"
                    Case gstrHIN_BNR3
                        key1Code = "HIN_BNR_NM3"
                        key1Name = "HIN_BNR_CD3"
                    Case "担当者"
                        key1Code = "TAN_RM"
                        key1Name = "TAN_CD"
                End Select
            End If

            dtGroup = New DataTable

            Dim dvRanking As DataView

            If m_curJoken.SyukeiGokei = AggregationMode.gokei Or m_curJoken.SyukeiGokei = AggregationMode.gokei_zei Then

                ' Only rows with KEY_KEI_FL = 0 and a non-empty KEY1_NM are copied into a clone of
                ' the schema. Rows outside that filter are left out of both the key list and the
                ' sums.
                dtGroup = _dataSet.Tables(0).Clone

                Dim taio() As DataRow
                taio = _dataSet.Tables(0).Select("KEY_KEI_FL = 0 AND KEY1_NM <> ''")
                For Each row As DataRow In taio
                    dtGroup.ImportRow(row)
                Next

                dvRanking = New DataView(dtGroup)

            Else
                dvRanking = New DataView(_dataSet.Tables(0))

            End If

            ' Distinct output leaves one row per key combination, which then receives its own
            ' totals.
            Dim boolDistinct As Boolean = True

            Dim colDistinct() As String

            ' For the two date keys only the raw date column is kept, and key1Code is switched to
            ' it. For example, 売上日 groups and labels by DEN_YMD.
            Select Case cboKey1.Text
                Case "売上日", "請求締日"
                    colDistinct = New String() {key1Name}
                    key1Code = key1Name
                Case Else
                    colDistinct = New String() {key1Name, key1Code}
            End Select

            dtRanking = New DataTable
            dtRanking = dvRanking.ToTable(boolDistinct, colDistinct)

            ' Decimal columns named after the measures receive the per-key sums computed below.
            dtRanking.Columns.Add(key1Pn(0), GetType(Decimal))
            dtRanking.Columns.Add(key1Pn(1), GetType(Decimal))

            For Each row As DataRow In dtRanking.Rows
                ' Builds a filter such as TOKSK_CD = '123' from the row's key value. Every key in
                ' dtRanking came from the source rows, so each filter matches at least one row.
                Dim jouken As String = String.Format(key1Name & " = '{0}'", row.Item(key1Name))

                ' Total modes sum only the filtered copy in dtGroup, so excluded rows never add to
                ' a total. Other modes sum the whole first table.
                If m_curJoken.SyukeiGokei = AggregationMode.gokei Or m_curJoken.SyukeiGokei = AggregationMode.gokei_zei Then
                    row(key1Pn(0)) = dtGroup.Compute("SUM(" & key1Pn(0) & ")", jouken)
                    row(key1Pn(1)) = dtGroup.Compute("SUM(" & key1Pn(1) & ")", jouken)
                Else
                    row(key1Pn(0)) = _dataSet.Tables(0).Compute("SUM(" & key1Pn(0) & ")", jouken)
                    row(key1Pn(1)) = _dataSet.Tables(0).Compute("SUM(" & key1Pn(1) & ")", jouken)
                End If

            Next

            ' No filter, sorted descending on the primary measure, so drD(0) is the top entry.
            Dim drD() As DataRow = dtRanking.Select(Nothing, key1Pn(0) & " DESC")

            dtJoutai = New DataTable
            dtJoutai = dtRanking.Clone

            ' Stops after copying index m_Chart_Rank - 1. For example, a rank of 10 with 25 keys
            ' copies indices 0 to 9. A rank of 0 or less never triggers the exit, so every key is
            ' copied.
            For i = 0 To drD.Length - 1
                dtJoutai.ImportRow(drD(i))
                If i = m_Chart_Rank - 1 Then
                    Exit For
                End If

            Next

            'グラフのタイトル作成
            Dim titleStr As String = ""
            ' The title shows m_Chart_Rank even when fewer keys exist.
            titleStr = cboKey1.Text
            If m_Chart_Sort = 0 Then
                titleStr = titleStr & "金額順位表 （上位" & m_Chart_Rank & "件)"
            Else
                titleStr = titleStr & "粗利順位表 （上位" & m_Chart_Rank & "件)"
            End If

            'グラフのサブタイトル作成
            Dim subTitle As New Text.StringBuilder
            subTitle.Length = 0

            ' A date range is added only when at least one end is filled. An empty end is still
            ' passed to Com06_DayFmt.
            If Trim(m_curJoken.DenYmdFr) <> "" Or Trim(m_curJoken.DenYmdTo) <> "" Then
                subTitle.Append("売上日: " & Com06_DayFmt(m_curJoken.DenYmdFr) & "～" _
                                       & Com06_DayFmt(m_curJoken.DenYmdTo) & " ")
            End If
            If Trim(m_curJoken.ChgYmdFr) <> "" Or Trim(m_curJoken.ChgYmdTo) <> "" Then
                subTitle.Append("更新日: " & Com06_DayFmt(m_curJoken.ChgYmdFr) & "～" _
                                       & Com06_DayFmt(m_curJoken.ChgYmdTo) & " ")
            End If

            ' The chart gets the trimmed top-N table, draws columns, uses key1Code for categories
            ' and uses the parallel arrays for the series.
            frmChart = New FRM_COM01_chart("売上明細表", titleStr, subTitle.ToString, dtJoutai,
                                           System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Column,
                                           key1Code,
                                           cboKey1.Text, key1Pn, key1Nm, barColor)
            frmChart.ShowDialog(Me)
            Me.Enabled = False

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the current handler, so the message ends with this
            ' class and method name. Exit Sub still runs the Finally block, which displays it.
            Dim st As StackTrace = New StackTrace()
            Dim sf = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name()
            Exit Sub
        Finally
            ' Each cleanup step has its own Try so one failure cannot skip the rest. The message
            ' is shown only after the form is enabled again.
            Me.Enabled = True

            Try
                If frmToujitsuJoken IsNot Nothing Then
                    frmToujitsuJoken.Close()
                    frmToujitsuJoken = Nothing
                End If
            Catch ex As Exception

            End Try

            Try
                If dtGroup IsNot Nothing Then
                    dtGroup.Dispose()
                    dtGroup = Nothing
                End If
            Catch ex As Exception

            End Try

            Try
                If dtRanking IsNot Nothing Then
                    dtRanking.Dispose()
                    dtRanking = Nothing
                End If
            Catch ex As Exception

            End Try

            Try
                If dtJoutai IsNot Nothing Then
                    dtJoutai.Dispose()
                    dtJoutai = Nothing
                End If
            Catch ex As Exception

            End Try

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '-----------------------------------------------------------------------
    '
    '   機能      : エクセルへデータを出力する
    '
    '-----------------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()

        Dim strMsg As String = ""
        Dim iRet As Integer

        Dim dtData As DataSet = Nothing

        Dim frmFK11 As FRM_FK12_001
        Dim fmtFullPath As String
        Dim dataFullPath As String
        Dim arg_dataFullPath As String()

        Try

            ' A negative check result stops silently here, because strMsg is still empty.
            iRet = FncErrCheck()

            If iRet < 0 Then Exit Sub

            '形式・データ用エクセルExport用にデータテーブルを再構築
            Call SubSetExportCol_Edit()

            Call SubSetExportCol_Pivt()

            frmFK11 = New FRM_FK12_001("LU01", "売上明細表")

            '処理ボタン使用不能にする
            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.InUse)

            ' A cancelled dialog exits before anything is written. The Finally block resets F9 to
            ' usable and disposes the dialog.
            If frmFK11.ShowDialog(Me) <> DialogResult.OK Then
                Exit Sub
            End If

            frmFK11.Dispose()
            frmFK11 = Nothing

            '処理ボタン使用可能にする
            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)

            '処理中ウィンドウを開く
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ' The chosen keys and trimmed date ranges are stored in m_curJoken before fetching.
            ' This export, and any later F8, F10 or F11 run, read these values rather than the
            ' controls.
            m_curJoken.Key(1) = cboKey1.SelectedItem.Text
            m_curJoken.Key(2) = cboKey2.SelectedItem.Text
            m_curJoken.Key(3) = cboKey3.SelectedItem.Text

            m_curJoken.DenYmdFr = Trim(txtDenYmdFr.Text)
            m_curJoken.DenYmdTo = Trim(txtDenYmdTo.Text)
            m_curJoken.ChgYmdFr = Trim(ChgDateFromBox.Text)
            m_curJoken.ChgYmdTo = Trim(ChgDateToBox.Text)

            '操作ログ出力
            FK01.FK01_WriteOpeLog("出力",
                                   "売上日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text &
                                   ", 得意先コード: " & txtTokskCd.Text
            )

            dtData = New DataSet
            ' A negative result keeps whatever message GetExportData set. A result of 15 and an
            ' empty first table each get their own notice.
            iRet = GetExportData(m_curJoken, dtData, strMsg)
            If iRet < 0 Then Exit Sub
            If iRet = 15 Then
                strMsg = "出力するデータがありません"
                Exit Sub
            ElseIf dtData.Tables(0).Rows.Count = 0 Then
                strMsg = "出力データは０件でした。"
                Exit Sub
            End If

            '中止ボタンが押されたか調べる
            m_frmSyori.CountUp(0)

            ' DoEvents lets the progress window handle a pending cancel click before CancelClicked
            ' is read.
            Application.DoEvents()
            'キャンセルボタン押下のチェック
            If m_frmSyori.CancelClicked = True Then
                strMsg = "処理を中止しました。"
                Exit Sub
            End If

            '形式ファイル作成
            iRet = FncMakeExportTxt_Fmt(strMsg)
            ' The format file is written before the data file. Either one failing stops the export
            ' with its message.
            If iRet < 0 Then Exit Sub

            'データファイル作成
            iRet = FncMakeExportTxt_Data(dtData, strMsg)
            If iRet < 0 Then Exit Sub

            'データセット破棄
            dtData.Dispose()
            ' Setting these to Nothing after release keeps the Finally block from releasing them a
            ' second time.
            dtData = Nothing

            '処理中ウィンドウを閉じる
            m_frmSyori.Close()
            m_frmSyori = Nothing

            'エクセルマクロ実行
            fmtFullPath = gstrMyTmpDirNm & C_EXP_FMT_FILE_NM
            ' Paths are joined directly onto gstrMyTmpDirNm. The macro receives the format path
            ' first and the data path second.
            dataFullPath = gstrMyTmpDirNm & C_EXP_DATA_FILE_NM

            ReDim arg_dataFullPath(1)
            arg_dataFullPath(0) = fmtFullPath
            arg_dataFullPath(1) = dataFullPath

            ' Any message the macro call puts in strMsg is displayed by the Finally block.
            iRet = COM08_RunMacro(gstrXlsDirNm, "\FkHb_ListFmtMeisai.xlsm", "gSubMeisai_Exoprt", gstrFK12_ExportFileNm, strMsg, arg_dataFullPath)

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name()
            Exit Sub
        Finally

            '処理ボタン使用可能にする
            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)

            Try
                If dtData IsNot Nothing Then
                    dtData.Dispose()
                    dtData = Nothing
                End If
            Catch ex As Exception

            End Try
            Try
                ' The progress window is still set only after an early exit or an exception, since
                ' the normal path clears it.
                If m_frmSyori IsNot Nothing Then
                    'トップ画面にフォーカスを移す
                    FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
            Try
                If frmFK11 IsNot Nothing Then
                    frmFK11.Dispose()
                    frmFK11 = Nothing
                End If
            Catch ex As Exception

            End Try

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '-----------------------------------------------------------------------
    '
    '   機能      : 帳票を印刷する
    '
    '-----------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()
        Dim strMsg As String = ""
        Dim zenkaiPrinterNm As String = ""
        Dim useDefault As Boolean = False
        Dim defPrinterNm As String = ""
        Dim usePrinterNm As String = ""

        Try

            ' The empty-grid check happens before the form is disabled, so the Finally block only
            ' shows the message.
            If spdMain.ActiveSheet.RowCount = 0 Then
                strMsg = "印刷するデータがありません"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '直近で使用したプリンタ取得
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", zenkaiPrinterNm)

            ' zenkaiPrinterNm is the last printer name stored in the ini section named after this
            ' form. An empty result means that printer cannot be used.
            usePrinterNm = Com02_CheckWanPrinter(zenkaiPrinterNm, defPrinterNm, useDefault)
            ' If the remembered printer is unusable, the printer name returned in defPrinterNm is
            ' used instead.
            If usePrinterNm = "" Then
                usePrinterNm = defPrinterNm
                ' With no usable printer and preview off, printing stops with its own message box.
                ' With preview on, it continues with an empty printer name.
                If chkPreview.Checked = False And usePrinterNm = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf _
                                  & "プリンタを設定してください", "売上明細表",
                                  MessageBoxButtons.OK)
                    Exit Sub
                End If

            End If

            ' The system default printer is switched for the print run, and the Finally block
            ' restores gstrDefaultPrinterNm on every path.
            FK01.FK01_SetDefaultPrinter(usePrinterNm)

            ' PrintCommon is called with PI_ForExcel False. A negative result leaves its message
            ' in strMsg.
            If PrintCommon(False, strMsg) < 0 Then Exit Sub

            'プレビュー画面起動
            FK01.FK01_WriteOpeLog("印刷", cboJoken.Text + ", 売上日: " + txtDenYmdFr.Text + " ～ " + txtDenYmdTo.Text)

            Dim frmPreview As New FRM_COM01_Preview("売上明細表",
                                                    gstrMyTmpDirNm & "\売上明細表",
                                                    usePrinterNm)

            frmPreview.SetDocument(Me.XlsxReport1.GetDocument("売上明細表"))

            ' The preview checkbox decides between an interactive preview dialog and direct
            ' printing to usePrinterNm.
            If chkPreview.Checked Then
                frmPreview.ShowDialog(Me)
            Else
                frmPreview.PrintDirect()
            End If

            frmPreview.Dispose()
            frmPreview = Nothing

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name()
            Exit Sub
        Finally
            FK01.FK01_SetDefaultPrinter(gstrDefaultPrinterNm)
            Try
                ' PrintCommon leaves the progress window open when it exits early, so it is closed
                ' here.
                If m_frmSyori IsNot Nothing Then
                    'トップ画面にフォーカスを移す
                    FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If

            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '-----------------------------------------------------------------------
    '
    '   機能      : 一覧をエクセルへ直接出力する
    '
    '-----------------------------------------------------------------------
    Protected Overrides Sub SubF11Syori()

        Dim strMsg As String = String.Empty

        Try

            ' The grid row count gates the export, since the output is taken from spdMain rather
            ' than from the data set.
            If spdMain.ActiveSheet.RowCount = 0 Then
                strMsg = "出力するデータがありません"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '操作ログ出力
            FK01.FK01_WriteOpeLog("エクセル", cboJoken.Text + ", 売上日: " + txtDenYmdFr.Text + " ～ " + txtDenYmdTo.Text)

            '上部にセットするタイトルの作成・セット
            m_prtJoken.Length = 0
            ' m_prtJoken is shared with PrintCommon, so it is cleared first. Unlike the report
            ' header, the 売上日 line is written even when both dates are empty.
            m_prtJoken.AppendLine("売上日: " & Com06_DayFmt(m_curJoken.DenYmdFr) & "～" _
                            & Com06_DayFmt(m_curJoken.DenYmdTo) & " ")

            'サブタイトル2作成
            Dim wk_str As String = ""

            ' Joins the non-blank sort keys with 、. For example, Key(1) 得意先, a blank Key(2) and
            ' Key(3) 商品 give 得意先、商品順.
            If Trim(m_curJoken.Key(1)) <> "" Then
                wk_str = m_curJoken.Key(1)
            End If

            If Trim(m_curJoken.Key(2)) <> "" Then
                wk_str = wk_str & "、" & m_curJoken.Key(2)
            End If

            If Trim(m_curJoken.Key(3)) <> "" Then
                wk_str = wk_str & "、" & m_curJoken.Key(3)
            End If

            m_prtJoken.AppendLine(wk_str & "順")

            ' Receives the condition name, the grid and the two-line header, and may set strMsg
            ' for the Finally block to show.
            SetExceDirectOut(Me, m_curJoken.JokenNm, spdMain, m_prtJoken, strMsg)

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name()
            Exit Sub
        Finally

            Try
                ' This handler opens no progress window, so this only closes one left open by an
                ' earlier action.
                If m_frmSyori IsNot Nothing Then
                    'トップ画面にフォーカスを移す
                    FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If

            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> String.Empty Then
                MessageBox.Show(strMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------
    '
    '   機能      : 伝票発行or帳票出力
    '
    '   引数      : PI_ForExcel     : エクセル出力かどうか
    '             : PO_ErrMsg       : エラーメッセージ
    '
    '  返り値     : 0  :正常終了
    '             : 負 :異常終了
    '
    '-----------------------------------------------------------------------
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, _
                                   ByRef PO_ErrMsg As String _
                                   ) As Integer

        ' Starts at -255 so every Exit Function before the end returns a negative value. Only a
        ' full run sets 0.
        PrintCommon = -255

        Try

            PO_ErrMsg = ""

            'チェックリストファイルの存在チェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & _
                             "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Function
            End If

            '上部にセットするタイトルの作成・セット
            m_prtJoken.Length = 0
            ' Header parts are appended on one line, each followed by a space. For example, both
            ' sales dates, Key(1) 得意先 and ZeiKomi False give 売上日: …～…  得意先順  税抜 .
            If Trim(m_curJoken.DenYmdFr) <> "" Or Trim(m_curJoken.DenYmdTo) <> "" Then
                m_prtJoken.Append("売上日: " & Com06_DayFmt(m_curJoken.DenYmdFr) & "～" _
                                       & Com06_DayFmt(m_curJoken.DenYmdTo) & " ")
            End If
            If Trim(m_curJoken.ChgYmdFr) <> "" Or Trim(m_curJoken.ChgYmdTo) <> "" Then
                m_prtJoken.Append("更新日: " & Com06_DayFmt(m_curJoken.ChgYmdFr) & "～" _
                                       & Com06_DayFmt(m_curJoken.ChgYmdTo) & " ")
            End If

            If Trim(m_curJoken.Key(1)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(1) & "順 ")
            End If
            If Trim(m_curJoken.Key(2)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(2) & "順 ")
            End If
            If Trim(m_curJoken.Key(3)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(3) & "順 ")
            End If
            If m_curJoken.ZeiKomi = True Then
                m_prtJoken.Append(" 税込 ")
            Else
                m_prtJoken.Append(" 税抜 ")
            End If

            '処理中ウィンドウを開く
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ出力中"})
            ' The progress window is stored in the shared field so the caller's Finally block can
            ' close it if printing fails.
            m_frmSyori.SetBarValue(1, 0, 0)

            '帳票を印刷する
            Select Case m_curJoken.SyukeiGokei
                ' Both total modes use PrintDataGokei. PI_ForExcel reaches only PrintDataHyo.
                Case AggregationMode.gokei
                    '[帳票パターン=1:合計]
                    If PrintDataGokei() < 0 Then
                        ' Failure here returns -255 with PO_ErrMsg still empty, so the caller
                        ' shows no message. The progress window is left open for the caller to
                        ' close.
                        Exit Function
                    End If

                Case AggregationMode.gokei_zei
                    '[帳票パターン=4:合計(内税)]
                    If PrintDataGokei() < 0 Then
                        Exit Function
                    End If

                Case Else
                    If PrintDataHyo(PI_ForExcel) < 0 Then
                        Exit Function
                    End If
            End Select

            'トップ画面にフォーカスを移す
            FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)

            '処理中ウィンドウを閉じる
            m_frmSyori.Close()
            ' Cleared so the caller's Finally block finds no window to close after success.
            m_frmSyori = Nothing

            PrintCommon = 0

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf = st.GetFrame(0)
            ' Exception text goes out through PO_ErrMsg, and the return value stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name()
            Exit Function

        End Try

    End Function

End Class
