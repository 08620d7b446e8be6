Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' DR31 仕入更新履歴照会: 伝票Noから仕入の更新履歴(DR31_SIR_HD_LOG / DR32_SIR_BD_LOG)と現在の仕入(D31_SIR_HD / D32_SIR_BD)
''' を読んで表示し、履歴を移動する。FRM_DR31_001 の手順(txtDenNo_Validating → ErrCheck_1 → RefreshRireki、移動は
''' SubMoveBtnSyori)を、画面と同じ順に呼ぶ(C# の private なので reflection で)。
''' </summary>
Public Class DR31Tests
    Implements IDisposable

    ''' <summary>
    ''' Each seed statement must return Com01Err.Ok, with the connection's ErrorMessage as the
    ''' failure text, so a bad insert fails at setup and not in a later assertion.
    ''' </summary>
    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '新規(1明細) → 修正後(2明細) の履歴と、修正後と同じ内容の現在の仕入
        Const hd As String = "(KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, HAIT_YMD, SIRSK_CD, SIRSK_NM1, TOTAL_KIN, MEMO, MNT_YMD"
        Const bd As String = "(KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, HIN_NM1, SUR, JUR, TANKA, KIN, MNT_YMD) VALUES "
        Seed("INSERT INTO DR31_SIR_HD_LOG " & hd & ", LOG_FL) VALUES " &
             "('0001', 990311, 990311, '20260105', '20260105', 'TDR31S', N'テスト仕入先', 1000, N'', '2026-01-05 10:00:00', 1), " &
             "('0001', 990311, 990311, '20260105', '20260105', 'TDR31S', N'テスト仕入先', 3000, N'再入荷', '2026-01-06 10:00:00', 3)")
        ' The detail rows are grouped into versions by MNT_YMD. The 5 Jan version has one line of
        ' 1000, and the 6 Jan version has lines of 1000 and 2000.
        Seed("INSERT INTO DR32_SIR_BD_LOG " & bd &
             "('0001', 990311, 1, 1, 'TDR31A', N'品目１', 1, 1, 1000, 1000, '2026-01-05 10:00:00'), " &
             "('0001', 990311, 1, 1, 'TDR31A', N'品目１', 1, 1, 1000, 1000, '2026-01-06 10:00:00'), " &
             "('0001', 990311, 2, 2, 'TDR31B', N'品目２', 2, 2, 1000, 2000, '2026-01-06 10:00:00')")
        ' The live header and details repeat the 6 Jan version exactly, including memo 再入荷.
        Seed("INSERT INTO D31_SIR_HD " & hd & ") VALUES " &
             "('0001', 990311, 990311, '20260105', '20260105', 'TDR31S', N'テスト仕入先', 3000, N'再入荷', '2026-01-06 10:00:00')")
        Seed("INSERT INTO D32_SIR_BD " & bd &
             "('0001', 990311, 1, 1, 'TDR31A', N'品目１', 1, 1, 1000, 1000, '2026-01-06 10:00:00'), " &
             "('0001', 990311, 2, 2, 'TDR31B', N'品目２', 2, 2, 1000, 2000, '2026-01-06 10:00:00')")
    End Sub

    ''' <summary>
    ''' Cleanup calls RunSql directly and not through Seed, so deleting rows that are not there does
    ''' not fail the test.
    ''' </summary>
    Private Sub Cleanup()
        For Each t As String In New String() {"D31_SIR_HD", "D32_SIR_BD", "DR31_SIR_HD_LOG", "DR32_SIR_BD_LOG"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND DATA_NO = 990311")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Finds a non-public instance method by name and invokes it. Invoke writes ByRef results back
    ''' into the args array, which is how callers read the control and the message afterwards. A
    ''' misspelt name makes GetMethod return Nothing, and the call then throws.
    ''' </summary>
    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ByVal args() As Object) As Object
        Return f.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args)
    End Function

    ''' <summary>
    ''' Reads a non-public instance field by name. As with CallForm, a wrong name yields Nothing
    ''' from GetField and the call throws.
    ''' </summary>
    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
    End Function

    <Fact>
    Public Sub History_of_a_purchase_is_shown_and_moved_through()
        Using f As New FRM_DR31_001()
            f.Show()
            f.txtDenNo.Text = "990311"
            f.txtDenNo.Modified = True
            CallForm(f, "txtDenNo_Validating", New Object() {f.txtDenNo, Nothing})
            ' Validation looks up the slip and stores its data no 990311 in the form's private
            ' field.
            Assert.Equal(990311, CInt(FieldOf(f, "m_nDataNo")))
            Assert.Equal("TDR31S", f.lblSirskCd.Text)

            ' The two slots stand for ErrCheck_1's ByRef control and message. After the call,
            ' args(1) holds any message.
            Dim args() As Object = {Nothing, ""}
            Assert.True(CInt(CallForm(f, "ErrCheck_1", args)) = 0, CStr(args(1)))
            '現在の仕入は最後の履歴と同じなので、履歴２件
            Assert.Equal(2, CType(FieldOf(f, "m_Rireki"), ICollection).Count)

            Dim msg() As Object = {""}
            ' RefreshRireki takes only a ByRef message, so a one-element array is enough.
            Assert.True(CInt(CallForm(f, "RefreshRireki", msg)) = 0, CStr(msg(0)))
            Assert.Equal("修正後", f.lblLogFl.Text)
            ' The label is parsed with CDec, so the check does not depend on its number format.
            ' The sum is 1000 + 2000 = 3000.
            Assert.Equal(3000D, CDec(f.lblInpKinSum.Text))
            Assert.Equal(3000D, CDec(f.lblGokeiKin.Text))
            Assert.Equal("メモ 有", f.btnMemo.Text)

            CallForm(f, "SubMoveBtnSyori", New Object() {f.btnMoveFirst})
            Assert.Equal("新規", f.lblLogFl.Text)
            Assert.Equal(1000D, CDec(f.lblInpKinSum.Text))
            ' The 5 Jan version has an empty memo, so the button switches to "メモ 無".
            Assert.Equal("メモ 無", f.btnMemo.Text)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub An_empty_or_unknown_slip_number_is_refused()
        Using f As New FRM_DR31_001()
            f.Show()
            f.txtDenNo.Text = ""
            Dim args() As Object = {Nothing, ""}
            ' The empty slip number gives -255. Afterwards args(0) is the text box and args(1)
            ' holds the message.
            Assert.Equal(-255, CInt(CallForm(f, "ErrCheck_1", args)))
            Assert.Equal("伝票Noを入力して下さい。", CStr(args(1)))
            Assert.Same(f.txtDenNo, args(0))

            ' No slip 990399 is seeded, so validation blanks the box and m_nDataNo stays 0.
            f.txtDenNo.Text = "990399"
            f.txtDenNo.Modified = True
            CallForm(f, "txtDenNo_Validating", New Object() {f.txtDenNo, Nothing})
            Assert.Equal("", f.txtDenNo.Text)
            Assert.Equal(0, CInt(FieldOf(f, "m_nDataNo")))
            f.Close()
        End Using
    End Sub
End Class
