Imports Xunit

''' <summary>
''' LU42 合計集計表: 出力条件の保存・一覧・読込・削除（運用設定マスタ）、売上の得意先別集計と計の行、CSV出力
''' </summary>
Public Class LU42Tests
    Implements IDisposable

    ''' <summary>
    ''' Text of the JokenMaxNo entry read before the tests; it stays empty when no entry comes back.
    ''' </summary>
    Private m_OldMaxNo As String = ""

    ''' <summary>
    ''' Keeps the current JokenMaxNo, then seeds two sales slips on 12/1 and 12/2 2099 under codes
    ''' TLU42A and TLU42B.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Dim msg As String = ""
        ' JokenMaxNo is read before any test saves a condition, so that Dispose can put it back.
        FK01.FK01_GetUnyoInfoOne("LU42", "", "JokenMaxNo", m_OldMaxNo, msg, "", "", "")
        CleanupData()
        FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, TOKSK_CD) VALUES " &
                             "('0001', 99421, 99421, '20991201', 'TLU42A'), ('0001', 99422, 99422, '20991202', 'TLU42B')")
        ' Figures: TLU42A has 1000 + 500 = 1500 in sales, 700 + 300 = 1000 in cost and 500 in
        ' gross profit. TLU42B has 2000 − 1500 = 500 in gross profit.
        FK01.gcnnMain.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, DENKU_CD, HIN_CD, ZEIOFF, GEN_ZEIOFF) VALUES " &
                             "('0001', 99421, 1, '510', 'TLU42H', 1000, 700), ('0001', 99421, 2, '510', 'TLU42H', 500, 300), " &
                             "('0001', 99422, 1, '510', 'TLU42H', 2000, 1500)")
        ' m_joken and m_jokenNo are module state, so they are reset before each test.
        MDL_LU42_Main.m_joken.Initialize()
        MDL_LU42_Main.m_jokenNo = 0
    End Sub

    Private Sub CleanupData()
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99421, 99422)")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99421, 99422)")
    End Sub

    ''' <summary>
    ''' Removes the seeded slips and every condition saved above the old number, then restores
    ''' JokenMaxNo.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CleanupData()
        Dim OldNo As Integer = If(m_OldMaxNo = "", 0, CInt(m_OldMaxNo))
        Dim cnt As Integer
        ' Saved condition keys begin with a five-digit number and are compared as text, so the old
        ' number is padded to five digits. For example, an old value of '3' gives '00003', and a
        ' key starting with '00004' that a test saved is deleted.
        Dim prm() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@OLD", OldNo.ToString("00000"))}
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'LU42' AND UNYO_KEY <> 'JokenMaxNo' AND LEFT(UNYO_KEY, 5) > @OLD", cnt, prm)
        ' JokenMaxNo is then put back: the entry is removed if it did not exist before, and is
        ' otherwise restored to its old text.
        If m_OldMaxNo = "" Then
            FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'LU42' AND UNYO_KEY = 'JokenMaxNo'")
        Else
            FK01.gcnnMain.RunSql("UPDATE C15_UNYO SET UNYO_VAL = @V WHERE KAISYA_CD = '0001' AND PG_ID = 'LU42' AND UNYO_KEY = 'JokenMaxNo'", cnt,
                                 {New SqlClient.SqlParameter("@V", m_OldMaxNo)})
        End If
    End Sub

    <Fact>
    Public Sub SaveJoken_registers_lists_reads_overwrites_and_deletes_a_condition()
        Dim msg As String = ""
        MDL_LU42_Main.m_joken.JokenNm = "TLU42条件"
        MDL_LU42_Main.m_joken.Syukei(0) = MDL_LU42_001.enmSyukei_Uri.Toksk
        MDL_LU42_Main.m_joken.OutputItem.Add("純売上額")
        Dim No As Integer = 0
        ' With No = 0 the save registers a new condition and returns its number through the ByRef
        ' No.
        Assert.True(MDL_LU42_001.SaveJoken_ToDB(No, False, msg) = 0, msg)
        Assert.True(No > 0)

        Dim lst As New List(Of MDL_LU42_001.TyohyoSyurui)
        Assert.True(MDL_LU42_001.ReadJokenNm_FromDB(lst, msg) = 0, msg)
        ' The list must hold the new number together with the saved name.
        Assert.Contains(lst, Function(x) x.No = No AndAlso x.Nm = "TLU42条件")

        ' m_joken is initialized before the read, so the asserts see only what ReadJoken_FromDB
        ' loaded.
        MDL_LU42_Main.m_joken.Initialize()
        Assert.True(MDL_LU42_001.ReadJoken_FromDB(No, msg) = 0, msg)
        Assert.Equal("TLU42条件", MDL_LU42_Main.m_joken.JokenNm)
        Assert.Equal(CInt(MDL_LU42_001.enmSyukei_Uri.Toksk), MDL_LU42_Main.m_joken.Syukei(0))
        Assert.Equal("純売上額", MDL_LU42_Main.m_joken.OutputItem(0))

        MDL_LU42_Main.m_joken.JokenNm = "TLU42条件改"
        ' Saving again with the same No and False overwrites the existing condition.
        Assert.True(MDL_LU42_001.SaveJoken_ToDB(No, False, msg) = 0, msg)
        MDL_LU42_Main.m_joken.Initialize()
        Assert.True(MDL_LU42_001.ReadJoken_FromDB(No, msg) = 0, msg)
        Assert.Equal("TLU42条件改", MDL_LU42_Main.m_joken.JokenNm)

        ' Passing True as the second argument deletes condition No, so the list no longer holds
        ' it.
        Assert.True(MDL_LU42_001.SaveJoken_ToDB(No, True, msg) = 0, msg)
        Assert.True(MDL_LU42_001.ReadJokenNm_FromDB(lst, msg) = 0, msg)
        Assert.DoesNotContain(lst, Function(x) x.No = No)
    End Sub

    ''' <summary>
    ''' Sets the shared conditions: sales slips from 12/1 to 12/31 2099, grouped by Toksk with a
    ''' total, with output columns 純売上額 and 粗利額.
    ''' </summary>
    Private Sub SetUriJoken()
        With MDL_LU42_Main.m_joken
            .JigyouCd = ""
            .TaisyoDen = MDL_LU42_001.enmDenpyo.Uri
            .DenYmdFr = "20991201" : .DenYmdTo = "20991231"
            .Syukei(0) = MDL_LU42_001.enmSyukei_Uri.Toksk
            .GokeiOn(0) = True
            .OutputItem.Add("純売上額")
            .OutputItem.Add("粗利額")
        End With
    End Sub

    <Fact>
    Public Sub GetData_sums_sales_by_customer_with_totals()
        Dim msg As String = ""
        Dim dt As DataTable = Nothing
        SetUriJoken()
        Assert.True(MDL_LU42_Main.GetData(dt, msg) = 0, msg)
        ' Rows with KEI_FL = 0 are the detail rows, and each test code must have exactly one.
        Dim a = dt.Select("KEI_FL = 0 AND SYUKEI_CD1 = 'TLU42A'")
        Assert.Single(a)
        Assert.Equal(1500D, CDec(a(0)("純売上額")))
        Assert.Equal(500D, CDec(a(0)("粗利額")))
        Dim b = dt.Select("KEI_FL = 0 AND SYUKEI_CD1 = 'TLU42B'")
        Assert.Equal(2000D, CDec(b(0)("純売上額")))
        ' The last row is 総合計: 1500 + 2000 = 3500 in sales and 500 + 500 = 1000 in gross profit.
        Dim total = dt.Rows(dt.Rows.Count - 1)
        Assert.Equal("総合計", CStr(total("SYUKEI_CD1")))
        Assert.Equal(3500D, CDec(total("純売上額")))
        Assert.Equal(1000D, CDec(total("粗利額")))
    End Sub

    <Fact>
    Public Sub OutputCsv_writes_the_table()
        Dim msg As String = ""
        Dim dt As DataTable = Nothing
        SetUriJoken()
        Assert.True(MDL_LU42_Main.GetData(dt, msg) = 0, msg)
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "LU42Tests.csv")
        Assert.True(MDL_LU42_Main.OutputCsv(dt, path, msg) = 0, msg)
        Dim lines = IO.File.ReadAllLines(path)
        ' The file holds one header line plus one line per row, and the header holds the column
        ' names.
        Assert.Equal(dt.Rows.Count + 1, lines.Length)
        Assert.Contains("純売上額", lines(0))
        IO.File.Delete(path)
    End Sub

    <Fact>
    Public Sub No_data_and_unknown_condition_give_their_result_codes()
        Dim msg As String = ""
        Dim dt As DataTable = Nothing
        SetUriJoken()
        MDL_LU42_Main.m_joken.DenYmdFr = "20990101" : MDL_LU42_Main.m_joken.DenYmdTo = "20990102"
        ' A range with no slips returns 1, not 0.
        Assert.Equal(1, MDL_LU42_Main.GetData(dt, msg))
        ' m_jokenNo is set to 5 so that the reset by ReadJoken_FromDB for an unknown number can be
        ' seen.
        MDL_LU42_Main.m_jokenNo = 5
        ' An unknown number still returns 0, but it leaves m_jokenNo at 0 and JokenNm empty.
        Assert.Equal(0, MDL_LU42_001.ReadJoken_FromDB(99998, msg))
        Assert.Equal(0, MDL_LU42_Main.m_jokenNo)
        Assert.Equal("", MDL_LU42_Main.m_joken.JokenNm)
    End Sub

    <Fact>
    Public Sub The_screen_lists_the_total_keys_by_name_and_heads_their_columns_with_it()
        Using frm As New FRM_LU42_001
            frm.Show()
            frm.cmbTaisyoDen.SelectedIndex = MDL_LU42_001.enmDenpyo.Uri
            ' Combo items are indexed by the enmSyukei_Uri values, so the item order must follow
            ' the enum.
            Assert.Equal("なし", CStr(frm.cmbSyukei1.Items(MDL_LU42_001.enmSyukei_Uri.Nasi)))
            Assert.Equal("得意先", CStr(frm.cmbSyukei1.Items(MDL_LU42_001.enmSyukei_Uri.Toksk)))
            Assert.Equal("商品分類１", CStr(frm.cmbSyukei2.Items(MDL_LU42_001.enmSyukei_Uri.HinBnr1)))
            frm.cmbSyukei1.SelectedIndex = MDL_LU42_001.enmSyukei_Uri.Toksk
            frm.txtDenYmdFr.Text = "20991201"
            frm.txtDenYmdTo.Text = "20991231"
            frm.txtOutputItem.Text = "純売上額"
            ' JigyouCd is blanked on the shared conditions just before the search.
            MDL_LU42_Main.m_joken.JigyouCd = ""
            frm.btnSearch.PerformClick()
            With frm.dgvMain.Columns
                ' After the search, the key column is headed with the key's name, and the second
                ' key and KEI_FL columns are hidden.
                Assert.Equal("得意先", .Item("SYUKEI_CD1").HeaderText)
                Assert.True(.Item("SYUKEI_NM1").Visible)
                Assert.False(.Item("SYUKEI_CD2").Visible)
                Assert.False(.Item("KEI_FL").Visible)
                Assert.Equal("純売上額", .Item("純売上額").HeaderText)
            End With
        End Using
    End Sub

End Class
