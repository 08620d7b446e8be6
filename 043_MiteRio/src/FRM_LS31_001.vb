''' <summary>
''' 仕入先元帳。期間・仕入先・支払先を指定して、仕入明細と支払明細を仕入先単位（GetData_T）または
''' 支払先単位（GetData_S）に並べて表示し、表示した明細をCSVに出力する。
''' 得意先元帳（FRM_LU31_001）の画面の流れに倣う。
''' </summary>
Public Class FRM_LS31_001

    ''' <summary>明細（仕入＋支払）</summary>
    Friend m_ds As DataSet
    ''' <summary>仕入先（仕入先出力）または支払先残高（支払先出力）</summary>
    Friend m_dsZan As DataSet

    Public Sub New()
        Me.InitializeComponent()
        ' m_Joken must be initialised before Jisya is read, so the combo starts on the default
        ' output choice.
        m_Joken.Initialize()
        Me.cboJisya.SelectedIndex = m_Joken.Jisya
        '期間を今月の1日～末日で設定
        Dim dtNow As Date = Now
        ' The period starts on the 1st of the current month.
        Dim dtFr As New Date(dtNow.Year, dtNow.Month, 1)
        Me.txtKikanFr.Text = dtFr.ToString("yyyyMMdd")
        ' The end date is the 1st of next month minus one day, so it is the last day of this
        ' month, whether that is the 28th, 29th, 30th or 31st.
        Me.txtKikanTo.Text = dtFr.AddMonths(1).AddDays(-1).ToString("yyyyMMdd")
    End Sub

    Private Sub FRM_LS31_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Tells the menu this window's handle, under the id in gstrPgID.
        FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, "")   'メニューに画面を知らせる
    End Sub

    Private Sub FRM_LS31_001_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                e.Handled = True
                ' F5, F8 and F12 call the button handlers directly with Nothing arguments, so the
                ' keys behave exactly like the buttons.
                btnSearch_Click(Nothing, Nothing)
            Case Keys.F8
                e.Handled = True
                btnCsv_Click(Nothing, Nothing)
            Case Keys.F12
                e.Handled = True
                btnClose_Click(Nothing, Nothing)
        End Select
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim strERR As String = ""
        ' Input is validated before the wait cursor and the log entry, so a rejected search leaves
        ' no log entry.
        If FncErrCheck(strERR) < 0 Then
            MessageBox.Show(strERR, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Try
            FK01_WriteOpeLog("表示", "期間: " & Me.txtKikanFr.Text & " ～ " & Me.txtKikanTo.Text)
            If GetDaityoData(strERR) < 0 Then
                ' The grid is unbound on failure, so results from an earlier search do not stay on
                ' screen under new conditions.
                Me.dgvMain.DataSource = Nothing
                MessageBox.Show(strERR, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Me.dgvMain.DataSource = m_ds.Tables(0)
            '元帳の項目に見出しを付け、並べ替えや計算にだけ使う列は出さない
            For Each col As DataGridViewColumn In Me.dgvMain.Columns
                ' Columns missing from m_ColTitle get an empty header and are hidden on the next
                ' line. That hides the sort and calculation columns.
                col.HeaderText = ColTitle(col.DataPropertyName)
                col.Visible = col.HeaderText <> ""
            Next
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>明細(GetData_T / GetData_S)の列名 → 見出し（得意先元帳 FRM_LU31_001 の見出しに倣う。支払の行は商品コードに手形No、規格に手形期日）</summary>
    Private Shared ReadOnly m_ColTitle As String(,) = { _
        {"SIRSK_CD", "仕入先コード"}, {"SIRSK_RM", "仕入先略名"}, {"SIHSK_CD", "支払先コード"}, _
        {"DEN_YMD", "伝票日付"}, {"DEN_NO", "伝票No"}, {"LINE_NO", "行No"}, {"DENKU_RM", "伝区"}, _
        {"HIN_CD", "商品コード"}, {"HIN_NM1", "品名"}, {"KIKAKU", "規格・型番"}, {"LOT_NO", "LOTNo"}, _
        {"INSU", "員数"}, {"JUR", "重量"}, {"SUR_TANI_NM", "単位"}, {"TANKA", "単価"}, _
        {"SIR_KIN", "仕入金額"}, {"SIR_KAZEI_RM", "課税区分"}, {"SIR_ZEI", "消費税"}, _
        {"MAX_KESI_YMD", "消込支払日"}, {"SHA_KIN", "支払額"}, _
        {"CHOKUSO_NM1", "納入先名１"}, {"BIKOU", "備考"}, {"HIN_SYU_RM", "種別"}}

    Private Shared Function ColTitle(ByVal PI_ColNm As String) As String
        ' This is a linear scan over the first dimension. The first row whose column name matches
        ' gives the heading.
        For i As Integer = 0 To m_ColTitle.GetUpperBound(0)
            If m_ColTitle(i, 0) = PI_ColNm Then Return m_ColTitle(i, 1)
        Next
        ' An empty result is the signal btnSearch_Click uses to hide a column.
        Return ""
    End Function

    Private Sub btnCsv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCsv.Click
        Dim strERR As String = ""
        ' The button is refused before any search, and also when the last search returned no
        ' detail rows.
        If m_ds Is Nothing OrElse m_ds.Tables(0).Rows.Count = 0 Then
            MessageBox.Show("出力するデータがありません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Using dlg As New SaveFileDialog
            dlg.Filter = "CSVファイル (*.csv)|*.csv"
            dlg.FileName = C_MSGBOX_TITLE & ".csv"
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            FK01_WriteOpeLog("CSV", dlg.FileName)
            ' OutputCsv reports its own failures through strERR, so the handler only has to show
            ' the message.
            If OutputCsv(dlg.FileName, strERR) < 0 Then
                MessageBox.Show(strERR, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Using
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 入力チェック。期間は必須、範囲は From &lt;= To、掛仕入・現金仕入の一つ以上。
    ''' 最初に見つかった誤りを PO_ErrMsg に返し -255、誤りがなければ 0。
    ''' </summary>
    Friend Function FncErrCheck(ByRef PO_ErrMsg As String) As Integer
        ' The default is failure. Only the final Else branch, reached when every check passes,
        ' sets 0.
        FncErrCheck = -255
        PO_ErrMsg = ""
        If Trim(Me.txtKikanFr.Text) = "" Then
            Me.ActiveControl = Me.txtKikanFr
            PO_ErrMsg = "期間を指定してください"
        ElseIf Trim(Me.txtKikanTo.Text) = "" Then
            Me.ActiveControl = Me.txtKikanTo
            PO_ErrMsg = "期間を指定してください"
        ElseIf Me.txtKikanFr.Text > Me.txtKikanTo.Text Then
            Me.ActiveControl = Me.txtKikanTo
            PO_ErrMsg = "期間の範囲指定が不正です"
        ElseIf Trim(Me.txtSirskCdFr.Text) <> "" AndAlso Trim(Me.txtSirskCdTo.Text) <> "" _
                AndAlso Me.txtSirskCdFr.Text > Me.txtSirskCdTo.Text Then
            Me.ActiveControl = Me.txtSirskCdFr
            PO_ErrMsg = "仕入先の範囲指定が不正です"
        ElseIf Trim(Me.txtSihskCdFr.Text) <> "" AndAlso Trim(Me.txtSihskCdTo.Text) <> "" _
                AndAlso Me.txtSihskCdFr.Text > Me.txtSihskCdTo.Text Then
            Me.ActiveControl = Me.txtSihskCdFr
            PO_ErrMsg = "支払先の範囲指定が不正です"
        ElseIf Not Me.chkKaikake.Checked AndAlso Not Me.chkGenkin.Checked Then
            Me.ActiveControl = Me.chkKaikake
            PO_ErrMsg = "対象を一つ以上選択してください"
        Else
            FncErrCheck = 0
        End If
    End Function

    ''' <summary>
    ''' 画面の条件を m_Joken に移し、仕入先出力なら GetData_T と GetSirsk、支払先出力なら GetData_S と
    ''' GetZandaka_S で m_ds / m_dsZan を読む。仕入先・残高が０件なら -255。
    ''' </summary>
    Friend Function GetDaityoData(ByRef PO_ErrMsg As String) As Integer
        ' The result stays -255 through every early Exit Function. Only the last line sets 0.
        GetDaityoData = -255
        PO_ErrMsg = ""

        m_Joken.KikanFr = Trim(Me.txtKikanFr.Text)
        m_Joken.KikanTo = Trim(Me.txtKikanTo.Text)
        m_Joken.SihskCdFr = Trim(Me.txtSihskCdFr.Text)
        m_Joken.SihskCdTo = Trim(Me.txtSihskCdTo.Text)
        m_Joken.chkSirsk_Out = Me.chkSirsk_Out.Checked
        m_Joken.KaikakeSir = Me.chkKaikake.Checked
        m_Joken.GenkinSir = Me.chkGenkin.Checked
        ' The supplier code range is read only in supplier output mode.
        If Me.chkSirsk_Out.Checked Then
            m_Joken.SirskCdFr = Trim(Me.txtSirskCdFr.Text)
            m_Joken.SirskCdTo = Trim(Me.txtSirskCdTo.Text)
        Else
            m_Joken.SirskCdFr = ""
            m_Joken.SirskCdTo = ""
        End If
        ' SelectedIndex is cast straight to JisyaSyuturyoku, so the combo items must stay in the
        ' same order as the enum values.
        m_Joken.Jisya = CType(Me.cboJisya.SelectedIndex, JisyaSyuturyoku)
        m_Joken.Taisyo = Taisyo.All

        ' New DataSets are created on every search, so the old results are discarded even when a
        ' later step fails.
        m_ds = New DataSet
        m_dsZan = New DataSet
        If m_Joken.chkSirsk_Out Then
            If GetData_T(m_ds, PO_ErrMsg) < 0 Then Exit Function
            If GetSirsk(m_dsZan, PO_ErrMsg) < 0 Then Exit Function
        Else
            If GetData_S(m_ds, PO_ErrMsg) < 0 Then Exit Function
            If GetZandaka_S(m_dsZan, PO_ErrMsg) < 0 Then Exit Function
        End If
        ' The empty check looks at m_dsZan (suppliers or balances), not at the detail rows. A
        ' search can succeed with no detail rows if this table has rows.
        If m_dsZan.Tables(0).Rows.Count = 0 Then
            PO_ErrMsg = "集計結果は０件でした。"
            Exit Function
        End If
        GetDaityoData = 0
    End Function

    ''' <summary>m_ds の明細を見出し行付きのCSV（Shift_JIS）に書く。</summary>
    Friend Function OutputCsv(ByVal PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        OutputCsv = -255
        PO_ErrMsg = ""
        Try
            Dim tbl As DataTable = m_ds.Tables(0)
            ' False overwrites any existing file. Shift_JIS is used so the Japanese text keeps its
            ' encoding.
            Using swOut As New System.IO.StreamWriter(PI_FileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))
                ' The header row uses the raw column names, not ColTitle's headings. Every column
                ' is written, including those hidden in the grid.
                swOut.WriteLine(String.Join(",", tbl.Columns.Cast(Of DataColumn).Select(Function(c) CsvItem(c.ColumnName)).ToArray()))
                For Each dr As DataRow In tbl.Rows
                    ' DBNull becomes an empty field, and every value is trimmed after CStr.
                    swOut.WriteLine(String.Join(",", dr.ItemArray.Select(Function(v) CsvItem(If(IsDBNull(v), "", Trim(CStr(v))))).ToArray()))
                Next
            End Using
            OutputCsv = 0
        Catch ex As Exception
            PO_ErrMsg = "CSVの出力に失敗しました" & vbCrLf & ex.Message
        End Try
    End Function

    Private Function CsvItem(ByVal PI_Value As String) As String
        ' Each field is quoted and its inner quotes are doubled, so ab"c is written as "ab""c".
        Return """" & Replace(PI_Value, """", """""") & """"
    End Function

End Class
