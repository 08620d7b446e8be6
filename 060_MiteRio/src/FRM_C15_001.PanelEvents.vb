' Drives the operation-settings screen's panel switching and small event handlers. Four radio
' buttons pick one of four panels, recolour themselves with m_colorSelected or gcolorButtonBack,
' and move focus into the shown panel. The accounting-software combo decides which settings group
' and panel appear. The two FAQ text boxes rebuild a link label that a click opens. Opedetail
' turns lists of change descriptions into operation-log entries.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_C15_001
    Inherits FRM_COM01_001
    ' FKC15_001 | 運用設定

    ' 列キー
    Enum enmCol
        ''' <summary>
        ''' Zero-based column positions for the settings spreadsheet, so ColEnd equals the column
        ''' count: UnyoKey is 0, HyojiOk is 7 and ColEnd is 8. KeyNm (1) and Caption (5) are the
        ''' literal columns ShowSetumei reads.
        ''' </summary>
        UnyoKey = 0
        KeyNm
        UnyoVal
        UnyoValHyoji
        UnyoValNew
        Caption
        HenkoOk
        HyojiOk

        ColEnd      ' 列数
    End Enum

    ' 処理モードの列挙
    Private Enum MyMode
        InitErr
        Init
        Kakutei
    End Enum

#Region "フォーム内変数"
#End Region

#Region "ボタン クリック時処理"

    ''' <summary>
    ''' 一般設定(スプレッド表示形式)クリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged, RadioButton4.CheckedChanged
        ' This one handler is wired to all four buttons, so a single click fires it twice: once
        ' for the button being unchecked and once for the one being checked. Each branch sets
        ' every panel, colour and the label from scratch, so the final state depends only on which
        ' button ends up checked. The Else branch serves RadioButton3, and also runs when none is
        ' checked.
        If RadioButton1.Checked Then
            pnlDefault.Visible = True
            RadioButton1.BackColor = m_colorSelected
            pnlSonota.Visible = False
            RadioButton4.BackColor = gcolorButtonBack
            pnlKaikei.Visible = False
            RadioButton2.BackColor = gcolorButtonBack
            pnlHyoji.Visible = False
            RadioButton3.BackColor = gcolorButtonBack
            Me.ActiveControl = spdMain
            lblSetumei.Visible = True
        ElseIf RadioButton2.Checked Then
            pnlDefault.Visible = False
            RadioButton1.BackColor = gcolorButtonBack
            pnlSonota.Visible = False
            RadioButton4.BackColor = gcolorButtonBack
            pnlKaikei.Visible = True
            RadioButton2.BackColor = m_colorSelected
            pnlHyoji.Visible = False
            RadioButton3.BackColor = gcolorButtonBack
            Me.ActiveControl = cboKAIKEI_SOFT
            lblSetumei.Visible = False
        ElseIf RadioButton4.Checked Then
            pnlDefault.Visible = False
            RadioButton1.BackColor = gcolorButtonBack
            pnlSonota.Visible = True
            RadioButton4.BackColor = m_colorSelected
            pnlKaikei.Visible = False
            RadioButton2.BackColor = gcolorButtonBack
            pnlHyoji.Visible = False
            RadioButton3.BackColor = gcolorButtonBack
            Me.ActiveControl = chkNykFuriDenku_Siyo_1
            lblSetumei.Visible = False

        Else
            pnlDefault.Visible = False
            RadioButton1.BackColor = gcolorButtonBack
            pnlSonota.Visible = False
            RadioButton4.BackColor = gcolorButtonBack
            pnlKaikei.Visible = False
            RadioButton2.BackColor = gcolorButtonBack
            pnlHyoji.Visible = True
            RadioButton3.BackColor = m_colorSelected
            Me.ActiveControl = spdHyoji
            lblSetumei.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' 会計連動キー押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboKAIKEI_SOFT_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboKAIKEI_SOFT.KeyDown
        ' The tilde key is the only way shown to make the combo editable and to reveal
        ' RadioButton3; nothing in this class hides or locks them again.
        If e.KeyCode = Keys.Oemtilde Then
            cboKAIKEI_SOFT.ReadOnly = False
            RadioButton3.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' 会計連動変更処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboKAIKEI_SOFT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKAIKEI_SOFT.SelectedIndexChanged
        ' The item's Tag is converted through CInt into FKDef.genmKaikeiSoft. Bugyo shows
        ' pnlBugyo21 docked at the top, and Bugyo_i shows pnlBugyoI docked at the top. Any other
        ' value hides grpBugyo as a whole and leaves the inner panels' visibility as it was.
        Select Case CType(CInt(cboKAIKEI_SOFT.SelectedItem.Tag), FKDef.genmKaikeiSoft)
            Case FKDef.genmKaikeiSoft.Bugyo
                grpBugyo.Visible = True
                pnlBugyo21.Visible = True
                pnlBugyo21.Dock = DockStyle.Top
                pnlBugyoI.Visible = False
            Case FKDef.genmKaikeiSoft.Bugyo_i
                grpBugyo.Visible = True
                pnlBugyo21.Visible = False
                pnlBugyoI.Visible = True
                pnlBugyoI.Dock = DockStyle.Top
            Case Else
                grpBugyo.Visible = False
        End Select

    End Sub
    ''' <summary>
    ''' 運用設定内容を表示する
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_Col"></param>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(PI_Row As Integer, PI_Col As Integer)

        ' Builds a label such as 【name】caption from the row's KeyNm and Caption cells.
        lblSetumei.Text = "【" & spdMain.ActiveSheet.Cells(PI_Row, 1).Text & "】" & spdMain.ActiveSheet.Cells(PI_Row, 5).Text

    End Sub

    Private Sub txtFAQ_VerNo_TextChanged(sender As Object, e As EventArgs) Handles txtFAQ_VerNo.TextChanged, txtFAQ_UserId.TextChanged
        ' Both text boxes share this handler, so the URL is rebuilt from both current values on
        ' every change to either.
        Me.lblFAQ_Url.Text = FK01.GetFAQ_Url(txtFAQ_VerNo.Text, txtFAQ_UserId.Text)
    End Sub

    Private Sub lblFAQ_Url_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblFAQ_Url.LinkClicked

        Dim WL_Msg As String = ""

        Try
            ' The label text is handed to the shell. On failure, frame 0 of a fresh stack trace is
            ' this handler itself, so the message names this form type and method. The Finally
            ' block shows it only when it is non-empty.
            Process.Start(lblFAQ_Url.Text)
        Catch ex As Exception
            Dim WL_st As StackFrame = New StackTrace().GetFrame(0)
            WL_Msg = ex.Message & vbNewLine & vbNewLine _
                        & WL_st.GetMethod.ReflectedType.ToString & vbNewLine _
                        & WL_st.GetMethod.Name
        Finally
            If WL_Msg <> "" Then
                MessageBox.Show(WL_Msg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 操作詳細書き込み
    ''' </summary>
    ''' <param name="PI_list"></param>
    ''' <remarks></remarks>
    Private Sub Opedetail(ByVal PI_list As List(Of String), PI_Kbn As Integer)

        Dim WL_MsgA As String = ""
        Try
            ' Kind 1 joins items, at most seven per log entry, and empties the caller's list as it
            ' goes, since RemoveRange works on the same list object. With 9 items, the first entry
            ' holds items 0–6; then 7 are removed; the second entry holds the remaining 2. An
            ' empty list fails at Item(0), and the empty Catch swallows that, so nothing is
            ' logged.
            If PI_Kbn = 1 Then
                'オペログ書き込み 最大７項目ずつ
                Do
                    WL_MsgA = "導入/規定値設定: "
                    For I = 0 To 6
                        WL_MsgA += PI_list.Item(I)
                        ' A separator is added unless this is the list's last item or the seventh
                        ' slot of the chunk.
                        If I <> PI_list.Count - 1 And I <> 6 Then
                            WL_MsgA += ", "
                            Continue For
                        Else
                            Exit For
                        End If
                    Next
                    If PI_list.Count >= 7 Then
                        PI_list.RemoveRange(0, 7)
                    Else
                        PI_list.RemoveRange(0, PI_list.Count)
                    End If
                    FK01_WriteOpeLog("更新", WL_MsgA)
                Loop Until PI_list.Count = 0
            ElseIf PI_Kbn = 2 Then   'Ver.009
                '会計連動
                WL_MsgA = "会計連動: "
                ' Kind 2 writes each item verbatim as its own log entry.
                For I = 0 To PI_list.Count - 1
                    'Ver.009
                    FK01_WriteOpeLog("更新", PI_list.Item(I))
                Next
            Else
                'オプション
                WL_MsgA = "オプション: "
                ' Every other kind also logs each item as a separate entry.
                For I = 0 To PI_list.Count - 1
                    'Ver.009
                    FK01_WriteOpeLog("更新", PI_list.Item(I))
                Next
            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region
End Class
