Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' DR01 見積更新履歴照会: 見積Noから見積の更新履歴(DR01_MIT_HD_LOG / DR02_MIT_BD_LOG)と現在の見積
''' (D01_MIT_HD / D02_MIT_BD)を読んで表示し、履歴を移動し、メモを見る。FRM_DR01_001 の手順(txtMitNo_Validating →
''' ErrCheck_1 → RefreshRireki、移動は SubMoveBtnSyori)を、画面と同じ順に呼ぶ(Private なので reflection で)。
''' </summary>
Public Class DR01Tests
    Implements IDisposable

    ''' <summary>
    ''' Fails the test at setup when an insert does not return Ok. The connection's error message is
    ''' shown as the reason.
    ''' </summary>
    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    ''' <summary>
    ''' Runs before every test. It seeds one log entry with one line and a current quotation with
    ''' two lines, all for data number 990011.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        '消費税調整行番号(gunyTAX_LAST_LINE_NO)は FK01_Initialize と同じく運用マスタから
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        Cleanup()
        '新規(1明細) → 現在の見積(2明細、摘要とメモを変えた)
        Const hd As String = "(KAISYA_CD, MDATA_NO, MIT_NO, DEN_YMD, TOKSK_CD, TOKSK_NM1, TEKI_NM1, MEMO, MNT_YMD"
        ' hd has no closing parenthesis. The log insert adds LOG_FL before closing it, and the
        ' current-header insert closes it directly.
        Const bd As String = "(KAISYA_CD, MDATA_NO, MIT_NO, MMEI_SEQ, LINE_NO, HIN_CD, HIN_NM1, INSU, TANKA, KIN, MNT_YMD) VALUES "
        Seed("INSERT INTO DR01_MIT_HD_LOG " & hd & ", LOG_FL) VALUES " &
             "('0001', 990011, 'T990011', '20260110', 'TDR01TOK', N'テスト得意先', N'初回', N'', '2026-01-10 10:00:00', 1)")
        Seed("INSERT INTO DR02_MIT_BD_LOG " & bd &
             "('0001', 990011, 'T990011', 1, 1, 'TDR01A', N'品目１', 2, 100, 200, '2026-01-10 10:00:00')")
        ' The current header differs from the log in TEKI_NM1 and MEMO and has two lines instead
        ' of one, so the screen counts it as a separate history entry.
        Seed("INSERT INTO D01_MIT_HD " & hd & ") VALUES " &
             "('0001', 990011, 'T990011', '20260110', 'TDR01TOK', N'テスト得意先', N'追加', N'テストメモ', '2026-01-11 10:00:00')")
        Seed("INSERT INTO D02_MIT_BD " & bd &
             "('0001', 990011, 'T990011', 1, 1, 'TDR01A', N'品目１', 2, 100, 200, '2026-01-11 10:00:00'), " &
             "('0001', 990011, 'T990011', 2, 2, 'TDR01B', N'品目２', 5, 100, 500, '2026-01-11 10:00:00')")
    End Sub

    Private Sub Cleanup()
        ' Clears data number 990011 from all four tables.
        For Each t As String In New String() {"D01_MIT_HD", "D02_MIT_BD", "DR01_MIT_HD_LOG", "DR02_MIT_BD_LOG"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND MDATA_NO = 990011")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Calls a private instance method by name. For ByRef parameters, reflection writes the new
    ''' values back into args, which the tests then read.
    ''' </summary>
    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ByVal args() As Object) As Object
        Return f.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args)
    End Function

    ''' <summary>
    ''' Reads a private instance field by name.
    ''' </summary>
    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
    End Function

    <Fact>
    Public Sub History_of_a_quotation_is_shown_and_moved_through_with_its_memo()
        Using f As New FRM_DR01_001()
            f.Show()
            f.txtMitNo.Text = "T990011"
            ' Setting Text from code leaves Modified False, so it is set again here before the
            ' handler is called.
            f.txtMitNo.Modified = True
            CallForm(f, "txtMitNo_Validating", New Object() {f.txtMitNo, Nothing})
            ' The quotation number resolved to data number 990011.
            Assert.Equal(990011, CInt(FieldOf(f, "m_nDataNo")))
            Assert.Equal("TDR01TOK", f.lblTokskCd.Text)

            ' After the call, args(0) holds the control to focus and args(1) the message, both
            ' written back through ByRef.
            Dim args() As Object = {Nothing, ""}
            Assert.True(CInt(CallForm(f, "ErrCheck_1", args)) = 0, CStr(args(1)))
            '履歴１件 + 内容の違う現在の見積
            Assert.Equal(2, CType(FieldOf(f, "m_Rireki"), ICollection).Count)

            Dim msg() As Object = {""}
            ' After loading, the selected entry is the current quotation. Its summary is 追加, and
            ' its two lines take six grid rows, three per line.
            Assert.True(CInt(CallForm(f, "RefreshRireki", msg)) = 0, CStr(msg(0)))
            Assert.Equal("追加", f.lblTekiNm1.Text)
            Assert.Equal(6, f.spd1_Main.RowCount)
            ' Row 3 is the first grid row of the second line, so it shows 品目２.
            Assert.Equal("品目２", CStr(f.spd1_Main.Cells(3, 4).Value))
            Assert.Equal("テストメモ", MDL_DR01_Main.g_sMemo)
            ' The memo form shows the value held in g_sMemo.
            Using m As New FRM_DR01_002()
                m.Show()
                Assert.Equal("テストメモ", m.lblMemo.Text)
            End Using

            ' Moving to the first entry shows the log version: summary 初回, one line in three rows,
            ' position 1.
            CallForm(f, "SubMoveBtnSyori", New Object() {f.btnMoveFirst})
            Assert.Equal("初回", f.lblTekiNm1.Text)
            Assert.Equal(3, f.spd1_Main.RowCount)
            Assert.Equal("1", f.lblRirekiPos.Text)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub An_empty_or_unknown_quotation_number_is_refused()
        Using f As New FRM_DR01_001()
            f.Show()
            f.txtMitNo.Text = ""
            Dim args() As Object = {Nothing, ""}
            ' An empty number is refused with -255. The message asks for the number, and the text
            ' box is returned as the focus target.
            Assert.Equal(-255, CInt(CallForm(f, "ErrCheck_1", args)))
            Assert.Equal("見積Noを入力して下さい。", CStr(args(1)))
            Assert.Same(f.txtMitNo, args(0))

            f.txtMitNo.Text = "T990099"
            f.txtMitNo.Modified = True
            ' An unknown number clears the text and leaves the data number at 0.
            CallForm(f, "txtMitNo_Validating", New Object() {f.txtMitNo, Nothing})
            Assert.Equal("", f.txtMitNo.Text)
            Assert.Equal(0, CInt(FieldOf(f, "m_nDataNo")))
            f.Close()
        End Using
    End Sub
End Class
