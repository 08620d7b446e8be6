Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' D51 棚卸入力: 倉庫の帳簿在庫を読み（MDL_D51_001.MakeSqlRead、画面の GetMeisaiData と同じ条件）、棚卸数を入れて
''' 差異を入出庫伝票（伝区 713）として登録する（FRM_D51_001 の手順 GetMeisaiData → SetSpdFromList → SpdInput_On_TanaSur →
''' ReadSpdToMeisaiList → ReadHdControlsToStruct → MakeBdList → CLS_D41_Nsk.InsertOneDenpyo を画面と同じ順に。private なので reflection で）。
''' </summary>
Public Class D51Tests
    Implements IDisposable

    ''' <summary>
    ''' Numbering row for slip class '7', saved before seeding and restored in Dispose so
    ''' registrations made here leave the counters as they were.
    ''' </summary>
    Private m_SaveDataNo As Integer
    Private m_SaveEiqNo As Integer

    ''' <summary>
    ''' Fails the test with the connection's error text when a seed statement does not return Ok.
    ''' </summary>
    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    ''' <summary>
    ''' Returns the first table of a freshly filled DataSet; callers index rows without checking the
    ''' count first.
    ''' </summary>
    Private Shared Function Query(ByVal PI_Sql As String) As DataTable
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return ds.Tables(0)
    End Function

    Public Sub New()
        ProgramRunner.InitFK01()
        ' Cleanup comes first so leftovers from an aborted run do not break the inserts; unlike
        ' D41Tests, no global program settings are changed here.
        Cleanup()
        Dim c03 As DataTable = Query("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '7'")
        m_SaveDataNo = CInt(c03.Rows(0)("DATA_NO"))
        m_SaveEiqNo = CInt(c03.Rows(0)("EIQ_NO"))
        Seed("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('0001', 'Z51', N'テスト倉庫')")
        Seed("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM2, SIYO_KBN, ZAIKO_YOUHI, LOT_FL, TANA_HOU, SUR_HGEN_TNK_NUKI) VALUES " &
             "('0001', 'TD51A', N'棚卸品Ａ', N'規格Ａ', 1, 1, 0, 0, 100), " &
             "('0001', 'TD51B', N'棚卸品Ｂ', N'規格Ｂ', 1, 1, 0, 0, 200)")
        ' Ledger rows for Z51: TD51A gets 10 in and 3 out, TD51B gets 5 in. Up to the 31st the
        ' book stock is 10 − 3 = 7 for Ａ and 5 for Ｂ, the numbers the tests below depend on.
        Seed("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DATA_NO, SUR, JUR) VALUES " &
             "('0001', 'Z51', 'TD51A', '20260105', '20260105', 995101, 10, 10), " &
             "('0001', 'Z51', 'TD51A', '20260110', '20260110', 995102, -3, -3), " &
             "('0001', 'Z51', 'TD51B', '20260105', '20260105', 995101, 5, 5)")
    End Sub

    ''' <summary>
    ''' Details are deleted through the header subquery before the headers; the stocktaking slips
    ''' are found by SYUSOUKO_CD, and the ledger delete by warehouse also removes rows the
    ''' registered slips added.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D42_NYUSYU_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (SELECT DATA_NO FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND SYUSOUKO_CD = 'Z51')")
        FK01.gcnnMain.RunSql("DELETE FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND SYUSOUKO_CD = 'Z51'")
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'Z51'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD51A', 'TD51B')")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'Z51'")
        ' Two tests seed this shape row, so it is removed in every cleanup, whether or not it was
        ' created.
        FK01.gcnnMain.RunSql("DELETE FROM M12_KEIJOU WHERE KAISYA_CD = '0001' AND KEIJOU_CD = 'Z51'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_SaveDataNo & ", EIQ_NO = " & m_SaveEiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '7'")
    End Sub

    ''' <summary>
    ''' Takes an explicit argument array, so parameterless methods are called with an empty Object
    ''' array, and ByRef results come back in the array passed.
    ''' </summary>
    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ByVal args() As Object) As Object
        Return f.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args)
    End Function

    ''' <summary>
    ''' No underscore fallback here: only fields whose declared name matches exactly can be read.
    ''' </summary>
    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
    End Function

    <Fact>
    Public Sub Book_stock_of_the_warehouse_is_listed_per_item()
        ' MakeSqlRead builds its SQL from this shared condition, so it is reset with Initialize
        ' and filled before each call.
        With MDL_D51_Main.D15_m_Joken
            .Initialize()
            .bLotFL = MDL_D51_001.CheckedLotFl.CheckedNormal
            .SoukoCd = "Z51"
            .DenYmd = "20260131"
        End With
        Dim rows As DataTable = Query(MDL_D51_001.MakeSqlRead())
        ' The assertion expects item rows in HIN_CD order, Ａ before Ｂ.
        Assert.Equal(New String() {"TD51A", "TD51B"}, rows.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("HIN_CD")).Trim).ToArray())
        ' 10 in minus 3 out gives 7 for TD51A.
        Assert.Equal(7D, CDec(rows.Rows(0)("RUIKEI_SUR")))
        Assert.Equal(5D, CDec(rows.Rows(1)("RUIKEI_SUR")))

        '棚卸日より後の入出庫は帳簿に入らない
        MDL_D51_Main.D15_m_Joken.DenYmd = "20260107"
        rows = Query(MDL_D51_001.MakeSqlRead())
        Assert.Equal(10D, CDec(rows.Rows(0)("RUIKEI_SUR")))
    End Sub

    <Fact>
    Public Sub Counted_difference_is_registered_as_a_stocktaking_slip()
        Using f As New FRM_D51_001()
            f.Show()
            f.txtSoukoCd.Text = "Z51"
            f.txtDenYmd.Text = "20260131"
            f.txtDenNo.Text = "995101"
            f.radLotFl_Normal.Checked = True
            ' The lookup fills FK02.gusrFK02_Souko, which is stored straight into the form's
            ' private warehouse field.
            Assert.Equal(0, FK02.FK02_Search_Souko("Z51", False, FK02.FK02Siyokbn.SiyoAll, ""))
            f.GetType().GetField("m_Souko", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, FK02.gusrFK02_Souko)

            ' Working variables are cleared before the detail data is read, as on a fresh data
            ' entry.
            CallForm(f, "HensuuClear_On_DataInput", New Object() {})
            Dim msg() As Object = {""}
            ' GetMeisaiData stores the book stock list in m_Meisai; one entry per seeded item
            ' gives 2.
            Assert.True(CInt(CallForm(f, "GetMeisaiData", msg)) = 0, CStr(msg(0)))
            Dim meisai As Object = FieldOf(f, "m_Meisai")
            Assert.Equal(2, CType(meisai, ICollection).Count)
            Dim args() As Object = {meisai, ""}
            Assert.True(CInt(CallForm(f, "SetSpdFromList", args)) = 0, CStr(args(1)))

            '商品Ａ: 帳簿 7 → 棚卸 9（差異 +2）、商品Ｂ はそのまま
            Dim spdInfo As Object = FieldOf(f, "m_SpdInfo")
            Dim fld As Object = CType(spdInfo.GetType().GetField("Fld").GetValue(spdInfo), Array).GetValue(12)
            Dim dan As Integer = CInt(fld.GetType().GetField("Dan").GetValue(fld))
            Dim retu As Integer = CInt(fld.GetType().GetField("Retu").GetValue(fld))
            SpdComm.SetCellValue_Decimal(f.spd1_Main, dan, retu, 9D)
            CallForm(f, "SpdInput_On_TanaSur", New Object() {0})

            ' The sheet is read into the detail list, then the header, then MakeBdList builds the
            ' slip lines into m_NskNew.
            For Each step1 As String In New String() {"ReadSpdToMeisaiList", "ReadHdControlsToStruct", "MakeBdList"}
                msg = New Object() {""}
                Assert.True(CInt(CallForm(f, step1, msg)) = 0, step1 & ": " & CStr(msg(0)))
            Next

            Dim hd As CLS_D41_Nsk.gtypNskHd = CType(FieldOf(f, "m_NskNew"), CLS_D41_Nsk.gtypNskHd)
            ' Only TD51A has a difference; TD51B's count equals its book stock of 5, so no line is
            ' made for it.
            Assert.Equal(1, hd.Bd.Count)
            Dim nsk As CLS_D41_Nsk = CType(FieldOf(f, "m_clsNsk"), CLS_D41_Nsk)
            Dim err As String = "", wrn As String = ""
            ' Registers the slip with the server time; zero means success and err carries the
            ' reason otherwise.
            Assert.True(nsk.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, err, wrn) = 0, err)
        End Using

        ' The stocktaking slip is recorded with warehouse Z51 as its SYUSOUKO_CD, which is how
        ' Cleanup finds it too.
        Dim hdRows As DataTable = Query("SELECT DATA_NO, DENKU_CD, DEN_YMD FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND SYUSOUKO_CD = 'Z51'")
        Assert.Equal(1, hdRows.Rows.Count)
        Assert.Equal("713", CStr(hdRows.Rows(0)("DENKU_CD")).Trim)
        Dim bd As DataTable = Query("SELECT HIN_CD, INSU FROM D42_NYUSYU_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & CInt(hdRows.Rows(0)("DATA_NO")))
        Assert.Equal(1, bd.Rows.Count)
        Assert.Equal("TD51A", CStr(bd.Rows(0)("HIN_CD")).Trim)
        '明細は差異（帳簿 − 棚卸）を持つ
        Assert.Equal(-2D, CDec(bd.Rows(0)("INSU")))
        '倉庫商品累計にも伝票の行が入る
        Assert.Equal(1, Query("SELECT HIN_CD FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'Z51' AND DATA_NO = " & CInt(hdRows.Rows(0)("DATA_NO"))).Rows.Count)
    End Sub

    <Fact>
    Public Sub Unit_weight_of_the_item_is_kept_and_weighs_the_counted_difference()
        '丸め計算方式は開始データのまま（0: 四捨五入、JIS ではない）。管の商品Ａは商品マスタの単位重量 2.5 を持つ
        Seed("INSERT INTO M12_KEIJOU (KAISYA_CD, KEIJOU_CD, KEIJOU_NM, JUR_KEI_FL) VALUES ('0001', 'Z51', N'テスト管', 1)")
        Seed("UPDATE M52_HIN SET KEIJOU_CD = 'Z51', TANI_JUR = 2.5 WHERE KAISYA_CD = '0001' AND HIN_CD = 'TD51A'")
        Using f As New FRM_D51_001()
            f.Show()
            f.txtSoukoCd.Text = "Z51"
            f.txtDenYmd.Text = "20260131"
            f.radLotFl_Normal.Checked = True
            Assert.Equal(0, FK02.FK02_Search_Souko("Z51", False, FK02.FK02Siyokbn.SiyoAll, ""))
            f.GetType().GetField("m_Souko", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, FK02.gusrFK02_Souko)

            CallForm(f, "HensuuClear_On_DataInput", New Object() {})
            Dim msg() As Object = {""}
            Assert.True(CInt(CallForm(f, "GetMeisaiData", msg)) = 0, CStr(msg(0)))
            Dim args() As Object = {FieldOf(f, "m_Meisai"), ""}
            Assert.True(CInt(CallForm(f, "SetSpdFromList", args)) = 0, CStr(args(1)))

            Dim spdInfo As Object = FieldOf(f, "m_SpdInfo")
            Dim flds As Array = CType(spdInfo.GetType().GetField("Fld").GetValue(spdInfo), Array)
            ' Reads field i of the first sheet line, using the same Dan and Retu lookup as the
            ' writes.
            Dim cell = Function(i As Integer) As Decimal
                           Dim fld As Object = flds.GetValue(i)
                           Return SpdComm.GetCellValue_Decimal(f.spd1_Main, CInt(fld.GetType().GetField("Dan").GetValue(fld)), CInt(fld.GetType().GetField("Retu").GetValue(fld)))
                       End Function
            '単位重量（9）はマスタの値のまま
            Assert.Equal(2.5D, cell(9))

            '帳簿 7 本 / 7 → 棚卸 9 本: 棚卸重量（13）は 7 + 2 × 2.5
            Dim tana As Object = flds.GetValue(12)
            SpdComm.SetCellValue_Decimal(f.spd1_Main, CInt(tana.GetType().GetField("Dan").GetValue(tana)), CInt(tana.GetType().GetField("Retu").GetValue(tana)), 9D)
            ' The handler recalculates the line after the counted quantity is written, which fills
            ' the counted weight in field 13.
            CallForm(f, "SpdInput_On_TanaSur", New Object() {0})
            Assert.Equal(12D, cell(13))
        End Using
    End Sub

    <Fact>
    Public Sub Saved_difference_line_keeps_the_unit_weight_of_the_item()
        '丸め計算方式は開始データのまま（JIS ではない）: 管の商品Ａの単位重量 2.5 が差異伝票の明細にも入る
        Seed("INSERT INTO M12_KEIJOU (KAISYA_CD, KEIJOU_CD, KEIJOU_NM, JUR_KEI_FL) VALUES ('0001', 'Z51', N'テスト管', 1)")
        Seed("UPDATE M52_HIN SET KEIJOU_CD = 'Z51', TANI_JUR = 2.5 WHERE KAISYA_CD = '0001' AND HIN_CD = 'TD51A'")
        Using f As New FRM_D51_001()
            f.Show()
            f.txtSoukoCd.Text = "Z51"
            f.txtDenYmd.Text = "20260131"
            f.txtDenNo.Text = "995101"
            f.radLotFl_Normal.Checked = True
            Assert.Equal(0, FK02.FK02_Search_Souko("Z51", False, FK02.FK02Siyokbn.SiyoAll, ""))
            f.GetType().GetField("m_Souko", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, FK02.gusrFK02_Souko)

            CallForm(f, "HensuuClear_On_DataInput", New Object() {})
            Dim msg() As Object = {""}
            Assert.True(CInt(CallForm(f, "GetMeisaiData", msg)) = 0, CStr(msg(0)))
            Dim args() As Object = {FieldOf(f, "m_Meisai"), ""}
            Assert.True(CInt(CallForm(f, "SetSpdFromList", args)) = 0, CStr(args(1)))

            Dim spdInfo As Object = FieldOf(f, "m_SpdInfo")
            Dim tana As Object = CType(spdInfo.GetType().GetField("Fld").GetValue(spdInfo), Array).GetValue(12)
            SpdComm.SetCellValue_Decimal(f.spd1_Main, CInt(tana.GetType().GetField("Dan").GetValue(tana)), CInt(tana.GetType().GetField("Retu").GetValue(tana)), 9D)
            CallForm(f, "SpdInput_On_TanaSur", New Object() {0})

            For Each step1 As String In New String() {"ReadSpdToMeisaiList", "ReadHdControlsToStruct", "MakeBdList"}
                msg = New Object() {""}
                Assert.True(CInt(CallForm(f, step1, msg)) = 0, step1 & ": " & CStr(msg(0)))
            Next
            ' Building the detail list is enough here; the single line in Bd is TD51A's
            ' difference, and nothing is saved to the database.
            Dim hd As CLS_D41_Nsk.gtypNskHd = CType(FieldOf(f, "m_NskNew"), CLS_D41_Nsk.gtypNskHd)
            Assert.Equal(2.5D, hd.Bd(0).TANI_JUR)
        End Using
    End Sub

    <Fact>
    Public Sub Import_file_registers_the_differences_as_one_slip()
        '棚卸インポート（FRM_D51_002.TanaImport）: 商品コード, 寸法1-4, 員数, 重量, LOTNo, LOT連番, 金額 のタブ区切り
        Dim file As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "D51Tests_tana.txt")
        ' TD51A is counted at 9 and TD51B at 4, with zero for the four dimensions and the amount
        ' and empty weight and lot columns.
        System.IO.File.WriteAllText(file, "TD51A" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "9" & vbTab & "" & vbTab & "" & vbTab & "0" & vbTab & "" & vbCrLf &
                                          "TD51B" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "4" & vbTab & "" & vbTab & "" & vbTab & "0" & vbTab & "" & vbCrLf)
        '終わりの件数表示（MessageBox）を閉じる
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each o As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If o.GetType().FullName.Contains("MessageBox") Then o.Close()
                                    Next
                                End Sub
        closer.Start()
        Using f As New FRM_D51_002()
            f.Show()
            f.txtFilePath.Text = file
            f.txtTanaYmd.Text = "20260131"
            f.txtSyuSoukoCd.Text = "Z51"
            f.chkFrom2.Checked = False
            ' TanaImport is given a progress form with two stage captions, created with this form
            ' as owner.
            f.GetType().GetField("m_frmSyori", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, New FRM_COM09_001(f, True, {"ファイル読み込み中", "DB更新中"}))
            Dim msg() As Object = {""}
            ' The message array comes back through ByRef, so a failure reports the import's own
            ' error text.
            Dim rtn As Integer = CInt(CallForm(f, "TanaImport", msg))
            Assert.True(rtn = 0, CStr(msg(0)))
        End Using
        ' Stopped and the temporary file deleted only after the form is disposed; a failed
        ' assertion inside the Using skips both.
        closer.Stop()
        System.IO.File.Delete(file)

        Dim hdRows As DataTable = Query("SELECT DATA_NO FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND SYUSOUKO_CD = 'Z51' AND DENKU_CD = '713'")
        Assert.Equal(1, hdRows.Rows.Count)
        ' Ordered by MEI_SEQ, so the lines are expected in the file's order, TD51A before TD51B.
        Dim bd As DataTable = Query("SELECT HIN_CD, INSU FROM D42_NYUSYU_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & CInt(hdRows.Rows(0)("DATA_NO")) & " ORDER BY MEI_SEQ")
        Assert.Equal(New String() {"TD51A", "TD51B"}, bd.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("HIN_CD")).Trim).ToArray())
        '差異 = 帳簿 − 棚卸: Ａ 7 − 9、Ｂ 5 − 4
        Assert.Equal(New Decimal() {-2D, 1D}, bd.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("INSU"))).ToArray())
    End Sub

    <Fact>
    Public Sub Display_refuses_an_empty_warehouse()
        Using f As New FRM_D51_001()
            ' The form is not shown; ErrCheck_Add_1 is called on the bare controls with the
            ' warehouse left empty.
            f.txtSoukoCd.Text = ""
            Dim args() As Object = {Nothing, ""}
            ' The ByRef arguments return the control to blame and the message; both are asserted,
            ' along with the −255 return value.
            Assert.Equal(-255, CInt(CallForm(f, "ErrCheck_Add_1", args)))
            Assert.Equal("倉庫を入力して下さい。", CStr(args(1)))
            Assert.Same(f.txtSoukoCd, args(0))
        End Using
    End Sub

End Class
