Imports Xunit

''' <summary>
''' D81 支払入力: 支払伝票の登録・呼出（修正）・削除・複写（FRM_D81_001 の F キーと同じ呼び方）と、
''' 伝票インポート（C22）・C30 と同じ呼び方の CLS_D81_Sha の一覧・削除
''' </summary>
Public Class D81Tests
    Implements IDisposable

    ''' <summary>
    ''' The class under test for the import-style calls; InsertSlip also registers through it.
    ''' </summary>
    Private ReadOnly m_cls As CLS_D81_Sha
    ''' <summary>
    ''' True only when this fixture inserted the class-3 numbering row, so Dispose never removes a
    ''' row that existed before the run.
    ''' </summary>
    Private ReadOnly m_SeededSaiban As Boolean

    Public Sub New()
        ' InitFK01 comes first because every step uses FK01.gcnnMain. Cleanup then clears
        ' leftovers so the M42_SIRSK insert does not meet an existing T81TEST row.
        ProgramRunner.InitFK01()
        Cleanup()
        ' T81TEST is its own payee (SIHSK_CD), so the ledger helper and the M64/R21 cleanup use
        ' the same code. TEGATA_SITE 90 is what the form later shows as "90日".
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIHSK_CD, TEGATA_SITE, SIYO_KBN) VALUES ('0001', 'T81TEST', N'支払テスト仕入先', 'T81TEST', 90, 1)")
        '採番管理親マスタ（支払＝伝票分類 3、永久連番）：採番設定（C03）で入れる行。なければテストの間だけ置く
        m_SeededSaiban = Count("SELECT COUNT(*) FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '3'") = 0
        If m_SeededSaiban Then
            ' Seeded numbering starts at 998200, above the 9981xx numbers InsertSlip assigns
            ' directly.
            FK01.gcnnMain.RunSql("INSERT INTO C03_SAIBANOYA (KAISYA_CD, DEN_BNR_CD, DATA_NO, DEN_BNR_NM, EIQ_NO, MAX_NO, MIN_NO, SAIBANHOU) VALUES ('0001', '3', 998200, N'支払', 998200, 999999, 1, 4)")
        End If
        m_cls = New CLS_D81_Sha(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        ' Removes receipt slip 998150 inserted by the offset test, lines before header.
        FK01.gcnnMain.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 998150")
        FK01.gcnnMain.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 998150")
        ' Lines go first because they are found through the headers' SIRSK_CD.
        FK01.gcnnMain.RunSql("DELETE FROM D82_SHA_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (SELECT DATA_NO FROM D81_SHA_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'T81TEST')")
        FK01.gcnnMain.RunSql("DELETE FROM D81_SHA_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'T81TEST'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'T81TEST'")
        FK01.gcnnMain.RunSql("DELETE FROM M64_SIHSK_ZAN WHERE KAISYA_CD = '0001' AND SIHSK_CD = 'T81TEST'")
        FK01.gcnnMain.RunSql("DELETE FROM R21_SIRSHA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '3' AND SIRSK_CD = 'T81TEST'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If m_SeededSaiban Then FK01.gcnnMain.RunSql("DELETE FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '3'")
    End Sub

    ''' <summary>伝票インポートと同じ作り方の支払伝票（明細は金額ごと）を登録する</summary>
    Private Function InsertSlip(ByVal PI_DataNo As Integer, ParamArray PI_Kin() As Decimal) As CLS_D81_Sha.gtypShaHd
        ' Builds a slip the way import does: one line per amount, with KIN and ZEIOFF equal, a
        ' fixed DATA_NO/DEN_NO and IMPORT_FL 1, so ImportFl = 1 searches find it. It is registered
        ' at once, and the returned header later serves as a stale copy.
        Dim hd As New CLS_D81_Sha.gtypShaHd
        hd.Initialize()
        hd.KAISYA_CD = "0001"
        hd.DATA_NO = PI_DataNo
        hd.DEN_NO = PI_DataNo
        hd.DEN_YMD = "20261201"
        hd.SIME_YMD = "20261231"
        hd.SIRSK_CD = "T81TEST"
        hd.SIHSK_CD = "T81TEST"
        hd.TAN_CD = ProgramRunner.C_TAN_CD
        hd.IMPORT_FL = 1
        hd.KousinSiji = CLS_D81_Sha.enmKouSiji.Add
        For i As Integer = 0 To PI_Kin.Length - 1
            Dim bd As New CLS_D81_Sha.gtypShaBd
            bd.Initialize()
            bd.DENKU_CD = "311"
            bd.KIN = PI_Kin(i)
            bd.ZEIOFF = PI_Kin(i)
            bd.BIKOU = "D81TEST"
            bd.KousinSiji = CLS_D81_Sha.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Dim msg As String = "", wrn As String = ""
        Assert.True(m_cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn) = 0, msg)
        Return hd
    End Function

    ''' <summary>
    ''' Returns the first column of the first row as Integer. It also reads SUM totals, which the
    ''' asserts compare as whole numbers.
    ''' </summary>
    Private Function Count(ByVal PI_Sql As String) As Integer
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function

    ''' <summary>
    ''' Shows the form and pumps messages once so its load runs. Unlike the D71 helper it sets no
    ''' globals, so the form starts from whatever FK01.gstrAddParam holds.
    ''' </summary>
    Private Function NewForm() As FRM_D81_001
        Dim f As New FRM_D81_001()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub Register_stores_header_and_lines_of_a_new_slip()
        Using f = NewForm()
            Dim msg As String = ""
            f.txtSirskCd.Text = "T81TEST"
            f.txtDenYmd.Text = "20261205"
            ' StartAdd with a supplier and a date moves to Add_2 and shows the supplier's 90-day
            ' bill term.
            Assert.True(f.StartAdd(msg) = 0, msg)
            Assert.Equal(FRM_D81_001.MyMode.Add_2, f.m_Mode)
            Assert.Equal("90日", f.lblTegataSite.Text)
            ' Grid rows take nine cells: entry-type code first, amount second, memo last.
            f.spd1_Main.Rows.Add("311", "10000", "0", "", "", "", "", "", "振込")
            f.spd1_Main.Rows.Add("317", "2500", "0", "", "", "", "", "", "相殺")
            ' Registration returns the form to Add_1. The stored lines total 10,000 + 2,500 =
            ' 12,500.
            Assert.True(f.Touroku(msg) = 0, msg)
            Assert.Equal(FRM_D81_001.MyMode.Add_1, f.m_Mode)
        End Using
        Assert.Equal(1, Count("SELECT COUNT(*) FROM D81_SHA_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'T81TEST' AND DEN_YMD = '20261205'"))
        Assert.Equal(12500, Count("SELECT SUM(B.KIN) FROM D82_SHA_BD B INNER JOIN D81_SHA_HD H ON H.KAISYA_CD = B.KAISYA_CD AND H.DATA_NO = B.DATA_NO WHERE H.SIRSK_CD = 'T81TEST'"))
    End Sub

    ''' <summary>仕入先元帳（LS31）の支払先残高：期間の前日までの繰越残高（仕入支払累計 R21 から）</summary>
    Private Shared Function Ls31StartZan() As Decimal
        ' LS31 conditions are shared module state, set in full on each call. With 29991231 as both
        ' period ends, START_ZAN covers every earlier R21 row plus the M64 opening, as the
        ' expected values show.
        MDL_LS31_Main.m_Joken.Initialize()
        MDL_LS31_Main.m_Joken.KikanFr = "29991231"
        MDL_LS31_Main.m_Joken.KikanTo = "29991231"
        MDL_LS31_Main.m_Joken.SihskCdFr = "T81TEST"
        MDL_LS31_Main.m_Joken.SihskCdTo = "T81TEST"
        MDL_LS31_Main.m_Joken.SirJigyouCd = ""
        MDL_LS31_Main.m_Joken.Jisya = MDL_LS31_001.JisyaSyuturyoku.Ari
        Dim ds As New DataSet
        Dim msg As String = ""
        Assert.True(MDL_LS31_001.GetZandaka_S(ds, msg) = 0, msg)
        Return CDec(ds.Tables(0).Rows(0)("START_ZAN"))
    End Function

    <Fact>
    Public Sub Form_payment_takes_the_supplier_closing_day_reaches_the_supplier_ledger_balance_and_follows_change_and_delete()
        '月末締めの仕入先、支払先残高 100,000
        FK01.gcnnMain.RunSql("UPDATE M42_SIRSK SET SIME_TYPE = 0, SIME_YMD1 = 99 WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'T81TEST'")
        FK01.gcnnMain.RunSql("INSERT INTO M64_SIHSK_ZAN (KAISYA_CD, SIHSK_CD, ST_KAZN_YMD, ST_KAZN_KIN) VALUES ('0001', 'T81TEST', '20000101', 100000)")
        Dim msg As String = ""
        Using f = NewForm()
            f.txtSirskCd.Text = "T81TEST"
            f.txtDenYmd.Text = "20261214"
            Assert.True(f.StartAdd(msg) = 0, msg)
            ' With month-end closing (SIME_YMD1 99), a 20261214 slip shows closing date 20261231
            ' on screen, while the stored SIME_YMD is 20261299.
            Assert.Equal("20261231", f.txtSimeYmd.Text)
            f.spd1_Main.Rows.Add("310", "30000", "0", "", "", "", "", "", "")
            f.spd1_Main.Rows.Add("311", "660", "0", "", "", "", "", "", "")
            Assert.True(f.Touroku(msg) = 0, msg)
        End Using
        Assert.Equal("20261299", CStr(Query("SELECT SIME_YMD FROM D81_SHA_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'T81TEST'").Rows(0)(0)))
        '支払は買掛を減らす（伝票分類 3、買掛符号 -1 で伝区ごと）
        Assert.Equal(2, Count("SELECT COUNT(*) FROM R21_SIRSHA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '3' AND SIHSK_CD = 'T81TEST' AND KEIJO_FL = 1"))
        ' 100,000 − 30,000 − 660 = 69,340.
        Assert.Equal(69340D, Ls31StartZan())
        Dim denNo As String = CStr(Query("SELECT DEN_NO FROM D81_SHA_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'T81TEST'").Rows(0)(0))

        '修正：2 行目を 1,000 に → 累計は書き直し
        Using f = NewForm()
            f.txtDenNo.Text = denNo
            ' F6 loads the slip into edit mode. Row 1's amount becomes 1,000, so the balance is
            ' 100,000 − 31,000 = 69,000.
            f.btnF6.PerformClick()
            f.spd1_Main.Rows(1).Cells("KIN").Value = "1000"
            Assert.True(f.Touroku(msg) = 0, msg)
        End Using
        Assert.Equal(69000D, Ls31StartZan())

        '削除 → 累計も消える
        Using f = NewForm()
            f.txtDenNo.Text = denNo
            ' F7 loads the slip into delete mode and Touroku removes it. With its R21 rows gone,
            ' the balance returns to 100,000.
            f.btnF7.PerformClick()
            Assert.True(f.Touroku(msg) = 0, msg)
        End Using
        Assert.Equal(100000D, Ls31StartZan())
    End Sub

    Private Shared Function Query(ByVal PI_Sql As String) As DataTable
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return ds.Tables(0)
    End Function

    <Fact>
    Public Sub Register_refuses_a_slip_without_supplier()
        Using f = NewForm()
            Dim msg As String = ""
            ' With no supplier entered, StartAdd returns 1 and the form stays in Add_1.
            Assert.Equal(1, f.StartAdd(msg))
            Assert.Equal(FRM_D81_001.MyMode.Add_1, f.m_Mode)
        End Using
    End Sub

    <Fact>
    Public Sub Edit_call_shows_the_slip_and_saves_changes()
        ' Two lines, 3,000 + 4,000, show as 7,000; the row count excludes the grid's new-entry
        ' row. Changing the second line to 5,000 stores 3,000 + 5,000 = 8,000.
        InsertSlip(998101, 3000, 4000)
        Using f = NewForm()
            f.txtDenNo.Text = "998101"
            f.btnF6.PerformClick()
            Assert.Equal(FRM_D81_001.MyMode.Edit_2, f.m_Mode)
            Assert.Equal("T81TEST", f.txtSirskCd.Text)
            Assert.Equal(2, f.spd1_Main.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
            Assert.Equal("7,000", f.lblKinTotal.Text)
            f.spd1_Main.Rows(1).Cells("KIN").Value = "5000"
            Dim msg As String = ""
            Assert.True(f.Touroku(msg) = 0, msg)
        End Using
        Assert.Equal(8000, Count("SELECT SUM(KIN) FROM D82_SHA_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 998101"))
    End Sub

    <Fact>
    Public Sub Delete_call_and_F5_remove_the_slip()
        ' F7 on a slip number goes straight to Delete_2, and Touroku removes both header and
        ' lines.
        InsertSlip(998102, 1000)
        Using f = NewForm()
            f.txtDenNo.Text = "998102"
            f.btnF7.PerformClick()
            Assert.Equal(FRM_D81_001.MyMode.Delete_2, f.m_Mode)
            Dim msg As String = ""
            Assert.True(f.Touroku(msg) = 0, msg)
        End Using
        Assert.Equal(0, Count("SELECT COUNT(*) FROM D81_SHA_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 998102"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM D82_SHA_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 998102"))
    End Sub

    <Fact>
    Public Sub Copy_registers_a_new_slip_with_the_same_lines()
        InsertSlip(998103, 1500, 2500)
        Using f = NewForm()
            f.txtDenNo.Text = "998103"
            ' F8 copies the slip into Add_2 with DATA_NO 0, so registration takes a new number.
            ' The two slips then total (1,500 + 2,500) × 2 = 8,000.
            f.btnF8.PerformClick()
            Assert.Equal(FRM_D81_001.MyMode.Add_2, f.m_Mode)
            Assert.Equal(0, f.m_ShaNew.DATA_NO)
            Dim msg As String = ""
            Assert.True(f.Touroku(msg) = 0, msg)
        End Using
        Assert.Equal(2, Count("SELECT COUNT(*) FROM D81_SHA_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'T81TEST'"))
        Assert.Equal(8000, Count("SELECT SUM(B.KIN) FROM D82_SHA_BD B INNER JOIN D81_SHA_HD H ON H.KAISYA_CD = B.KAISYA_CD AND H.DATA_NO = B.DATA_NO WHERE H.SIRSK_CD = 'T81TEST'"))
    End Sub

    <Fact>
    Public Sub Offset_entry_from_a_receipt_builds_and_registers_the_offset_payment()
        '入金伝票（相殺明細 仕入先 T81TEST 1,200 + 800）
        FK01.gcnnMain.RunSql("INSERT INTO D71_NYUKN_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD) VALUES ('0001', 998150, 998150, '20261210')")
        ' Two offset lines of 1,200 and 800 for the supplier. The parameters ("", receipt data no,
        ' supplier) open DoujiSousai with the receipt's date and a 2,000 total. The global is
        ' restored in Finally because NewForm reads it.
        FK01.gcnnMain.RunSql("INSERT INTO D72_NYUKN_BD (KAISYA_CD, DATA_NO, LINE_NO, DENKU_CD, KIN, SIRSK_CD) VALUES " &
                             "('0001', 998150, 1, '617', 1200, 'T81TEST'), ('0001', 998150, 2, '617', 800, 'T81TEST')")
        Dim saveParam = FK01.gstrAddParam
        FK01.gstrAddParam = New String() {"", "998150", "T81TEST"}
        Try
            Using f = NewForm()
                Assert.Equal(FRM_D81_001.MyMode.DoujiSousai, f.m_Mode)
                Assert.Equal("20261210", f.txtDenYmd.Text)
                Assert.Equal("2,000", f.lblKinTotal.Text)
                Dim msg As String = ""
                Assert.True(f.Touroku(msg) = 0, msg)
            End Using
        Finally
            FK01.gstrAddParam = saveParam
        End Try
        Assert.Equal(2000, Count("SELECT SUM(B.KIN) FROM D82_SHA_BD B INNER JOIN D81_SHA_HD H ON H.KAISYA_CD = B.KAISYA_CD AND H.DATA_NO = B.DATA_NO WHERE H.SIRSK_CD = 'T81TEST' AND H.DEN_YMD = '20261210'"))
    End Sub

    <Fact>
    Public Sub Import_list_and_bulk_delete_as_C22_calls_them()
        InsertSlip(998104, 100)
        Dim stale = InsertSlip(998105, 200)
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.DenNo_Fr = "998104"
        m_cls.m_Joken.DenNo_To = "998105"
        m_cls.m_Joken.ImportFl = 1
        ' Both slips share DEN_YMD, so DATA_NO DESC decides the order and 998105 comes first.
        m_cls.m_Joken.OrderBy = "SH.DEN_YMD DESC, SH.DATA_NO DESC"
        Dim lst As New List(Of CLS_D81_Sha.gtypShaHd)
        Dim msg As String = ""
        Assert.True(m_cls.GetDenpyoLst(lst, msg, True) = 0, msg)
        Assert.Equal(New Integer() {998105, 998104}, lst.Select(Function(h) h.DATA_NO).ToArray())
        ' Forcing CNTER to 5 makes the delete return -150, while lst(0), the same slip as just
        ' read, deletes successfully.
        stale.CNTER = 5
        Assert.Equal(-150, m_cls.DeleteOneDenpyo(stale, FK01.gcnnMain.GetSvrTime(False), True, msg))
        Assert.True(m_cls.DeleteOneDenpyo(lst(0), FK01.gcnnMain.GetSvrTime(False), True, msg) = 0, msg)
        m_cls.m_Joken.DenNo_Fr = "999999"
        m_cls.m_Joken.DenNo_To = "999999"
        ' A slip-number range holding no slip returns 15, the code the receipt tests also get when
        ' nothing matches.
        Assert.Equal(15, m_cls.GetDenpyoLst(lst, msg, True))
    End Sub
End Class
