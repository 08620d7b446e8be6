''' <summary>
''' 得意先債権の内訳ダイアログ（受注入力 D06・売上入力 D11 の「債権内訳」から開く）。
''' 呼び出し側が FK20.CalcTokskSaiken で集計した FK20.typFK20Saiken を受け取り、請求先・与信額と
''' 売掛／買掛／受注残の内訳を表示するだけの画面。この内訳画面の元の画面の代わりに書いたもの。
''' </summary>
Public Class FRM_FK20_URI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the constructor before InitializeComponent runs. Both the label text and GetUtiwake
    ''' read it.
    ''' </summary>
    Private m_Saiken As FK20.typFK20Saiken

    Friend WithEvents grdUtiwake As DataGridView
    Friend WithEvents lblSeqsk As Label
    Friend WithEvents btnClose As Button

    ''' <param name="PI_Saiken">集計済みの債権情報</param>
    Public Sub New(ByVal PI_Saiken As FK20.typFK20Saiken)
        m_Saiken = PI_Saiken
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblSeqsk = New Label With {.Dock = DockStyle.Top, .Height = 24, .TextAlign = Drawing.ContentAlignment.MiddleLeft}
        Me.grdUtiwake = New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                               .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
                                               .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Me.btnClose = New Button With {.Text = "閉じる", .Dock = DockStyle.Bottom, .Height = 30}
        Me.grdUtiwake.Columns.Add("KOUMOKU", "項目")
        Me.grdUtiwake.Columns.Add("KINGAKU", "金額")
        Me.grdUtiwake.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.Controls.Add(Me.grdUtiwake)
        Me.Controls.Add(Me.lblSeqsk)
        Me.Controls.Add(Me.btnClose)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New Drawing.Size(420, 400)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "債権内訳"
    End Sub

    ''' <summary>内訳の行（項目名と金額）。表示と同じ順。</summary>
    Friend Function GetUtiwake() As List(Of KeyValuePair(Of String, Decimal))
        ' Twelve rows in a fixed order. Each row comes straight from a field of m_Saiken except
        ' the last one.
        Dim lst As New List(Of KeyValuePair(Of String, Decimal))
        With m_Saiken
            lst.Add(New KeyValuePair(Of String, Decimal)("売掛残高", .UrikkZan))
            lst.Add(New KeyValuePair(Of String, Decimal)("未落手形残高", .MiotiUkete))
            lst.Add(New KeyValuePair(Of String, Decimal)("売掛債権", .UrikkSaiken))
            lst.Add(New KeyValuePair(Of String, Decimal)("買掛残高", .KaikkZan))
            lst.Add(New KeyValuePair(Of String, Decimal)("未払残高", .MiharaiZan))
            lst.Add(New KeyValuePair(Of String, Decimal)("未落支手残高", .MiotiSite))
            lst.Add(New KeyValuePair(Of String, Decimal)("買掛債務", .KaikkSaimu))
            lst.Add(New KeyValuePair(Of String, Decimal)("純売掛債権", .JunUrikkSaiken))
            lst.Add(New KeyValuePair(Of String, Decimal)("受注残高", .JyuZan))
            lst.Add(New KeyValuePair(Of String, Decimal)("営業債権", .EigyoSaiken))
            lst.Add(New KeyValuePair(Of String, Decimal)("与信限度額", .YsnLimGak))
            ' Remaining credit is derived here, not stored. A limit of 5,000,000 with 3,200,000 of
            ' 営業債権 gives 1,800,000, and the value goes negative when 営業債権 exceeds the limit.
            lst.Add(New KeyValuePair(Of String, Decimal)("与信残額", .YsnLimGak - .EigyoSaiken))
        End With
        Return lst
    End Function

    Private Sub FRM_FK20_URI_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The credit deadline part is appended only when YsnLimDay is not an empty string.
        lblSeqsk.Text = "請求先：" & m_Saiken.SeqskCd & "  " & m_Saiken.SeqskRm &
                        If(m_Saiken.YsnLimDay <> "", "    与信期限：" & m_Saiken.YsnLimDay, "")
        ' Clearing first keeps the rows from doubling if Load runs again.
        grdUtiwake.Rows.Clear()
        For Each kv As KeyValuePair(Of String, Decimal) In GetUtiwake()
            ' Amounts show with thousands separators and no decimals, so 1800000 appears as
            ' 1,800,000.
            grdUtiwake.Rows.Add(kv.Key, kv.Value.ToString("#,##0"))
        Next
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
