'*******************************************************************************
'　機能：一覧で選んだ請求先の請求内容（前回請求額～今回請求額）を表示する
'*******************************************************************************
Public Class FRM_FK26_SEIQ

    ' 表示する請求先（gdtFK26_Seqsk の行）
    Private ReadOnly m_drSeqsk As DataRow

    Public Sub New(ByVal PI_drSeqsk As DataRow)
        InitializeComponent()
        m_drSeqsk = PI_drSeqsk
    End Sub

    Private Sub FRM_FK26_SEIQ_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' CStr throws if any of these three fields is null.
        lblSeqsk.Text = CStr(m_drSeqsk("SEQSK_CD")) & "  " & CStr(m_drSeqsk("SEQSK_NM1")) & " " & CStr(m_drSeqsk("SEQSK_NM2"))
        Dim dt As New DataTable
        dt.Columns.Add("項目")
        dt.Columns.Add("金額")
        ' Each pair links a caption to a column of the given row, so the six amounts are listed in
        ' this order.
        For Each it As String() In {New String() {"前回請求額", "ZENZAN"}, New String() {"御入金額", "NYU_KIN"},
                                    New String() {"差引繰越額", "KURIKOSI"}, New String() {"今回御買上額", "URI_KIN"},
                                    New String() {"消費税", "IKKATUZEI"}, New String() {"今回請求額", "KONZAN"}}
            ' The amount is converted to Decimal and shown with thousands separators and no
            ' decimals, so 12345.6 becomes "12,346".
            dt.Rows.Add(it(0), CDec(m_drSeqsk(it(1))).ToString("#,##0"))
        Next
        dgvSeiq.DataSource = dt
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
