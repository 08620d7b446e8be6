Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' F10 月次処理: 未計上チェック、入力可能年月の更新/取得、総平均単価(在庫テーブル M65)の作成を、プログラム自身のモジュールで確かめる。
''' 期間はテスト専用の 2099年12月、品番 T080HIN、データNo 980801-980802。
''' </summary>
Public Class F10Tests
    Implements IDisposable

    ''' <summary>
    ''' Test-only item code, used both in the seeded stock rows and in every delete and query.
    ''' </summary>
    Private Const C_HIN As String = "T080HIN"
    ''' <summary>
    ''' Holds the company's INP_MIN_YMD as it was before the test, so Dispose can restore it.
    ''' </summary>
    Private ReadOnly m_inpMinYmd As String
    ''' <summary>
    ''' Stays Nothing when no CALC_GENKA_KAISUU row existed, so Dispose re-inserts a value only if
    ''' there was one.
    ''' </summary>
    Private ReadOnly m_kaisu As String

    Public Sub New()
        ProgramRunner.InitFK01()
        Dim ds As New DataSet
        m_inpMinYmd = ""
        ' The first row is taken only when the read returns 0.
        If FK01.gcnnMain.ExecuteAdapter("SELECT UNYO_VAL FROM C15_UNYO WHERE UNYO_KEY='INP_MIN_YMD' AND KAISYA_CD='0001'", ds, "") = 0 Then
            m_inpMinYmd = ds.Tables(0).Rows(0)("UNYO_VAL").ToString
        End If
        ds = New DataSet
        m_kaisu = Nothing
        If FK01.gcnnMain.ExecuteAdapter("SELECT UNYO_VAL FROM C15_UNYO WHERE PG_ID='F10' AND UNYO_KEY='CALC_GENKA_KAISUU' AND KAISYA_CD='0001'", ds, "") = 0 Then
            m_kaisu = ds.Tables(0).Rows(0)("UNYO_VAL").ToString
        End If
        ' Cleanup runs after the saved values are read, because it deletes the CALC_GENKA_KAISUU
        ' row that was just captured.
        Cleanup()
        Run("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, UNYO_KEY, UNYO_VAL) VALUES ('0001', 'F10', 'CALC_GENKA_KAISUU', '1')")
        ' KEIJO_FL 0 leaves these purchase and sales slips unposted inside December 2099, so the
        ' unposted check lists both.
        Run("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, KEIJO_FL) VALUES ('0001', 980801, 980801, '20991215', 0)")
        Run("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, KEIJO_FL) VALUES ('0001', 980802, 980802, '20991220', 0)")
        Run("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, SUR_KANRI_KBN) VALUES ('0001', '" & C_HIN & "', 0)")
        '期首在庫(DATA_NO=0) 5個 500円、当月受入(D14) 10個 1000円 と 10個 3000円
        Run("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, INOUT_YMD, DEN_YMD, DATA_NO, DENKU_CD, SUR, ZEIOFF) VALUES ('0001', 'T8', '" & C_HIN & "', '20991130', '20991130', 0, '', 5, 500)")
        ' Two D14 receipts in the period: 10 items for 1000 and 10 items for 3000.
        Run("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, INOUT_YMD, DEN_YMD, DATA_NO, MEI_SEQ, DENKU_CD, SUR, ZEIOFF) VALUES ('0001', 'T8', '" & C_HIN & "', '20991210', '20991210', 980801, 1, 'D14', 10, 1000)")
        Run("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, INOUT_YMD, DEN_YMD, DATA_NO, MEI_SEQ, DENKU_CD, SUR, ZEIOFF) VALUES ('0001', 'T8', '" & C_HIN & "', '20991220', '20991220', 980802, 1, 'D14', 10, 3000)")
        ' The period lives in fields of F10's MDL_Main, so it is set by reflection.
        SetMain("g_strKikanFrom", "20991201")
        SetMain("g_strKikanTo", "20991231")
    End Sub

    Private Shared Sub Run(ByVal PI_Sql As String)
        ' Any result of 0 or more counts as success, and the SQL text is shown when the assert
        ' fails.
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql, 0) >= 0, PI_Sql)
    End Sub

    Private Shared Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD='0001' AND DATA_NO=980801", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD='0001' AND DATA_NO=980802", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD='0001' AND HIN_CD='" & C_HIN & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD='0001' AND HIN_CD='" & C_HIN & "'", 0)
        ' Removes the averages made for 209912 and clears the WF10 work tables for the company, so
        ' earlier runs leave no rows behind.
        FK01.gcnnMain.RunSql("DELETE FROM M65_HIN_ZAIKO_TNK WHERE KAISYA_CD='0001' AND ZAIKO_YM='209912'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM WF10_ZAIKO_TNK WHERE KAISYA_CD='0001'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM WF10_RUIKEI WHERE KAISYA_CD='0001'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM WF10_CALC_GENKA WHERE KAISYA_CD='0001'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD='0001' AND PG_ID='F10' AND UNYO_KEY='CALC_GENKA_KAISUU'", 0)
        ' Detail rows are deleted before headers, for both companies seeded by the production-slip
        ' test.
        FK01.gcnnMain.RunSql("DELETE FROM D62_PRD_BD WHERE KAISYA_CD IN ('0001', '9999') AND DATA_NO=980803", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D61_PRD_HD WHERE KAISYA_CD IN ('0001', '9999') AND DATA_NO=980803", 0)
    End Sub

    ''' <summary>
    ''' Captured by field initializers before any test changes them.
    ''' </summary>
    Private ReadOnly m_oldKaisiYmd As String = FK01.gunyZAIKO_KAISI_YMD
    Private ReadOnly m_oldKessanMd As String = FK01.gunyKESSAN_MD

    Public Sub Dispose() Implements IDisposable.Dispose
        Dim msg As String = ""
        FK01.gunyZAIKO_KAISI_YMD = m_oldKaisiYmd
        FK01.gunyKESSAN_MD = m_oldKessanMd
        ' Restores the saved INP_MIN_YMD through the same module the test uses.
        UnyoSettingsModule.UpdateUnyoINP_MIN_YMD(m_inpMinYmd, msg)
        Cleanup()
        If m_kaisu IsNot Nothing Then
            ' The saved count is inserted again as a parameter. Cleanup has just deleted whatever
            ' row a test left.
            FK01.gcnnMain.RunSql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, UNYO_KEY, UNYO_VAL) VALUES ('0001', 'F10', 'CALC_GENKA_KAISUU', @VAL)", 0, {New SqlClient.SqlParameter("@VAL", m_kaisu)})
        End If
    End Sub

    ''' <summary>F10 の MDL_Main(同じ名前のモジュールが他のプログラムにもあるので、F10 のものを名前で引く)</summary>
    Private Shared ReadOnly m_Main As Type = Type.GetType("MiteRio.MDL_Main, FkHb_F10", True)

    Private Shared Sub SetMain(ByVal PI_Name As String, ByVal PI_Value As Object)
        ' The fields are module (shared) fields, so Nothing is passed as the target. GetField with
        ' only a name finds public fields only, so each name must match a public field exactly.
        m_Main.GetField(PI_Name).SetValue(Nothing, PI_Value)
    End Sub

    Private Shared Function GetMain(ByVal PI_Name As String) As Object
        Return m_Main.GetField(PI_Name).GetValue(Nothing)
    End Function

    <Fact>
    Public Sub MikeijouCheck_ListsUnpostedSlips()
        Dim lst As New List(Of String)
        ' Both seeded slips lie in the December period. Each entry is written as kind then data
        ' number, with the purchase slip before the sales slip.
        Assert.Equal(0, UnyoSettingsModule.GetMikeijouCheck(lst, ""))
        Assert.Equal(New List(Of String) From {"仕入,980801", "売上,980802"}, lst)
    End Sub

    <Fact>
    Public Sub MikeijouCheck_NoSlipsInPeriod_Returns15()
        ' November 2099 contains neither slip, so the check returns 15 and adds nothing to the
        ' list.
        SetMain("g_strKikanFrom", "20991101")
        SetMain("g_strKikanTo", "20991130")
        Dim lst As New List(Of String)
        Assert.Equal(15, UnyoSettingsModule.GetMikeijouCheck(lst, ""))
        Assert.Empty(lst)
    End Sub

    <Fact>
    Public Sub InpMinYmd_UpdateAndRead()
        Dim msg As String = "", minYmd As String = "", maxYmd As String = ""
        ' Writes 20991201 and then reads it back as the minimum date. Dispose puts the original
        ' value back afterwards.
        Assert.Equal(0, UnyoSettingsModule.UpdateUnyoINP_MIN_YMD("20991201", msg))
        Assert.Equal(0, UnyoSettingsModule.GetUnyoInpYmd(minYmd, maxYmd, msg))
        Assert.Equal("20991201", minYmd)
    End Sub

    <Fact>
    Public Sub MonthlyAverageTnk_MakesStockRow()
        ' The start date equals the date of the DATA_NO 0 row, so that row is treated as the
        ' opening stock.
        FK01.gunyZAIKO_KAISI_YMD = "20991130"
        FK01.gunyKESSAN_MD = "0399"
        FK01.gunyRECALCGENKA_END_YM = ""
        Dim msg As String = ""
        Using owner As New Form
            ' The month being calculated is 209912 and the month before it is 209911.
            Assert.Equal(0, MonthlyInventoryModule.MonthlyAverageTnk(owner, "209912", "209911", "", msg))
        End Using
        Dim ds As New DataSet
        Assert.Equal(0, CInt(FK01.gcnnMain.ExecuteAdapter("SELECT SUR_ZAIKO_TANKA, ZAIKO_SUR, ZAIKO_KIN FROM M65_HIN_ZAIKO_TNK WHERE KAISYA_CD='0001' AND ZAIKO_YM='209912' AND HIN_CD='" & C_HIN & "'", ds, "")))
        Dim r As DataRow = ds.Tables(0).Rows(0)
        Assert.Equal(180D, CDec(r("SUR_ZAIKO_TANKA")))   '(500+1000+3000)/(5+10+10)
        Assert.Equal(25D, CDec(r("ZAIKO_SUR")))
        ' 4500 is 180 × 25, which is also the sum of the three amounts 500 + 1000 + 3000.
        Assert.Equal(4500D, CDec(r("ZAIKO_KIN")))
    End Sub

    <Fact>
    Public Sub CostRecalcCount_SavesCount()
        FK01.gstrPgID = "F10"
        ' The module count starts at 1 before the form opens. The expected 3 shows that list index
        ' 2 stands for a count of 3.
        SetMain("nCALC_GENKA_KAISUU", 1)
        Using frm As New CostRecalcCountForm
            frm.Show()
            frm.cboKaisu.SelectedIndex = 2
            ' Closing the form stores the chosen count both in the module field and in C15_UNYO,
            ' which is checked next.
            frm.btnClose.PerformClick()
        End Using
        Assert.Equal(3, GetMain("nCALC_GENKA_KAISUU"))
        Dim ds As New DataSet
        Assert.Equal(0, CInt(FK01.gcnnMain.ExecuteAdapter("SELECT UNYO_VAL FROM C15_UNYO WHERE PG_ID='F10' AND UNYO_KEY='CALC_GENKA_KAISUU' AND KAISYA_CD='0001'", ds, "")))
        Assert.Equal("3", ds.Tables(0).Rows(0)("UNYO_VAL").ToString.Trim)
    End Sub

    <Fact>
    Public Sub UpdatePrdHdKin_SumsOnlyThisCompanysLines()
        '同じデータNoの生産伝票が別の会社(9999)にもある
        Run("INSERT INTO D61_PRD_HD (KAISYA_CD, DATA_NO, START_YMD) VALUES ('0001', 980803, '20991215'), ('9999', 980803, '20991215')")
        ' Company 0001 has 1000 and company 9999 has 500 under the same data number. A sum that
        ' mixed companies would give 1500 instead of 1000.
        Run("INSERT INTO D62_PRD_BD (KAISYA_CD, DATA_NO, MEI_SEQ, K_KIN) VALUES ('0001', 980803, 1, 1000), ('9999', 980803, 1, 500)")
        Dim msg As String = ""
        Using owner As New Form
            Assert.True(0 = CostRecalcModule.UpdateD61_PRD_HD_KIN(owner, "20991201", "20991231", "", msg), msg)
        End Using
        Dim ds As New DataSet
        Assert.Equal(0, CInt(FK01.gcnnMain.ExecuteAdapter("SELECT KIN FROM D61_PRD_HD WHERE KAISYA_CD='0001' AND DATA_NO=980803", ds, "")))
        Assert.Equal(1000D, CDec(ds.Tables(0).Rows(0)("KIN")))
    End Sub

    <Fact>
    Public Sub RecalcGenka_RunsForPeriod()
        Dim msg As String = ""
        ' WF10_RUIKEI is filled for the period first, before the recalculation runs.
        Assert.Equal(0, CostRecalcModule.InsertWF10_RUIKEI(GetMain("g_strKikanFrom"), GetMain("g_strKikanTo"), msg))
        ' RecalcGenkaMain reads these module fields, so the target, the warehouse-average flag and
        ' fresh empty lists of data numbers to update are set here.
        SetMain("m_CalcGenkaTaisyo", FKDef.genmKanseihinFl.Normal)
        SetMain("m_CalcGenkaSoukoAVG_Only", True)
        SetMain("m_UpdCutDataNo", New List(Of Integer)) : SetMain("m_UpdNskDataNo", New List(Of Integer))
        SetMain("m_UpdUriDataNo", New List(Of Integer)) : SetMain("m_UpdPrdDataNo", New List(Of Integer))
        Using owner As New Form
            ' Only a return value of 0 is checked. No table contents are examined afterwards.
            Assert.True(0 = CostRecalcModule.RecalcGenkaMain(False, owner, "209912", "", msg), msg)
        End Using
    End Sub

End Class
