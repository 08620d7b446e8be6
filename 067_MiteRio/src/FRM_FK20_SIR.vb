''' <summary>
''' 仕入先債務の内訳ダイアログ（仕入入力 D31 の与信情報照会から開く）。
''' 呼び出し側が FK20.CalcSirskSimu で集計し計上分を足した FK20.typFK20Saimu を受け取り、支払先と
''' 買掛／未払／売掛の内訳を表示するだけの画面。元の内訳画面の代わりに書いたもの (FRM_FK20_URI と同じ形)。
''' </summary>
Public Class FRM_FK20_SIR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The totals come in already calculated and are only read. This form does no arithmetic of its
    ''' own.
    ''' </summary>
    Private m_Saimu As FK20.typFK20Saimu

    Friend WithEvents grdUtiwake As DataGridView
    Friend WithEvents lblSihsk As Label
    Friend WithEvents btnClose As Button

    ''' <param name="PI_Saimu">集計済みの債務情報</param>
    Public Sub New(ByVal PI_Saimu As FK20.typFK20Saimu)
        m_Saimu = PI_Saimu
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblSihsk = New Label With {.Dock = DockStyle.Top, .Height = 24, .TextAlign = Drawing.ContentAlignment.MiddleLeft}
        Me.grdUtiwake = New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                               .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
                                               .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Me.btnClose = New Button With {.Text = "閉じる", .Dock = DockStyle.Bottom, .Height = 30}
        Me.grdUtiwake.Columns.Add("KOUMOKU", "項目")
        Me.grdUtiwake.Columns.Add("KINGAKU", "金額")
        Me.grdUtiwake.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.Controls.Add(Me.grdUtiwake)
        Me.Controls.Add(Me.lblSihsk)
        Me.Controls.Add(Me.btnClose)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New Drawing.Size(420, 330)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "債務内訳"
    End Sub

    ''' <summary>内訳の行（項目名と金額）。表示と同じ順。</summary>
    Friend Function GetUtiwake() As List(Of KeyValuePair(Of String, Decimal))
        ' There are eight rows in a fixed order, and the grid shows them in exactly this order, so
        ' reordering this list reorders the screen.
        Dim lst As New List(Of KeyValuePair(Of String, Decimal))
        With m_Saimu
            lst.Add(New KeyValuePair(Of String, Decimal)("買掛残高", .KaikkZan))
            lst.Add(New KeyValuePair(Of String, Decimal)("未払残高", .MiharaiZan))
            lst.Add(New KeyValuePair(Of String, Decimal)("未落支手残高", .MiotiSite))
            lst.Add(New KeyValuePair(Of String, Decimal)("買掛債務", .KaikkSaimu))
            lst.Add(New KeyValuePair(Of String, Decimal)("売掛残高", .UrikkZan))
            lst.Add(New KeyValuePair(Of String, Decimal)("未落手形残高", .MiotiUkete))
            lst.Add(New KeyValuePair(Of String, Decimal)("売掛債権", .UrikkSaiken))
            lst.Add(New KeyValuePair(Of String, Decimal)("純買掛債務", .JunKaikkSaimu))
        End With
        Return lst
    End Function

    Private Sub FRM_FK20_SIR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblSihsk.Text = "支払先：" & m_Saimu.SihskCd & "  " & m_Saimu.SihskRm
        grdUtiwake.Rows.Clear()
        For Each kv As KeyValuePair(Of String, Decimal) In GetUtiwake()
            ' The format rounds to whole units with separators, for example 1234567.4 shows as
            ' "1,234,567" and -1500 as "-1,500".
            grdUtiwake.Rows.Add(kv.Key, kv.Value.ToString("#,##0"))
        Next
    End Sub

    ''' <summary>
    ''' The dialog is closed without setting a DialogResult, since it only displays data and returns
    ''' nothing to the caller.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
