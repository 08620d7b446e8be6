Imports Xunit

''' <summary>
''' F70 コード変更: 画面(FRM_F70_001.ExecChange / ShowRireki)から MDL_F70_001 の Change* を動かし、
''' 旧コードを持つ行が新コードに書き換わること、変換ファイルの読込、履歴の表示、必須チェックを確かめる
''' </summary>
Public Class F70Tests
    Implements IDisposable

    ''' <summary>
    ''' Seeds a customer whose SEQSK_CD equals its own code, two sales headers using it in both
    ''' columns, three warehouses, and staff TF7T, which appears as INPMAN of warehouse TF7E.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, SEQSK_CD) VALUES ('0001', 'TF70A', N'F70得意先', 'TF70A')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, TOKSK_CD, SEQSK_CD) VALUES ('0001', 9970001, 'TF70A', 'TF70A'), ('0001', 9970002, 'TF70A', 'TF70A')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM) VALUES ('0001', 'TF7A', N'F70倉庫A'), ('0001', 'TF7B', N'F70倉庫B')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM) VALUES ('0001', 'TF7T', N'F70担当')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, INPMAN) VALUES ('0001', 'TF7E', N'F70倉庫E', 'TF7T')", 0)
    End Sub

    Private Sub Cleanup()
        ' Cleanup lists both the old and the new codes, because after a change the rows carry the
        ' new ones.
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD IN ('TF70A', 'TF70B')", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (9970001, 9970002)", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD IN ('TF7A', 'TF7B', 'TF7C', 'TF7D', 'TF7E')", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M29_TANTO WHERE KAISYA_CD = '0001' AND TAN_CD IN ('TF7T', 'TF7U')", 0)
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'F70'", 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Runs a query that returns one value, such as SELECT COUNT(*), and returns the first cell as
    ''' an Integer.
    ''' </summary>
    Private Function Count(ByVal PI_Sql As String) As Integer
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function

    <Fact>
    Public Sub Customer_code_is_changed_in_master_and_slips_and_shown_in_history()
        Dim msg As String = ""
        Using frm As New FRM_F70_001
            ' SelectedIndex is set from the enum value, so the combo entries must be in the same
            ' order as enmTaisyo.
            frm.cmbTaisyo.SelectedIndex = MDL_F70_001.enmTaisyo.TokskCd
            frm.txtOldCd.Text = "TF70A"
            frm.txtNewCd.Text = "TF70B"
            Assert.True(frm.ExecChange(msg) = 0, msg)
            ' The master row is renamed, and its SEQSK_CD, which held the same code, follows it.
            ' Both sales headers change in both columns, and none keeps the old code.
            Assert.Equal(1, Count("SELECT COUNT(*) FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TF70B' AND SEQSK_CD = 'TF70B'"))
            Assert.Equal(2, Count("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TF70B' AND SEQSK_CD = 'TF70B'"))
            Assert.Equal(0, Count("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TF70A'"))
            '履歴表示
            frm.txtRireki.Text = "得意先コードを[TF70A]"
            ' ShowRireki searches with the text in txtRireki. One entry is expected, and its
            ' second column names the new code.
            Assert.True(frm.ShowRireki(msg) = 0, msg)
            Assert.Equal(1, frm.lvwRireki.Items.Count)
            Assert.Contains("TF70B", frm.lvwRireki.Items(0).SubItems(1).Text)
            '同じ旧コードはもう登録されていない
            Assert.NotEqual(0, frm.ExecChange(msg))
        End Using
    End Sub

    <Fact>
    Public Sub Warehouse_codes_are_changed_from_a_file_of_two_pairs()
        Dim msg As String = ""
        Dim strPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "F70Tests_souko.txt")
        ' The file has a header line and then two tab-separated old/new pairs. With chkSkip1Line
        ' ticked the header is skipped, so only TF7A to TF7C and TF7B to TF7D are applied.
        ' txtOldCd stays empty because the file supplies the pairs.
        IO.File.WriteAllText(strPath, "旧" & vbTab & "新" & vbCrLf & "TF7A" & vbTab & "TF7C" & vbCrLf & "TF7B" & vbTab & "TF7D" & vbCrLf,
                             System.Text.Encoding.GetEncoding("Shift_JIS"))
        Try
            Using frm As New FRM_F70_001
                frm.cmbTaisyo.SelectedIndex = MDL_F70_001.enmTaisyo.SoukoCd
                frm.txtFile.Text = strPath
                frm.chkSkip1Line.Checked = True
                Assert.True(frm.ExecChange(msg) = 0, msg)
            End Using
            Assert.Equal(2, Count("SELECT COUNT(*) FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD IN ('TF7C', 'TF7D')"))
            Assert.Equal(0, Count("SELECT COUNT(*) FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD IN ('TF7A', 'TF7B')"))
        Finally
            ' Finally deletes the temporary file even when an assert fails.
            IO.File.Delete(strPath)
        End Try
    End Sub

    <Fact>
    Public Sub Staff_code_is_changed_in_master_and_every_INPMAN_column()
        Dim msg As String = ""
        Using frm As New FRM_F70_001
            frm.cmbTaisyo.SelectedIndex = MDL_F70_001.enmTaisyo.TanCd
            frm.txtOldCd.Text = "TF7T"
            frm.txtNewCd.Text = "TF7U"
            ' Changing a staff code renames the master row and rewrites INPMAN in other tables;
            ' the warehouse TF7E checked below is one of them.
            Assert.True(frm.ExecChange(msg) = 0, msg)
        End Using
        Assert.Equal(1, Count("SELECT COUNT(*) FROM M29_TANTO WHERE KAISYA_CD = '0001' AND TAN_CD = 'TF7U'"))
        Assert.Equal(1, Count("SELECT COUNT(*) FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TF7E' AND INPMAN = 'TF7U'"))
    End Sub

    <Fact>
    Public Sub Empty_old_code_is_refused()
        Dim msg As String = ""
        Using frm As New FRM_F70_001
            frm.cmbTaisyo.SelectedIndex = MDL_F70_001.enmTaisyo.TokskCd
            frm.txtNewCd.Text = "TF70B"
            ' With no old code, ExecChange returns -255 with the message, and the check below
            ' shows that TF70A is still in the master.
            Assert.Equal(-255, frm.ExecChange(msg))
            Assert.Equal("旧コードを入力してください", msg)
        End Using
        Assert.Equal(1, Count("SELECT COUNT(*) FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TF70A'"))
    End Sub

End Class
