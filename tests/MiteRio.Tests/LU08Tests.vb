Imports Xunit

''' <summary>
''' LU08 売上入金日計表: 売上・入金の日別集計(画面の表示と同じく m_Joken を設定し、ワーク作成 → GetData)
''' </summary>
Public Class LU08Tests
    Implements IDisposable

    ''' <summary>
    ''' Holds the C06_DENKU codes this fixture inserted, so Dispose deletes those codes and leaves
    ''' any that already existed.
    ''' </summary>
    Private ReadOnly m_addedDenku As New List(Of String)
    Private ReadOnly m_frm As FRM_LU08_001

    ''' <summary>
    ''' Seeds sales and receipt slips for one test M32_TOKSK row. Codes 610 and 612, used on the
    ''' receipt lines, are added only when the lookup for them does not return Ok.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        For Each cd As String In New String() {"610", "612"}
            Dim ds As DataSet = Nothing
            If FK01.gcnnMain.ExecuteAdapter("SELECT DENKU_CD FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = '" & cd & "'", ds, "") <> Com01Def.Com01Err.Ok Then
                FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, URIK_FUGO) VALUES ('0001', '" & cd & "', N'テスト', -1)")
                m_addedDenku.Add(cd)
            End If
        Next
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('0001', 'LU08TK01', N'LU08得意先')")
        ' 5/1: 売上1000(税100)・返品-200(税-20)  5/3: 売上500(税50)、入金 現金300・振込700
        FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_YMD, TOKSK_CD, KEIJO_FL, GENKAKE_FL) VALUES " &
                             "('0001', 99801, '20240501', 'LU08TK01', 1, 1), ('0001', 99802, '20240503', 'LU08TK01', 1, 1)")
        ' Worked figures. On 5/1, code 510 gives 1000 and code 511 gives −200, with tax 100 − 20 =
        ' 80, so the expected URI_GOKEI is 800 + 80 = 880. On 5/3 the sale gives 500 + 50 = 550,
        ' which makes the grand total 1430.
        FK01.gcnnMain.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, DENKU_CD, ZEIOFF, IKKATUZEI) VALUES " &
                             "('0001', 99801, 1, '510', 1000, 100), ('0001', 99801, 2, '511', -200, -20), ('0001', 99802, 1, '510', 500, 50)")
        FK01.gcnnMain.RunSql("INSERT INTO D71_NYUKN_HD (KAISYA_CD, DATA_NO, DEN_YMD, TOKSK_CD) VALUES ('0001', 99801, '20240503', 'LU08TK01')")
        ' Code 612 is expected under NYK_GENKIN (300) and code 610 under NYK_FURIKOMI (700), so
        ' 5/3 has 1000 in all.
        FK01.gcnnMain.RunSql("INSERT INTO D72_NYUKN_BD (KAISYA_CD, DATA_NO, LINE_NO, DENKU_CD, KIN) VALUES " &
                             "('0001', 99801, 1, '612', 300), ('0001', 99801, 2, '610', 700)")
        ' The form sets m_Joken to its defaults when it is made, so the conditions come after.
        m_frm = New FRM_LU08_001
        ' The date range 5/1–5/3 and a From/To pair on the single test code narrow the search to
        ' the seeded slips.
        MDL_LU08_Main.m_Joken.JigyouCd = ""
        MDL_LU08_Main.m_Joken.DenYmdFr = "20240501"
        MDL_LU08_Main.m_Joken.DenYmdTo = "20240503"
        MDL_LU08_Main.m_Joken.TokskCdFr = "LU08TK01"
        MDL_LU08_Main.m_Joken.TokskCdTo = "LU08TK01"
        ' A FRM_COM09_001 is put in m_frmSyori for the whole class; Dispose closes and clears it.
        MDL_LU08_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, New String() {"テスト"})
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99801, 99802)")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99801, 99802)")
        FK01.gcnnMain.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 99801")
        FK01.gcnnMain.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 99801")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'LU08TK01'")
        ' Work rows are keyed by TANID, so only the rows of this terminal (gstrTanmatu) are
        ' removed.
        FK01.gcnnMain.RunSql("DELETE FROM WLU08_URI_NIKKEI WHERE KAISYA_CD = '0001' AND TANID = '" & FK01.gstrTanmatu & "'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        For Each cd As String In m_addedDenku
            FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = '" & cd & "'")
        Next
        MDL_LU08_Main.m_frmSyori.Close()
        MDL_LU08_Main.m_frmSyori = Nothing
        m_frm.Dispose()
        ' m_Joken is shared module state, so Initialize resets it after the form and the tests
        ' have changed it.
        MDL_LU08_Main.m_Joken.Initialize()
    End Sub

    ''' <summary>画面の「表示」と同じ手順: ワーク削除・各金額列の作成・GetData</summary>
    Private Function Search(ByRef ds As DataSet, ByRef msg As String) As Integer
        ' The DataSet and the message come back through ByRef, and the tests expect 0 for success.
        Return m_frm.MakeData(ds, msg)
    End Function

    <Fact>
    Public Sub Search_sums_sales_and_receipts_per_day_with_zero_days_and_a_total()
        ' With JogaiAllZero False the empty day 5/2 is kept, which gives four rows: 5/1, 5/2, 5/3
        ' and 合計.
        MDL_LU08_Main.m_Joken.JogaiAllZero = False
        Dim ds As New DataSet, msg As String = ""
        Assert.True(Search(ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.Equal(4, dt.Rows.Count)
        Assert.Equal("20240501", CStr(dt.Rows(0)("YMD")))
        Assert.Equal(1000D, CDec(dt.Rows(0)("URI_URIAGE")))
        Assert.Equal(-200D, CDec(dt.Rows(0)("URI_HENPIN")))
        Assert.Equal(800D, CDec(dt.Rows(0)("URI_JUN_URIAGE")))
        Assert.Equal(880D, CDec(dt.Rows(0)("URI_GOKEI")))
        Assert.Equal("20240502", CStr(dt.Rows(1)("YMD")))
        Assert.Equal(0D, CDec(dt.Rows(1)("URI_GOKEI")))
        Assert.Equal(300D, CDec(dt.Rows(2)("NYK_GENKIN")))
        Assert.Equal(700D, CDec(dt.Rows(2)("NYK_FURIKOMI")))
        Assert.Equal(1000D, CDec(dt.Rows(2)("NYK_GOKEI")))
        Assert.Equal("合計", CStr(dt.Rows(3)("MD")))
        ' Total row: 1000 + 500 = 1500 in sales, and 880 + 550 = 1430 with tax.
        Assert.Equal(1500D, CDec(dt.Rows(3)("URI_URIAGE")))
        Assert.Equal(1430D, CDec(dt.Rows(3)("URI_GOKEI")))
    End Sub

    <Fact>
    Public Sub Search_with_page_break_by_customer_adds_a_company_total()
        ' With kaiPage on and groupKey set to Toksk, the result is still one table. JogaiAllZero
        ' stays as the form set it, and the expected rows have no 5/2.
        MDL_LU08_Main.m_Joken.kaiPage = True
        MDL_LU08_Main.m_Joken.groupKey = MDL_LU08_001.enmGroupKey.Toksk
        Dim ds As New DataSet, msg As String = ""
        Assert.True(Search(ds, msg) = 0, msg)
        Assert.Equal(1, ds.Tables.Count)
        Dim dt As DataTable = ds.Tables(0)
        Assert.Equal("LU08得意先", CStr(dt.Rows(0)("KEY_NM")))
        ' 5/1, 5/3, 合計, 会社計
        Assert.Equal(4, dt.Rows.Count)
        Assert.Equal("会社計", CStr(dt.Rows(3)("MD")))
        ' 会社計 carries the 1000 of receipts from 5/3.
        Assert.Equal(1000D, CDec(dt.Rows(3)("NYK_GOKEI")))
    End Sub

    <Fact>
    Public Sub Show_and_excel_conditions_fill_the_list()
        Dim ds As New DataSet, msg As String = ""
        Assert.True(Search(ds, msg) = 0, msg)
        ' ShowData reads the form's private m_ds, so the result is put there by reflection. If the
        ' field is renamed, GetField returns Nothing and SetValue throws.
        Dim fld As Reflection.FieldInfo = GetType(FRM_LU08_001).GetField("m_ds", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        fld.SetValue(m_frm, ds)
        m_frm.ShowData()
        ' Three rows are expected on the sheet, and cell (0, 3) holds the 1000 of 5/1 sales.
        Assert.Equal(3, m_frm.spdMain_Sheet1.RowCount)
        Assert.Equal(1000D, CDec(m_frm.spdMain_Sheet1.Cells(0, 3).Value))
        ' The text from MakePrtJoken must show the date range as From～To.
        Assert.Contains("20240501～20240503", m_frm.MakePrtJoken().ToString)
    End Sub

    <Fact>
    Public Sub Empty_slip_date_is_refused()
        ' Only the From date is cleared; FncErrCheck returns −255 with a message that names the
        ' missing field.
        m_frm.txtDenYmdFr.Text = ""
        Dim msg As String = ""
        Assert.Equal(-255, m_frm.FncErrCheck(msg))
        Assert.Equal("伝票日付(From)の入力は必須です", msg)
    End Sub

End Class
