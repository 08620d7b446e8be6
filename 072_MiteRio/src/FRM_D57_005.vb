Option Strict Off
Option Explicit On

''' <summary>
''' 整備売上入力－伝票設定（タイトルメニュー「その他」－「伝票設定(&amp;D)」、FRM_D57_001 から開く）
''' This form was missing: written from its caller. It switches g_Settei's display item (メモ) and function item
''' (伝票No ポップアップ表示); OK writes them into g_Settei and returns DialogResult.OK. The caller's
''' ChangeFromSettei_Hyoji / ChangeFromSettei_Kinou apply and save them.
''' </summary>
Public Class FRM_D57_005

    Const C_GAMEN_NAME As String = "整備売上入力－伝票設定"

    '表示名（enmSettei_Hyoji / enmSettei_Kinou の並び）
    Private ReadOnly m_HyojiText() As String = {"メモを表示する"}
    Private ReadOnly m_KinouText() As String = {"登録後に伝票Noを表示する"}

    Private Sub FRM_D57_005_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = C_GAMEN_NAME
        chkHyoji.Items.Clear()
        For i As Integer = 0 To g_Settei.Hyoji_ItemName.Count - 1
            chkHyoji.Items.Add(If(i < m_HyojiText.Length, m_HyojiText(i), g_Settei.Hyoji_ItemName(i)), g_Settei.Hyoji_ItemValue(i))
        Next
        chkKinou.Items.Clear()
        For i As Integer = 0 To g_Settei.Kinou_ItemName.Count - 1
            chkKinou.Items.Add(If(i < m_KinouText.Length, m_KinouText(i), g_Settei.Kinou_ItemName(i)), g_Settei.Kinou_ItemValue(i))
        Next
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        For i As Integer = 0 To chkHyoji.Items.Count - 1
            g_Settei.Hyoji_ItemValue(i) = chkHyoji.GetItemChecked(i)
        Next
        For i As Integer = 0 To chkKinou.Items.Count - 1
            g_Settei.Kinou_ItemValue(i) = chkKinou.GetItemChecked(i)
        Next
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
