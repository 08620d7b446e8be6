Imports System.Data
Imports System.IO
Imports Xunit

''' <summary>
''' LU19 担当者別回収予定実績: 回収予定と回収期間の入金の集計(MDL_LU19_001.GetDataJI)、Excel出力、
''' 回収期間の入力チェック(FRM_LU19_001 と同じ呼び方)
''' </summary>
Public Class LU19Tests
    Implements IDisposable

    ''' <summary>
    ''' Seeds one M29_TANTO row and two M32_TOKSK rows under it (TLU19A, TLU19B). It also adds one
    ''' R13_KAISYU_YOTEI row for each (100000 due 6/25 and 50000 due 6/15) and one receipt for
    ''' TLU19A on 6/10.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM) VALUES ('0001', 'L19X', N'LU19担当', N'LU19担当')")
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, SEQSK_CD, TOKSK_RM, EIG_TNT_CD) VALUES " &
                             "('0001', 'TLU19A', 'TLU19A', N'回収先A', 'L19X'), ('0001', 'TLU19B', 'TLU19B', N'回収先B', 'L19X')")
        FK01.gcnnMain.RunSql("INSERT INTO R13_KAISYU_YOTEI (KAISYA_CD, SEQSK_CD, TOKSK_CD, DATA_NO, SIME_YMD, KAISYU_YMD, KAISYU_KIN, SEIQ_ZAN) VALUES " &
                             "('0001', 'TLU19A', 'TLU19A', 99191, '20240520', '20240625', 100000, 100000), " &
                             "('0001', 'TLU19B', 'TLU19B', 99192, '20240520', '20240615', 50000, 50000)")
        FK01.gcnnMain.RunSql("INSERT INTO D71_NYUKN_HD (KAISYA_CD, DATA_NO, DEN_YMD, SIME_YMD, SEQSK_CD, TOKSK_CD) VALUES " &
                             "('0001', 99191, '20240610', '20240620', 'TLU19A', 'TLU19A')")
        ' Code 612 is expected under GENKIN (30000) and code 610 under FURI (10000). TLU19A
        ' therefore has KIN 40000 and ZAN 100000 − 40000 = 60000.
        FK01.gcnnMain.RunSql("INSERT INTO D72_NYUKN_BD (KAISYA_CD, DATA_NO, LINE_NO, DENKU_CD, KIN) VALUES " &
                             "('0001', 99191, 1, '612', 30000), ('0001', 99191, 2, '610', 10000)")
    End Sub

    ''' <summary>
    ''' Also removes slips 99193 and 99194, which only the second GetDataJI test inserts, so that
    ''' test needs no cleanup of its own.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM M29_TANTO WHERE KAISYA_CD = '0001' AND TAN_CD = 'L19X'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD IN ('TLU19A', 'TLU19B')")
        FK01.gcnnMain.RunSql("DELETE FROM R13_KAISYU_YOTEI WHERE KAISYA_CD = '0001' AND SEQSK_CD IN ('TLU19A', 'TLU19B')")
        FK01.gcnnMain.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99191, 99193, 99194)")
        FK01.gcnnMain.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99191, 99193, 99194)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>画面と同じく条件を画面から取り込む(前回予定末は回収期間(自)の前日)</summary>
    Private Shared Sub SetJoken(ByVal f As FRM_LU19_001, ByVal tyohyo As MDL_LU19_001.TyohyoSyu)
        ' m_Joken is shared module state, so it is reset first. The text boxes are then filled,
        ' and SubGetJoken copies them into m_Joken.
        MDL_LU19_Main.m_Joken.Initialize()
        f.txtKikanFr.Text = "20240601"
        f.txtKikanTo.Text = "20240630"
        f.txtTanCdFr.Text = "L19X"
        f.txtTanCdTo.Text = "L19X"
        ' The combo index is taken straight from the TyohyoSyu value, so the enum order must match
        ' the order of the combo's items.
        f.cboTyohyo.SelectedIndex = CInt(tyohyo)
        f.SubGetJoken()
    End Sub

    <Fact>
    Public Sub GetDataJI_lists_schedule_and_payments_per_customer_with_totals()
        Using f As New FRM_LU19_001
            SetJoken(f, MDL_LU19_001.TyohyoSyu.Jisseki)
            ' ZenYoteiMatu is the day before KikanFr: 20240601 gives 20240531.
            Assert.Equal("20240531", MDL_LU19_Main.m_Joken.ZenYoteiMatu)
            Dim ds As New DataSet, msg As String = ""
            Assert.True(MDL_LU19_001.GetDataJI(ds, msg) = 0, msg)
            Assert.Equal(1, ds.Tables.Count)
            Dim dt As DataTable = ds.Tables(0)
            ' 明細2行 + 担当者計 + 事業所計 + 会社計
            Assert.Equal(5, dt.Rows.Count)
            Assert.Equal("TLU19A", dt.Rows(0)("SEQSK_CD").ToString())
            ' TOTALKIN is the 100000 scheduled for TLU19A.
            Assert.Equal(100000, CInt(dt.Rows(0)("TOTALKIN")))
            Assert.Equal(30000, CInt(dt.Rows(0)("GENKIN")))
            Assert.Equal(10000, CInt(dt.Rows(0)("FURI")))
            Assert.Equal(40000, CInt(dt.Rows(0)("KIN")))
            Assert.Equal(60000, CInt(dt.Rows(0)("ZAN")))
            Assert.Equal("TLU19B", dt.Rows(1)("SEQSK_CD").ToString())
            Assert.Equal(50000, CInt(dt.Rows(1)("TOTALKIN")))
            ' TLU19B has no receipt in the period, so its KIN is 0 and its ZAN stays 50000.
            Assert.Equal(0, CInt(dt.Rows(1)("KIN")))
            Assert.Equal("＊LU19担当計＊", dt.Rows(2)("SEQSK_RM").ToString())
            ' Total row: 100000 + 50000 = 150000 scheduled, and 60000 + 50000 = 110000 left.
            Assert.Equal(150000, CInt(dt.Rows(2)("TOTALKIN")))
            Assert.Equal(110000, CInt(dt.Rows(2)("ZAN")))
        End Using
    End Sub

    ''' <summary>回収予定のある請求先が１つ：その請求先の２回の入金は残を繰り越し、予定のない請求先の入金は載らない</summary>
    <Fact>
    Public Sub GetDataJI_with_one_scheduled_customer_carries_its_balance_and_leaves_out_the_others()
        ' TLU19B's schedule is removed, leaving TLU19A with the only R13_KAISYU_YOTEI row.
        FK01.gcnnMain.RunSql("DELETE FROM R13_KAISYU_YOTEI WHERE KAISYA_CD = '0001' AND SEQSK_CD = 'TLU19B'")
        ' TLU19A gets a second receipt of 20000 on 6/15. TLU19B gets 5000 on 6/12 with no
        ' schedule, and the test expects that receipt to be absent.
        FK01.gcnnMain.RunSql("INSERT INTO D71_NYUKN_HD (KAISYA_CD, DATA_NO, DEN_YMD, SIME_YMD, SEQSK_CD, TOKSK_CD) VALUES " &
                             "('0001', 99193, '20240615', '20240620', 'TLU19A', 'TLU19A'), ('0001', 99194, '20240612', '20240620', 'TLU19B', 'TLU19B')")
        FK01.gcnnMain.RunSql("INSERT INTO D72_NYUKN_BD (KAISYA_CD, DATA_NO, LINE_NO, DENKU_CD, KIN) VALUES " &
                             "('0001', 99193, 1, '612', 20000), ('0001', 99194, 1, '612', 5000)")
        Using f As New FRM_LU19_001
            SetJoken(f, MDL_LU19_001.TyohyoSyu.Jisseki)
            Dim ds As New DataSet, msg As String = ""
            Assert.True(MDL_LU19_001.GetDataJI(ds, msg) = 0, msg)
            Dim dt As DataTable = ds.Tables(0)
            ' 明細2行(TLU19A の入金2回) + 担当者計 + 事業所計 + 会社計
            Assert.Equal(5, dt.Rows.Count)
            Assert.Equal("TLU19A", dt.Rows(1)("SEQSK_CD").ToString())
            ' Second TLU19A row: KINKEI 40000 + 20000 = 60000, and ZAN 100000 − 60000 = 40000.
            Assert.Equal(60000, CInt(dt.Rows(1)("KINKEI")))
            Assert.Equal(40000, CInt(dt.Rows(1)("ZAN")))
            ' With one schedule left, the 担当者計 row has TOTALKIN 100000 and ZAN 40000.
            Assert.Equal(100000, CInt(dt.Rows(2)("TOTALKIN")))
            Assert.Equal(40000, CInt(dt.Rows(2)("ZAN")))
        End Using
    End Sub

    <Fact>
    Public Sub Excel_output_writes_the_list()
        Using f As New FRM_LU19_001
            ' Yotei is selected here instead of Jisseki; FncGetData then returns the two detail
            ' rows and a 担当者計 row.
            SetJoken(f, MDL_LU19_001.TyohyoSyu.Yotei)
            Dim dt As DataTable = Nothing, msg As String = ""
            Assert.True(f.FncGetData(dt, msg) = 0, msg)
            ' 明細2行 + 担当者計
            Assert.Equal(3, dt.Rows.Count)
            Dim fileNm As String = Path.Combine(Path.GetTempPath(), "LU19Tests.xlsx")
            ' FncOutExcel writes to the given path, and the asserts read the file back with
            ' EPPlus.
            Assert.True(f.FncOutExcel(dt, fileNm, msg) = 0, msg)
            Using pkg As New OfficeOpenXml.ExcelPackage(New FileInfo(fileNm))
                Dim ws = pkg.Workbook.Worksheets(1)
                ' The header sits on row 3 and the detail rows start on row 4, with SEQSK_CD in
                ' column 3.
                Assert.Equal("請求先コード", ws.Cells(3, 3).Text)
                Assert.Equal("TLU19A", ws.Cells(4, 3).Text)
                Assert.Equal("TLU19B", ws.Cells(5, 3).Text)
            End Using
            File.Delete(fileNm)
        End Using
    End Sub

    <Fact>
    Public Sub Empty_period_is_refused()
        Using f As New FRM_LU19_001
            SetJoken(f, MDL_LU19_001.TyohyoSyu.Jisseki)
            ' After KikanFr is cleared, SubGetJoken runs again so that m_Joken holds the empty
            ' value before FncErrCheck.
            f.txtKikanFr.Text = ""
            f.SubGetJoken()
            Dim msg As String = ""
            ' FncErrCheck returns −1 with the message asking for the period.
            Assert.Equal(-1, f.FncErrCheck(msg))
            Assert.Equal("回収期間を入力して下さい。", msg)
        End Using
    End Sub

End Class
