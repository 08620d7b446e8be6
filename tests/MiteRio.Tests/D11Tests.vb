Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' D11 売上入力: 売上伝票の登録・削除と、呼び出し元チェック(CLS_D11_Uri、FRM_D11_001 のワーカー
''' bgwKousin_DoWork / 読込 .18 と同じ呼び方)
''' </summary>
Public Class D11Tests
    Implements IDisposable

    Private ReadOnly m_Cls As CLS_D11_Uri
    Private m_C03DataNo As Integer
    Private m_C03EiqNo As Integer
    Private m_DataNo As Integer
    Private ReadOnly m_Ymd As String = Format(Now, "yyyyMMdd")

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '採番(売上 5)の現在値を控え、Dispose で戻す
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '5'", ds, "")
        m_C03DataNo = CInt(ds.Tables(0).Rows(0)("DATA_NO"))
        m_C03EiqNo = CInt(ds.Tables(0).Rows(0)("EIQ_NO"))
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SEQSK_CD, EIG_TNT_CD, GENKAKE_FL, SIME_YMD1, SIYO_KBN) VALUES ('0001', 'TD11T', N'テスト得意先', N'テスト得意', 'TD11T', '9999', 1, 99, 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES ('0001', 'TD11', N'テスト倉庫', N'テスト倉庫')")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TD11HINA', N'テスト品A', 1), ('0001', 'TD11HINB', N'テスト品B', 1)")
        m_Cls = New CLS_D11_Uri(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T')")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'")
        '登録・修正・削除が残す更新履歴
        FK01.gcnnMain.RunSql("DELETE FROM DR12_URI_BD_LOG WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD11HINA', 'TD11HINB')")
        FK01.gcnnMain.RunSql("DELETE FROM DR11_URI_HD_LOG WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'")
        '売上が書く売掛・請求の集計
        FK01.gcnnMain.RunSql("DELETE FROM R11_URINYUKN WHERE KAISYA_CD = '0001' AND SEQSK_CD = 'TD11T'")
        FK01.gcnnMain.RunSql("DELETE FROM R12_SEIQ WHERE KAISYA_CD = '0001' AND SEQSK_CD = 'TD11T'")
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD11'")
        FK01.gcnnMain.RunSql("DELETE FROM R32_YUKO_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD11'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD11HINA', 'TD11HINB')")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD11'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If m_C03DataNo >= 0 Then
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_C03DataNo & ", EIQ_NO = " & m_C03EiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '5'")
        End If
    End Sub

    ''' <summary>画面(ReadHdControlsToStruct / UpdateBdList)と同じく、ヘッダーと２明細を組み立てる</summary>
    Private Function NewDenpyo() As CLS_D11_Uri.gtypUriHd
        Dim hd As New CLS_D11_Uri.gtypUriHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.DEN_YMD = m_Ymd : hd.HAIT_YMD = m_Ymd : hd.SIME_YMD = m_Ymd
        hd.TOKSK_CD = "TD11T" : hd.SEQSK_CD = "TD11T" : hd.TAN_CD = "9999" : hd.INPMAN = "9999"
        hd.KEIJO_FL = FKDef.genmKeijoFl.Mi
        hd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
        hd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.DeleteOnly
        For i As Integer = 1 To 2
            Dim bd As New CLS_D11_Uri.gtypUriBd
            bd.Initialize()
            bd.MEI_SEQ = i : bd.LINE_NO = i : bd.DENKU_CD = "510" : bd.SOUKO_CD = "TD11"
            bd.HIN_CD = If(i = 1, "TD11HINA", "TD11HINB") : bd.HIN_NM1 = If(i = 1, "テスト品A", "テスト品B")
            bd.SUR = i : bd.TANKA = 100 : bd.KIN = 100 * i
            bd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub A_sales_slip_is_registered_and_deleted()
        Dim msg As String = "", wrn As String = ""
        Dim mnt As String = FK01.gcnnMain.GetSvrTime(False)
        Dim hd As CLS_D11_Uri.gtypUriHd = NewDenpyo()
        '登録(bgKousinType.DataInsert)
        Assert.True(m_Cls.InsertOneDenpyo(hd, mnt, True, msg, wrn, True) = 0, msg)
        Assert.True(hd.DATA_NO > 0)
        Dim ds As DataSet = Nothing
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter("SELECT MEI_SEQ, HIN_CD, KIN FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hd.DATA_NO & " ORDER BY MEI_SEQ", ds, ""))
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        Assert.Equal("TD11HINB", CStr(ds.Tables(0).Rows(1)("HIN_CD")).Trim())
        '削除(bgKousinType.DataDelete)。画面は読んだ伝票 m_UriOld から消すが、共有クラスの読込(GetOneDenpyo)は
        ' まだ列・行種の食い違いで失敗するため、登録した伝票から
        hd.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
        Assert.True(m_Cls.DeleteOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, True) = 0, msg)
        ds = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) AS CNT FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hd.DATA_NO, ds, "")
        Assert.Equal(0, CInt(ds.Tables(0).Rows(0)("CNT")))
    End Sub

    <Fact>
    Public Sub A_lump_tax_slip_is_refused_by_the_normal_insert()
        Dim msg As String = "", wrn As String = ""
        Dim hd As CLS_D11_Uri.gtypUriHd = NewDenpyo()
        hd.DEN_NO = 999999999   '請求時一括消費税伝票
        Assert.NotEqual(0, m_Cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn, True))
        Assert.Contains("InsertOneDenpyo_IkkatuZei", msg)
    End Sub
    '==========================================================================================
    ' 画面(FRM_D11_001)の手順で行う仕事。画面の手続きは Private なので reflection で呼ぶ(D41Tests と同じ)。
    '==========================================================================================
    Private Const C_FLAGS As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    ' fldId(FRM_D11_001.52.vb) の明細項目番号
    Private Const FLD_HIN_CD As Integer = 7
    Private Const FLD_INSU As Integer = 25
    Private Const FLD_SUR As Integer = 32
    Private Const FLD_TANKA As Integer = 35
    Private Const FLD_KIN As Integer = 36

    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, C_FLAGS).Invoke(f, args)
    End Function

    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        Dim fi As FieldInfo = If(f.GetType().GetField(name, C_FLAGS), f.GetType().GetField("_" & name, C_FLAGS))
        Return fi.GetValue(f)
    End Function

    Private Shared Function Ctl(Of T)(ByVal f As Form, ByVal name As String) As T
        Return CType(FieldOf(f, name), T)
    End Function

    Private Shared Function ModeOf(ByVal f As Form, ByVal name As String) As Object
        Return [Enum].Parse(f.GetType().GetNestedType("MyMode", BindingFlags.NonPublic), name)
    End Function

    ''' <summary>明細(先頭行 PI_Row)の項目 PI_Fld のセル位置(m_SpdInfo の段と列)</summary>
    Private Shared Function CellOf(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer) As Integer()
        Dim spdInfo As Object = FieldOf(f, "m_SpdInfo")
        Dim fld As Object = CType(spdInfo.GetType().GetField("Fld").GetValue(spdInfo), Array).GetValue(PI_Fld)
        Return {PI_Row + CInt(fld.GetType().GetField("Dan").GetValue(fld)), CInt(fld.GetType().GetField("Retu").GetValue(fld))}
    End Function

    Private Shared Sub SetCell(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer, ByVal PI_Val As Decimal)
        Dim c() As Integer = CellOf(f, PI_Row, PI_Fld)
        SpdComm.SetCellValue_Decimal(Ctl(Of FarPoint.Win.Spread.SheetView)(f, "spd1_Main"), c(0), c(1), PI_Val)
    End Sub

    Private Shared Function GetCellStr(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer) As String
        Dim c() As Integer = CellOf(f, PI_Row, PI_Fld)
        Return SpdComm.GetCellValue_String(Ctl(Of FarPoint.Win.Spread.SheetView)(f, "spd1_Main"), c(0), c(1))
    End Function

    ''' <summary>画面の F5(更新) と同じ読込とチェックの後、更新処理(bgwKousin_DoWork)を同じスレッドで実行して結果を返す</summary>
    Private Shared Function Kousin(ByVal f As Form, ByVal PI_TaskType As String, ByVal PI_ReadScreen As Boolean) As String
        Dim args() As Object
        If PI_ReadScreen Then
            args = {""}
            Assert.True(CInt(CallForm(f, "ReadSpdToList", args)) = 0, CStr(args(0)))
            args = {Nothing, -1, -1, ""}
            Assert.True(CInt(CallForm(f, "ErrCheck_2", args)) = 0, "ErrCheck_2: " & CStr(args(3)))
            For Each step1 As String In {"ReadHdControlsToStruct", "UpdateBdList"}
                args = {""}
                Assert.True(CInt(CallForm(f, step1, args)) = 0, step1 & ": " & CStr(args(0)))
            Next
        End If
        Dim fi As FieldInfo = f.GetType().GetField("m_BgKousin", C_FLAGS)
        Dim bg As ValueType = CType(fi.GetValue(f), ValueType)
        bg.GetType().GetMethod("Initialize").Invoke(bg, Nothing)
        bg.GetType().GetField("TaskType").SetValue(bg, [Enum].Parse(bg.GetType().GetField("TaskType").FieldType, PI_TaskType))
        bg.GetType().GetField("MntYmd").SetValue(bg, FK01.gcnnMain.GetSvrTime(False))
        fi.SetValue(f, bg)
        CallForm(f, "bgwKousin_DoWork", Nothing, New DoWorkEventArgs(Nothing))
        bg = CType(fi.GetValue(f), ValueType)
        Return bg.GetType().GetField("Result").GetValue(bg).ToString() & " " & CStr(bg.GetType().GetField("ErrMsg").GetValue(bg))
    End Function

    Private Shared Function NewForm() As Form
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "D11"
        FK01.gstrAddParam = New String() {}
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "D11Test.ini")
        Dim f As Form = New FRM_D11_001()
        f.Show()
        Return f
    End Function

    ''' <summary>画面で得意先 TD11T、明細 2 行(商品 A × 1 @100、商品 B × 2 @100)の伝票を登録する</summary>
    Private Shared Sub RegisterTwoLines(ByVal f As Form)
        '得意先コードを入力して確定(画面の Enter と同じく Validating で得意先を引く)
        Dim tokskCd As Ctl_GcColorText = Ctl(Of Ctl_GcColorText)(f, "txtTokskCd")
        tokskCd.Text = "TD11T"
        tokskCd.Modified = True
        CallForm(f, "txtTokskCd_Validating", tokskCd, Nothing)
        Assert.Equal("テスト得意先", Ctl(Of Control)(f, "txtTokskNm1").Text)
        CallForm(f, "SubModeAdd_2")
        Assert.Equal(ModeOf(f, "Add_2"), FieldOf(f, "m_Mode"))
        Dim spd As FarPoint.Win.Spread.SheetView = Ctl(Of FarPoint.Win.Spread.SheetView)(f, "spd1_Main")
        Dim hinCds() As String = {"TD11HINA", "TD11HINB"}
        For i As Integer = 0 To 1
            Dim row As Integer = i * 3
            If row > spd.RowCount - 3 Then CallForm(f, "SpdAddNewRow", row)
            Assert.Equal(0, FK02.FK02_Search_Hin(hinCds(i), False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0))
            Dim c() As Integer = CellOf(f, row, FLD_HIN_CD)
            SpdComm.SetCellValue_String(spd, c(0), c(1), hinCds(i))
            CallForm(f, "SpdInput_On_HinCd_Input", row, FK02.gusrFK02_Hin, True)
            SetCell(f, row, FLD_INSU, i + 1)
            SetCell(f, row, FLD_SUR, i + 1)
            SetCell(f, row, FLD_TANKA, 100D)
            SetCell(f, row, FLD_KIN, 100D * (i + 1))
        Next
        Assert.Equal("Ok ", Kousin(f, "DataInsert", True))
    End Sub

    ''' <summary>伝票No で伝票を読み込む(F8 修正 / F9 削除 と同じく、1 段目で伝票No を入れて 2 段目へ)</summary>
    Private Shared Sub ReadSlip(ByVal f As Form, ByVal PI_DenNo As String, ByVal PI_Mode1 As String, ByVal PI_Mode2 As String)
        CallForm(f, "SubModeEdit_1", ModeOf(f, PI_Mode1))
        Ctl(Of Control)(f, "txtDenNo").Text = PI_DenNo
        CallForm(f, "SubModeEdit_2", ModeOf(f, PI_Mode2))
        Assert.Equal(ModeOf(f, PI_Mode2), FieldOf(f, "m_Mode"))
    End Sub

    <Fact>
    Public Sub Screen_registers_reads_changes_and_deletes_a_two_line_slip()
        Using f As Form = NewForm()
            RegisterTwoLines(f)
            Dim ds As DataSet = Nothing
            FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO, DEN_NO FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'", ds, "")
            Assert.Equal(1, ds.Tables(0).Rows.Count)
            Dim dataNo As Integer = CInt(ds.Tables(0).Rows(0)("DATA_NO"))
            Dim denNo As String = CStr(ds.Tables(0).Rows(0)("DEN_NO"))
            ds = Nothing
            FK01.gcnnMain.ExecuteAdapter("SELECT HIN_CD, INSU, SUR, KIN FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo & " ORDER BY MEI_SEQ", ds, "")
            Assert.Equal(2, ds.Tables(0).Rows.Count)
            Assert.Equal("TD11HINB", CStr(ds.Tables(0).Rows(1)("HIN_CD")).Trim)
            Assert.Equal(2D, CDec(ds.Tables(0).Rows(1)("INSU")))
            Assert.Equal(200D, CDec(ds.Tables(0).Rows(1)("KIN")))

            '読込と修正: 伝票No で読み込み(明細が画面に戻る)、2 行目の数量を 3、金額を 300 に
            ReadSlip(f, denNo, "Edit_1", "Edit_2")
            Assert.Equal("TD11HINA", GetCellStr(f, 0, FLD_HIN_CD).Trim)
            Assert.Equal("TD11HINB", GetCellStr(f, 3, FLD_HIN_CD).Trim)
            SetCell(f, 3, FLD_INSU, 3D)
            SetCell(f, 3, FLD_SUR, 3D)
            SetCell(f, 3, FLD_KIN, 300D)
            Assert.Equal("Ok ", Kousin(f, "DataUpdate", True))
            ds = Nothing
            FK01.gcnnMain.ExecuteAdapter("SELECT INSU, KIN FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo & " AND HIN_CD = 'TD11HINB'", ds, "")
            Assert.Equal(300D, CDec(ds.Tables(0).Rows(0)("KIN")))
            Assert.Equal(3D, CDec(ds.Tables(0).Rows(0)("INSU")))

            '削除: 読み込んだ伝票を削除
            ReadSlip(f, denNo, "Delete_1", "Delete_2")
            Dim old As ValueType = CType(FieldOf(f, "m_UriOld"), ValueType)
            old.GetType().GetField("KousinSiji").SetValue(old, CLS_D11_Uri.enmKouSiji.Del)
            f.GetType().GetField("m_UriOld", C_FLAGS).SetValue(f, old)
            Assert.Equal("Ok ", Kousin(f, "DataDelete", False))
            ds = Nothing
            FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) AS CNT FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo, ds, "")
            Assert.Equal(0, CInt(ds.Tables(0).Rows(0)("CNT")))
        End Using
    End Sub

    <Fact>
    Public Sub Screen_copies_a_slip_into_a_new_one()
        Using f As Form = NewForm()
            RegisterTwoLines(f)
            Dim ds As DataSet = Nothing
            FK01.gcnnMain.ExecuteAdapter("SELECT DEN_NO FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'", ds, "")
            ReadSlip(f, CStr(ds.Tables(0).Rows(0)("DEN_NO")), "Edit_1", "Edit_2")
            'F10(複写): 複写元は読んだ伝票、複写先の得意先は複写画面(FRM_D11_004)で指定
            Dim old As CLS_D11_Uri.gtypUriHd = CType(FieldOf(f, "m_UriOld"), CLS_D11_Uri.gtypUriHd)
            MDL_D11_Main.g_CopySetting.Old_DATA_NO = old.DATA_NO
            MDL_D11_Main.g_CopySetting.Old_TOKSK_CD = old.TOKSK_CD
            MDL_D11_Main.g_CopySetting.Old_SEQSK_CD = old.SEQSK_CD
            MDL_D11_Main.g_CopySetting.Old_TAX_PROC_FL = old.TAX_PROC_FL
            MDL_D11_Main.g_CopySetting.Old_GENKAKE_FL = old.GENKAKE_FL
            Using dlg As New FRM_D11_004(New CLS_M32_Toksk(FK01.gcnnMain))
                Dim msg As String = ""
                Assert.True(dlg.SetNewToksk("TD11T", msg), msg)
                Assert.False(dlg.SetNewToksk("", msg))
            End Using
            CallForm(f, "SubModeCopyAdd_2")
            Assert.Equal(ModeOf(f, "Add_2"), FieldOf(f, "m_Mode"))
            Assert.Equal("TD11HINB", GetCellStr(f, 3, FLD_HIN_CD).Trim)
            Assert.Equal("Ok ", Kousin(f, "DataInsert", True))
            ds = Nothing
            FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) AS CNT FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND HIN_CD = 'TD11HINB'", ds, "")
            Assert.Equal(2, CInt(ds.Tables(0).Rows(0)("CNT")))
        End Using
    End Sub

    <Fact>
    Public Sub Tax_by_rate_dialog_writes_the_lump_tax_back()
        '消費税合計欄の F4 で開く税率別の消費税額入力(FRM_D11_005)
        MDL_D11_Main.g_TotalByZeirit.Clear()
        Dim z As New MDL_D11_Main.typTotalByZeirit
        z.Initialize()
        z.ZEIRIT = 10 : z.KAZEI_RM = "課税" : z.KIN = 1005 : z.ZEI = 100
        MDL_D11_Main.g_TotalByZeirit.Add(z)
        Using dlg As New FRM_D11_005(FKDef.genmTaxProcFl.DenSoto)
            dlg.Show()
            Dim grd As DataGridView = CType(FieldOf(dlg, "grdZei"), DataGridView)
            Assert.Equal(1, grd.Rows.Count)
            grd.Rows(0).Cells(4).Value = "abc"
            Dim msg As String = ""
            Assert.False(dlg.SaveIkkatuZei(msg))
            grd.Rows(0).Cells(4).Value = "101"
            Assert.True(dlg.SaveIkkatuZei(msg), msg)
        End Using
        Assert.Equal(101D, MDL_D11_Main.g_TotalByZeirit(0).IKKATUZEI)
        Assert.Equal(1D, MDL_D11_Main.g_TotalByZeirit(0).HasuuZei)
        MDL_D11_Main.g_TotalByZeirit.Clear()
    End Sub

    <Fact>
    Public Sub Screen_refuses_a_slip_without_customer()
        Using f As Form = NewForm()
            Ctl(Of Control)(f, "txtTokskCd").Text = ""
            Dim args() As Object = {Nothing, ""}
            Assert.NotEqual(0, CInt(CallForm(f, "ErrCheck_Add_1", args)))
            Assert.NotEqual("", CStr(args(1)))
        End Using
    End Sub
End Class
