Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' F03 LOT在庫登録: タブ区切りのファイル(3 行目まで見出し)を MDL_F03_001.DataImport で取り込み、入庫伝票(D41/D42)を作る。
''' </summary>
Public Class F03Tests
    Implements IDisposable

    ''' <summary>
    ''' A new GUID per test instance gives each test its own folder, so the input, error and log
    ''' files of different tests never mix.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "F03Tests_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Holds the numbering rows for kinds 7 and B as they were before the test, so Dispose can put
    ''' the counters back after the import has advanced them.
    ''' </summary>
    Private ReadOnly m_SaveC03 As DataTable     '採番管理(7:入庫伝票, B:LOT連番)

    Private Shared Sub Seed(ByVal PI_Sql As String)
        ' Seed fails the test with the connection's error message when an insert does not succeed.
        ' Cleanup, by contrast, ignores the results of its deletes.
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    Private Shared Function Query(ByVal PI_Sql As String) As DataTable
        Dim ds As New DataSet
        ' The return value of ExecuteAdapter is not checked here; a failed query shows up when the
        ' caller reads the table.
        FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return ds.Tables(0)
    End Function

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        ' The snapshot is taken after Cleanup and before any import, so it holds the counter
        ' values the tests start from.
        m_SaveC03 = Query("SELECT DEN_BNR_CD, DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD IN ('7', 'B')")
        Seed("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('0001', 'Z03', N'テスト倉庫')")
        ' TF03A has LOT_FL 1 and TF03B has LOT_FL 0. The refusal test relies on TF03A being a
        ' lot-managed item.
        Seed("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM2, SIYO_KBN, ZAIKO_YOUHI, LOT_FL) VALUES " &
             "('0001', 'TF03A', N'LOT品Ａ', N'規格Ａ', 1, 1, 1), ('0001', 'TF03B', N'通常品Ｂ', N'規格Ｂ', 1, 1, 0)")
        ' The slip, item and warehouse objects are module-level state in MDL_F03_Main; they are
        ' set here on the shared connection before DataImport, which works through them.
        MDL_F03_Main.g_clsNYU = New CLS_D41_Nsk(FK01.gcnnMain)
        MDL_F03_Main.g_clsHin = New CLS_M52_Hin(FK01.gcnnMain)
        MDL_F03_Main.g_clsSouko = New CLS_M50_Souko(FK01.gcnnMain)
        Directory.CreateDirectory(m_Dir)
    End Sub

    Private Sub Cleanup()
        ' The subquery picks every slip whose receiving warehouse is Z03. The detail, lot and log
        ' tables are cleared through it while the D41 headers still exist, and the headers are
        ' deleted only afterwards.
        Dim sel As String = "(SELECT DATA_NO FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND NYUSOUKO_CD = 'Z03')"
        ' Lot rows are limited to slip kind 7, the receipt-slip kind also used in the numbering
        ' snapshot.
        FK01.gcnnMain.RunSql("DELETE FROM R33_LOT WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '7' AND DATA_NO IN " & sel)
        For Each t As String In {"D42_NYUSYU_BD", "DR42_NYUSYU_BD_LOG", "DR41_NYUSYU_HD_LOG"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND DATA_NO IN " & sel)
        Next
        ' These two deletes also catch log rows for the test items or warehouse whose header no
        ' longer exists, so the subquery cannot reach them.
        FK01.gcnnMain.RunSql("DELETE FROM DR42_NYUSYU_BD_LOG WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TF03A', 'TF03B')")
        FK01.gcnnMain.RunSql("DELETE FROM DR41_NYUSYU_HD_LOG WHERE KAISYA_CD = '0001' AND NYUSOUKO_CD = 'Z03'")
        FK01.gcnnMain.RunSql("DELETE FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND NYUSOUKO_CD = 'Z03'")
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'Z03'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TF03A', 'TF03B')")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'Z03'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        For Each r As DataRow In m_SaveC03.Rows
            ' Writes back both DATA_NO and EIQ_NO for each saved numbering kind.
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & CInt(r("DATA_NO")) & ", EIQ_NO = " & CInt(r("EIQ_NO")) & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '" & CStr(r("DEN_BNR_CD")) & "'")
        Next
        ' Any error deleting the temp folder is swallowed, so Dispose still ends normally once the
        ' database has been restored.
        Try
            Directory.Delete(m_Dir, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>見出し 3 行 + 明細行(伝票日付, 倉庫, 商品, 寸法1, 寸法2, 長さ, LOTNo, 備考, ミルシートNo, 員数, 重量, 原単価区分, 単価)のファイルを取り込む</summary>
    Private Function Import(ByVal PI_Lines() As String, ByRef PO_Cnt As MDL_F03_Main.gtypSyoriCnt, ByRef PO_ErrMsg As String) As Integer
        Dim file As String = Path.Combine(m_Dir, "lot.txt")
        ' Every detail line is prefixed with today's date as the slip date, in the same yyyyMMdd
        ' form as the third header line.
        Dim ymd As String = Format(Now, "yyyyMMdd")
        ' Three header lines come before the details, so ReadCnt counts only the lines passed in.
        Dim text As String = "LOT在庫登録" & vbCrLf & "伝票日付" & vbCrLf & "yyyyMMdd" & vbCrLf
        For Each l As String In PI_Lines
            text &= ymd & vbTab & l & vbCrLf
        Next
        ' The file is written in shift_jis. The error file is later read back with the same
        ' encoding.
        IO.File.WriteAllText(file, text, System.Text.Encoding.GetEncoding("shift_jis"))
        Dim wrn As String = ""
        ' A throwaway Form is given as the owner window that DataImport expects, and it is
        ' disposed as soon as the import returns.
        Using f As New Form
            Return MDL_F03_001.DataImport(f, file, Path.Combine(m_Dir, "err.txt"), Path.Combine(m_Dir, "jikko.log"), PO_Cnt, PO_ErrMsg, wrn)
        End Using
    End Function

    <Fact>
    Public Sub Import_registers_receipt_slip_with_lot_rows()
        Dim cnt As New MDL_F03_Main.gtypSyoriCnt, msg As String = ""
        ' TF03A with price class P gives KIN 500 = count 5 × price 100. TF03B with class K gives
        ' KIN 1200 = weight 40 × price 30. TF03B has no lot number in the file.
        Dim ret As Integer = Import({
            "Z03" & vbTab & "TF03A" & vbTab & "10" & vbTab & "20" & vbTab & "3000" & vbTab & "L0001" & vbTab & "備考1" & vbTab & "M01" & vbTab & "5" & vbTab & "12" & vbTab & "P" & vbTab & "100",
            "Z03" & vbTab & "TF03B" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "2" & vbTab & "40" & vbTab & "K" & vbTab & "30"}, cnt, msg)
        Assert.True(ret = 0, ret & " " & msg)
        ' Both detail lines are read and both are written, and the three header lines are not
        ' counted.
        Assert.Equal(2, cnt.ReadCnt)
        Assert.Equal(2, cnt.WriteCntMei)
        ' ORDER BY HIN_CD puts TF03A in row 0 and TF03B in row 1.
        Dim bd As DataTable = Query("SELECT B.HIN_CD, B.LOT_NO, B.INSU, B.JUR, B.KIN FROM D42_NYUSYU_BD B INNER JOIN D41_NYUSYU_HD H " &
                                    "ON H.KAISYA_CD = B.KAISYA_CD AND H.DATA_NO = B.DATA_NO WHERE H.KAISYA_CD = '0001' AND H.NYUSOUKO_CD = 'Z03' ORDER BY B.HIN_CD")
        Assert.Equal(2, bd.Rows.Count)
        Assert.Equal("L0001", CStr(bd.Rows(0)("LOT_NO")).Trim())
        Assert.Equal(500D, CDec(bd.Rows(0)("KIN")))
        Assert.NotEqual("", CStr(bd.Rows(1)("LOT_NO")).Trim())      'LOTNo のない行は LOT 連番で採番される
        Assert.Equal(1200D, CDec(bd.Rows(1)("KIN")))
        ' Each of the two lines gets a lot row under slip kind 7, including the line that had no
        ' lot number in the file.
        Assert.Equal(2, Query("SELECT LOT_RENBAN FROM R33_LOT WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '7' AND DATA_NO IN " &
                              "(SELECT DATA_NO FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND NYUSOUKO_CD = 'Z03')").Rows.Count)
        ' The header count is compared with WriteCntDen, not with a fixed number, so the test does
        ' not depend on how the lines are grouped into slips.
        Assert.Equal(cnt.WriteCntDen, Query("SELECT DATA_NO FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND NYUSOUKO_CD = 'Z03'").Rows.Count)
    End Sub

    <Fact>
    Public Sub Blank_count_is_taken_as_zero()
        Dim cnt As New MDL_F03_Main.gtypSyoriCnt, msg As String = ""
        Dim ret As Integer = Import({
            "Z03" & vbTab & "TF03B" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "40" & vbTab & "K" & vbTab & "30"}, cnt, msg)
        Assert.True(ret = 0, ret & " " & msg)
        Dim bd As DataTable = Query("SELECT B.INSU, B.KIN FROM D42_NYUSYU_BD B INNER JOIN D41_NYUSYU_HD H " &
                                    "ON H.KAISYA_CD = B.KAISYA_CD AND H.DATA_NO = B.DATA_NO WHERE H.KAISYA_CD = '0001' AND H.NYUSOUKO_CD = 'Z03'")
        Assert.Equal(1, bd.Rows.Count)
        ' The blank count is stored as 0, not refused.
        Assert.Equal(0D, CDec(bd.Rows(0)("INSU")))
        ' The amount is still 40 × 30 = 1200, because with class K it comes from weight, not
        ' count.
        Assert.Equal(1200D, CDec(bd.Rows(0)("KIN")))
    End Sub

    <Fact>
    Public Sub Lot_item_without_lot_no_is_refused()
        Dim cnt As New MDL_F03_Main.gtypSyoriCnt, msg As String = ""
        Dim ret As Integer = Import({
            "Z03" & vbTab & "TF03A" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "1" & vbTab & "1" & vbTab & "P" & vbTab & "1"}, cnt, msg)
        ' With the lot-managed item and no lot number, DataImport returns -50 and writes the
        ' reason to the error file.
        Assert.Equal(-50, ret)
        Assert.Contains("LOTNOを指定してください", IO.File.ReadAllText(Path.Combine(m_Dir, "err.txt"), System.Text.Encoding.GetEncoding("shift_jis")))
        ' No receipt slip header exists afterwards, so the refused line leaves nothing behind in
        ' D41.
        Assert.Equal(0, Query("SELECT DATA_NO FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND NYUSOUKO_CD = 'Z03'").Rows.Count)
    End Sub

End Class
