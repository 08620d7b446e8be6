Imports Xunit

''' <summary>
''' DL61 生産指示書発行: 発行区分での読み込みと発行済みの記録(MDL_DL61_001、画面と同じ呼び方)
''' </summary>
Public Class DL61Tests
    Implements IDisposable

    ''' <summary>
    ''' Runs before every test. It seeds an item, three production headers and their lines. It also
    ''' sets the shared m_Joken to no office and slip numbers 996101 to 996103, so only the seeded
    ''' rows load. Each Load sets the issue state.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM) VALUES ('0001', 'TDL61HIN', N'テスト完成品')")
        'A, B は未発行、C は発行済み
        FK01.gcnnMain.RunSql("INSERT INTO D61_PRD_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, KANSEIHIN_CD, DEN_FL) VALUES " &
                             "('0001', 996101, 996101, '20980101', 'TDL61HIN', 0), " &
                             "('0001', 996102, 996102, '20980102', 'TDL61HIN', 0), " &
                             "('0001', 996103, 996103, '20980103', 'TDL61HIN', 1)")
        ' 996101 has two body lines, so the listing test can show that a header is not repeated
        ' for each line.
        FK01.gcnnMain.RunSql("INSERT INTO D62_PRD_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD) VALUES " &
                             "('0001', 996101, 1, 1, 'TDL61HIN'), ('0001', 996101, 2, 2, 'TDL61HIN'), " &
                             "('0001', 996102, 1, 1, 'TDL61HIN'), ('0001', 996103, 1, 1, 'TDL61HIN')")
        MDL_DL61_Main.m_Joken.Initialize()
        MDL_DL61_Main.m_Joken.JigyouCd = ""
        MDL_DL61_Main.m_Joken.DenNoFr = "996101"
        MDL_DL61_Main.m_Joken.DenNoTo = "996103"
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D62_PRD_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996101 AND 996103")
        FK01.gcnnMain.RunSql("DELETE FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996101 AND 996103")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TDL61HIN'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Sets the issue state and loads through the function the screen calls. The printing tests
    ''' take their rows from m_dtDenpyo after this call.
    ''' </summary>
    Private Function Load(ByVal PI_Kbn As MDL_DL61_001.enmHakkoKbn) As Integer()
        Dim ds As New DataSet
        Dim msg As String = ""
        MDL_DL61_Main.m_Joken.HakkoKbn = PI_Kbn
        Assert.True(MDL_DL61_001.GetData_Denpyo(ds, msg) = 0, msg)
        Return ds.Tables("Denpyo").Rows.Cast(Of DataRow).Select(Function(r) CInt(r("DATA_NO"))).ToArray()
    End Function

    ''' <summary>
    ''' Reads the issue flag straight from the header. Rows(0) throws if the order was deleted.
    ''' </summary>
    Private Function DenFl(ByVal PI_DataNo As Integer) As Integer
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT DEN_FL FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND DATA_NO = " & PI_DataNo, ds, "")
        Return CInt(ds.Tables(0).Rows(0)("DEN_FL"))
    End Function

    <Fact>
    Public Sub Orders_are_listed_once_each_by_issue_state_newest_first()
        ' Yet lists 996102 and 996101 (DEN_FL 0), newest first. Already lists 996103. All lists
        ' the three orders, each once, even though 996101 has two lines.
        Assert.Equal(New Integer() {996102, 996101}, Load(MDL_DL61_001.enmHakkoKbn.Yet))
        Assert.Equal(New Integer() {996103}, Load(MDL_DL61_001.enmHakkoKbn.Already))
        Assert.Equal(New Integer() {996103, 996102, 996101}, Load(MDL_DL61_001.enmHakkoKbn.All))
    End Sub

    <Fact>
    Public Sub Printing_marks_only_the_printed_orders_as_issued()
        Load(MDL_DL61_001.enmHakkoKbn.Yet)
        '画面は選んだ行だけを m_dtPrintOn に写す
        MDL_DL61_Main.m_dtPrintOn = MDL_DL61_Main.m_dtDenpyo.Clone
        ' The list is newest first ({996102, 996101}), so Rows(1) is 996101. Only that row is
        ' copied into the print table.
        MDL_DL61_Main.m_dtPrintOn.ImportRow(MDL_DL61_Main.m_dtDenpyo.Rows(1))
        Dim msg As String = ""
        Assert.True(MDL_DL61_001.UpdateFl_DEN_FL(msg) = 0, msg)
        Assert.Equal(1, DenFl(996101))
        Assert.Equal(0, DenFl(996102))
        ' After the update, a reload of unissued orders leaves only 996102.
        Assert.Equal(New Integer() {996102}, Load(MDL_DL61_001.enmHakkoKbn.Yet))
    End Sub

    <Fact>
    Public Sub Printing_rolls_back_when_one_order_was_deleted_meanwhile()
        Load(MDL_DL61_001.enmHakkoKbn.Yet)
        ' Copy, unlike Clone, brings both unissued rows, so both orders are to be marked.
        MDL_DL61_Main.m_dtPrintOn = MDL_DL61_Main.m_dtDenpyo.Copy
        FK01.gcnnMain.RunSql("DELETE FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 996101")
        Dim msg As String = ""
        ' -255 is the error result, and the message names the deleted number. 996102 keeps flag 0,
        ' so nothing from the batch was kept.
        Assert.Equal(-255, MDL_DL61_001.UpdateFl_DEN_FL(msg))
        Assert.Contains("削除されています（生産データNo= 996101）", msg)
        Assert.Equal(0, DenFl(996102))
    End Sub

End Class
