Imports OfficeOpenXml

''' <summary>
''' 買掛残高一覧表 (LS30): sets m_Joken from the conditions on screen, builds the work tables through
''' MDL_LS30_001 and shows the result (F5) or writes it to an Excel file (F10).
''' </summary>
Public Class FRM_LS30_001

    '一覧の見出し（GetData の列名 → 表示名）
    Private Shared ReadOnly m_ColTitle As String(,) = { _
        {"GROUP_RM", "グループ"}, {"SIHSK_CD", "支払先コード"}, {"SIRSK_RM", "支払先名"}, {"ZEN_ZAN", "前回残高"}, _
        {"SIR_NUKI", "仕入額"}, {"SIR_SIIRE", "仕入"}, {"SIR_HENPIN", "返品"}, {"SIR_NEBIKI", "値引"}, {"SIR_KEIHI", "経費等"}, _
        {"SIR_ZEI", "消費税"}, {"SIR_GOKEI", "仕入合計"}, {"SHA_GENYOKIN", "現預金"}, {"SHA_GENKIN", "現金"}, _
        {"SHA_KOGITTE", "小切手"}, {"SHA_FURIKOMI", "振込"}, {"SHA_TESUURYOU", "手数料"}, {"SHA_TEGATA", "手形"}, _
        {"SHA_NEBIKI", "支払値引"}, {"SHA_SOUSAI", "相殺"}, {"SHA_GOKEI", "支払合計"}, {"KON_ZAN", "今回残高"}}

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FRM_LS30_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, "")   'メニューに画面を知らせる
        ' Initialize resets every condition before the period defaults are set. SubShowJoken then
        ' copies the whole structure to the controls.
        m_Joken.Initialize()
        ' 集計期間は当月1日から本日まで
        m_Joken.KikanFr = Format(Today, "yyyyMM") & "01"
        m_Joken.KikanTo = Format(Today, "yyyyMMdd")
        SubShowJoken()
    End Sub

    ''' <summary>m_Joken を画面に表示する</summary>
    Friend Sub SubShowJoken()
        With m_Joken
            txtKikanFr.Text = .KikanFr
            txtKikanTo.Text = .KikanTo
            txtSihskCdFr.Text = .SihskCdFr
            txtSihskCdTo.Text = .SihskCdTo
            ' Tyohyo and Jisya are enum values used directly as list indexes, so the order of the
            ' combo items must follow the enum order.
            cboTyohyo.SelectedIndex = .Tyohyo
            cboJisya.SelectedIndex = .Jisya
            chkDenkuSyosai.Checked = .DenkuSyosai
            chkJogaiHassei0.Checked = .Jogai_Hassei0
            chkJogaiStartZan0.Checked = .Jogai_StartZan0
            chkJogaiEndZan0.Checked = .Jogai_EndZan0
            chkJogaiAll0.Checked = .Jogai_All0
        End With
    End Sub

    ''' <summary>画面の条件を m_Joken に取り込む</summary>
    Friend Sub SubGetJoken()
        With m_Joken
            .KikanFr = Trim(txtKikanFr.Text)
            .KikanTo = Trim(txtKikanTo.Text)
            .SihskCdFr = Trim(txtSihskCdFr.Text)
            .SihskCdTo = Trim(txtSihskCdTo.Text)
            ' SelectedIndex is -1 when no item is chosen, and Math.Max turns that into 0, the
            ' first member of each enum.
            .Tyohyo = CType(Math.Max(cboTyohyo.SelectedIndex, 0), MDL_LS30_001.TyohyoSyu)
            .Jisya = CType(Math.Max(cboJisya.SelectedIndex, 0), MDL_LS30_001.JisyaSyuturyoku)
            .DenkuSyosai = chkDenkuSyosai.Checked
            .Jogai_Hassei0 = chkJogaiHassei0.Checked
            .Jogai_StartZan0 = chkJogaiStartZan0.Checked
            .Jogai_EndZan0 = chkJogaiEndZan0.Checked
            .Jogai_All0 = chkJogaiAll0.Checked
        End With
    End Sub

    ''' <summary>入力チェック（集計期間は必須、yyyyMMdd、自≦至）</summary>
    Friend Function FncErrCheck(ByRef PO_ErrMsg As String) As Integer
        Dim wDate As Date
        ' The result stays HAJIME until the last line sets OK, so any check that exits early
        ' reports failure with its message in PO_ErrMsg.
        FncErrCheck = HAJIME
        PO_ErrMsg = ""
        With m_Joken
            If .KikanFr = "" Or .KikanTo = "" Then
                PO_ErrMsg = "集計期間を入力して下さい。"
                Exit Function
            End If
            ' Both ends must parse as real dates in exact yyyyMMdd form. A seven-digit value or a
            ' month of 13 is rejected here, before the range test.
            If Not Date.TryParseExact(.KikanFr, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, wDate) Or _
                Not Date.TryParseExact(.KikanTo, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, wDate) Then
                PO_ErrMsg = "集計期間は年月日８桁(yyyyMMdd)で入力して下さい。"
                Exit Function
            End If
            ' A plain string comparison gives date order here only because both values passed the
            ' eight-digit check above.
            If .KikanFr > .KikanTo Then
                PO_ErrMsg = "集計期間の範囲が正しくありません。"
                Exit Function
            End If
            ' The supplier range is checked only when both ends are filled; a blank end leaves
            ' that side open.
            If .SihskCdFr <> "" And .SihskCdTo <> "" And .SihskCdFr > .SihskCdTo Then
                PO_ErrMsg = "支払先コードの範囲が正しくありません。"
                Exit Function
            End If
        End With
        FncErrCheck = OK
    End Function

    ''' <summary>ワーク作成から一覧データ取得まで（処理中ダイアログ付き）</summary>
    Friend Function FncGetData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        FncGetData = HAJIME
        Try
            ' The progress dialog is created with the two step captions before the work tables are
            ' built. The steps run in order, and the first failure stops the chain with PO_ErrMsg
            ' set.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"1次ワーク作成中", "2次ワーク作成中"})
            If FncMakeWkTbl_1(PO_ErrMsg) < OK Then Exit Function
            If FncMakeWkTbl_2(PO_ErrMsg) < OK Then Exit Function
            PO_ds = New DataSet
            If MDL_LS30_001.GetData(PO_ds, PO_ErrMsg) < OK Then Exit Function
            FncGetData = OK
        Finally
            ' This runs on success, on failure and on exception, so the progress dialog never
            ' stays open. The exceptions themselves are not caught here.
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If
        End Try
    End Function

    ''' <summary>一覧データを Excel ファイルに書き出す</summary>
    Friend Function FncOutExcel(ByVal PI_ds As DataSet, ByVal PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        FncOutExcel = HAJIME
        Try
            Dim dt As DataTable = PI_ds.Tables(0)
            Using pkg As New ExcelPackage()
                Dim ws As ExcelWorksheet = pkg.Workbook.Worksheets.Add(C_MSGBOX_TITLE)
                ws.Cells(1, 1).Value = C_MSGBOX_TITLE
                ws.Cells(1, 3).Value = "集計期間 " & m_Joken.KikanFr & " ～ " & m_Joken.KikanTo
                ' col counts only titled columns, so untitled ones such as SORT_KEY1 leave no gap.
                ' If the table starts SORT_KEY1, GROUP_RM, then GROUP_RM is written to column 1,
                ' with its heading in row 3 and data row r in row 4 + r.
                Dim col As Integer = 0
                For Each dc As DataColumn In dt.Columns
                    If ColTitle(dc.ColumnName) = "" Then Continue For
                    col += 1
                    ws.Cells(3, col).Value = ColTitle(dc.ColumnName)
                    For r As Integer = 0 To dt.Rows.Count - 1
                        ws.Cells(4 + r, col).Value = dt.Rows(r)(dc)
                    Next
                Next
                ' The file is written only by SaveAs. An exception there or earlier becomes
                ' PO_ErrMsg, and the result stays HAJIME.
                pkg.SaveAs(New IO.FileInfo(PI_FileNm))
            End Using
            FncOutExcel = OK
        Catch ex As Exception
            PO_ErrMsg = ex.Message
        End Try
    End Function

    Private Shared Function ColTitle(ByVal PI_ColNm As String) As String
        ' Linear search over the name pairs. A column missing from the table returns an empty
        ' string, which makes the grid hide the column and the Excel output skip it.
        For i As Integer = 0 To m_ColTitle.GetUpperBound(0)
            If m_ColTitle(i, 0) = PI_ColNm Then Return m_ColTitle(i, 1)
        Next
        Return ""
    End Function

    ''' <summary>条件チェックとデータ取得。該当なしは HAJIME とメッセージ</summary>
    Private Function FncSyori(ByRef PO_ds As DataSet) As Integer
        Dim wMsg As String = ""
        FncSyori = HAJIME
        SubGetJoken()
        If FncErrCheck(wMsg) < OK Then
            MessageBox.Show(wMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Function
        End If
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The cursor is restored in Finally even if FncGetData throws. An empty wMsg means
            ' there is no text to show, so no box appears.
            If FncGetData(PO_ds, wMsg) < OK Then
                If wMsg <> "" Then MessageBox.Show(wMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If
        Finally
            Me.Cursor = Cursors.Default
        End Try
        ' 会社計の行だけなら該当なし
        If PO_ds.Tables(0).Select("SORT_KEY1 = 0").Length = 0 Then
            MessageBox.Show("該当するデータがありません。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If
        FncSyori = OK
    End Function

    '検索
    Protected Overrides Sub SubF5Syori()
        Dim ds As DataSet = Nothing
        ' The grid is cleared first, so a failed or empty search leaves it blank instead of
        ' showing the previous result.
        dgvMain.DataSource = Nothing
        If FncSyori(ds) < OK Then Exit Sub
        dgvMain.DataSource = ds.Tables(0)
        For Each dc As DataGridViewColumn In dgvMain.Columns
            dc.HeaderText = ColTitle(dc.DataPropertyName)
            dc.Visible = (dc.HeaderText <> "")
            ' Columns whose type is not String are treated as amounts and shown right-aligned with
            ' separators, e.g. 1234567 becomes 1,234,567.
            If ds.Tables(0).Columns(dc.DataPropertyName).DataType IsNot GetType(String) Then
                dc.DefaultCellStyle.Format = "#,##0"
                dc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        Next
    End Sub

    'エクセル出力
    Protected Overrides Sub SubF10Syori()
        Dim ds As DataSet = Nothing
        Dim wMsg As String = ""
        If FncSyori(ds) < OK Then Exit Sub
        Dim wFileNm As String = IO.Path.Combine(FK01.gstrTmpDirNm, C_MSGBOX_TITLE & "_" & Format(Now, "yyyyMMddHHmmss") & ".xlsx")
        If FncOutExcel(ds, wFileNm, wMsg) < OK Then
            MessageBox.Show(wMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The log entry and the message follow only a successful save.
        FK01.FK01_WriteOpeLog("エクセル出力", wFileNm)
        MessageBox.Show("出力しました。" & vbCrLf & wFileNm, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    '終了
    Protected Overrides Sub SubF12Syori()
        Me.Close()
    End Sub
End Class
