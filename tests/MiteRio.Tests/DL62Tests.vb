Imports System.IO
Imports Xunit

''' <summary>
''' DL62 生産ラベル: 詳細条件(開始日)での検索と、選んだ行のラベル発行(画面と同じ操作、b-PAC と プリンタは stand-in)
''' </summary>
Public Class DL62Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temp folder, so label files are not shared between runs.
    ''' </summary>
    Private ReadOnly m_xlsDir As String = Path.Combine(Path.GetTempPath(), "DL62Tests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_oldXlsDir As String = FK01.gstrXlsDirNm
    Private ReadOnly m_oldAddParam As String() = FK01.gstrAddParam
    ''' <summary>
    ''' Holds the UNYO_KEY values that existed before the test. Dispose deletes only the DL62 rows
    ''' added after them.
    ''' </summary>
    Private ReadOnly m_unyoKeys As New List(Of String)

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '詳細条件の OK は共有設定(C15_UNYO)を書く: 元からあった行だけを残す
        Dim ds As DataSet = Nothing
        ' If the query fails, the list stays empty, and Dispose then deletes every DL62 setting
        ' row for the company.
        If FK01.gcnnMain.ExecuteAdapter("SELECT UNYO_KEY FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'DL62'", ds, "") = Com01Def.Com01Err.Ok Then
            m_unyoKeys.AddRange(ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        End If
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM) VALUES ('0001', 'TDL62KAN', N'テスト完成品')")
        ' The customer name is split across two columns. The print test expects them joined as
        ' テスト商事第二工場.
        FK01.gcnnMain.RunSql("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, TOKSK_NM1, TOKSK_NM2) VALUES ('0001', 996201, N'テスト商事', N'第二工場')")
        FK01.gcnnMain.RunSql("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, INSU, NOUKI_YMD) VALUES ('0001', 996201, 1, 3, '20980120')")
        '996201 は 1/10 開始(明細2行)、996202 は 1/11 開始
        FK01.gcnnMain.RunSql("INSERT INTO D61_PRD_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, START_YMD, KANSEIHIN_CD, JDATA_NO, JMEI_SEQ) VALUES " &
                             "('0001', 996201, 996201, '20980101', '20980110', 'TDL62KAN', 996201, 1), " &
                             "('0001', 996202, 996202, '20980101', '20980111', 'TDL62KAN', 996201, 1)")
        FK01.gcnnMain.RunSql("INSERT INTO D62_PRD_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, HIN_NM1) VALUES " &
                             "('0001', 996201, 1, 1, 'TDL62KAN', N'テスト部材A'), ('0001', 996201, 2, 2, 'TDL62KAN', N'テスト部材B'), " &
                             "('0001', 996202, 1, 1, 'TDL62KAN', N'テスト部材C')")
        ' The layout file is created empty in the folder set as gstrXlsDirNm. The print test reads
        ' the .print.txt written beside it.
        Directory.CreateDirectory(m_xlsDir)
        File.WriteAllBytes(Path.Combine(m_xlsDir, "DL62_生産ラベル.lbx"), New Byte() {})
        FK01.gstrXlsDirNm = m_xlsDir
        FK01.gstrAddParam = New String() {""}   'メニューから追加パラメータなしで起動
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D62_PRD_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (996201, 996202)")
        FK01.gcnnMain.RunSql("DELETE FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (996201, 996202)")
        FK01.gcnnMain.RunSql("DELETE FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO = 996201")
        FK01.gcnnMain.RunSql("DELETE FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND JDATA_NO = 996201")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TDL62KAN'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        ' Quotes each saved key and doubles any single quote. For example, keys A and O'K become
        ' 'A', 'O''K'.
        Dim keep As String = String.Join(", ", m_unyoKeys.Select(Function(k) "'" & k.Replace("'", "''") & "'"))
        ' With no saved keys the NOT IN part is left out, so all DL62 rows for the company are
        ' deleted.
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'DL62'" & If(keep = "", "", " AND UNYO_KEY NOT IN (" & keep & ")"))
        FK01.gstrXlsDirNm = m_oldXlsDir
        FK01.gstrAddParam = m_oldAddParam
        ' Recursive, so the label output is removed along with the folder.
        Directory.Delete(m_xlsDir, True)
    End Sub

    ''' <summary>詳細条件画面で開始日を入れて OK、一覧画面で検索</summary>
    Private Shared Sub SearchByStartDay(ByVal frm As FRM_DL62_001, ByVal PI_Ymd As String)
        ' The document-date start on the main screen is cleared, so only the start-date condition
        ' from the dialog narrows the search.
        frm.Show()
        frm.txtDenYmdFr.Text = ""
        Using dlg As New ProductionLabelDetailForm
            dlg.Show()
            dlg.txtStartYmdFr.Text = PI_Ymd
            dlg.txtStartYmdTo.Text = PI_Ymd
            dlg.btnOk.PerformClick()
            ' A DialogResult of OK shows that the dialog accepted the dates.
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
        End Using
        ' The search runs after the dialog has closed, using the condition it stored.
        frm.btnSearch.PerformClick()
    End Sub

    <Fact>
    Public Sub Search_by_start_day_lists_only_the_orders_started_that_day()
        Using frm As New FRM_DL62_001
            SearchByStartDay(frm, "20980111")
            ' The condition SQL built for the search contains H.START_YMD, so the start-date
            ' filter came from the dialog.
            Assert.Contains("H.START_YMD", ProductionLabelModule.m_JokenSql.ToString)
            ' Only 996202 starts on 1/11; 996201 starts on 1/10.
            Assert.Equal(New Integer() {996202}, MDL_DL62_Main.m_dtDenpyo.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("DATA_NO"))).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Printing_writes_one_label_per_selected_line_with_the_full_customer_name()
        Using frm As New FRM_DL62_001
            SearchByStartDay(frm, "20980110")
            ' Picks the printer by name in the combo. A negative index means it is not in the
            ' list, and the message tells how to start it.
            Assert.True(FK04.FK04_GetComboSelectIndex(frm.cboPrinter, "Brother_QL-820NWB", True, -1, 1) >= 0,
                        "printer stand-in: eval ""$(bash stubs/Printer/start.sh)"" before the tests")
            ' Selects every listed row, which here are the two lines of 996201.
            frm.btnAllChoose.PerformClick()
            frm.btnF10.PerformClick()
        End Using
        Dim lines As String() = File.ReadAllLines(Path.Combine(m_xlsDir, "DL62_生産ラベル.lbx.print.txt"))
        ' The file holds one line for each printed body line, which makes two.
        Assert.Equal(2, lines.Length)
        Assert.All(lines, Sub(l) Assert.Contains(vbTab & "ob_JYU_TOKSK_NM=テスト商事第二工場" & vbTab, l))
        ' The first label has part A and the second part B, in line order.
        Assert.Contains(vbTab & "ob_HIN_K_SUNPOU=テスト部材A ", lines(0))
        Assert.Contains(vbTab & "ob_HIN_K_SUNPOU=テスト部材B ", lines(1))
    End Sub

End Class
