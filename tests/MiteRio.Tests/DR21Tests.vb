Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' DR21 発注更新履歴照会: 発注Noから発注の更新履歴(DR21_HTU_HD_LOG / DR22_HTU_BD_LOG)と現在の発注(D21_HTU_HD / D22_HTU_BD)を
''' 読んで表示し、履歴を移動する(FRM_DR21_001 が呼ぶのと同じ呼び方)
''' </summary>
Public Class DR21Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this constructor seeds fresh rows before each
    ''' one. Cleanup runs first so rows left behind by an aborted run cannot clash with the inserts
    ''' below.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '新規(1明細) → 修正後(2明細) の履歴と、修正後と同じ内容の現在の発注
        Const hd As String = "(KAISYA_CD, HDATA_NO, HTU_NO, DEN_YMD, SIRSK_CD, SIRSK_NM1, HTU_STATE, TOTAL_KIN, MEMO, MNT_YMD"
        ' The header column list is left without its closing parenthesis. The log insert can then
        ' append LOG_FL, and the live-table insert closes the list itself; the detail list is
        ' complete as it stands.
        Const bd As String = "(KAISYA_CD, HDATA_NO, HTU_NO, HMEI_SEQ, LINE_NO, HIN_CD, HIN_NM1, SUR, TANKA, KIN, MNT_YMD) VALUES "
        ' Both log headers belong to order T055001 (data no 990551). The first has total 1000,
        ' HTU_STATE 0 and no memo. The second has total 3000, HTU_STATE 1 and memo 至急. The test
        ' reads the LOG_FL 1 row as 新規 and the LOG_FL 3 row as 修正後.
        FK01.gcnnMain.RunSql("INSERT INTO DR21_HTU_HD_LOG " & hd & ", LOG_FL) VALUES " &
                             "('0001', 990551, 'T055001', '20260101', 'TS01', N'テスト仕入先', 0, 1000, N'', '2026-01-01 10:00:00', 1), " &
                             "('0001', 990551, 'T055001', '20260101', 'TS01', N'テスト仕入先', 1, 3000, N'至急', '2026-01-02 10:00:00', 3)")
        ' The log details line up with their headers only through MNT_YMD. The 1 Jan version has
        ' one line of 1000, and the 2 Jan version has lines of 1000 and 2000, which make that
        ' header's 3000.
        FK01.gcnnMain.RunSql("INSERT INTO DR22_HTU_BD_LOG " & bd &
                             "('0001', 990551, 'T055001', 1, 1, 'TH01', N'品目１', 1, 1000, 1000, '2026-01-01 10:00:00'), " &
                             "('0001', 990551, 'T055001', 1, 1, 'TH01', N'品目１', 1, 1000, 1000, '2026-01-02 10:00:00'), " &
                             "('0001', 990551, 'T055001', 2, 2, 'TH02', N'品目２', 2, 1000, 2000, '2026-01-02 10:00:00')")
        FK01.gcnnMain.RunSql("INSERT INTO D21_HTU_HD " & hd & ") VALUES " &
                             "('0001', 990551, 'T055001', '20260101', 'TS01', N'テスト仕入先', 1, 3000, N'至急', '2026-01-02 10:00:00')")
        ' The live details copy the 2 Jan log details, so the live order cannot be told apart from
        ' the last history entry.
        FK01.gcnnMain.RunSql("INSERT INTO D22_HTU_BD " & bd &
                             "('0001', 990551, 'T055001', 1, 1, 'TH01', N'品目１', 1, 1000, 1000, '2026-01-02 10:00:00'), " &
                             "('0001', 990551, 'T055001', 2, 2, 'TH02', N'品目２', 2, 1000, 2000, '2026-01-02 10:00:00')")
    End Sub

    ''' <summary>
    ''' The delete is keyed on company 0001 and data no 990551, so it removes only this fixture's
    ''' rows. It runs at construction and again in Dispose.
    ''' </summary>
    Private Sub Cleanup()
        For Each t As String In New String() {"D21_HTU_HD", "D22_HTU_BD", "DR21_HTU_HD_LOG", "DR22_HTU_BD_LOG"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND HDATA_NO = 990551")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub History_of_an_order_is_shown_and_moved_through()
        Using f As New FRM_DR21_001()
            f.Show()
            f.txtHtuNo.Text = "T055001"
            ' The text is set in code, so Modified is raised by hand to match what typing would
            ' leave behind. The handler is then called directly, with Nothing for its event args.
            f.txtHtuNo.Modified = True
            f.txtHtuNo_Validating(f.txtHtuNo, Nothing)
            ' Validation turns the order number into data no 990551 and fills the supplier label
            ' from the header.
            Assert.Equal(990551, f.m_nDataNo)
            Assert.Equal("TS01", f.lblSirskCd.Text)

            Dim ctl As Control = Nothing, msg As String = ""
            ' ShowRireki returns 0 on success. If it fails, msg carries the form's message as the
            ' assertion text.
            Assert.True(f.ShowRireki(ctl, msg) = 0, msg)
            '現在の発注は最後の履歴と同じなので、履歴２件
            Assert.Equal(2, f.m_Rireki.Count)
            Assert.Equal("修正後", f.lblLogFl.Text)
            ' The grid row count follows the line count: 2 lines give 6 rows here and 1 line gives
            ' 3 rows below, which is three grid rows per detail line.
            Assert.Equal(6, f.spd1_Main.RowCount)
            ' The label is formatted with a thousands separator: 1000 + 2000 is shown as "3,000".
            Assert.Equal("3,000", f.lblInpKinSum.Text)
            Assert.True(f.radHtuState_Htu.Checked)
            ' The last version's memo 至急 is not empty, so the memo button reads "メモ 有".
            Assert.Equal("メモ 有", f.btnMemo.Text)

            ' Moving to the first entry shows the 1 Jan version, with 1 line, total 1000 and
            ' HTU_STATE 0, which checks the 未 radio button.
            f.SubMoveBtnSyori(f.btnMoveFirst)
            Assert.Equal("新規", f.lblLogFl.Text)
            Assert.Equal(3, f.spd1_Main.RowCount)
            Assert.Equal("1,000", f.lblGokeiKin.Text)
            Assert.True(f.radHtuState_Mit.Checked)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub An_empty_or_unknown_order_number_is_refused()
        Using f As New FRM_DR21_001()
            f.Show()
            Dim ctl As Control = Nothing, msg As String = ""
            f.txtHtuNo.Text = ""
            ' An empty order number makes ErrCheck_1 return -255. It also sets the message, and
            ' through ctl it hands back the text box that should take focus.
            Assert.Equal(-255, f.ErrCheck_1(ctl, msg))
            Assert.Equal("発注Noを入力して下さい。", msg)
            Assert.Same(f.txtHtuNo, ctl)

            ' No order T055999 exists. Validation therefore clears the box and leaves m_nDataNo at
            ' 0.
            f.txtHtuNo.Text = "T055999"
            f.txtHtuNo.Modified = True
            f.txtHtuNo_Validating(f.txtHtuNo, Nothing)
            Assert.Equal("", f.txtHtuNo.Text)
            Assert.Equal(0, f.m_nDataNo)
            f.Close()
        End Using
    End Sub
End Class
