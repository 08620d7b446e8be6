Imports System.Globalization

''' <summary>
''' 概況書 メイン画面
''' 基準日・事業所を指定し、MDL_LU61_001 の各集計(本日・当月度・前年同月度・年度累計の売上/仕入、
''' 売上・粗利目標、部課別目標、得意先/商品/担当者のベスト10)を表示する。
''' </summary>
Public Class FRM_LU61_001

    ''' <summary>
    ''' Caps how many rows BestTable keeps from each best-list query result.
    ''' </summary>
    Private Const C_BEST_MAX As Integer = 10

    ''' <summary>
    ''' Result tables that GetGaikyo rebuilds and SubF5Syori binds to the grids. m_dtMoku stays
    ''' Nothing when the period has no target month.
    ''' </summary>
    Friend m_dtGaikyo As DataTable
    Friend m_dtMoku As DataTable
    Friend m_dtTokBest As DataTable
    Friend m_dtHinBest As DataTable
    Friend m_dtTanBest As DataTable

    ''' <summary>
    ''' Only F5 (display) and F12 (exit) are enabled. F6 to F11 get blank captions and are marked
    ''' out of use.
    ''' </summary>
    Private Sub FRM_LU61_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, "")   'メニューに画面を知らせる
        Me.Text = gstrFormCaption
        lblFrmTitle.Text = C_MSGBOX_TITLE
        btnF5.Text = "表示"
        btnF6.Text = "" : btnF7.Text = "" : btnF8.Text = "" : btnF9.Text = ""
        btnF10.Text = "" : btnF11.Text = ""
        btnF12.Text = "終了"
        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
        SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
        SyoriBtnChg(SyoriBtnIdxCom.F12, SyoriBtnState.CanUse)

        '条件初期値
        m_Joken.Initialize()
        ' The reference date starts at the server's current time rather than the client clock.
        m_Joken.Kikan = gcnnMain.GetSvrTime(True)
        txtKikan.Text = m_Joken.Kikan
        txtJigyouCd.Text = m_Joken.TokJigyouCd
        rbUri.Checked = True
    End Sub

    ''' <summary>
    ''' F5 表示
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        Dim msg As String = ""

        ' Slashes are stripped, so a date typed as yyyy/mm/dd becomes yyyymmdd before GetGaikyo
        ' validates it.
        m_Joken.Kikan = txtKikan.Text.Replace("/", "").Trim
        m_Joken.TokJigyouCd = txtJigyouCd.Text.Trim

        ' On any nonzero return the grids are not rebound, so they keep showing the previous
        ' result while focus goes back to the date box.
        If GetGaikyo(m_Joken, rbUri.Checked, msg) <> 0 Then
            MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtKikan.Focus()
            Exit Sub
        End If

        ' dgvGaikyo gets its headings straight from its Japanese column names. The other four
        ' grids are renamed by dgv_DataBindingComplete after each bind.
        dgvGaikyo.DataSource = m_dtGaikyo
        dgvMoku.DataSource = m_dtMoku
        dgvTokBest.DataSource = m_dtTokBest
        dgvHinBest.DataSource = m_dtHinBest
        dgvTanBest.DataSource = m_dtTanBest
    End Sub

    ''' <summary>
    ''' 集計の列名に見出しを付ける（概況の表は見出しの名前で列を作っている）。
    ''' 列は表が見えるときに作られるので（タブの後ろの表はタブを開いたとき）、結び付けが済むたびに付ける
    ''' </summary>
    Private Sub dgv_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) _
        Handles dgvMoku.DataBindingComplete, dgvTokBest.DataBindingComplete, dgvHinBest.DataBindingComplete, dgvTanBest.DataBindingComplete
        ' Each column's heading is looked up by its bound column name. A column with no entry in
        ' m_ColTitle keeps that name as its heading.
        For Each col As DataGridViewColumn In CType(sender, DataGridView).Columns
            col.HeaderText = ColTitle(col.DataPropertyName)
        Next
    End Sub

    ''' <summary>集計(MDL_LU61_001)の列名 → 見出し（ベスト10の金額は千円単位）</summary>
    Private Shared ReadOnly m_ColTitle As String(,) = { _
        {"JIGYOU_CD", "事業所"}, {"BUKA_CD", "部課"}, {"MOKUKIN", "売上目標"}, _
        {"TOKSK_RM", "得意先"}, {"TOKSK_CD", "得意先コード"}, {"TOKSK_NEN_KIN", "売上高(千円)"}, _
        {"HIN_RM", "商品"}, {"HIN_CD", "商品コード"}, {"HIN_NEN_KIN", "売上高(千円)"}, _
        {"TAN_RM", "担当者"}, {"TAN_CD", "担当者コード"}, {"TAN_NEN_KIN", "売上高(千円)"}, _
        {"GENKA", "原価(千円)"}, {"ARARI", "粗利(千円)"}}

    ''' <summary>
    ''' Scans the first dimension of m_ColTitle and returns the first matching heading. For example,
    ''' "ARARI" gives "粗利(千円)", and an unlisted "FOO" comes back as "FOO".
    ''' </summary>
    Private Shared Function ColTitle(ByVal PI_ColNm As String) As String
        For i As Integer = 0 To m_ColTitle.GetUpperBound(0)
            If m_ColTitle(i, 0) = PI_ColNm Then Return m_ColTitle(i, 1)
        Next
        Return PI_ColNm
    End Function

    ''' <summary>
    ''' 条件から各集計を取り出し、表示用の表を作る
    ''' </summary>
    ''' <param name="PI_Joken">検索条件</param>
    ''' <param name="PI_Sort">TRUE:売上高順 FALSE:粗利額順</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常 -1:入力エラー -255:失敗</returns>
    Friend Function GetGaikyo(ByVal PI_Joken As MDL_LU61_001.Joken, ByVal PI_Sort As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim kijun As String = PI_Joken.Kikan
        Dim jigyou As String = PI_Joken.TokJigyouCd
        Dim setl As String = ""
        Dim monSim As String = ""
        Dim prevSim As String = ""
        Dim hanb As New gtypHanbInfo
        Dim tuki As String = ""
        Dim ds As DataSet

        GetGaikyo = -255
        PO_ErrMsg = ""

        ' An empty or invalid date returns -1, an input error, before any query runs.
        If kijun = "" OrElse Com06_CheckYmd(kijun) <> 0 Then
            PO_ErrMsg = "基準日を正しく入力して下さい"
            Return -1
        End If

        '決算期・月度
        If FK01_CalcKessanYmd(kijun, setl) <> 0 OrElse FK01_CalcMonSimYmd(kijun, monSim) <> 0 Then
            PO_ErrMsg = "基準日の販売年度がありません"
            Return -1
        End If
        If FK01_GetHanbInfo(setl, hanb, PO_ErrMsg) <> 0 Then Return -255

        Dim getumatu As String = Com06_99toDD(monSim)
        Dim dGetumatu As Date = Com06_ToDate(getumatu, DATESTR_TYPE.YMD)
        Dim gessyo As String
        ' The current month's period starts the day after the previous month's closing. If prevSim
        ' resolves to the 20th, gessyo is the 21st. If that closing cannot be computed, the first
        ' of getumatu's month is used instead.
        If FK01_CalcMonSimYmd(dGetumatu.AddMonths(-1).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo), prevSim) = 0 Then
            gessyo = Com06_ToDate(Com06_99toDD(prevSim), DATESTR_TYPE.YMD).AddDays(1).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo)
        Else
            gessyo = getumatu.Substring(0, 6) & "01"
        End If
        ' Both ends move back one year for the prior-year row. AddYears turns a 29 February end
        ' into 28 February.
        Dim zenGessyo As String = Com06_ToDate(gessyo, DATESTR_TYPE.YMD).AddYears(-1).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo)
        Dim zenGetumatu As String = dGetumatu.AddYears(-1).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo)

        ' A fresh table on each call, so rows never pile up across searches.
        m_dtGaikyo = New DataTable
        m_dtGaikyo.Columns.Add("区分", GetType(String))
        m_dtGaikyo.Columns.Add("売上高", GetType(Decimal))
        m_dtGaikyo.Columns.Add("原価", GetType(Decimal))
        m_dtGaikyo.Columns.Add("粗利", GetType(Decimal))
        m_dtGaikyo.Columns.Add("粗利率", GetType(Decimal))
        m_dtGaikyo.Columns.Add("仕入高", GetType(Decimal))
        m_dtGaikyo.Columns.Add("売上目標", GetType(Decimal))
        m_dtGaikyo.Columns.Add("粗利目標", GetType(Decimal))

        '本日
        Dim dsUri As New DataSet, dsSir As New DataSet
        If TodayUri_Jisseki(kijun, jigyou, dsUri, PO_ErrMsg) <> 0 Then Return -255
        If TodaySir_Jisseki(kijun, jigyou, dsSir, PO_ErrMsg) <> 0 Then Return -255
        AddGaikyoRow("本日", dsUri, dsSir)

        '当月度(目標つき)
        dsUri = New DataSet : dsSir = New DataSet
        If ToMonthUri_Jisseki(gessyo, getumatu, jigyou, dsUri, PO_ErrMsg) <> 0 Then Return -255
        If ToMonthSir_Jisseki(gessyo, getumatu, jigyou, dsSir, PO_ErrMsg) <> 0 Then Return -255
        ' The row is kept so the targets can overwrite the zeros that AddGaikyoRow wrote.
        Dim row As DataRow = AddGaikyoRow("当月度", dsUri, dsSir)

        ' A tuki of "0" means no target month. Both targets then stay 0 and m_dtMoku stays
        ' Nothing.
        If GenHANB_NDO(setl, monSim, tuki, PO_ErrMsg) <> 0 Then Return -255
        m_dtMoku = Nothing
        If tuki <> "0" Then
            ds = New DataSet
            If ToMonth_Uri_Mokukin(setl, tuki, jigyou, ds, PO_ErrMsg) <> 0 Then Return -255
            row("売上目標") = FirstValue(ds, "MOKUKIN")
            ds = New DataSet
            If ToMonth_Uri_Mokuarari(setl, tuki, jigyou, ds, PO_ErrMsg) <> 0 Then Return -255
            row("粗利目標") = FirstValue(ds, "ARARI")
            ds = New DataSet
            If ToMonth_Uri_Moku(setl, tuki, jigyou, ds, PO_ErrMsg) <> 0 Then Return -255
            m_dtMoku = FirstTable(ds)
        End If

        '前年同月度
        dsUri = New DataSet : dsSir = New DataSet
        If ToMonthUri_Zennen(zenGessyo, zenGetumatu, jigyou, dsUri, PO_ErrMsg) <> 0 Then Return -255
        If ToMonthSir_Zennen(zenGessyo, zenGetumatu, jigyou, dsSir, PO_ErrMsg) <> 0 Then Return -255
        AddGaikyoRow("前年同月度", dsUri, dsSir)

        '年度累計
        dsUri = New DataSet : dsSir = New DataSet
        ' Year-to-date runs from the start of the sales year (hanb.FROM_YMD) through the reference
        ' date.
        If ToYearUri_Jisseki(hanb.FROM_YMD, kijun, jigyou, dsUri, PO_ErrMsg) <> 0 Then Return -255
        If ToYearSir_Jisseki(hanb.FROM_YMD, kijun, jigyou, dsSir, PO_ErrMsg) <> 0 Then Return -255
        AddGaikyoRow("年度累計", dsUri, dsSir)

        'ベスト10(期首～基準日)
        ds = New DataSet
        ' PI_Sort chooses sales or gross-profit order in the query. BestTable then keeps only the
        ' first C_BEST_MAX rows of that order.
        If Toksk_Best(hanb.FROM_YMD, kijun, jigyou, PI_Sort, ds, PO_ErrMsg) <> 0 Then Return -255
        m_dtTokBest = BestTable(ds)
        ds = New DataSet
        If Hin_Best(hanb.FROM_YMD, kijun, jigyou, PI_Sort, ds, PO_ErrMsg) <> 0 Then Return -255
        m_dtHinBest = BestTable(ds)
        ds = New DataSet
        If Tan_Best(hanb.FROM_YMD, kijun, jigyou, PI_Sort, ds, PO_ErrMsg) <> 0 Then Return -255
        m_dtTanBest = BestTable(ds)

        ' 0 is returned only after every section has loaded.
        GetGaikyo = 0
    End Function

    ''' <summary>
    ''' Sales, cost and profit come from the sales query's ZEIOFF, GENKA and ARARI, and purchases
    ''' from the purchase query's ZEIOFF. Targets default to 0. Math.Round uses banker's rounding,
    ''' so a margin of 12.25 shows as 12.2.
    ''' </summary>
    Private Function AddGaikyoRow(ByVal PI_Kubun As String, ByVal PI_dsUri As DataSet, ByVal PI_dsSir As DataSet) As DataRow
        Dim row As DataRow = m_dtGaikyo.NewRow
        row("区分") = PI_Kubun
        row("売上高") = FirstValue(PI_dsUri, "ZEIOFF")
        row("原価") = FirstValue(PI_dsUri, "GENKA")
        row("粗利") = FirstValue(PI_dsUri, "ARARI")
        row("粗利率") = Math.Round(FirstValue(PI_dsUri, "ARARIRITU"), 1)
        row("仕入高") = FirstValue(PI_dsSir, "ZEIOFF")
        row("売上目標") = 0D
        row("粗利目標") = 0D
        m_dtGaikyo.Rows.Add(row)
        Return row
    End Function

    ''' <summary>結果の1行目の値(行がなければ 0)</summary>
    Private Function FirstValue(ByVal PI_ds As DataSet, ByVal PI_Col As String) As Decimal
        Dim dt As DataTable = FirstTable(PI_ds)
        ' A missing table, an empty result or a DBNull reads as 0, so a period with no sales shows
        ' zeros rather than failing.
        If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(PI_Col)) Then Return 0D
        Return CDec(dt.Rows(0)(PI_Col))
    End Function

    Private Function FirstTable(ByVal PI_ds As DataSet) As DataTable
        If PI_ds Is Nothing OrElse PI_ds.Tables.Count = 0 Then Return Nothing
        Return PI_ds.Tables(0)
    End Function

    ''' <summary>上位 C_BEST_MAX 件だけの表</summary>
    Private Function BestTable(ByVal PI_ds As DataSet) As DataTable
        Dim dt As DataTable = FirstTable(PI_ds)
        If dt Is Nothing Then Return Nothing
        ' Clone copies only the schema. ImportRow then copies the first min(count, 10) rows, so 25
        ' rows give 10, 3 rows give 3, and a missing table gives Nothing.
        Dim best As DataTable = dt.Clone
        For i As Integer = 0 To Math.Min(dt.Rows.Count, C_BEST_MAX) - 1
            best.ImportRow(dt.Rows(i))
        Next
        Return best
    End Function

End Class
