''' <summary>
''' 決算期追加画面: FRM_M02_002 が前期から算出した MDL_M02_Main.m_usrHanb を表示し、
''' 決算年月日を確定して月次締切日を算出する。OK で DialogResult.OK を返す。
''' </summary>
Public Class FRM_M02_004

    '前期の西暦至年月日
    Public m_zenToYmd As String = ""

    ''' <summary>
    ''' Reads m_usrHanb directly, so the caller must fill it before this form is shown.
    ''' </summary>
    Private Sub FRM_M02_004_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtSetlYmd.Text = Trim(MDL_M02_Main.m_usrHanb.SETL_YMD)
        lblKisu.Text = CStr(MDL_M02_Main.m_usrHanb.KISU)
        lblFromYmd.Text = Trim(MDL_M02_Main.m_usrHanb.FROM_YMD)
        lblZenToYmd.Text = m_zenToYmd
    End Sub

    ''' <summary>
    ''' 入力された決算年月日を確認し、m_usrHanb の決算年月日・至年月日・月次締切日を設定する
    ''' </summary>
    ''' <returns>正常=0 入力エラー=-1 エラー=-255</returns>
    Friend Function FncKakutei(ByRef PO_ErrMsg As String) As Integer
        Dim setl As String = Trim(txtSetlYmd.Text)
        PO_ErrMsg = ""
        If setl = "" Then
            PO_ErrMsg = "決算年月日を入力してください"
            Return -1
        End If
        ' OrElse skips the date check when the length is not 8, so only 8-character input reaches
        ' Com06_CheckYmd.
        If setl.Length <> 8 OrElse Com06.Com06_CheckYmd(Com06.Com06_99toDD(setl)) <> 0 Then
            PO_ErrMsg = "決算年月日が正しくありません"
            Return -1
        End If
        ' The converted date is compared with m_zenToYmd and with the period's FROM_YMD. It must
        ' be later than the first and not earlier than the second.
        If Com06.Com06_99toDD(setl) <= m_zenToYmd Or Com06.Com06_99toDD(setl) < MDL_M02_Main.m_usrHanb.FROM_YMD Then
            PO_ErrMsg = "決算年月日は前期の至年月日より後の日付を入力してください"
            Return -1
        End If

        Dim mon(11) As String
        ' If the closing dates cannot be calculated, this returns -255 with the calculation's
        ' message and m_usrHanb is left unchanged.
        If FK01_CalcNenkanMonSimYmd(setl, MDL_M02_Main.m_usrHanb.FROM_YMD, mon, PO_ErrMsg) < 0 Then Return -255

        ' m_usrHanb changes only after every check has passed. SETL_YMD keeps the trimmed input,
        ' while TO_YMD gets the converted form.
        With MDL_M02_Main.m_usrHanb
            .SETL_YMD = setl
            .TO_YMD = Com06.Com06_99toDD(setl)
            .MON_SIMYMD_1 = mon(0) : .MON_SIMYMD_2 = mon(1) : .MON_SIMYMD_3 = mon(2)
            .MON_SIMYMD_4 = mon(3) : .MON_SIMYMD_5 = mon(4) : .MON_SIMYMD_6 = mon(5)
            .MON_SIMYMD_7 = mon(6) : .MON_SIMYMD_8 = mon(7) : .MON_SIMYMD_9 = mon(8)
            .MON_SIMYMD_10 = mon(9) : .MON_SIMYMD_11 = mon(10) : .MON_SIMYMD_12 = mon(11)
        End With
        Return 0
    End Function

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim msg As String = ""
        If FncKakutei(msg) <> 0 Then
            MessageBox.Show(msg, MDL_M02_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSetlYmd.Focus()
            Exit Sub
        End If
        ' DialogResult is set to OK only after FncKakutei succeeds, so the caller sees OK only
        ' with m_usrHanb already completed.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
