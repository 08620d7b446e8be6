''' <summary>
''' 得意先元帳　詳細設定。m_Joken の出力条件（除外・伝票形式・自社出力・備考）を編集し、
''' OK で m_Joken に戻して DialogResult.OK で閉じる（呼び出し元が再検索する）。
''' </summary>
Public Class FRM_LU31_002

    ''' <summary>
    ''' InitControl runs right after InitializeComponent, so the controls exist and the dialog shows
    ''' m_Joken as it stands when the form is built, not when it is later shown.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        InitControl()
    End Sub

    ''' <summary>
    ''' Escape and F5 call the button handlers directly with Nothing arguments, which is harmless
    ''' because neither handler reads sender or e.
    ''' </summary>
    Private Sub FRM_LU31_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                btnCancel_Click(Nothing, Nothing)
            Case Keys.F5
                e.Handled = True
                btnOk_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' m_Joken is written before the result is set, so a caller that sees OK already finds the new
    ''' conditions in m_Joken.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        SetJoken()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel skips SetJoken, so m_Joken keeps its earlier values, and a modal dialog closed
        ' without a result reports DialogResult.Cancel.
        Me.Close()
    End Sub

    ''' <summary>m_Joken を画面に表示する</summary>
    Private Sub InitControl()
        With m_Joken
            chkJogai_Hassei0.Checked = .Jogai_Hassei0
            chkJogai_StartZan0.Checked = .Jogai_StartZan0
            chkJogai_EndZan0.Checked = .Jogai_EndZan0
            chkJogai_All0.Checked = .Jogai_All0
            ' Any DenKei other than Meisai or Denpyo selects the Both button, and SetJoken saves
            ' that button as Both, so an unlisted value comes back as Both after OK.
            Select Case .DenKei
                Case MDL_LU31_001.DenpyoKei.Meisai : radDenKeiMeisai.Checked = True
                Case MDL_LU31_001.DenpyoKei.Denpyo : radDenKeiDenpyo.Checked = True
                Case Else : radDenKeiBoth.Checked = True
            End Select
            ' Same pattern as DenKei: any value other than Nasi or Nomi shows, and after OK saves,
            ' as Ari.
            Select Case .Jisya
                Case MDL_LU31_001.JisyaSyuturyoku.Nasi : radJisyaNasi.Checked = True
                Case MDL_LU31_001.JisyaSyuturyoku.Nomi : radJisyaNomi.Checked = True
                Case Else : radJisyaAri.Checked = True
            End Select
            ' Only Toksk picks its own button; every other value is shown, and after OK saved, as
            ' Nounyusaki.
            If .Bikou_Up = MDL_LU31_001.Bikou_Up_Hyo.Toksk Then
                radBikouToksk.Checked = True
            Else
                radBikouNounyusaki.Checked = True
            End If
        End With
    End Sub

    ''' <summary>画面の値を m_Joken に戻す</summary>
    Private Sub SetJoken()
        With m_Joken
            .Jogai_Hassei0 = chkJogai_Hassei0.Checked
            .Jogai_StartZan0 = chkJogai_StartZan0.Checked
            .Jogai_EndZan0 = chkJogai_EndZan0.Checked
            .Jogai_All0 = chkJogai_All0.Checked
            If radDenKeiMeisai.Checked Then
                .DenKei = MDL_LU31_001.DenpyoKei.Meisai
            ElseIf radDenKeiDenpyo.Checked Then
                .DenKei = MDL_LU31_001.DenpyoKei.Denpyo
            Else
                .DenKei = MDL_LU31_001.DenpyoKei.Both
            End If
            If radJisyaNasi.Checked Then
                .Jisya = MDL_LU31_001.JisyaSyuturyoku.Nasi
            ElseIf radJisyaNomi.Checked Then
                .Jisya = MDL_LU31_001.JisyaSyuturyoku.Nomi
            Else
                .Jisya = MDL_LU31_001.JisyaSyuturyoku.Ari
            End If
            If radBikouToksk.Checked Then
                .Bikou_Up = MDL_LU31_001.Bikou_Up_Hyo.Toksk
            Else
                .Bikou_Up = MDL_LU31_001.Bikou_Up_Hyo.Nounyusaki
            End If
        End With
    End Sub

End Class
