Imports System.Data.SqlClient

''' <summary>
''' 会社登録 メイン画面: 自社(gstrKaiCd)の会社情報(M02_KAISYA)を表示・登録し、
''' 販売年度情報(FRM_M02_002)を開く。
''' </summary>
Public Class FRM_M02_001

    '表示中の会社の更新カウンタ（-1=未登録）
    Private m_cnter As Integer = -1

    ''' <summary>
    ''' Shows the company on load. A lookup error is shown in a message, but the form stays open.
    ''' </summary>
    Private Sub FRM_M02_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, "")   'メニューに画面を知らせる
        Dim msg As String = ""
        Me.Text = C_MSGBOX_TITLE
        ' A missing company row returns 1, which is not below zero, so no message appears and the
        ' empty boxes wait for a first entry.
        If FncShowKaisya(msg) < 0 Then
            MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' 会社情報を画面に表示
    ''' </summary>
    ''' <returns>正常=0 未登録=1 エラー=-255</returns>
    Friend Function FncShowKaisya(ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        PO_ErrMsg = ""
        ' The code box always shows gstrKaiCd and is not part of InputBoxes, so it is never
        ' written from a row or into SQL.
        txtKaisyaCd.Text = gstrKaiCd
        Dim ret As Com01Def.Com01Err = gcnnMain.ExecuteAdapter("SELECT * FROM M02_KAISYA WHERE KAISYA_CD = @KAISYA_CD", ds, "M02_KAISYA",
                                                               {New SqlParameter("@KAISYA_CD", gstrKaiCd)})
        If ret <> Com01Def.Com01Err.Ok And ret <> Com01Def.Com01Err.Inv Then
            PO_ErrMsg = "会社情報の取得に失敗しました"
            Return -255
        End If
        ' With no row, m_cnter becomes -1, so the next FncUpdate inserts instead of updating.
        If ds.Tables("M02_KAISYA").Rows.Count = 0 Then
            m_cnter = -1
            For Each t As TextBox In InputBoxes() : t.Text = "" : Next
            Return 1
        End If
        Dim r As DataRow = ds.Tables("M02_KAISYA").Rows(0)
        For Each t As TextBox In InputBoxes()
            ' Each box's Tag names its column, and the value is trimmed for display.
            t.Text = Trim(CStr(r(CStr(t.Tag))))
        Next
        ' The counter kept here is the one FncUpdate compares against, to detect saves made
        ' elsewhere.
        m_cnter = CInt(r("CNTER"))
        Return 0
    End Function

    ''' <summary>
    ''' 入力項目（Tag に列名を持つテキストボックス）
    ''' </summary>
    Private Function InputBoxes() As TextBox()
        ' This array and each Tag drive the display, the INSERT and the UPDATE together. A box
        ' added here with a Tag that matches a column takes part in all three.
        Return {txtKaisyaNm, txtKaisyaKm, txtKaisyaRm, txtPostNo, txtAdr1, txtAdr2, txtTelNo, txtFaxNo, txtMail, txtUrl, txtTaxInvoiceNo}
    End Function

    ''' <summary>
    ''' 会社情報を登録（未登録なら追加、登録済みなら更新カウンタを確認して更新）
    ''' </summary>
    ''' <returns>正常=0 入力エラー=-1 他端末更新=-2 エラー=-255</returns>
    Friend Function FncUpdate(ByRef PO_ErrMsg As String) As Integer
        Dim sql As String
        Dim cnt As Integer
        PO_ErrMsg = ""
        ' The company name is the only required field; every other box may be empty.
        If Trim(txtKaisyaNm.Text) = "" Then
            PO_ErrMsg = "会社名を入力してください"
            Return -1
        End If
        Dim ps As New List(Of SqlParameter) From {New SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlParameter("@INPMAN", If(gstrInpMan, "")),
                                                 New SqlParameter("@CNTER", m_cnter)}
        For Each t As TextBox In InputBoxes()
            ps.Add(New SqlParameter("@" & CStr(t.Tag), Trim(t.Text)))
        Next
        ' A negative m_cnter means no row was found on display, so an INSERT with CNTER 0 is
        ' built; otherwise the UPDATE raises CNTER by one.
        If m_cnter < 0 Then
            sql = "INSERT INTO M02_KAISYA (KAISYA_CD"
            For Each t As TextBox In InputBoxes() : sql &= ", " & CStr(t.Tag) : Next
            sql &= ", TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES (@KAISYA_CD"
            For Each t As TextBox In InputBoxes() : sql &= ", @" & CStr(t.Tag) : Next
            sql &= ", GETDATE(), GETDATE(), @INPMAN, 0)"
        Else
            sql = "UPDATE M02_KAISYA SET MNT_YMD = GETDATE(), INPMAN = @INPMAN, CNTER = CNTER + 1"
            For Each t As TextBox In InputBoxes() : sql &= ", " & CStr(t.Tag) & " = @" & CStr(t.Tag) : Next
            ' The UPDATE matches only while the counter still equals the displayed value. For
            ' example, if the screen showed 3 and another terminal saved first (making it 4), no
            ' row matches and cnt is 0.
            sql &= " WHERE KAISYA_CD = @KAISYA_CD AND CNTER = @CNTER"
        End If
        Dim ret As Com01Def.Com01Err = gcnnMain.RunSql(sql, cnt, ps.ToArray)
        If ret <> Com01Def.Com01Err.Ok Then
            PO_ErrMsg = "会社情報の登録に失敗しました"
            Return -255
        End If
        ' A zero row count after a successful UPDATE is reported as -2, so the user reloads before
        ' saving again.
        If cnt = 0 Then
            PO_ErrMsg = "他端末で更新されています。再表示してください"
            Return -2
        End If
        ' After logging, the row is shown again, which reloads m_cnter. A second save then
        ' compares against the new counter, and the return value is FncShowKaisya's.
        FK01_WriteOpeLog("登録", gstrKaiCd)
        Return FncShowKaisya(PO_ErrMsg)
    End Function

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Dim msg As String = ""
        If MessageBox.Show("登録してよろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        If FncUpdate(msg) < 0 Then
            MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtKaisyaNm.Focus()
        End If
    End Sub

    ''' <summary>
    ''' 販売年度情報画面を開く
    ''' </summary>
    Private Sub btnHanbNdo_Click(sender As Object, e As EventArgs) Handles btnHanbNdo.Click
        ' The flag is True only while the year-data dialog is open, and Finally clears it even if
        ' the dialog fails.
        m_frm002disp = True
        Try
            Using f As New FRM_M02_002
                f.m_kaisyaCd = gstrKaiCd
                ' The dialog is shown only if its DialogResult was not already Abort when it was
                ' created.
                If f.DialogResult <> DialogResult.Abort Then f.ShowDialog(Me)
            End Using
        Finally
            m_frm002disp = False
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' F12 saves and Escape closes by clicking the same buttons, so the confirmation and error
    ''' handling still apply.
    ''' </summary>
    Private Sub FRM_M02_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F12 : btnUpdate.PerformClick()
            Case Keys.Escape : btnClose.PerformClick()
        End Select
    End Sub

End Class
