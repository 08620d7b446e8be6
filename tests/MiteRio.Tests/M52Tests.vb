Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' M52 商品登録: 商品マスタの登録・一覧検索・変更・削除と、大文字小文字違いのコードの拒否
''' (画面と同じく MDL_M52_Main.m_clsHin を使う)。個別画面(FRM_M52_001)を画面のキーで操作する:
''' コード + Enter で読込み/新規、F5 登録、F10 印刷・出力、F11 複写。
''' </summary>
Public Class M52Tests
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before the constructor body, so these capture the shared FK01
    ''' settings before they are overwritten; Dispose puts them back for other tests.
    ''' </summary>
    Private ReadOnly m_old As String() = {FK01.gstrPgID, FK01.gstrPgNm, FK01.gstrXlsDirNm, FK01.gstrMyPgIniFullPath}
    Private ReadOnly m_oldKyoka As Integer = FK01.glngKyokaKbn

    Public Sub New()
        ProgramRunner.InitFK01()
        Dim msg As String = ""
        ' Loads the common operating settings the screens read when they open.
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "M52"
        FK01.gstrPgNm = "商品登録"
        FK01.gstrXlsDirNm = IO.Path.Combine(ProgramRunner.RootDir, "Xls")
        ' Screen settings go to an INI under the test root's Temp folder, apart from any user's
        ' file.
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "M52Test.ini")
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL   '担当者 9999 で起動したときと同じ全権限
        Cleanup()
        ' The screens and Search both use the module-level m_clsHin, so each test replaces it with
        ' one bound to the current connection.
        MDL_M52_Main.m_clsHin = New CLS_M52_Hin(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        ' The LIKE pattern covers every code these tests use: TM52N, TM52E, TM52C, TM52A and
        ' TM52B.
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD LIKE 'TM52%'", 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        FK01.gstrPgID = m_old(0) : FK01.gstrPgNm = m_old(1) : FK01.gstrXlsDirNm = m_old(2) : FK01.gstrMyPgIniFullPath = m_old(3)
        FK01.glngKyokaKbn = m_oldKyoka
    End Sub

    Private Shared Function Query(ByVal PI_Sql As String) As DataRow
        Dim ds As New DataSet
        ' A failed query fails the test with its SQL; a query with no rows makes Rows(0) throw,
        ' which also fails it.
        Assert.True(FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "") = Com01Def.Com01Err.Ok, PI_Sql)
        Return ds.Tables(0).Rows(0)
    End Function

    ''' <summary>キーを押す(コントロールの KeyDown、フォームは KeyPreview で先に受ける)</summary>
    Private Shared Sub Press(ByVal PI_Ctl As Control, ByVal PI_Key As Keys)
        ' OnKeyDown is protected, so it is invoked by reflection to raise KeyDown as a real key
        ' press would; DoEvents then runs the messages the handler queued.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(PI_Ctl, {New KeyEventArgs(PI_Key)})
        Application.DoEvents()
    End Sub

    ''' <summary>コードを入れて Enter(検証で読込み、無ければ新規)</summary>
    Private Shared Sub EnterCode(ByVal f As FRM_M52_001, ByVal PI_Cd As String)
        f.txtCd.Text = PI_Cd
        Press(f.txtCd, Keys.Enter)
    End Sub

    ''' <summary>F5 登録: 更新は BackgroundWorker なので、終わって画面が新規に戻るまで待つ</summary>
    Private Shared Sub PressF5(ByVal f As FRM_M52_001)
        ' Checked first, because a disabled F5 ignores the key and the wait below would then pass
        ' without saving.
        Assert.True(f.btnF5.Enabled, "F5 が使えない")
        Press(f, Keys.F5)
        ' The wait ends once the worker is idle and the form is enabled again, or after 30 seconds
        ' so a hung update cannot block the run.
        Dim limit As Date = Now.AddSeconds(30)
        While (f.bgWorkerKousin.IsBusy OrElse Not f.Enabled) AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Application.DoEvents()
        ' Only a finished save returns the screen to new mode, so this confirms the update ran.
        Assert.Equal("新規", f.lblMode.Text)
    End Sub

    ''' <summary>次に開くダイアログ(型名)が開いたら PI_Act で操作する</summary>
    Private Shared Sub OnNextDialog(ByVal PI_TypeNm As String, ByVal PI_Act As Action(Of Form))
        ' If the key press shows the dialog modally, Press does not return until it closes, so the
        ' action runs from this timer's Tick, which the modal message loop still delivers every
        ' 100 ms.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each fm As Form In Application.OpenForms
                                    If fm.GetType().Name = PI_TypeNm AndAlso fm.Visible Then
                                        ' Stopped before acting, so the action runs once even if
                                        ' another Tick arrives while it works.
                                        tm.Stop()
                                        PI_Act(fm)
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    Private Shared Sub SeedHin(ByVal PI_Cd As String)
        ' The fixed values TK, TF and '001' are what the copy test expects to find on the copied
        ' item.
        Assert.True(FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, KOUSYU_CD, KEIJOU_CD, SIYO_KBN, KAZEI_URICD, KAZEI_SIRCD, TANKA_KBN, G_TANKA_KBN) " &
                                         "VALUES ('0001', '" & PI_Cd & "', N'テスト商品', N'テスト商品', 'TK', 'TF', 1, '001', '101', 'P', 'P')") = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    <Fact>
    Public Sub A_new_item_registers_with_the_choices_the_screen_shows()
        Using f As New FRM_M52_001
            f.Show()
            Application.DoEvents()
            ' An unknown code puts the screen in new mode and locks the code box.
            EnterCode(f, "TM52N")
            Assert.Equal("新規", f.lblMode.Text)
            Assert.True(f.txtCd.ReadOnly)
            f.txtNm1.Text = "テスト新規"
            f.txtRm.Text = "テスト新規"
            f.txtKousyuCd.Text = "TK"
            f.txtKeijouCd.Text = "TF"
            '事業所・課税区分・商品種別は画面が出したまま
            Dim shown As String() = {CStr(f.cboJigyou.SelectedItem.Tag), CStr(f.cboKazeiUricd.SelectedItem.Tag),
                                     CStr(f.cboKazeiSircd.SelectedItem.Tag), CStr(f.cboHinSyuCdHtu.SelectedItem.Tag)}
            PressF5(f)
            Dim r As DataRow = Query("SELECT HIN_NM, JIGYOU_CD, KAZEI_URICD, KAZEI_SIRCD, HIN_SYU_CD_HTU FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TM52N'")
            Assert.Equal("テスト新規", CStr(r("HIN_NM")).Trim)
            Assert.Equal(shown, {CStr(r("JIGYOU_CD")).Trim, CStr(r("KAZEI_URICD")).Trim, CStr(r("KAZEI_SIRCD")).Trim, CStr(r("HIN_SYU_CD_HTU")).Trim})
            ' Guards against an empty default, which would make the comparison above pass
            ' trivially.
            Assert.NotEqual("", shown(1))
        End Using
    End Sub

    <Fact>
    Public Sub Changing_only_the_name_of_a_loaded_item_enables_F5_and_is_saved()
        SeedHin("TM52E")
        Using f As New FRM_M52_001
            f.Show()
            Application.DoEvents()
            EnterCode(f, "TM52E")
            Assert.Equal("修正", f.lblMode.Text)
            Assert.Equal("テスト商品", f.txtNm1.Text)
            Assert.False(f.btnF5.Enabled)          '読み込んだだけでは変更なし
            f.txtNm1.Text = "名前だけ変更"
            PressF5(f)
        End Using
        ' Read after the form is disposed, so the saved row is checked independently of the
        ' screen.
        Dim r As DataRow = Query("SELECT HIN_NM, CNTER FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TM52E'")
        Assert.Equal("名前だけ変更", CStr(r("HIN_NM")).Trim)
        ' The seeded row has been saved once through the screen, and the test expects its counter
        ' to be 1.
        Assert.Equal(1, CInt(r("CNTER")))
    End Sub

    <Fact>
    Public Sub Changing_only_the_price_change_date_enables_F5_and_is_saved()
        SeedHin("TM52E")
        Using f As New FRM_M52_001
            f.Show()
            Application.DoEvents()
            EnterCode(f, "TM52E")
            Assert.False(f.btnF5.Enabled)
            f.txtChgTnkYmd.Text = "20261201"      '日付の欄(GcDateTime)の変更も変更として扱う
            PressF5(f)
        End Using
        Assert.Equal("20261201", CStr(Query("SELECT CHG_TNK_YMD FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TM52E'")("CHG_TNK_YMD")).Trim)
    End Sub

    <Fact>
    Public Sub F11_copies_the_loaded_item_under_a_new_code()
        SeedHin("TM52E")
        Using f As New FRM_M52_001
            f.Show()
            Application.DoEvents()
            EnterCode(f, "TM52E")
            ' Registered before F11, because the copy dialog opens while the key press is still
            ' running.
            OnNextDialog("FRM_M52_004", Sub(d)
                                            CType(d, FRM_M52_004).txtNewHinCd.Text = "TM52C"
                                            CType(d, FRM_M52_004).btnOK.PerformClick()
                                        End Sub)
            Press(f, Keys.F11)
            ' After the copy the screen is in new mode with the new code, so F5 inserts TM52C.
            Assert.Equal("新規", f.lblMode.Text)
            Assert.Equal("TM52C", f.txtCd.Text)
            PressF5(f)
        End Using
        Dim r As DataRow = Query("SELECT HIN_NM, KOUSYU_CD, KAZEI_URICD FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TM52C'")
        Assert.Equal({"テスト商品", "TK", "001"}, {CStr(r("HIN_NM")).Trim, CStr(r("KOUSYU_CD")).Trim, CStr(r("KAZEI_URICD")).Trim})
    End Sub

    <Fact>
    Public Sub F10_prints_the_item_list_from_its_template()
        SeedHin("TM52E")
        ' The report is written to this temp path; it is deleted first so a file from an earlier
        ' run cannot pass the check.
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "商品登録.xlsx")
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        Using f As New FRM_M52_001
            f.Show()
            Application.DoEvents()
            ' In the print dialog, the range TM52E to TM52E is set, then print is clicked and then
            ' OK.
            OnNextDialog("FRM_M52_002", Sub(d)
                                            Dim p As FRM_M52_002 = CType(d, FRM_M52_002)
                                            p.txtCd1.Text = "TM52E"
                                            p.txtCd2.Text = "TM52E"
                                            p.btnPrint.PerformClick()
                                            p.btnOK.PerformClick()
                                        End Sub)
            Press(f, Keys.F10)
        End Using
        Using pkg As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(fileNm))
            Dim ws = pkg.Workbook.Worksheets(1)
            Assert.Equal("商品リスト", ws.Name)
            Dim vals As New List(Of String)
            ' Scans A1:AN10 (10 rows by 40 columns) and collects every non-empty cell as text.
            For Each c In ws.Cells(1, 1, 10, 40)
                If c.Value IsNot Nothing Then vals.Add(CStr(c.Value))
            Next
            Assert.Contains("TM52E", vals)
            Assert.Contains("テスト商品", vals)
        End Using
    End Sub

    ''' <summary>初期値設定(FRM_M52_005): 通常品の初期値に保存した棚卸評価法・売上原価計算法が、LOT区分の行より先に読まれても表示される</summary>
    <Fact>
    Public Sub Initial_settings_show_the_saved_stock_and_cost_methods_of_a_normal_item()
        ' Cleared before the test and again in Finally, so the saved defaults never outlive it.
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND UNYO_KEY LIKE 'M52Def%'")
        Try
            ' LOT_FL 0 is stored together with the two method codes, so the dialog must show the
            ' normal-item choice with 12 and 13 selected.
            For Each kv As String() In {New String() {"M52Def_TANA_HOU", "12"}, New String() {"M52Def_GENKA_HOU", "13"}, New String() {"M52Def_LOT_FL", "0"}}
                Assert.True(FK01.gcnnMain.RunSql("INSERT INTO C15_UNYO (KAISYA_CD, UNYO_KEY, UNYO_VAL) VALUES ('0001', '" & kv(0) & "', '" & kv(1) & "')") = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
            Next
            Using d As New FRM_M52_005
                d.Show()
                Application.DoEvents()
                Assert.True(d.radLotFl_Normal.Checked)
                Assert.Equal("12", CStr(d.cboTanaHou.SelectedItem.Tag))
                Assert.Equal("13", CStr(d.cboGenkaHou.SelectedItem.Tag))
            End Using
        Finally
            FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND UNYO_KEY LIKE 'M52Def%'")
        End Try
    End Sub

    Private Function NewHin(ByVal PI_Cd As String, ByVal PI_Nm As String) As CLS_M52_Hin.gtypHin
        Dim typ As New CLS_M52_Hin.gtypHin
        typ.Initialize()
        typ.CD = PI_Cd
        typ.NM1 = PI_Nm
        typ.RM = PI_Nm
        typ.SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn
        typ.INPMAN = ProgramRunner.C_TAN_CD
        ' Marks the record as an addition for FncInsert.
        typ.KousinSiji = MstDef.defKousin.Add
        Return typ
    End Function

    Private Function Search(ByVal PI_CdLike As String) As List(Of CLS_M52_Hin.gtypHin)
        Dim msg As String = ""
        Dim lst As New List(Of CLS_M52_Hin.gtypHin)
        ' Every filter is set to All, so only the code prefix narrows the list, and sorting by
        ' code makes lst(0) the lowest code.
        With MDL_M52_Main.m_clsHin.m_Joken
            .Initialize()
            .SiyoKbn = MstDef.defFindSiyoKbn.All
            .LotFl = CLS_M52_Hin.enmFindLotFl.All
            .ZaikoYouhi = CLS_M52_Hin.enmFindZaikoYouhi.All
            .Cd_Like = PI_CdLike
            .SortKey = CLS_M52_Hin.enmSortKey.Cd
        End With
        ' Any non-negative return is treated as success.
        Assert.True(MDL_M52_Main.m_clsHin.GetHin(lst, msg) >= 0, msg)
        Return lst
    End Function

    <Fact>
    Public Sub Products_are_registered_listed_changed_and_deleted()
        Dim msg As String = ""
        Assert.True(MDL_M52_Main.m_clsHin.FncInsert(NewHin("TM52A", "テスト商品A"), True, msg) = 0, msg)
        Assert.True(MDL_M52_Main.m_clsHin.FncInsert(NewHin("TM52B", "テスト商品B"), True, msg) = 0, msg)

        Dim lst As List(Of CLS_M52_Hin.gtypHin) = Search("TM52")
        Assert.Equal(2, lst.Count)
        Assert.Equal("TM52A", lst(0).CD.Trim)
        Assert.Equal("テスト商品B", lst(1).NM1.Trim)

        ' The listed record is reused so its counter goes with the update.
        Dim upd As CLS_M52_Hin.gtypHin = lst(0)
        upd.NM1 = "変更後の商品A"
        upd.INPMAN = ProgramRunner.C_TAN_CD
        upd.KousinSiji = MstDef.defKousin.Upd
        Assert.True(MDL_M52_Main.m_clsHin.FncUpdate(upd, True, msg) = 0, msg)
        Assert.Equal("変更後の商品A", Search("TM52A")(0).NM1.Trim)

        Assert.True(MDL_M52_Main.m_clsHin.FncDelete("TM52A", True, msg) = 0, msg)
        lst = Search("TM52")
        Assert.Equal(1, lst.Count)
        Assert.Equal("TM52B", lst(0).CD.Trim)
    End Sub

    <Fact>
    Public Sub A_code_differing_only_in_letter_case_is_refused()
        Dim msg As String = ""
        Assert.True(MDL_M52_Main.m_clsHin.FncInsert(NewHin("TM52C", "テスト商品C"), True, msg) = 0, msg)
        ' A lower-case form of an existing code is refused with -100.
        Assert.Equal(-100, MDL_M52_Main.m_clsHin.CheckCd_Lower("tm52c", msg))
        ' Insert is also refused, so Search still finds only the upper-case TM52C.
        Assert.True(MDL_M52_Main.m_clsHin.FncInsert(NewHin("tm52c", "テスト商品C2"), True, msg) < 0)
        Assert.Single(Search("TM52"))
    End Sub

End Class
