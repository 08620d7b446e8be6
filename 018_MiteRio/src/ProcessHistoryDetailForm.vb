''' <summary>
''' Shows a read-only detail view with twelve labelled remark fields and a note. Captions come from
''' FK01's title strings and values from g_SyosaiKoumoku, both read once when the form loads, so
''' later changes to either do not appear on an open form. The only action is closing with a Cancel
''' result.
''' </summary>
Public Class ProcessHistoryDetailForm

  Private Sub ProcessHistoryDetailForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' Each caption pairs by number with the value label filled below, so lblRemarksTitle_3 heads
    ' lblRemarks_3.
    lblRemarksTitle_1.Text = FK01.gstrKAKOU_REMARKS_1_TITLE
    lblRemarksTitle_2.Text = FK01.gstrKAKOU_REMARKS_2_TITLE
    lblRemarksTitle_3.Text = FK01.gstrKAKOU_REMARKS_3_TITLE
    lblRemarksTitle_4.Text = FK01.gstrKAKOU_REMARKS_4_TITLE
    lblRemarksTitle_5.Text = FK01.gstrKAKOU_REMARKS_5_TITLE
    lblRemarksTitle_6.Text = FK01.gstrKAKOU_REMARKS_6_TITLE
    lblRemarksTitle_7.Text = FK01.gstrKAKOU_REMARKS_7_TITLE
    lblRemarksTitle_8.Text = FK01.gstrKAKOU_REMARKS_8_TITLE
    lblRemarksTitle_9.Text = FK01.gstrKAKOU_REMARKS_9_TITLE
    lblRemarksTitle_10.Text = FK01.gstrKAKOU_REMARKS_10_TITLE
    lblRemarksTitle_11.Text = FK01.gstrKAKOU_REMARKS_11_TITLE
    lblRemarksTitle_12.Text = FK01.gstrKAKOU_REMARKS_12_TITLE

    ' g_SyosaiKoumoku must be filled before the form is shown, because nothing refreshes these
    ' labels after load.
    With g_SyosaiKoumoku

      lblRemarks_1.Text = .KakouSyosai_Remarks_1
      lblRemarks_2.Text = .KakouSyosai_Remarks_2
      lblRemarks_3.Text = .KakouSyosai_Remarks_3
      lblRemarks_4.Text = .KakouSyosai_Remarks_4
      lblRemarks_5.Text = .KakouSyosai_Remarks_5
      lblRemarks_6.Text = .KakouSyosai_Remarks_6
      lblRemarks_7.Text = .KakouSyosai_Remarks_7
      lblRemarks_8.Text = .KakouSyosai_Remarks_8
      lblRemarks_9.Text = .KakouSyosai_Remarks_9
      lblRemarks_10.Text = .KakouSyosai_Remarks_10
      lblRemarks_11.Text = .KakouSyosai_Remarks_11
      lblRemarks_12.Text = .KakouSyosai_Remarks_12
      lblBikou.Text = .HeaderNote
    End With
  End Sub

  Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    ' Setting DialogResult before closing lets a caller using ShowDialog read Cancel as the
    ' result.
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Call Me.Close()
  End Sub
End Class
