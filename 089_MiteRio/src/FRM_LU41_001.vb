Imports OfficeOpenXml

''' <summary>
''' 売上分析表 (LU41): sets m_Joken from the conditions on screen, reads the ranking through
''' MDL_LU41_002.GetData_Juni and shows it (F5) or writes it to an Excel file (F10).
''' </summary>
Public Class FRM_LU41_001

    '一覧の見出し（GetData_Juni の列名 → 表示名）
    Private Shared ReadOnly m_ColTitle As String(,) = { _
        {"JUNI", "順位"}, {"GRP_CD", "コード"}, {"GRP_RM", "名称"}, {"KIKAKU", "規格"}, {"KOUMOKU_SEL", "当期"}, _
        {"KOUSEIHI", "構成比"}, {"RUIKEIHI", "累計比"}, {"NOBIRITU", "伸び率"}, {"KOUMOKU_ZEN", "前年"}, {"KOUMOKU_HOJO", "補助"}}

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FRM_LU41_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, "")   'メニューに画面を知らせる
        ' The defaults below overwrite what Initialize set, and SubShowJoken then copies them onto
        ' the screen.
        m_Joken.Initialize()
        ' 集計期間は当月1日から本日まで、前年期間はその1年前
        m_Joken.KikanFr = Format(Today, "yyyyMM") & "01"
        m_Joken.KikanTo = Format(Today, "yyyyMMdd")
        ' The prior-year period is the same span one year back, from the 1st of that month to the
        ' same day.
        m_Joken.SubJokenJuni.KikanFr_Zen = Format(Today.AddYears(-1), "yyyyMM") & "01"
        m_Joken.SubJokenJuni.KikanTo_Zen = Format(Today.AddYears(-1), "yyyyMMdd")
        ' By default the ranking shows the top 20 rows.
        m_Joken.SubJokenJuni.TopKensu = 20
        SubShowJoken()
    End Sub

    ''' <summary>m_Joken を画面に表示する</summary>
    Friend Sub SubShowJoken()
        With m_Joken
            txtKikanFr.Text = .KikanFr
            txtKikanTo.Text = .KikanTo
            txtKikanFrZen.Text = .SubJokenJuni.KikanFr_Zen
            txtKikanToZen.Text = .SubJokenJuni.KikanTo_Zen
            ' Enum values are used directly as combo indexes; SubGetJoken casts them back, so the
            ' combo items must follow enum order.
            cboSyukei.SelectedIndex = .Syukei
            cboKoumoku.SelectedIndex = .SubJokenJuni.Koumoku
            cboSort.SelectedIndex = .SubJokenJuni.SortCd
            cboJisya.SelectedIndex = .SubJokenJuni.Jisya
            txtTopKensu.Text = CStr(.SubJokenJuni.TopKensu)
            chkJogai0.Checked = .SubJokenJuni.Jogai_0
            txtDenJigyouCd.Text = .SubJokenJuni.DenJigyouCd
            txtTokskBnrCd.Text = .TokskBnrCd
            txtHinBnrCd1.Text = .HinBnrCd1
            txtBukaCd.Text = .BukaCd
            txtJigyouCd.Text = .JigyouCd
        End With
    End Sub

    ''' <summary>画面の条件を m_Joken に取り込む</summary>
    Friend Sub SubGetJoken()
        With m_Joken
            .KikanFr = Trim(txtKikanFr.Text)
            .KikanTo = Trim(txtKikanTo.Text)
            .SubJokenJuni.KikanFr_Zen = Trim(txtKikanFrZen.Text)
            .SubJokenJuni.KikanTo_Zen = Trim(txtKikanToZen.Text)
            ' Math.Max maps no selection (-1) to the first enum value.
            .Syukei = CType(Math.Max(cboSyukei.SelectedIndex, 0), SyukeiTaisyo)
            .SubJokenJuni.Koumoku = CType(Math.Max(cboKoumoku.SelectedIndex, 0), JuniKoumoku)
            .SubJokenJuni.SortCd = CType(Math.Max(cboSort.SelectedIndex, 0), JuniSort)
            .SubJokenJuni.Jisya = CType(Math.Max(cboJisya.SelectedIndex, 0), JisyaSyuturyoku)
            ' Val reads the leading number and returns 0 for non-numeric text, so "12x" gives 12
            ' and "abc" gives 0.
            .SubJokenJuni.TopKensu = CInt(Val(txtTopKensu.Text))
            .SubJokenJuni.Jogai_0 = chkJogai0.Checked
            .SubJokenJuni.DenJigyouCd = Trim(txtDenJigyouCd.Text)
            ' 抜粋条件は集計対象ごとに一つ（得意先分類は得意先・請求得意先、品番分類1は品番、部課は担当者、
            ' 事業所は部課）。他の集計対象では空にする（品番分類1別に品番分類1を入れると M52_HIN を二度結合する）
            .TokskBnrCd = If(.Syukei = SyukeiTaisyo.Toksk Or .Syukei = SyukeiTaisyo.Seqsk, Trim(txtTokskBnrCd.Text), "")
            .HinBnrCd1 = If(.Syukei = SyukeiTaisyo.Hin, Trim(txtHinBnrCd1.Text), "")
            .BukaCd = If(.Syukei = SyukeiTaisyo.Tanto, Trim(txtBukaCd.Text), "")
            .JigyouCd = If(.Syukei = SyukeiTaisyo.Buka, Trim(txtJigyouCd.Text), "")
        End With
    End Sub

    ''' <summary>入力チェック（集計期間・前年期間は必須、yyyyMMdd、自≦至）</summary>
    Friend Function FncErrCheck(ByRef PO_ErrMsg As String) As Integer
        ' HAJIME stays the result on every early exit; OK is set only after all checks pass.
        FncErrCheck = HAJIME
        PO_ErrMsg = ""
        With m_Joken
            ' The checks stop at the first failure, and only its message is returned.
            If Not ChkKikan(.KikanFr, .KikanTo, "集計期間", PO_ErrMsg) Then Exit Function
            If Not ChkKikan(.SubJokenJuni.KikanFr_Zen, .SubJokenJuni.KikanTo_Zen, "前年期間", PO_ErrMsg) Then Exit Function
            ' 0 passes this check; only negative counts are rejected.
            If .SubJokenJuni.TopKensu < 0 Then
                PO_ErrMsg = "TOP件数が正しくありません。"
                Exit Function
            End If
        End With
        FncErrCheck = OK
    End Function

    Private Shared Function ChkKikan(ByVal PI_Fr As String, ByVal PI_To As String, ByVal PI_Nm As String, ByRef PO_ErrMsg As String) As Boolean
        Dim wDate As Date
        ' Each date is required, and an empty one is reported before any format check.
        If PI_Fr = "" Or PI_To = "" Then
            PO_ErrMsg = PI_Nm & "を入力して下さい。"
            Return False
        End If
        ' Each date must be exactly 8 digits and a real calendar date. wDate is only a scratch
        ' target, and its value is discarded.
        If Not Date.TryParseExact(PI_Fr, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, wDate) Or _
            Not Date.TryParseExact(PI_To, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, wDate) Then
            PO_ErrMsg = PI_Nm & "は年月日８桁(yyyyMMdd)で入力して下さい。"
            Return False
        End If
        ' Both values are known to be valid 8-digit dates here, so string order equals date order.
        If PI_Fr > PI_To Then
            PO_ErrMsg = PI_Nm & "の範囲が正しくありません。"
            Return False
        End If
        Return True
    End Function

    ''' <summary>順位表データの取得（処理中ダイアログ付き）</summary>
    Friend Function FncGetData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        FncGetData = HAJIME
        Try
            ' The two-step dialog is held in the shared m_frmSyori field while GetData_Juni runs.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "順位計算中"})
            PO_ds = New DataSet
            ' There is no Catch, so an exception reaches the caller after Finally has closed the
            ' dialog.
            If MDL_LU41_002.GetData_Juni(PO_ds, PO_ErrMsg) < OK Then Exit Function
            FncGetData = OK
        Finally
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
            ' Only the first table of the data set is written.
            Dim dt As DataTable = PI_ds.Tables(0)
            Using pkg As New ExcelPackage()
                Dim ws As ExcelWorksheet = pkg.Workbook.Worksheets.Add(C_MSGBOX_TITLE)
                ' Row 1 holds the title with the chosen totaling target and item, taken from the
                ' combo texts.
                ws.Cells(1, 1).Value = C_MSGBOX_TITLE & "（" & cboSyukei.Text & "・" & cboKoumoku.Text & "）"
                ws.Cells(2, 1).Value = "集計期間 " & m_Joken.KikanFr & " ～ " & m_Joken.KikanTo & _
                                       "　前年期間 " & m_Joken.SubJokenJuni.KikanFr_Zen & " ～ " & m_Joken.SubJokenJuni.KikanTo_Zen
                ' Columns with no title in m_ColTitle are skipped. col counts only the kept
                ' columns, so the sheet has no gaps.
                Dim col As Integer = 0
                For Each dc As DataColumn In dt.Columns
                    If ColTitle(dc.ColumnName) = "" Then Continue For
                    col += 1
                    ws.Cells(3, col).Value = ColTitle(dc.ColumnName)
                    For r As Integer = 0 To dt.Rows.Count - 1
                        ' EPPlus cells are 1-based: titles go in row 3, and data row r lands in
                        ' row 4 + r.
                        ws.Cells(4 + r, col).Value = dt.Rows(r)(dc)
                    Next
                Next
                pkg.SaveAs(New IO.FileInfo(PI_FileNm))
            End Using
            FncOutExcel = OK
        Catch ex As Exception
            ' Any error, including one from SaveAs, comes back as a message with HAJIME.
            PO_ErrMsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' This is a linear search of the table. An unknown column name gives "", which drops the
    ''' column in Excel and blanks its header in the grid.
    ''' </summary>
    Private Shared Function ColTitle(ByVal PI_ColNm As String) As String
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
            ' A failure is shown only when it carries a message.
            If FncGetData(PO_ds, wMsg) < OK Then
                If wMsg <> "" Then MessageBox.Show(wMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If
        Finally
            Me.Cursor = Cursors.Default
        End Try
        ' Zero rows gives an information message, and HAJIME is returned so F5 and F10 stop.
        If PO_ds.Tables(0).Rows.Count = 0 Then
            MessageBox.Show("該当するデータがありません。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If
        FncSyori = OK
    End Function

    '検索
    Protected Overrides Sub SubF5Syori()
        Dim ds As DataSet = Nothing
        ' The grid is cleared first, so a failed or empty search leaves it blank.
        dgvMain.DataSource = Nothing
        If FncSyori(ds) < OK Then Exit Sub
        dgvMain.DataSource = ds.Tables(0)
        For Each dc As DataGridViewColumn In dgvMain.Columns
            dc.HeaderText = ColTitle(dc.DataPropertyName)
            ' Non-string columns get "#,##0.##" and right alignment: 1234.5 shows as 1,234.5 and
            ' 1234 as 1,234.
            If ds.Tables(0).Columns(dc.DataPropertyName).DataType IsNot GetType(String) Then
                dc.DefaultCellStyle.Format = "#,##0.##"
                dc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        Next
    End Sub

    'エクセル出力
    Protected Overrides Sub SubF10Syori()
        Dim ds As DataSet = Nothing
        Dim wMsg As String = ""
        If FncSyori(ds) < OK Then Exit Sub
        ' The file name carries a timestamp down to the second, under the temp folder.
        Dim wFileNm As String = IO.Path.Combine(FK01.gstrTmpDirNm, C_MSGBOX_TITLE & "_" & Format(Now, "yyyyMMddHHmmss") & ".xlsx")
        If FncOutExcel(ds, wFileNm, wMsg) < OK Then
            MessageBox.Show(wMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The export is logged only after the file has been written.
        FK01.FK01_WriteOpeLog("エクセル出力", wFileNm)
        MessageBox.Show("出力しました。" & vbCrLf & wFileNm, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    '終了
    Protected Overrides Sub SubF12Syori()
        Me.Close()
    End Sub
End Class
