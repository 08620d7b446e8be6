Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' M58 エキストラ単価登録: エキストラ単価(M58_EXTRA_TNK_1/2/4)の表示・登録(追加・変更・削除)・全件削除・一覧出力の読込
''' (MDL_M58_Main.m_clsExtraTnk を画面と同じ呼び方で)
''' </summary>
Public Class M58Tests
    Implements IDisposable

    ''' <summary>
    ''' Grade code used by every fixture in this class. Cleanup deletes only rows with this code
    ''' under company 0001, so the tests leave other grades alone.
    ''' </summary>
    Private Const C_CD As String = "TM58K"

    ''' <summary>
    ''' xUnit creates a new instance for each test, so this runs before every test. Cleanup runs
    ''' first so leftovers from an earlier aborted run cannot block the grade insert.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M11_KOUSYU (KAISYA_CD, KOUSYU_CD, KOUSYU_NM, INPMAN) VALUES ('0001', 'TM58K', 'テスト鋼種M58', '9999')")
        ' The form and this class's helpers both go through MDL_M58_Main.m_clsExtraTnk. Replacing
        ' it here makes every test start on a fresh instance that uses the shared connection.
        MDL_M58_Main.m_clsExtraTnk = New CLS_M58_ExtraTnk(FK01.gcnnMain)
    End Sub

    ''' <summary>
    ''' Runs from both the constructor and Dispose. The price rows of all three tables go first and
    ''' the grade row last.
    ''' </summary>
    Private Sub Cleanup()
        For Each tbl As String In {"M58_EXTRA_TNK_1", "M58_EXTRA_TNK_2", "M58_EXTRA_TNK_4"}
            FK01.gcnnMain.RunSql("DELETE FROM " & tbl & " WHERE KAISYA_CD = '0001' AND KOUSYU_CD = 'TM58K'")
        Next
        FK01.gcnnMain.RunSql("DELETE FROM M11_KOUSYU WHERE KAISYA_CD = '0001' AND KOUSYU_CD = 'TM58K'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Builds one price row for the test grade on top of Initialize. SUR_WARI_FL is always Tanka;
    ''' only the size, the two decimals and the JUR kind vary.
    ''' </summary>
    Private Shared Function Rec(ByVal sunpou As Decimal, ByVal sur As Decimal, ByVal jur As Decimal, ByVal jurFl As FKDef.genmWariKbn) As CLS_M58_ExtraTnk.gtypExtraTnk
        Dim r As New CLS_M58_ExtraTnk.gtypExtraTnk
        r.Initialize()
        r.KOUSYU_CD = C_CD
        r.TO_SUNPOU = sunpou
        r.SUR_WARI_FL = FKDef.genmWariKbn.Tanka
        r.SUR_DEC = sur
        r.JUR_WARI_FL = jurFl
        r.JUR_DEC = jur
        r.INPMAN = FK01.gstrInpMan
        Return r
    End Function

    ''' <summary>F5 更新と同じ: 1つのトランザクションで各表へ追加(画面は各表に上限寸法 999999.99 の行を必ず持つ)</summary>
    Private Shared Sub AddRows()
        ' Inserts five rows: two in TNK_1 (10 and 999999.99), one in TNK_2 and two in TNK_4 (3000
        ' and 999999.99). Several tests rely on these counts and sizes.
        Dim msg As String = ""
        With MDL_M58_Main.m_clsExtraTnk
            ' Each FncInsert here passes False and runs inside the transaction opened on m_Com01.
            ' The calls made outside a transaction in this class pass True instead.
            Assert.Equal(0, CInt(.m_Com01.BeginTrans()))
            Assert.True(.FncInsert("M58_EXTRA_TNK_1", Rec(10D, 5D, 1.5D, FKDef.genmWariKbn.Ritu), False, msg) = 0, msg)
            Assert.True(.FncInsert("M58_EXTRA_TNK_1", Rec(999999.99D, 8D, 2D, FKDef.genmWariKbn.Ritu), False, msg) = 0, msg)
            Assert.True(.FncInsert("M58_EXTRA_TNK_2", Rec(999999.99D, 0D, 0D, FKDef.genmWariKbn.Tanka), False, msg) = 0, msg)
            Assert.True(.FncInsert("M58_EXTRA_TNK_4", Rec(3000D, 12.25D, 0D, FKDef.genmWariKbn.Tanka), False, msg) = 0, msg)
            Assert.True(.FncInsert("M58_EXTRA_TNK_4", Rec(999999.99D, 0D, 0D, FKDef.genmWariKbn.Tanka), False, msg) = 0, msg)
            ' Commit is reached only after all five inserts have returned 0.
            .m_Com01.Commit()
        End With
    End Sub

    Private Shared Function Read(ByRef l1 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk), ByRef l2 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk),
                                 ByRef l4 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk)) As Integer
        Dim msg As String = ""
        ' Fresh lists are created on each call, so a second Read never appends to the rows of the
        ' first.
        l1 = New List(Of CLS_M58_ExtraTnk.gtypExtraTnk) : l2 = New List(Of CLS_M58_ExtraTnk.gtypExtraTnk) : l4 = New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)
        With MDL_M58_Main.m_clsExtraTnk
            ' m_Joken lives on the shared instance. Initialize clears conditions left by an
            ' earlier call before the grade code is set.
            .m_Joken.Initialize()
            .m_Joken.KousyuCd = C_CD
            Dim ret As Integer = .GetExtraTnk(l1, l2, l4, msg)
            Assert.True(ret = 0, msg)
            Return ret
        End With
    End Function

    <Fact>
    Public Sub Extra_prices_are_registered_shown_changed_and_deleted_and_a_duplicate_size_is_refused()
        Dim msg As String = ""
        Dim l1 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk) = Nothing, l2 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk) = Nothing, l4 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk) = Nothing
        AddRows()
        Read(l1, l2, l4)
        ' Counts of 2, 1 and 2 match AddRows. Index 0 of TNK_1 and TNK_4 holds the smaller size
        ' (10 and 3000), so each list comes back in ascending size.
        Assert.Equal(2, l1.Count)
        Assert.Single(l2)
        Assert.Equal(2, l4.Count)
        Assert.Equal(10D, l1(0).TO_SUNPOU)
        Assert.Equal(FKDef.genmWariKbn.Ritu, l1(0).JUR_WARI_FL)
        Assert.Equal(1.5D, l1(0).JUR_DEC)
        Assert.Equal(12.25D, l4(0).SUR_DEC)
        ' sTableNm tells which table a read row came from.
        Assert.Equal("M58_EXTRA_TNK_4", l4(0).sTableNm)

        '同じ寸法は登録できない
        Assert.Equal(-100, MDL_M58_Main.m_clsExtraTnk.FncInsert("M58_EXTRA_TNK_1", Rec(10D, 1D, 1D, FKDef.genmWariKbn.Tanka), True, msg))

        '変更と削除(画面の変更行と削除チェック行)
        Dim upd As CLS_M58_ExtraTnk.gtypExtraTnk = l1(0)
        ' upd keeps the key and counter read back for the size-10 row. Only SUR_DEC changes, from
        ' 5 to 6.5.
        upd.SUR_DEC = 6.5D
        Dim del As CLS_M58_ExtraTnk.gtypExtraTnk = l4(0)
        With MDL_M58_Main.m_clsExtraTnk
            ' The update and the delete share one transaction, as in F5.
            Assert.Equal(0, CInt(.m_Com01.BeginTrans()))
            Assert.True(.FncUpdate("M58_EXTRA_TNK_1", upd, False, msg) = 0, msg)
            Assert.True(.FncDelete("M58_EXTRA_TNK_4", del, False, msg) = 0, msg)
            .m_Com01.Commit()
        End With
        Read(l1, l2, l4)
        Assert.Equal(6.5D, l1(0).SUR_DEC)
        ' The size 999999.99 row still has its original 8, so only the targeted row changed.
        Assert.Equal(8D, l1(1).SUR_DEC)
        ' One TNK_4 row is left, the maximum-size one, so the 3000 row was deleted.
        Assert.Single(l4)
        Assert.Equal(999999.99D, l4(0).TO_SUNPOU)
    End Sub

    <Fact>
    Public Sub All_extra_prices_of_a_grade_are_deleted_and_a_grade_without_them_is_refused()
        Dim msg As String = ""
        Dim l1 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk) = Nothing, l2 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk) = Nothing, l4 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk) = Nothing
        '単価のない鋼種は削除できない(他の端末で削除済み)
        Assert.Equal(-150, MDL_M58_Main.m_clsExtraTnk.FncDeleteAll(C_CD, True, msg))
        ' Rows now exist in all three tables, so the second FncDeleteAll has to clear each of
        ' them.
        AddRows()
        Assert.True(MDL_M58_Main.m_clsExtraTnk.FncDeleteAll(C_CD, True, msg) = 0, msg)
        Read(l1, l2, l4)
        Assert.Empty(l1)
        Assert.Empty(l2)
        Assert.Empty(l4)
    End Sub

    <Fact>
    Public Sub List_output_reads_every_table_with_grade_name_and_kind()
        Dim msg As String = ""
        AddRows()
        ' This GetExtraTnk overload fills a DataSet for list output. It returns one table holding
        ' the rows of all three price tables.
        Dim ds As New DataSet
        With MDL_M58_Main.m_clsExtraTnk
            .m_Joken.Initialize()
            .m_Joken.KousyuCd = C_CD
            Assert.True(.GetExtraTnk(ds, "", msg) = 0, msg)
        End With
        Dim tbl As DataTable = ds.Tables(0)
        ' The 5 rows are 2 + 1 + 2 from AddRows. Row 2 is the single TNK_2 row and row 3 the 3000
        ' row of TNK_4, so rows are grouped by table and then by size.
        Assert.Equal(5, tbl.Rows.Count)
        Assert.Equal("テスト鋼種M58", CStr(tbl.Rows(0)("KOUSYU_NM")).Trim)
        ' Row 0 is the size-10 row inserted with JUR kind Ritu. Row 3 was inserted with Tanka and
        ' shows the other name.
        Assert.Equal("掛率割増", CStr(tbl.Rows(0)("JUR_WARI_FL_NM")))
        Assert.Equal(2, CInt(tbl.Rows(2)("TABLE_FL")))
        Assert.Equal(4, CInt(tbl.Rows(3)("TABLE_FL")))
        Assert.Equal(3000D, CDec(tbl.Rows(3)("TO_SUNPOU")))
        Assert.Equal("単価割増", CStr(tbl.Rows(3)("JUR_WARI_FL_NM")))
    End Sub

    ''' <summary>F5 更新と同じ: 寸法１は変更なし、寸法２は新しい寸法と既にある寸法の追加。２行目の失敗で全体を戻し、失敗を返す</summary>
    <Fact>
    Public Sub A_failed_row_after_an_unchanged_sheet_rolls_the_save_back()
        Dim l1 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk) = Nothing, l2 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk) = Nothing, l4 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk) = Nothing
        AddRows()
        ' The new size 20 is written before dup. dup repeats 999999.99, which TNK_2 already holds,
        ' so the second row fails.
        Dim add As CLS_M58_ExtraTnk.gtypExtraTnk = Rec(20D, 1D, 1D, FKDef.genmWariKbn.Tanka)
        add.KousinSiji = MstDef.defKousin.Add
        Dim dup As CLS_M58_ExtraTnk.gtypExtraTnk = Rec(999999.99D, 1D, 1D, FKDef.genmWariKbn.Tanka)
        dup.KousinSiji = MstDef.defKousin.Add
        ' The form is never shown; the private save routine is called directly.
        Using f As New FRM_M58_001()
            Dim args() As Object = {New List(Of CLS_M58_ExtraTnk.gtypExtraTnk), New List(Of CLS_M58_ExtraTnk.gtypExtraTnk) From {add, dup},
                                    New List(Of CLS_M58_ExtraTnk.gtypExtraTnk), ""}
            ' The arguments are the TNK_1, TNK_2 and TNK_4 lists and a message string. Reflection
            ' writes the ByRef message back into args(3).
            Dim ret As Integer = CInt(f.GetType().GetMethod("SurExtraTnkWriteList", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args))
            Assert.NotEqual(0, ret)
            Assert.NotEqual("", CStr(args(3)))
        End Using
        Read(l1, l2, l4)
        ' Only the original maximum row remains in TNK_2, so the size-20 row written before the
        ' failure was rolled back too.
        Assert.Single(l2)
        Assert.Equal(999999.99D, l2(0).TO_SUNPOU)
    End Sub

    ''' <summary>画面で: 鋼種を表示し、寸法１の１行目の員数単価のセルをクリックして打ち直し F5 で更新。重量の区分(掛率)は表示したときのまま残る</summary>
    <Fact>
    Public Sub Form_saves_a_changed_price_and_keeps_the_weight_kind_shown_on_the_sheet()
        Dim l1 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk) = Nothing, l2 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk) = Nothing, l4 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk) = Nothing
        Dim msg As String = ""
        ' The program ID, ini path and permission globals are saved here and restored in Finally,
        ' so later tests see their old values.
        Dim old As String() = {FK01.gstrPgID, FK01.gstrMyPgIniFullPath}
        Dim oldKyoka As Integer = FK01.glngKyokaKbn
        AddRows()
        ' A row for the grade in M57_HIN_BNR_TNK is added before display and removed in Finally.
        FK01.gcnnMain.RunSql("INSERT INTO M57_HIN_BNR_TNK (KAISYA_CD, KOUSYU_CD, SUR_URI_TNK_NUKI, JUR_URI_TNK_NUKI, INPMAN, CNTER) VALUES ('0001', '" & C_CD & "', 100, 200, '9999', 0)")
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "M58"
        ' Grants every permission bit so the form allows F5.
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL
        ' Points the form's settings file at the test Temp folder.
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "M58Test.ini")
        Try
            Using f As New FRM_M58_001()
                f.Show()
                WaitIdle(f)
                f.txtKousuCd.Text = C_CD
                f.btnKakutei.PerformClick()
                WaitIdle(f)
                Assert.True(f.radJurWariFl_S1_WARI.Checked)
                ' Centre of the row 0 SurDec cell on sheet 0, used as the click position.
                Dim rc As Drawing.Rectangle = f.spdMeisai_S1.GetCellRectangle(0, 0, 0, CInt(FRM_M58_001.enmCol.SurDec))
                Dim e As New MouseEventArgs(MouseButtons.Left, 1, rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2, 0)
                ' Control's protected OnMouseDown and OnMouseUp are called by reflection to
                ' simulate a click. The sheet answers by showing the txtItiranNum_1 editor.
                For Each name As String In {"OnMouseDown", "OnMouseUp"}
                    GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.spdMeisai_S1, {e})
                Next
                ' Lets queued messages from the click run before the editor's visibility is
                ' checked.
                Application.DoEvents()
                Assert.True(f.txtItiranNum_1.Visible)
                f.txtItiranNum_1.Value = 7D
                f.btnF5.PerformClick()
                WaitIdle(f)
            End Using
        Finally
            FK01.gcnnMain.RunSql("DELETE FROM M57_HIN_BNR_TNK WHERE KAISYA_CD = '0001' AND KOUSYU_CD = '" & C_CD & "'")
            FK01.gstrPgID = old(0)
            FK01.gstrMyPgIniFullPath = old(1)
            FK01.glngKyokaKbn = oldKyoka
        End Try
        Read(l1, l2, l4)
        ' Row 0 of TNK_1 now holds 7 instead of 5. Its JUR kind is still Ritu, taken from the
        ' radio button checked after display.
        Assert.Equal(7D, l1(0).SUR_DEC)
        Assert.Equal(FKDef.genmWariKbn.Ritu, l1(0).JUR_WARI_FL)
    End Sub

    ''' <summary>表示・更新(バックグラウンド)が終わって画面が使えるようになるまで待つ</summary>
    Private Shared Sub WaitIdle(ByVal f As FRM_M58_001)
        ' Polls every 20 ms until both background workers are idle and the form is enabled again.
        ' After 30 seconds it returns anyway, and the asserts that follow report the failure.
        Dim limit As DateTime = Now.AddSeconds(30)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While (f.bgWorkerHyoji.IsBusy OrElse f.bgWorkerKousin.IsBusy OrElse Not f.Enabled) AndAlso Now < limit
        ' One more pass handles messages posted as the workers finished.
        Application.DoEvents()
    End Sub

End Class
