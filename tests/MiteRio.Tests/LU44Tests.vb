Imports System.Reflection
Imports Xunit

''' <summary>
''' LU44 取引日計表: 印刷(F10)が作るワーク(WLU44_TORIHIKI)の伝区別・分類別の金額と、帳票への書き出し
''' (TorihikiDailySummaryForm.FncMakeWkTbl_1 / PrintDataSetting、SubF10Syoriと同じ手順)
''' </summary>
Public Class LU44Tests
    Implements IDisposable

    ''' <summary>
    ''' 510, 511 and 520 appear on the sales detail rows seeded below, and 610 and 612 appear on the
    ''' deposit rows. Each one must exist in C06_DENKU.
    ''' </summary>
    Private Shared ReadOnly s_Denku As String() = {"510", "511", "520", "610", "612"}
    ''' <summary>
    ''' Only codes inserted here are deleted in Dispose, so pre-existing slip codes survive.
    ''' </summary>
    Private ReadOnly m_addedDenku As New List(Of String)
    ''' <summary>
    ''' Field initialisers run before the constructor body overwrites these globals, so Dispose can
    ''' put back the values other tests rely on.
    ''' </summary>
    Private ReadOnly m_old As String() = {FK01.gstrPgID, FK01.gstrPgNm, FK01.gstrXlsDirNm}

    Public Sub New()
        ProgramRunner.InitFK01()
        'テンプレート Xls\FkHb_ListFmtLU44_取引日計表.xlsx
        FK01.gstrPgID = "LU44"
        FK01.gstrPgNm = "取引日計表"
        FK01.gstrXlsDirNm = IO.Path.Combine(ProgramRunner.RootDir, "Xls")
        ' Cleanup also clears this terminal's work rows, so ReadWk sees nothing from an earlier
        ' run.
        Cleanup()
        '使う伝区: 無ければ足して、後で消す
        For Each cd As String In s_Denku
            Dim ds As DataSet = Nothing
            If FK01.gcnnMain.ExecuteAdapter("SELECT DENKU_CD FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = '" & cd & "'", ds, "") <> Com01Def.Com01Err.Ok Then
                ' DEN_BNR_CD takes the first character of the code: 510 gives 5 and 612 gives 6.
                ' These are the family keys "5" and "6" that the tests read back from the work
                ' table.
                FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, DEN_BNR_CD) VALUES ('0001', '" & cd & "', N'テスト', '" & cd.Substring(0, 1) & "')")
                m_addedDenku.Add(cd)
            End If
        Next
        '事業所 T4 の 2098年5月: 掛売上 1000(税100) と返品 -200、現金売上 500(税50)、現金入金 3000 と振込入金 2000。
        '994403 は計上されていない売上、994404 は範囲外の日付
        FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_YMD, JIGYOU_CD, KEIJO_FL) VALUES " &
                             "('0001', 994401, '20980501', 'T4', 1), ('0001', 994402, '20980531', 'T4', 1), " &
                             "('0001', 994403, '20980510', 'T4', 0), ('0001', 994404, '20980601', 'T4', 1)")
        ' Only 994401 and 994402 should count. 994403 is unposted and 994404 lies in the month
        ' after the range, so 7777 and 8888 must stay out of every sum.
        FK01.gcnnMain.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, DENKU_CD, ZEIOFF, ZEI, IKKATUZEI) VALUES " &
                             "('0001', 994401, 1, '510', 1000, 100, 100), ('0001', 994401, 2, '511', -200, 0, 0), " &
                             "('0001', 994402, 1, '520', 500, 50, 50), ('0001', 994403, 1, '510', 7777, 777, 777), " &
                             "('0001', 994404, 1, '510', 8888, 888, 888)")
        FK01.gcnnMain.RunSql("INSERT INTO D71_NYUKN_HD (KAISYA_CD, DATA_NO, DEN_YMD, JIGYOU_CD) VALUES ('0001', 994401, '20980515', 'T4')")
        ' Both deposit lines carry no tax, so every 6 row is expected with tax 0.
        FK01.gcnnMain.RunSql("INSERT INTO D72_NYUKN_BD (KAISYA_CD, DATA_NO, LINE_NO, DENKU_CD, ZEIOFF) VALUES " &
                             "('0001', 994401, 1, '612', 3000), ('0001', 994401, 2, '610', 2000)")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 994401 AND 994404")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 994401 AND 994404")
        FK01.gcnnMain.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 994401")
        FK01.gcnnMain.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 994401")
        FK01.gcnnMain.RunSql("DELETE FROM WLU44_TORIHIKI WHERE KAISYA_CD = '0001' AND TANID = '" & ProgramRunner.C_TANMATU & "'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        FK01.gstrPgID = m_old(0) : FK01.gstrPgNm = m_old(1) : FK01.gstrXlsDirNm = m_old(2)
        For Each cd As String In m_addedDenku
            FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = '" & cd & "'")
        Next
    End Sub

    ''' <summary>SubF10Syori と同じく条件を m_Joken に置き、処理中画面を開いてワークを作る</summary>
    Private Shared Function MakeWk(ByVal frm As TorihikiDailySummaryForm, ByVal PI_Torihiki As MDL_LU44_001.enmJokenTorihiki,
                                   ByVal PI_Fr As String, ByVal PI_To As String, ByRef PO_Msg As String) As Integer
        ' m_Joken is reset on each call, so a second call within one test differs from the first
        ' only in the trade kind passed in.
        MDL_LU44_Main.m_Joken.Initialize()
        MDL_LU44_Main.m_Joken.JigyouCd = "T4"
        MDL_LU44_Main.m_Joken.DenYmdFr = PI_Fr
        MDL_LU44_Main.m_Joken.DenYmdTo = PI_To
        MDL_LU44_Main.m_Joken.Torihiki = PI_Torihiki
        MDL_LU44_Main.m_Joken.GyoZei = False
        ' m_frmSyori is a private instance field, so reflection sets it. Each call gets a new
        ' processing window.
        SetField(frm, "m_frmSyori", New FRM_COM09_001(frm, True, New String() {"データ出力中"}))
        ' Per the tests below, the result is 0 on success and -255 with a message when no slip
        ' matches.
        Return frm.FncMakeWkTbl_1(PO_Msg)
    End Function

    ''' <summary>
    ''' GetField returns Nothing when no non-public instance field has the name. SetValue then
    ''' throws NullReferenceException, so a renamed field surfaces here.
    ''' </summary>
    Private Shared Sub SetField(ByVal frm As Object, ByVal PI_Name As String, ByVal PI_Value As Object)
        frm.GetType().GetField(PI_Name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, PI_Value)
    End Sub

    ''' <summary>ワークの伝区ごとの (取引金額, 消費税)</summary>
    Private Shared Function ReadWk() As Dictionary(Of String, Decimal())
        Dim ds As DataSet = Nothing
        ' Every work row of this terminal is read, so the dictionary shows exactly what the last
        ' FncMakeWkTbl_1 left.
        FK01.gcnnMain.ExecuteAdapter("SELECT DENKU_CD, SUM_ZEIOFF, SUM_ZEI FROM WLU44_TORIHIKI WHERE KAISYA_CD = '0001' AND TANID = '" &
                                     ProgramRunner.C_TANMATU & "'", ds, "")
        Dim dic As New Dictionary(Of String, Decimal())
        For Each r As DataRow In ds.Tables(0).Rows
            ' Codes are trimmed before becoming keys. A later row with the same trimmed code
            ' replaces the earlier one.
            dic(CStr(r("DENKU_CD")).Trim()) = {CDec(r("SUM_ZEIOFF")), CDec(r("SUM_ZEI"))}
        Next
        Return dic
    End Function

    <Fact>
    Public Sub All_sums_each_slip_code_and_family_of_the_period()
        Using frm As New TorihikiDailySummaryForm
            Dim msg As String = ""
            Assert.True(MakeWk(frm, MDL_LU44_001.enmJokenTorihiki.All, "20980501", "20980531", msg) = 0, msg)
            Dim wk = ReadWk()
            Assert.Equal({1000D, 100D}, wk("510"))
            Assert.Equal({-200D, 0D}, wk("511"))
            Assert.Equal({500D, 50D}, wk("520"))
            ' Family 5 is 1000 - 200 + 500 = 1300 for the amount and 100 + 0 + 50 = 150 for the
            ' tax.
            Assert.Equal({1300D, 150D}, wk("5"))
            Assert.Equal({3000D, 0D}, wk("612"))
            Assert.Equal({2000D, 0D}, wk("610"))
            ' Deposit family is 3000 + 2000 = 5000.
            Assert.Equal({5000D, 0D}, wk("6"))
        End Using
    End Sub

    <Fact>
    Public Sub Kake_and_Cash_keep_only_their_own_codes()
        Using frm As New TorihikiDailySummaryForm
            Dim msg As String = ""
            Assert.True(MakeWk(frm, MDL_LU44_001.enmJokenTorihiki.Kake, "20980501", "20980531", msg) = 0, msg)
            Dim wk = ReadWk()
            ' Kake keeps 510 and 511 only: 1000 - 200 = 800 with tax 100. The deposit family stays
            ' at 5000.
            Assert.Equal({800D, 100D}, wk("5"))
            Assert.False(wk.ContainsKey("520"))
            Assert.Equal({5000D, 0D}, wk("6"))
            ' This runs on the same form and terminal. The absence checks below hold only if rows
            ' from the Kake run are not left in the work table.
            Assert.True(MakeWk(frm, MDL_LU44_001.enmJokenTorihiki.Cash, "20980501", "20980531", msg) = 0, msg)
            wk = ReadWk()
            ' Cash keeps only 520, giving 500 and tax 50, and no deposit family row.
            Assert.Equal({500D, 50D}, wk("5"))
            Assert.False(wk.ContainsKey("510"))
            Assert.False(wk.ContainsKey("6"))
        End Using
    End Sub

    <Fact>
    Public Sub Print_writes_the_amounts_into_the_report()
        Using frm As New TorihikiDailySummaryForm
            Dim msg As String = ""
            Assert.True(MakeWk(frm, MDL_LU44_001.enmJokenTorihiki.All, "20980501", "20980531", msg) = 0, msg)
            'SubF10Syori が PrintDataSetting の前に置く値
            SetField(frm, "m_outPageCount", 1)
            SetField(frm, "m_Design_StartRow", 7)
            SetField(frm, "m_Design_Rows", 1)
            SetField(frm, "m_Design_KeiRows", 1)
            SetField(frm, "m_Design_PageRow", 60)
            frm.txtDenYmd_F.Text = "20980501"
            frm.txtDenYmd_T.Text = "20980531"
            frm.chkPreview.Checked = False
            If frm.cboJigyou.SelectedIndex < 0 Then frm.cboJigyou.SelectedIndex = 0
            ' The old file is deleted first, so the assertions can only pass on a file written by
            ' this call.
            Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "取引日計表.xlsx")
            If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
            ' PrintDataSetting is private. It is invoked with a printer name, and its Object
            ' result is converted with CInt.
            Dim ret As Object = frm.GetType().GetMethod("PrintDataSetting", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {"LU44TestPrinter"})
            Assert.Equal(0, CInt(ret))
            Using pkg As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(fileNm))
                Dim ws = pkg.Workbook.Worksheets(1)
                Dim vals As New List(Of String)
                ' Only columns A to C of rows 1 to 60 are searched, so the expected texts must
                ' land there.
                For Each c In ws.Cells(1, 1, 60, 3)
                    vals.Add(CStr(c.Value))
                Next
                Assert.Contains("取引対象：全て", vals)
                Assert.Contains("範囲 ： 2098/05/01 ～ 2098/05/31", vals)
                Assert.Contains(Com06.ToCurrency(1300D), vals)
                ' 1450 is the family 5 amount plus its tax: 1300 + 150.
                Assert.Contains(Com06.ToCurrency(1450D), vals)
                Assert.Contains(Com06.ToCurrency(5000D), vals)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub No_slips_in_the_period_is_refused()
        Using frm As New TorihikiDailySummaryForm
            Dim msg As String = ""
            ' The range covers a month before every seeded slip, so no slip matches and the call
            ' must refuse with -255 and this message.
            Assert.Equal(-255, MakeWk(frm, MDL_LU44_001.enmJokenTorihiki.All, "20980401", "20980430", msg))
            Assert.Equal("取引データがありません。出力条件を変更して下さい。", msg)
        End Using
    End Sub

End Class
