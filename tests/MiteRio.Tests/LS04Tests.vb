Imports Xunit

''' <summary>
''' LS04 支払明細表: 明細・合計・消込残の取得, Excel出力, 条件の登録と呼出, 並べ替え未指定のチェック
''' (MDL_LS04_001 と FRM_LS04_001 を画面と同じ呼び方で)
''' </summary>
Public Class LS04Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        FK01.gstrPgID = "LS04"
        ' The tests read and write their own ini file under Temp.
        FK01.gstrMyPgIniFullPath = System.IO.Path.Combine(ProgramRunner.RootDir, "Temp", "LS04Test.ini")
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM) VALUES ('0001', 'TLS04S', N'支払先T')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM) VALUES ('0001', 'Z41', N'振込T')", 0)
        ' Two payment slips for payee TLS04S, dated 10 and 20 May 2024. DEN_NO differs from
        ' DATA_NO, so the assertions show which number a query returns.
        FK01.gcnnMain.RunSql("INSERT INTO D81_SHA_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIHSK_CD, SIRSK_CD) VALUES " &
                             "('0001', 99401, 94001, '20240510', 'TLS04S', 'TLS04S'), ('0001', 99402, 94002, '20240520', 'TLS04S', 'TLS04S')", 0)
        ' Slip 99401 has 1000+500=1500 and slip 99402 has 2000, for a total of 3500.
        FK01.gcnnMain.RunSql("INSERT INTO D82_SHA_BD (KAISYA_CD, DATA_NO, LINE_NO, DENKU_CD, KIN) VALUES " &
                             "('0001', 99401, 1, 'Z41', 1000), ('0001', 99401, 2, 'Z41', 500), ('0001', 99402, 1, 'Z41', 2000)", 0)
        ' This clearing row of 1500 points at payment 99401 through SHA_DATA_NO. It matches that
        ' slip's full 1500 and leaves only 99402's 2000 open.
        FK01.gcnnMain.RunSql("INSERT INTO D36_SIR_KESI (KAISYA_CD, DATA_NO, MEI_SEQ, KESI_KIN, SHA_DATA_NO) VALUES ('0001', 99491, 1, 1500, 99401)", 0)
    End Sub

    Private Sub Cleanup()
        Dim msg As String = ""
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TLS04S'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'Z41'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D81_SHA_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99401, 99402)", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D82_SHA_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99401, 99402)", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D36_SIR_KESI WHERE KAISYA_CD = '0001' AND DATA_NO = 99491", 0)
        ' Removes WLS04_SHA_KESI rows held under this terminal's TANID, so rows from an earlier
        ' run cannot show up in the next query.
        FK01.gcnnMain.RunSql("DELETE FROM WLS04_SHA_KESI WHERE KAISYA_CD = '0001' AND TANID = '" & FK01.gstrTanmatu & "'", 0)
        FK12_Joken.DeleteJokenFromDB("TLS04条件", msg)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Returns the shared MDL_LS04_Main.m_curJoken itself, not a copy. Changes made by a test are
    ''' therefore what GetData and the form see, and most callers ignore the return value.
    ''' </summary>
    Private Function Joken(ByVal PI_Nm As String) As MDL_LS04_001.Joken
        Dim msg As String = ""
        ' Loads the named report's defaults, then limits the payee to TLS04S and empties JigyouCd.
        Assert.Equal(0, MDL_LS04_001.SetDefaultJoken(MDL_LS04_Main.m_curJoken, PI_Nm, msg))
        MDL_LS04_Main.m_curJoken.JigyouCd = ""
        MDL_LS04_Main.m_curJoken.SihskCd = "TLS04S"
        Return MDL_LS04_Main.m_curJoken
    End Function

    <Fact>
    Public Sub GetData_lists_the_payment_lines_of_a_payee_by_date()
        Dim ds As New DataSet
        Dim msg As String = ""
        Joken("支払先別支払明細表")
        Assert.Equal(0, MDL_LS04_001.GetData(MDL_LS04_Main.m_curJoken, ds, msg))
        Dim t As DataTable = ds.Tables(0)
        ' Three rows, one per seeded line. DEN_NO 94001 first and 94002 last shows date order, and
        ' 1000+500+2000 gives the 3500 sum.
        Assert.Equal(3, t.Rows.Count)
        Assert.Equal(94001, CInt(t.Rows(0)("DEN_NO")))
        Assert.Equal(94002, CInt(t.Rows(2)("DEN_NO")))
        ' The name 振込T appears only in C06_DENKU under 'Z41', so this shows the slip class name is
        ' looked up there.
        Assert.Equal("振込T", CStr(t.Rows(0)("DENKU_RM")).Trim)
        Assert.Equal(3500D, CDec(t.Compute("SUM(TARGET_KIN)", "")))
    End Sub

    <Fact>
    Public Sub GetGokeiData_totals_by_payee_and_date_and_kesi_zan_keeps_only_open_payments()
        Dim ds As New DataSet
        Dim msg As String = ""
        ' The progress form is created with a single empty caption; Finally closes and clears it
        ' because the field is shared by the module.
        MDL_LS04_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, New String() {""})
        Try
            Joken("支払合計表")
            Assert.Equal(0, MDL_LS04_001.GetGokeiData(MDL_LS04_Main.m_curJoken, ds, msg))
            Dim t As DataTable = ds.Tables(0)
            Assert.Equal(4, t.Rows.Count)   '2日分 + 支払先計 + 総計
            ' Row 0 is 10 May (1000+500=1500), row 1 is 20 May (2000), row 2 is the payee total
            ' labelled 計, and row 3 is the grand total of 3500.
            Assert.Equal(1500D, CDec(t.Rows(0)("TARGET_KIN")))
            Assert.Equal("計", CStr(t.Rows(2)("KEY1_NM")))
            Assert.Equal(3500D, CDec(t.Rows(3)("TARGET_KIN")))

            ' A fresh DataSet makes Tables(0) the table of the second call.
            ds = New DataSet
            Joken("消込残合計表")
            Assert.Equal(0, MDL_LS04_001.GetGokeiData(MDL_LS04_Main.m_curJoken, ds, msg))
            t = ds.Tables(0)
            ' The last row is the total: 3500 paid minus the 1500 cleared against 99401 leaves the
            ' 2000 of 99402.
            Assert.Equal(2000D, CDec(t.Rows(t.Rows.Count - 1)("TARGET_KIN")))
        Finally
            MDL_LS04_Main.m_frmSyori.Close()
            MDL_LS04_Main.m_frmSyori = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub FncExport_writes_the_selected_columns_to_an_xlsx()
        Dim msg As String = ""
        Dim file As String = System.IO.Path.Combine(ProgramRunner.RootDir, "Temp", "LS04Test.xlsx")
        Joken("支払先別支払明細表")
        Using frm As New FRM_LS04_001
            ' Fills the sort combos, pushes m_curJoken into the controls and builds the exportable
            ' column list, following the form's own call order before an export.
            MDL_LS04_001.SetSortCombo(frm.cboSort1, frm.cboSort2, frm.cboSort3)
            frm.SetCtrlFromJoken()
            frm.SubSetExportCol_Edit()
            ' Selects every editable column for export.
            FK12.gusrFK12_ColSelect = FK12.gusrFK12_ColEdit.ToArray()
            ' Empties all three sort slots, so no sort column or direction is set for the export.
            For i As Integer = 0 To 2
                FK12.gintFK12_SortCol(i) = ""
                FK12.gstrFK12_SortType(i) = ""
            Next
            ' 3 equals the number of seeded payment lines.
            Assert.Equal(3, frm.FncExport(file, msg))
        End Using
        Using pkg As New OfficeOpenXml.ExcelPackage(New System.IO.FileInfo(file))
            ' Row 1 holds the headings and row 2 the first line; column 3 holds the payee code.
            Dim ws = pkg.Workbook.Worksheets(1)
            Assert.Equal("伝票No", CStr(ws.Cells(1, 1).Value))
            Assert.Equal("94001", CStr(ws.Cells(2, 1).Value))
            Assert.Equal("TLS04S", CStr(ws.Cells(2, 3).Value))
        End Using
        System.IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub SaveUserJoken_then_SetUserJoken_reads_the_same_conditions()
        Dim msg As String = ""
        Joken("支払先別支払明細表")
        MDL_LS04_Main.m_curJoken.JokenNm = "TLS04条件"
        MDL_LS04_Main.m_curJoken.DenNoFr = "94001"
        ' Saves under the same name set on JokenNm; the read-back below goes into a fresh Joken.
        Assert.Equal(0, MDL_LS04_001.SaveUserJoken("TLS04条件", MDL_LS04_Main.m_curJoken, msg))
        Dim j As New MDL_LS04_001.Joken
        Assert.Equal(0, MDL_LS04_001.SetUserJoken(j, "TLS04条件", msg))
        ' SihskCd from the Joken helper, the DenNoFr typed above and Key(1) from the report
        ' default all survive the save, and the display column count is unchanged.
        Assert.Equal("TLS04S", j.SihskCd)
        Assert.Equal("94001", j.DenNoFr)
        Assert.Equal("支払先", j.Key(1))
        Assert.Equal(MDL_LS04_Main.m_curJoken.Hyoji_1.Count, j.Hyoji_1.Count)
    End Sub

    <Fact>
    Public Sub FncSearch_refuses_an_empty_first_sort_key()
        Dim msg As String = ""
        Dim ds As DataSet = Nothing
        ' After Initialize the first sort key is empty, which FncSearch refuses with -1 and the
        ' message checked below.
        MDL_LS04_Main.m_curJoken.Initialize()
        Using frm As New FRM_LS04_001
            Assert.Equal(-1, frm.FncSearch(ds, msg))
        End Using
        Assert.Equal("並べ替え順を指定してください", msg)
    End Sub

End Class
