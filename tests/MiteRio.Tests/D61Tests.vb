Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' D61 生産入力: 生産伝票の登録・読込・削除(CLS_D61_Prd、画面の更新処理 bgwKousin_DoWork と同じ呼び方)、
''' および画面(FRM_D61_001)と同じ手順での登録・修正・削除（SubModeAdd_2 が構成品マスタから明細を展開 → ReadSpdToList →
''' ErrCheck_2 → ReadHdControlsToStruct → UpdateBdList → bgwKousin_DoWork、修正・削除は txtDenNo_Validating → SubModeEdit_2。private なので reflection で）
''' </summary>
Public Class D61Tests
    Implements IDisposable

    ''' <summary>
    ''' Fixed codes for the finished product, parts, warehouse and supplier; Cleanup deletes by
    ''' these codes.
    ''' </summary>
    Private Const C_KANSEI As String = "TD61KAN"
    Private Const C_BUHIN As String = "TD61BUH"
    Private Const C_SOUKO As String = "Z961"
    Private Const C_SIRSK As String = "TD61SIR"
    Private Const C_DEN_YMD As String = "20980301"
    Private Const C_BUHIN2 As String = "TD61BU2"
    ''' <summary>
    ''' Shared by the reflection helpers to reach the form's private instance members.
    ''' </summary>
    Private Const C_FLAGS As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
    ''' <summary>
    ''' Field initializers run before the constructor body changes these globals, so they hold the
    ''' values from before the test; Dispose puts them back.
    ''' </summary>
    Private ReadOnly m_old As String() = {FK01.gstrPgID, FK01.gstrMyPgIniFullPath}
    Private ReadOnly m_oldAddParam As String() = FK01.gstrAddParam
    Private ReadOnly m_oldKyoka As Integer = FK01.glngKyokaKbn
    ''' <summary>
    ''' Copy of the 'A' row of C03_SAIBANOYA, taken before any slip is inserted and written back in
    ''' Dispose.
    ''' </summary>
    Private m_SaveC03 As DataTable

    Public Sub New()
        ProgramRunner.InitFK01()
        FK01.gstrPgID = "D61"
        Dim msg As String = ""
        ' gstrPgID is set first; the settings load must succeed, or the test stops here.
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrAddParam = New String() {}   '画面の Load が起動パラメータ(即時修正)を見る。メニューからの起動と同じく追加パラメータなし
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL   '担当者 9999 で起動したときと同じ全権限
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "D61Test.ini")
        ' Read before Cleanup and the fixture inserts so the saved counter is the one in place
        ' before this test.
        m_SaveC03 = Query("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'A'")
        Cleanup()
        '構成品マスタ: 完成品 1 個に 部品1 × 2、部品2 × 3
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN, ZAIKO_YOUHI) VALUES ('0001', '" & C_BUHIN2 & "', N'テスト部品２', 1, 1)", 0)
        '部品の在庫(入出庫で 100 個入庫済み): 画面の在庫チェックが確認ダイアログを出さないように
        For Each t As String In {"R31_SOUKO_HIN", "R32_YUKO_SOUKO_HIN"}
            ' The same 100-unit stock row for each part goes into both R31_SOUKO_HIN and
            ' R32_YUKO_SOUKO_HIN, the starting point for every stock figure asserted below.
            FK01.gcnnMain.RunSql("INSERT INTO " & t & " (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_BNR_CD, DENKU_CD, SUR) VALUES " &
                                 "('0001', '" & C_SOUKO & "', '" & C_BUHIN & "', '7', '711', 100), ('0001', '" & C_SOUKO & "', '" & C_BUHIN2 & "', '7', '711', 100)", 0)
        Next
        FK01.gcnnMain.RunSql("INSERT INTO M66_KOUSEI_HD (KAISYA_CD, KANSEIHIN_CD) VALUES ('0001', '" & C_KANSEI & "')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO M66_KOUSEI_BD (KAISYA_CD, KANSEIHIN_CD, LINE_NO, HIN_CD, INSU) VALUES ('0001', '" & C_KANSEI & "', 1, '" & C_BUHIN & "', 2), ('0001', '" & C_KANSEI & "', 2, '" & C_BUHIN2 & "', 3)", 0)
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, ZAIKO_YOUHI) VALUES " &
                             "('0001', '" & C_KANSEI & "', N'テスト完成品', 1), ('0001', '" & C_BUHIN & "', N'テスト部品', 1)", 0)
        '画面は完成品を「完成品フラグ 1・使用中」の商品から引く
        FK01.gcnnMain.RunSql("UPDATE M52_HIN SET SIYO_KBN = 1, KANSEIHIN_FL = CASE WHEN HIN_CD = '" & C_KANSEI & "' THEN 1 ELSE 0 END WHERE KAISYA_CD = '0001' AND HIN_CD IN ('" & C_KANSEI & "', '" & C_BUHIN & "')", 0)
        '伝票の読込は倉庫・仕入先マスタが空だと失敗する
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES ('0001', '" & C_SOUKO & "', N'テスト倉庫', N'テスト倉庫')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM) VALUES ('0001', '" & C_SIRSK & "', N'テスト仕入先', N'テスト仕入先')", 0)
    End Sub

    Private Sub Cleanup()
        ' Subquery on slip headers for the finished product; every delete that uses it must run
        ' before D61_PRD_HD is emptied.
        Dim sub_ As String = "(SELECT DATA_NO FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = '" & C_KANSEI & "')"
        For Each t As String In New String() {"R31_SOUKO_HIN", "R32_YUKO_SOUKO_HIN", "R33_LOT"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'A' AND DATA_NO IN " & sub_, 0)
        Next
        FK01.gcnnMain.RunSql("DELETE FROM DR62_PRD_BD_LOG WHERE KAISYA_CD = '0001' AND HIN_CD IN ('" & C_BUHIN & "', '" & C_BUHIN2 & "')", 0)
        ' Removes all ledger rows of the test warehouse, including the 100-unit fixture rows and
        ' any lot rows a test adds.
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = '" & C_SOUKO & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM R32_YUKO_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = '" & C_SOUKO & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M66_KOUSEI_BD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = '" & C_KANSEI & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M66_KOUSEI_HD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = '" & C_KANSEI & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM DR61_PRD_HD_LOG WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = '" & C_KANSEI & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D62_PRD_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN " & sub_, 0)
        FK01.gcnnMain.RunSql("DELETE FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = '" & C_KANSEI & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = '" & C_SOUKO & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'", 0)
        ' The item master rows go last, after the structure, slip and stock rows that name them.
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('" & C_KANSEI & "', '" & C_BUHIN & "', '" & C_BUHIN2 & "')", 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        ' Restores the counter so data numbers issued by the tests are given back.
        FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & CInt(m_SaveC03.Rows(0)("DATA_NO")) & ", EIQ_NO = " & CInt(m_SaveC03.Rows(0)("EIQ_NO")) & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'A'", 0)
        FK01.gstrPgID = m_old(0) : FK01.gstrMyPgIniFullPath = m_old(1) : FK01.gstrAddParam = m_oldAddParam
        FK01.glngKyokaKbn = m_oldKyoka
    End Sub

    ''' <summary>画面の ReadHdControlsToStruct / ReadSpdToStruct が組み立てる、追加モードの伝票</summary>
    Private Function NewSlip(ByVal PI_DenNo As Integer) As CLS_D61_Prd.gtypPrdHd
        Dim hd As New CLS_D61_Prd.gtypPrdHd
        hd.Initialize()
        hd.KAISYA_CD = FK01.gstrKaiCd
        hd.DEN_YMD = C_DEN_YMD
        hd.DEN_NO = PI_DenNo
        hd.KANSEIHIN_CD = C_KANSEI
        hd.TAN_CD = FK01.gstrInpMan
        hd.SOUKO_CD = C_SOUKO
        hd.INSU = 2
        hd.PRD_STATE = FKDef.genmPrdState.Mi
        hd.YOTEI_YMD = C_DEN_YMD
        hd.INPMAN = FK01.gstrInpMan
        hd.KousinSiji = CLS_D61_Prd.enmKouSiji.Add
        For i As Integer = 1 To 2
            Dim bd As New CLS_D61_Prd.gtypPrdBd
            bd.Initialize()
            bd.MEI_SEQ = i
            bd.LINE_NO = i
            bd.HIN_CD = C_BUHIN
            bd.HIN_NM1 = "テスト部品"
            bd.K_KOUSEI_INSU = i
            bd.K_INSU = 2 * i
            bd.Z_SOUKO_CD = C_SOUKO
            bd.Z_INSU = 2 * i
            bd.INPMAN = FK01.gstrInpMan
            bd.KousinSiji = CLS_D61_Prd.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    ''' <summary>
    ''' Counts rows of a table by data number for company 0001.
    ''' </summary>
    Private Function Count(ByVal PI_Table As String, ByVal PI_DataNo As Integer) As Integer
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) AS N FROM " & PI_Table & " WHERE KAISYA_CD = '0001' AND DATA_NO = " & PI_DataNo, ds, "")
        Return CInt(ds.Tables(0).Rows(0)("N"))
    End Function

    <Fact>
    Public Sub A_slip_is_registered_read_back_and_deleted()
        Dim cls As New CLS_D61_Prd(FK01.gcnnMain)
        Dim msg As String = "", wrn As String = ""
        Dim mntYmd As String = FK01.gcnnMain.GetSvrTime()

        Dim slip As CLS_D61_Prd.gtypPrdHd = NewSlip(0)
        ' Success is 0, and DATA_NO must have been written back into slip.
        Assert.True(cls.InsertOneDenpyo(slip, mntYmd, True, msg, wrn, True) = 0, msg)
        Assert.True(slip.DATA_NO > 0)

        Dim got As New CLS_D61_Prd.gtypPrdHd
        got.Initialize()
        Assert.True(cls.GetOneDenpyo(slip.DATA_NO, got, msg) = 0, msg)
        Assert.Equal(C_KANSEI, got.KANSEIHIN_CD.Trim())
        Assert.Equal(C_DEN_YMD, got.DEN_YMD.Trim())
        Assert.Equal(2D, got.INSU)
        Assert.Equal(2, got.Bd.Count)
        ' The K_INSU values NewSlip set, 2 and 4, must come back in line order.
        Assert.Equal(New Decimal() {2D, 4D}, got.Bd.Select(Function(b) b.K_INSU).ToArray())

        '一覧(伝票No参照)でも見える
        cls.m_Joken.Initialize()
        cls.m_Joken.DataNo_Fr = slip.DATA_NO
        cls.m_Joken.DataNo_To = slip.DATA_NO
        Dim lst As New List(Of CLS_D61_Prd.gtypPrdHd)
        Assert.True(cls.GetDenpyoLst(lst, msg, True) = 0, msg)
        Assert.Single(lst)
        '未着手の伝票は、使用部品2行を有効在庫から引き、完成品1行を有効在庫に足す
        Assert.Equal(3, Count("R32_YUKO_SOUKO_HIN", slip.DATA_NO))
        ' Worked example: part 1 is 100 − 2 − 4 = 94, part 2 is untouched at 100, and the finished
        ' product gains the header quantity 2.
        Assert.Equal(New Decimal() {94D, 100D, 2D}, Stock("R32_YUKO_SOUKO_HIN"))

        '削除は読み込んだ伝票(m_PrdOld)を渡す
        got.KousinSiji = CLS_D61_Prd.enmKouSiji.Del
        ' KousinSiji is switched to Del on the read-back slip before it is handed to the delete.
        Assert.True(cls.DeleteOneDenpyo(got, mntYmd, True, msg, True) = 0, msg)
        Assert.Equal(0, Count("D61_PRD_HD", slip.DATA_NO))
        Assert.Equal(0, Count("D62_PRD_BD", slip.DATA_NO))
        Assert.Equal(0, Count("R32_YUKO_SOUKO_HIN", slip.DATA_NO))
        ' Once deleted, the slip can no longer be read, so a nonzero result is expected.
        Assert.NotEqual(0, cls.GetOneDenpyo(slip.DATA_NO, got, msg))
    End Sub

    <Fact>
    Public Sub A_slip_dated_before_the_input_limit_is_refused()
        Dim cls As New CLS_D61_Prd(FK01.gcnnMain)
        Dim msg As String = "", wrn As String = ""
        Dim keep As String = FK01.gunyINP_MIN_YMD
        Try
            ' The minimum date is set above C_DEN_YMD (20980301), so NewSlip's date is out of
            ' range.
            FK01.gunyINP_MIN_YMD = "20990101"
            Dim slip As CLS_D61_Prd.gtypPrdHd = NewSlip(0)
            Assert.NotEqual(0, cls.InsertOneDenpyo(slip, FK01.gcnnMain.GetSvrTime(), True, msg, wrn, True))
            Assert.Contains("入力可能年月日自", msg)
        Finally
            FK01.gunyINP_MIN_YMD = keep
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first result table of ExecuteAdapter.
    ''' </summary>
    Private Shared Function Query(ByVal PI_Sql As String) As DataTable
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Invokes a private instance method by name; MethodInfo.Invoke writes ByRef arguments back
    ''' into the args array, which is how callers read message texts out of msg afterwards.
    ''' </summary>
    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, C_FLAGS).Invoke(f, args)
    End Function

    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        '画面の部品は WithEvents なので、フィールドは "_" + 名前
        Dim fi As FieldInfo = If(f.GetType().GetField(name, C_FLAGS), f.GetType().GetField("_" & name, C_FLAGS))
        ' Works for non-control fields such as m_SpdInfo and m_PrdOld too, since the plain name is
        ' tried first.
        Return fi.GetValue(f)
    End Function

    Private Shared Function ModeOf(ByVal f As Form, ByVal name As String) As Object
        ' Turns a mode name into a value of the form's private nested enum MyMode, so it can be
        ' compared with the boxed value in m_Mode.
        Return [Enum].Parse(f.GetType().GetNestedType("MyMode", BindingFlags.NonPublic), name)
    End Function

    ''' <summary>明細(先頭行 PI_Row)の項目 PI_Fld(fldId の値)のセル</summary>
    Private Shared Sub SetCell(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer, ByVal PI_Val As Decimal)
        ' PI_Row is added to the field's Dan because one detail spans several sheet rows; for
        ' example SetCell(f, 4, 13, 5D) writes Z_INSU of the second detail at row 4 + Dan.
        Dim spdInfo As Object = FieldOf(f, "m_SpdInfo")
        Dim fld As Object = CType(spdInfo.GetType().GetField("Fld").GetValue(spdInfo), Array).GetValue(PI_Fld)
        SpdComm.SetCellValue_Decimal(CType(FieldOf(f, "spd1_Main"), FarPoint.Win.Spread.SheetView),
                                     PI_Row + CInt(fld.GetType().GetField("Dan").GetValue(fld)), CInt(fld.GetType().GetField("Retu").GetValue(fld)), PI_Val)
    End Sub

    Private Shared Sub SetCellStr(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer, ByVal PI_Val As String)
        Dim spdInfo As Object = FieldOf(f, "m_SpdInfo")
        Dim fld As Object = CType(spdInfo.GetType().GetField("Fld").GetValue(spdInfo), Array).GetValue(PI_Fld)
        SpdComm.SetCellValue_String(CType(FieldOf(f, "spd1_Main"), FarPoint.Win.Spread.SheetView),
                                    PI_Row + CInt(fld.GetType().GetField("Dan").GetValue(fld)), CInt(fld.GetType().GetField("Retu").GetValue(fld)), PI_Val)
    End Sub

    ''' <summary>画面の F5(更新) と同じ読込・チェックの後、更新処理(bgwKousin_DoWork)を同じスレッドで実行して結果を返す</summary>
    Private Shared Function Kousin(ByVal f As Form, ByVal PI_TaskType As String, ByVal PI_ReadScreen As Boolean) As String
        ' The read and check steps run in the order F5 uses, and each must return 0; every msg
        ' array matches the method's parameter list, and ErrCheck_2 returns its text at index 3.
        Dim msg() As Object
        If PI_ReadScreen Then
            msg = {""}
            Assert.True(CInt(CallForm(f, "ReadSpdToList", msg)) = 0, CStr(msg(0)))
            msg = {Nothing, -1, -1, ""}
            Assert.True(CInt(CallForm(f, "ErrCheck_2", msg)) = 0, CStr(msg(3)))
            For Each step1 As String In {"ReadHdControlsToStruct", "UpdateBdList"}
                msg = {""}
                Assert.True(CInt(CallForm(f, step1, msg)) = 0, step1 & ": " & CStr(msg(0)))
            Next
        End If
        Dim fi As FieldInfo = f.GetType().GetField("m_BgKousin", C_FLAGS)
        ' m_BgKousin is a value type, so GetValue gives a boxed copy; the copy is changed through
        ' reflection and written back with SetValue, or the changes would be lost.
        Dim bg As ValueType = CType(fi.GetValue(f), ValueType)
        bg.GetType().GetMethod("Initialize").Invoke(bg, Nothing)
        bg.GetType().GetField("TaskType").SetValue(bg, [Enum].Parse(bg.GetType().GetField("TaskType").FieldType, PI_TaskType))
        bg.GetType().GetField("MntYmd").SetValue(bg, FK01.gcnnMain.GetSvrTime(False))
        fi.SetValue(f, bg)
        ' DoWork runs directly on the test thread, without the background worker, and leaves its
        ' outcome in m_BgKousin.
        CallForm(f, "bgwKousin_DoWork", Nothing, New DoWorkEventArgs(Nothing))
        bg = CType(fi.GetValue(f), ValueType)
        ' The field is read again because DoWork stored Result and ErrMsg there; success gives "Ok
        ' " with an empty message after the space.
        Return bg.GetType().GetField("Result").GetValue(bg).ToString() & " " & CStr(bg.GetType().GetField("ErrMsg").GetValue(bg))
    End Function

    ''' <summary>伝票No を入れて Enter(修正・削除のモード 1 から 2 へ)</summary>
    Private Shared Sub OpenSlip(ByVal f As Form, ByVal PI_DenNo As String, ByVal PI_Mode1 As String, ByVal PI_Mode2 As String)
        ' The step-1 mode is forced first so the slip-number Validating handler acts as it would
        ' in that mode.
        f.GetType().GetField("m_Mode", C_FLAGS).SetValue(f, ModeOf(f, PI_Mode1))
        With CType(FieldOf(f, "txtDenNo"), Ctl_GcColorText)
            .Text = PI_DenNo
            .Modified = True
        End With
        CallForm(f, "txtDenNo_Validating", Nothing, Nothing)
        CallForm(f, "SubModeEdit_2", ModeOf(f, PI_Mode2))
        ' The switch to the step-2 mode must have taken effect, or the slip was not loaded.
        Assert.Equal(ModeOf(f, PI_Mode2), FieldOf(f, "m_Mode"))
    End Sub

    <Fact>
    Public Sub Slip_is_registered_changed_and_deleted_through_the_form()
        Using f As New FRM_D61_001()
            f.Show()
            ' A new form starts in Add_1.
            Assert.Equal(ModeOf(f, "Add_1"), FieldOf(f, "m_Mode"))
            '完成品を入れると構成品マスタの 2 行が明細に展開される
            CType(FieldOf(f, "txtKanseihinCd"), Ctl_GcColorText).Text = C_KANSEI
            CallForm(f, "SubModeAdd_2")
            Assert.Equal(ModeOf(f, "Add_2"), FieldOf(f, "m_Mode"))
            CType(FieldOf(f, "txtYoteiYmd"), Control).Text = C_DEN_YMD
            CType(FieldOf(f, "txtSoukoCd"), Control).Text = C_SOUKO
            '在庫管理する部品なので、材料行の出庫倉庫を入れる(明細 1 件 = 4 段)
            SetCellStr(f, 0, 5, C_SOUKO)   'fldId.Z_SOUKO_CD
            SetCellStr(f, 4, 5, C_SOUKO)
            ' Sheet rows 0 and 4 are the first rows of the two expanded details, so the warehouse
            ' is set on both material lines.
            Assert.Equal("Ok ", Kousin(f, "DataInsert", True))

            Dim hd As DataTable = Query("SELECT DATA_NO, DEN_NO FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = '" & C_KANSEI & "'")
            Assert.Equal(1, hd.Rows.Count)
            Dim dataNo As Integer = CInt(hd.Rows(0)("DATA_NO"))
            Dim bd As DataTable = Query("SELECT HIN_CD, K_KOUSEI_INSU, Z_INSU FROM D62_PRD_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo & " ORDER BY LINE_NO")
            Assert.Equal(New String() {C_BUHIN, C_BUHIN2}, bd.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("HIN_CD")).Trim).ToArray())
            ' K_KOUSEI_INSU and Z_INSU both come from the structure master quantities, 2 and 3.
            Assert.Equal(New Decimal() {2D, 3D}, bd.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("K_KOUSEI_INSU"))).ToArray())
            Assert.Equal(New Decimal() {2D, 3D}, bd.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("Z_INSU"))).ToArray())

            '修正: 伝票No で読み込み、2 行目の材料行の員数を 5 に
            OpenSlip(f, CStr(hd.Rows(0)("DEN_NO")), "Edit_1", "Edit_2")
            SetCell(f, 4, 13, 5D)   'fldId.Z_INSU
            Assert.Equal("Ok ", Kousin(f, "DataUpdate", True))
            Assert.Equal(5D, CDec(Query("SELECT Z_INSU FROM D62_PRD_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo & " AND HIN_CD = '" & C_BUHIN2 & "'").Rows(0)(0)))

            '複写(F10): 読み込んだ伝票を元に新しい伝票を登録
            OpenSlip(f, CStr(hd.Rows(0)("DEN_NO")), "Edit_1", "Edit_2")
            CallForm(f, "SubModeCopyAdd_2")
            Assert.Equal(ModeOf(f, "Add_2"), FieldOf(f, "m_Mode"))
            Assert.Equal("Ok ", Kousin(f, "DataInsert", True))
            ' The copy is found as the only other slip for the finished product, and it must carry
            ' the edited quantities 2 and 5.
            Dim copy As DataTable = Query("SELECT DATA_NO FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = '" & C_KANSEI & "' AND DATA_NO <> " & dataNo)
            Assert.Equal(1, copy.Rows.Count)
            Assert.Equal(New Decimal() {2D, 5D}, Query("SELECT Z_INSU FROM D62_PRD_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & CInt(copy.Rows(0)(0)) & " ORDER BY LINE_NO").Rows.Cast(Of DataRow).Select(Function(r) CDec(r(0))).ToArray())

            '削除: 読み込んだ伝票を削除
            OpenSlip(f, CStr(hd.Rows(0)("DEN_NO")), "Delete_1", "Delete_2")
            ' Same boxed-copy pattern as in Kousin: the loaded old slip is marked Del and written
            ' back; Kousin skips the screen reads because a delete works from the loaded slip.
            Dim old As ValueType = CType(FieldOf(f, "m_PrdOld"), ValueType)
            old.GetType().GetField("KousinSiji").SetValue(old, CLS_D61_Prd.enmKouSiji.Del)
            f.GetType().GetField("m_PrdOld", C_FLAGS).SetValue(f, old)
            Assert.Equal("Ok ", Kousin(f, "DataDelete", False))
            Assert.Equal(0, Query("SELECT DATA_NO FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo).Rows.Count)
        End Using
    End Sub

    ''' <summary>倉庫 C_SOUKO の在庫数(部品1、部品2、完成品の順)</summary>
    Private Shared Function Stock(ByVal PI_Table As String) As Decimal()
        ' ISNULL yields 0 when an item has no rows, which is how the finished product reads 0
        ' after deletion.
        Return New String() {C_BUHIN, C_BUHIN2, C_KANSEI}.Select(Function(h) CDec(Query("SELECT ISNULL(SUM(SUR), 0) FROM " & PI_Table & " WHERE KAISYA_CD = '0001' AND SOUKO_CD = '" & C_SOUKO & "' AND HIN_CD = '" & h & "'").Rows(0)(0))).ToArray()
    End Function

    <Fact>
    Public Sub A_finished_production_takes_its_parts_off_the_stock_and_a_change_or_delete_puts_them_back()
        Using f As New FRM_D61_001()
            f.Show()
            CType(FieldOf(f, "txtKanseihinCd"), Ctl_GcColorText).Text = C_KANSEI
            CallForm(f, "SubModeAdd_2")
            ' The state is Finish, so the start and end dates are filled as well.
            CType(FieldOf(f, "radPrdState_Finish"), RadioButton).Checked = True   '状況: 完成
            For Each ymd As String In {"txtYoteiYmd", "txtStartYmd", "txtEndYmd"}
                CType(FieldOf(f, ymd), Control).Text = C_DEN_YMD
            Next
            CType(FieldOf(f, "txtSoukoCd"), Control).Text = C_SOUKO
            SetCellStr(f, 0, 5, C_SOUKO)   'fldId.Z_SOUKO_CD
            SetCellStr(f, 4, 5, C_SOUKO)
            Assert.Equal("Ok ", Kousin(f, "DataInsert", True))
            '完成品 1 個 = 部品1 × 2、部品2 × 3 を在庫から引き、完成品 1 個を足す
            Assert.Equal(New Decimal() {98D, 97D, 1D}, Stock("R31_SOUKO_HIN"))

            Dim denNo As String = CStr(Query("SELECT DEN_NO FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = '" & C_KANSEI & "'").Rows(0)(0))
            OpenSlip(f, denNo, "Edit_1", "Edit_2")
            SetCell(f, 4, 13, 5D)   'fldId.Z_INSU: 部品2 を 5 個使用に
            Assert.Equal("Ok ", Kousin(f, "DataUpdate", True))
            ' Raising part 2 from 3 to 5 moves its stock from 97 to 95 while the other two stay
            ' the same.
            Assert.Equal(New Decimal() {98D, 95D, 1D}, Stock("R31_SOUKO_HIN"))

            OpenSlip(f, denNo, "Delete_1", "Delete_2")
            Dim old As ValueType = CType(FieldOf(f, "m_PrdOld"), ValueType)
            old.GetType().GetField("KousinSiji").SetValue(old, CLS_D61_Prd.enmKouSiji.Del)
            f.GetType().GetField("m_PrdOld", C_FLAGS).SetValue(f, old)
            Assert.Equal("Ok ", Kousin(f, "DataDelete", False))
            ' Deleting the finished slip returns all stock to the starting 100, 100 and 0.
            Assert.Equal(New Decimal() {100D, 100D, 0D}, Stock("R31_SOUKO_HIN"))
        End Using
    End Sub

    <Fact>
    Public Sub A_new_slip_without_a_finished_product_is_refused_by_the_form()
        Using f As New FRM_D61_001()
            f.Show()
            CType(FieldOf(f, "txtKanseihinCd"), Ctl_GcColorText).Text = ""
            Dim args() As Object = {Nothing, ""}
            ' ErrCheck_Add_1 returns its message at args(1).
            Assert.NotEqual(0, CInt(CallForm(f, "ErrCheck_Add_1", args)))
            Assert.Equal("完成品コードを入力して下さい。", CStr(args(1)))
        End Using
    End Sub

    ''' <summary>検索スレッドが終わり、完了処理で画面が使える状態に戻るまで待つ</summary>
    Private Shared Sub WaitSearch(ByVal f As Form)
        ' DoEvents lets the worker's completion handler run on the UI thread; the loop ends when
        ' the worker is idle and the form is enabled, or after 30 seconds, and then leaves the
        ' verdict to the caller's assertions.
        Dim bgw As BackgroundWorker = CType(FieldOf(f, "bgwKnsk"), BackgroundWorker)
        Dim limit As DateTime = Now.AddSeconds(30)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While (bgw.IsBusy OrElse Not f.Enabled) AndAlso Now < limit
        ' One more pass handles events queued by the completion handler.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Slips_are_found_by_the_search_dialog()
        Dim cls As New CLS_D61_Prd(FK01.gcnnMain)
        Dim msg As String = "", wrn As String = ""
        For i As Integer = 1 To 2
            Dim slip As CLS_D61_Prd.gtypPrdHd = NewSlip(0)
            ' Two slips for the finished product are registered directly through the class, so the
            ' dialog should list both.
            Assert.True(cls.InsertOneDenpyo(slip, FK01.gcnnMain.GetSvrTime(), True, msg, wrn, True) = 0, msg)
        Next
        '生産入力の F4(伝票No)が開く生産検索画面で、完成品を条件に検索
        Dim cond As New FK03PRD.gtypFK03PRDInitialCond
        cond.Default_LogData = FK03PRD.genmFK03PRDInitialCond_LogData.OutOfUse
        '呼出元(生産入力)の画面名で列幅・位置を保存するので、同名の親画面を立てる
        Using owner As New Form With {.Name = "FRM_D61_001"}, f As New FRM_FK03_PRD(cond)
            owner.Show()
            f.Show(owner)   '開いた時点で既定の条件で検索(検索スレッド)が走る
            ' The search started by opening must end before the conditions are changed, or the new
            ' search could overlap it.
            WaitSearch(f)
            CType(FieldOf(f, "txtKanseihinCd"), Control).Text = C_KANSEI
            ' The from-date is cleared so the search is not limited by it.
            CType(FieldOf(f, "txtDenYmd_Fr"), Control).Text = ""
            CallForm(f, "btnSearch_Click", Nothing, EventArgs.Empty)
            WaitSearch(f)
            Assert.Equal(2, CType(FieldOf(f, "spd1_Main"), FarPoint.Win.Spread.SheetView).RowCount)
        End Using
    End Sub
    ''' <summary>この out/ の FkHb_DL61.exe を「生産即伝」で動かしているプロセス(コマンドラインは /proc から)</summary>
    Private Shared Function Dl61Started() As List(Of Process)
        ' Finds processes by reading /proc/<pid>/cmdline, whose arguments are NUL-separated and
        ' become spaces here; this works only where /proc exists, and processes that cannot be
        ' read are skipped.
        Dim exe As String = IO.Path.Combine(ProgramRunner.RootDir, "Bin", "FkHb_DL61.exe")
        Dim lst As New List(Of Process)
        For Each p As Process In Process.GetProcesses()
            Try
                Dim cmd As String = IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").Replace(ChrW(0), " ")
                ' A process matches only when its command line has this exe path and the mode
                ' argument with a space on each side.
                If cmd.Contains(exe) AndAlso cmd.Contains(" 生産即伝 ") Then lst.Add(p)
            Catch ex As Exception
            End Try
        Next
        Return lst
    End Function

    <Fact>
    Public Sub The_production_sheet_box_starts_DL61_with_the_new_slip_only_when_ticked()
        Dim keep As String = FK01.gstrExeDirNm
        Dim msg As String = ""
        ' Points the form at Bin so it starts the exe from there; FncClear_PGID runs before and
        ' after, and the directory is restored in Finally.
        FK01.gstrExeDirNm = IO.Path.Combine(ProgramRunner.RootDir, "Bin")
        FK01.FK01_FncClear_PGID("DL61", msg)
        Try
            Using f As New FRM_D61_001()
                f.Show()
                ' The unticked round runs first, so when the ticked round finds a process, it was
                ' started by that round.
                For Each tick As Boolean In {False, True}
                    CType(FieldOf(f, "txtKanseihinCd"), Ctl_GcColorText).Text = C_KANSEI
                    CallForm(f, "SubModeAdd_2")
                    CType(FieldOf(f, "txtYoteiYmd"), Control).Text = C_DEN_YMD
                    CType(FieldOf(f, "txtSoukoCd"), Control).Text = C_SOUKO
                    SetCellStr(f, 0, 5, C_SOUKO)   'fldId.Z_SOUKO_CD
                    SetCellStr(f, 4, 5, C_SOUKO)
                    CType(FieldOf(f, "chkSokuden_PrdSiji"), CheckBox).Checked = tick   '即伝: 生産指示書
                    CallForm(f, "SubF5Syori")      'F5(更新): 登録は裏のスレッド、終わると AfterBgwKousin
                    Dim bgw As BackgroundWorker = CType(FieldOf(f, "bgwKousin"), BackgroundWorker)
                    Dim limit As DateTime = Now.AddSeconds(60)
                    ' Waits for the save to finish and the form to come back, but stops early once
                    ' a DL61 process appears, since that process keeps the form waiting.
                    Do While (bgw.IsBusy OrElse Not f.Enabled) AndAlso Dl61Started().Count = 0 AndAlso Now < limit
                        Application.DoEvents()
                        Threading.Thread.Sleep(50)
                    Loop
                    ' The highest data number for the finished product is the slip just
                    ' registered.
                    Dim dataNo As Integer = CInt(Query("SELECT MAX(DATA_NO) FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = '" & C_KANSEI & "'").Rows(0)(0))
                    Dim started As List(Of Process) = Dl61Started()
                    If tick Then
                        Assert.Single(started)
                        ' The command line must end with the mode argument followed by the new
                        ' data number.
                        Assert.EndsWith(" 生産即伝 " & dataNo, IO.File.ReadAllText("/proc/" & started(0).Id & "/cmdline").Replace(ChrW(0), " ").TrimEnd())
                        started(0).Kill()   '生産票の終了を待つ裏のスレッドが終わり、画面が戻る
                        ' After the kill, the form is expected to finish bgwKick and become
                        ' enabled again.
                        Do While (CType(FieldOf(f, "bgwKick"), BackgroundWorker).IsBusy OrElse Not f.Enabled) AndAlso Now < limit
                            Application.DoEvents()
                            Threading.Thread.Sleep(50)
                        Loop
                    Else
                        Assert.Empty(started)
                        Assert.False(CType(FieldOf(f, "bgwKick"), BackgroundWorker).IsBusy)
                    End If
                    ' Either way the form returns to Add_1 for the next entry.
                    Assert.Equal(ModeOf(f, "Add_1"), FieldOf(f, "m_Mode"))
                Next
            End Using
        Finally
            ' Stops any DL61 process still running, even after a failure.
            For Each p As Process In Dl61Started()
                p.Kill()
            Next
            FK01.FK01_FncClear_PGID("DL61", msg)
            FK01.gstrExeDirNm = keep
        End Try
    End Sub

    <Fact>
    Public Sub A_count_change_on_a_weight_priced_line_without_weight_calculation_prices_the_weight_in_the_grid()
        Using f As New FRM_D61_001()
            f.Show()
            CType(FieldOf(f, "txtKanseihinCd"), Ctl_GcColorText).Text = C_KANSEI
            CallForm(f, "SubModeAdd_2")
            '材料行: 重量計算なし(fldId 69 = 0)、重量単価("K")、重量 12.5 を入れてから員数・単価を入力
            SetCell(f, 0, 69, 0D)
            SetCellStr(f, 0, 15, "K")
            SetCell(f, 0, 14, 12.5D)
            SetCell(f, 0, 13, 3D)
            SetCell(f, 0, 16, 80D)
            Dim kbn As Type = f.GetType().GetNestedType("enmSpdOneMeisaiKbn", BindingFlags.NonPublic)
            CallForm(f, "SpdInput_On_Insu", 0, [Enum].Parse(kbn, "ZaiLine"))
            '金額(fldId 17) = 重量 12.5 × 単価 80
            Dim spdInfo As Object = FieldOf(f, "m_SpdInfo")
            ' Field 17 sits on row 0 plus its Dan, since it belongs to the first detail.
            Dim fld As Object = CType(spdInfo.GetType().GetField("Fld").GetValue(spdInfo), Array).GetValue(17)
            Assert.Equal(1000D, SpdComm.GetCellValue_Decimal(CType(FieldOf(f, "spd1_Main"), FarPoint.Win.Spread.SheetView),
                                                              CInt(fld.GetType().GetField("Dan").GetValue(fld)), CInt(fld.GetType().GetField("Retu").GetValue(fld))))
        End Using
    End Sub

    <Fact>
    Public Sub Two_lines_of_one_part_from_different_lots_check_each_lot_stock()
        Dim keep As FKDef.genmCheck3Type = FK01.gunyCHECK_ZAIKO
        '部品1 をもう 1 行(構成 3 行目)、ロット管理する。ロット A に 10 個、ロット B に 3 個の在庫
        FK01.gcnnMain.RunSql("INSERT INTO M66_KOUSEI_BD (KAISYA_CD, KANSEIHIN_CD, LINE_NO, HIN_CD, INSU) VALUES ('0001', '" & C_KANSEI & "', 3, '" & C_BUHIN & "', 1)", 0)
        FK01.gcnnMain.RunSql("UPDATE M52_HIN SET LOT_FL = 1 WHERE KAISYA_CD = '0001' AND HIN_CD = '" & C_BUHIN & "'", 0)
        ' Lot stock for part 1: TD61A with 10 and TD61B with 3, separate from the 100-unit fixture
        ' row.
        FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_BNR_CD, DENKU_CD, SUR, LOT_RENBAN, LOT_NO) VALUES " &
                             "('0001', '" & C_SOUKO & "', '" & C_BUHIN & "', '7', '711', 10, 990001, 'TD61A'), ('0001', '" & C_SOUKO & "', '" & C_BUHIN & "', '7', '711', 3, 990002, 'TD61B')", 0)
        Try
            FK01.gunyCHECK_ZAIKO = FKDef.genmCheck3Type.Err   '在庫不足はエラー(確認ダイアログなし)
            Using f As New FRM_D61_001()
                f.Show()
                CType(FieldOf(f, "txtKanseihinCd"), Ctl_GcColorText).Text = C_KANSEI
                CallForm(f, "SubModeAdd_2")
                CType(FieldOf(f, "txtYoteiYmd"), Control).Text = C_DEN_YMD
                CType(FieldOf(f, "txtSoukoCd"), Control).Text = C_SOUKO
                ' Sheet rows 0, 4 and 8 are the first rows of the three details.
                For Each r As Integer In {0, 4, 8}
                    SetCellStr(f, r, 5, C_SOUKO)   'fldId.Z_SOUKO_CD
                Next
                '1 行目: ロット A から 2 個、3 行目: ロット B から 5 個(在庫 3 個を超える)
                For Each ln As Object() In {New Object() {0, "TD61A", "990001", 2D}, New Object() {8, "TD61B", "990002", 5D}}
                    ' Row 0 takes 2 from lot A, within its 10; row 8 takes 5 from lot B, which
                    ' holds only 3, so only lot B falls short.
                    SetCell(f, CInt(ln(0)), 63, 1D)   'fldId.Hin_LOT_FL
                    SetCellStr(f, CInt(ln(0)), 1, CStr(ln(1)))   'fldId.LOT_NO
                    SetCellStr(f, CInt(ln(0)), 2, CStr(ln(2)))   'fldId.LOT_RENBAN
                    SetCell(f, CInt(ln(0)), 13, CDec(ln(3)))   'fldId.Z_INSU
                Next
                Dim msg() As Object = {""}
                Assert.True(CInt(CallForm(f, "ReadSpdToList", msg)) = 0, CStr(msg(0)))
                msg = {Nothing, -1, -1, ""}
                ' The shortage must be reported, and the message must name lot serial 990002.
                Assert.NotEqual(0, CInt(CallForm(f, "ErrCheck_2", msg)))
                Assert.Contains("LOT連番:990002", CStr(msg(3)))
            End Using
        Finally
            ' Cleanup removes the extra structure line, the lot flag's item and the lot stock
            ' through its deletes by finished product, item and warehouse.
            FK01.gunyCHECK_ZAIKO = keep
        End Try
    End Sub
End Class
