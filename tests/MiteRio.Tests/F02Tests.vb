Imports Xunit

''' <summary>
''' F02 開始在庫登録: 倉庫の開始在庫の表示と全行削除(画面の操作)、登録の規則(InventoryDataAccess、画面と同じ呼び方)
''' </summary>
Public Class F02Tests
    Implements IDisposable

    Private ReadOnly m_oldKaisiYmd As String = FK01.gunyZAIKO_KAISI_YMD
    Private ReadOnly m_oldAddParam As String() = FK01.gstrAddParam

    Public Sub New()
        ProgramRunner.InitFK01()
        ' Cleanup runs before the inserts, so rows left by an earlier run that never reached
        ' Dispose are removed and the test starts from only the rows it adds.
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM) VALUES ('0001', 'TF2A', N'テスト倉庫')")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TF02HIN', N'テスト商品', 1)")
        ' The written stock rows are expected to carry this start date as both DEN_YMD and
        ' INOUT_YMD, which the first test checks.
        FK01.gunyZAIKO_KAISI_YMD = "20980101"
        FK01.gstrAddParam = New String() {""}   'メニューから追加パラメータなしで起動
    End Sub

    Private Sub Cleanup()
        ' Stock rows are removed first, then the item and the warehouse rows they name.
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TF2A'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TF02HIN'")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TF2A'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        FK01.gunyZAIKO_KAISI_YMD = m_oldKaisiYmd
        FK01.gstrAddParam = m_oldAddParam
        Cleanup()
    End Sub

    ''' <summary>画面の F5 が一覧から作る表と同じ列</summary>
    Private Shared Function NewTable() As DataTable
        ' The columns and their types must match the table the screen builds, because
        ' Write_R31_SOUKO_HIN is called with this table as if it came from the screen.
        Dim dt As New DataTable
        For Each c As String In New String() {"SOUKO_CD", "HIN_CD"}
            dt.Columns.Add(c, GetType(String))
        Next
        For Each c As String In New String() {"SUNPOU_1", "SUNPOU_2", "SUNPOU_3", "SUNPOU_4", "SUR", "JUR", "ZEIOFF"}
            dt.Columns.Add(c, GetType(Decimal))
        Next
        dt.Columns.Add("DEL_CHECK", GetType(Boolean))
        Return dt
    End Function

    Private Shared Sub AddLine(ByVal dt As DataTable, ByVal PI_Sunpou1 As Decimal, ByVal PI_Sur As Decimal, ByVal PI_Del As Boolean)
        ' ZEIOFF is always quantity × 100, so a quantity of 5 gives 500, the amount checked on
        ' read-back; the other dimensions and JUR are 0.
        dt.Rows.Add("TF2A", "TF02HIN", PI_Sunpou1, 0D, 0D, 0D, PI_Sur, 0D, PI_Sur * 100, PI_Del)
    End Sub

    Private Shared Function Read() As DataTable
        ' Initialize clears the condition object shared with the screen module before the
        ' warehouse code is set, so values left by an earlier test don't narrow the search.
        MDL_F02_Main.m_Joken.Initialize()
        MDL_F02_Main.m_Joken.SoukoCd = "TF2A"
        Dim ds As New DataSet
        Dim msg As String = ""
        Dim ret As Integer = InventoryDataAccess.ReadZaikoData(ds, msg)
        ' A result of 15 is accepted as well as 0, because the F5 test reads the warehouse back
        ' after everything has been deleted and expects no rows.
        Assert.True(ret = 0 OrElse ret = 15, msg)
        Return ds.Tables(0)
    End Function

    <Fact>
    Public Sub Saved_lines_read_back_on_the_start_day_and_deleted_or_empty_lines_are_not_kept()
        Dim dt As DataTable = NewTable()
        ' Only this line should survive, because the next line is marked for deletion and the one
        ' after has quantity, weight and amount all 0.
        AddLine(dt, 10, 5, False)
        AddLine(dt, 20, 7, True)     '削除チェック
        AddLine(dt, 30, 0, False)    '数量・重量・金額がすべて0
        Dim msg As String = ""
        Assert.True(InventoryDataAccess.Write_R31_SOUKO_HIN(dt, msg) = 0, msg)
        Dim rd As DataTable = Read()
        Assert.Equal(1, rd.Rows.Count)
        Assert.Equal(10D, CDec(rd.Rows(0)("SUNPOU_1")))
        Assert.Equal(5D, CDec(rd.Rows(0)("SUR")))
        ' 500 comes from AddLine: 5 × 100.
        Assert.Equal(500D, CDec(rd.Rows(0)("ZEIOFF")))
        Dim ds As DataSet = Nothing
        ' The dates are read straight from R31_SOUKO_HIN, because the rows come back through Read
        ' with no date columns checked.
        FK01.gcnnMain.ExecuteAdapter("SELECT DEN_YMD, INOUT_YMD FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TF2A'", ds, "")
        Assert.Equal("20980101", CStr(ds.Tables(0).Rows(0)("DEN_YMD")).Trim)
        Assert.Equal("20980101", CStr(ds.Tables(0).Rows(0)("INOUT_YMD")).Trim)
    End Sub

    Private Shared Sub WaitFor(ByVal frm As Form, ByVal PI_Done As Func(Of Boolean))
        Dim limit As DateTime = Now.AddSeconds(30)
        ' Loops until the form is enabled again and the condition holds. DoEvents pumps messages
        ' so the form's work can go on while the test waits, and the 20 ms sleep keeps the loop
        ' from spinning.
        Do While Not (frm.Enabled AndAlso PI_Done()) AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' Checked once more after the loop, so a 30-second timeout fails the test instead of
        ' letting it go on.
        Assert.True(frm.Enabled AndAlso PI_Done(), "timed out")
    End Sub

    <Fact>
    Public Sub Deleting_all_lines_enables_F5_and_F5_removes_the_warehouse_stock()
        Dim dt As DataTable = NewTable()
        AddLine(dt, 10, 5, False)
        AddLine(dt, 20, 7, False)
        Dim msg As String = ""
        ' Two lines are saved first, so the screen has real stock to show and delete.
        Assert.True(InventoryDataAccess.Write_R31_SOUKO_HIN(dt, msg) = 0, msg)
        Using frm As New OpeningStockForm
            frm.Show()
            frm.txtSoukoCd.Text = "TF2A"
            frm.btnHyoji.PerformClick()
            ' Three rows are expected: the two saved lines plus one empty row for input.
            WaitFor(frm, Function() frm.spdMaster.ActiveSheet.RowCount = 3)   '2行と入力用の空行
            ' F5 stays disabled until a change is made, so after a plain display it must still be
            ' off.
            Assert.False(frm.btnF5.Enabled)
            frm.btnAllDelCheck.PerformClick()
            Assert.True(frm.btnF5.Enabled)
            ' F5 saves. With every line marked for deletion, the warehouse's stock rows are
            ' removed.
            frm.btnF5.PerformClick()
            ' F5 turns disabled again once the save has finished and the form is enabled, so this
            ' is the signal to stop waiting.
            WaitFor(frm, Function() Not frm.btnF5.Enabled)
        End Using
        Assert.Equal(0, Read().Rows.Count)
    End Sub

End Class
