Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' DR41 入出庫更新履歴照会: 伝票Noから入出庫の更新履歴(DR41_NYUSYU_HD_LOG / DR42_NYUSYU_BD_LOG)と現在の入出庫
''' (D41_NYUSYU_HD / D42_NYUSYU_BD)を読んで表示し、履歴を移動する。FRM_DR41_001 の手順(txtDenNo_Validating →
''' ErrCheck_1 → RefreshRireki、移動は SubMoveBtnSyori)を、画面と同じ順に呼ぶ(C# の private なので reflection で)。
''' </summary>
Public Class DR41Tests
    Implements IDisposable

    ''' <summary>
    ''' Each seed insert is asserted to return Com01Err.Ok, and the connection's error message is
    ''' shown if one fails.
    ''' </summary>
    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        ' Slip class Z94 and warehouse Z41 are master rows that the slips below name in DENKU_CD,
        ' NYUSOUKO_CD and SOUKO_CD. They are inserted before the slips.
        Seed("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM) VALUES ('0001', 'Z94', N'テスト入庫')")
        Seed("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('0001', 'Z41', N'テスト倉庫')")
        '新規(1明細) → 修正後(2明細) の履歴と、修正後と同じ内容の現在の入出庫
        Const hd As String = "(KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, DENKU_CD, NYUSOUKO_CD, TEKI_NM1, MNT_YMD"
        ' The header list is left unclosed so the log insert can add LOG_FL. The detail list
        ' carries its own DENKU_CD and SOUKO_CD for each line.
        Const bd As String = "(KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, SOUKO_CD, HIN_CD, HIN_NM1, SUR, JUR, MNT_YMD) VALUES "
        ' The two log headers differ in TEKI_NM1 (初回 and 追加) and in MNT_YMD, and the test tells
        ' the versions apart by those texts.
        Seed("INSERT INTO DR41_NYUSYU_HD_LOG " & hd & ", LOG_FL) VALUES " &
             "('0001', 990411, 990411, '20260110', 'Z94', 'Z41', N'初回', '2026-01-10 10:00:00', 1), " &
             "('0001', 990411, 990411, '20260110', 'Z94', 'Z41', N'追加', '2026-01-11 10:00:00', 3)")
        ' The 10 Jan version has one line with quantity 2. The 11 Jan version has lines with
        ' quantities 2 and 5, which are tied to it by MNT_YMD.
        Seed("INSERT INTO DR42_NYUSYU_BD_LOG " & bd &
             "('0001', 990411, 1, 1, 'Z94', 'Z41', 'TDR41A', N'品目１', 2, 2, '2026-01-10 10:00:00'), " &
             "('0001', 990411, 1, 1, 'Z94', 'Z41', 'TDR41A', N'品目１', 2, 2, '2026-01-11 10:00:00'), " &
             "('0001', 990411, 2, 2, 'Z94', 'Z41', 'TDR41B', N'品目２', 5, 5, '2026-01-11 10:00:00')")
        ' The live slip equals the 11 Jan version, text 追加 included.
        Seed("INSERT INTO D41_NYUSYU_HD " & hd & ") VALUES " &
             "('0001', 990411, 990411, '20260110', 'Z94', 'Z41', N'追加', '2026-01-11 10:00:00')")
        Seed("INSERT INTO D42_NYUSYU_BD " & bd &
             "('0001', 990411, 1, 1, 'Z94', 'Z41', 'TDR41A', N'品目１', 2, 2, '2026-01-11 10:00:00'), " &
             "('0001', 990411, 2, 2, 'Z94', 'Z41', 'TDR41B', N'品目２', 5, 5, '2026-01-11 10:00:00')")
    End Sub

    ''' <summary>
    ''' Slip rows are removed by data no 990411. The Z94 and Z41 master rows are removed after the
    ''' slips that name them.
    ''' </summary>
    Private Sub Cleanup()
        For Each t As String In New String() {"D41_NYUSYU_HD", "D42_NYUSYU_BD", "DR41_NYUSYU_HD_LOG", "DR42_NYUSYU_BD_LOG"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND DATA_NO = 990411")
        Next
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'Z94'")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'Z41'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Invokes a non-public instance method by name. ByRef results come back through the args
    ''' array, and a name that is not found throws.
    ''' </summary>
    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ByVal args() As Object) As Object
        Return f.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args)
    End Function

    ''' <summary>
    ''' Reads a non-public instance field by name, and throws if the name is not found.
    ''' </summary>
    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
    End Function

    <Fact>
    Public Sub History_of_a_slip_is_shown_and_moved_through()
        Using f As New FRM_DR41_001()
            f.Show()
            f.txtDenNo.Text = "990411"
            f.txtDenNo.Modified = True
            CallForm(f, "txtDenNo_Validating", New Object() {f.txtDenNo, Nothing})
            ' Validation maps slip 990411 to its data no.
            Assert.Equal(990411, CInt(FieldOf(f, "m_nDataNo")))

            Dim args() As Object = {Nothing, ""}
            ' The slots hold ErrCheck_1's ByRef control and message, and args(1) explains any
            ' non-zero result.
            Assert.True(CInt(CallForm(f, "ErrCheck_1", args)) = 0, CStr(args(1)))
            '現在の入出庫は最後の履歴と同じなので、履歴２件
            Assert.Equal(2, CType(FieldOf(f, "m_Rireki"), ICollection).Count)

            Dim msg() As Object = {""}
            ' RefreshRireki shows the current entry, which is the newest version, 追加.
            Assert.True(CInt(CallForm(f, "RefreshRireki", msg)) = 0, CStr(msg(0)))
            Assert.Equal("修正後", f.lblLogFl.Text)
            Assert.Equal("追加", f.lblTekiNm1.Text)
            ' Two detail lines give 4 grid rows, and one line gives 2 rows below, so each line
            ' takes two grid rows.
            Assert.Equal(4, f.spd1_Main.RowCount)
            ' The quantity label is parsed with CDec, and the sum is 2 + 5 = 7.
            Assert.Equal(7D, CDec(f.lblSurSum.Text))

            ' The first entry is the 10 Jan version: text 初回, one line, quantity sum 2.
            CallForm(f, "SubMoveBtnSyori", New Object() {f.btnMoveFirst})
            Assert.Equal("新規", f.lblLogFl.Text)
            Assert.Equal("初回", f.lblTekiNm1.Text)
            Assert.Equal(2, f.spd1_Main.RowCount)
            Assert.Equal(2D, CDec(f.lblSurSum.Text))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub An_empty_or_unknown_slip_number_is_refused()
        Using f As New FRM_DR41_001()
            f.Show()
            f.txtDenNo.Text = ""
            Dim args() As Object = {Nothing, ""}
            ' An empty slip number returns -255 and hands back the text box and the message
            ' through args.
            Assert.Equal(-255, CInt(CallForm(f, "ErrCheck_1", args)))
            Assert.Equal("伝票Noを入力して下さい。", CStr(args(1)))
            Assert.Same(f.txtDenNo, args(0))

            ' Slip 990499 does not exist, so validation clears the box and leaves m_nDataNo at 0.
            f.txtDenNo.Text = "990499"
            f.txtDenNo.Modified = True
            CallForm(f, "txtDenNo_Validating", New Object() {f.txtDenNo, Nothing})
            Assert.Equal("", f.txtDenNo.Text)
            Assert.Equal(0, CInt(FieldOf(f, "m_nDataNo")))
            f.Close()
        End Using
    End Sub
End Class
