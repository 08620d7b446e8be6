Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' D41 入出庫入力: 入庫伝票を画面と同じ手順で登録・修正・削除する（StockEntryForm の EnterAddMode → SpdAddNewRow →
''' SpdInput_On_HinCd_Input → ReadSpdToList → ValidateSlip → ReadHdControlsToStruct → UpdateBdList → bgwKousin_DoWork、
''' 修正・削除は EnterEditMode で読み込んでから。private なので reflection で）。
''' </summary>
Public Class D41Tests
    Implements IDisposable

    ''' <summary>
    ''' Private instance members only, because every form method and field these tests reach is
    ''' private; CallForm, FieldOf and Kousin all look members up with these flags.
    ''' </summary>
    Private Const C_FLAGS As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
    ''' <summary>
    ''' Numbering row for slip class '7', read in the constructor and written back in Dispose, so
    ''' the counters return to their values from before the test whatever registration did to them.
    ''' </summary>
    Private m_SaveDataNo As Integer
    Private m_SaveEiqNo As Integer
    ''' <summary>
    ''' Field initializers run before the constructor body, so these capture the global settings
    ''' before New overwrites them; Dispose puts them back.
    ''' </summary>
    Private ReadOnly m_old As String() = {FK01.gstrPgID, FK01.gstrMyPgIniFullPath}
    Private ReadOnly m_oldAddParam As String() = FK01.gstrAddParam
    Private ReadOnly m_oldKyoka As Integer = FK01.glngKyokaKbn

    ''' <summary>
    ''' Fails the test with the connection's own error text when the statement does not return Ok,
    ''' so a seed that collides with leftover rows stops the test at once.
    ''' </summary>
    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    ''' <summary>
    ''' Fills a fresh DataSet and returns its first table; the callers index rows directly, so they
    ''' expect at least the rows they assert on.
    ''' </summary>
    Private Shared Function Query(ByVal PI_Sql As String) As DataTable
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return ds.Tables(0)
    End Function

    Public Sub New()
        ProgramRunner.InitFK01()
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "D41"
        FK01.gstrAddParam = New String() {}   '画面の Load が起動パラメータ(即時修正)を見る。メニューからの起動と同じく追加パラメータなし
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL   '担当者 9999 で起動したときと同じ全権限
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "D41Test.ini")
        ' Cleanup runs before the counters are read and the rows seeded, so rows left by an
        ' aborted earlier run cannot collide with the inserts below.
        Cleanup()
        Dim c03 As DataTable = Query("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '7'")
        m_SaveDataNo = CInt(c03.Rows(0)("DATA_NO"))
        m_SaveEiqNo = CInt(c03.Rows(0)("EIQ_NO"))
        Seed("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('0001', 'Z41', N'テスト倉庫')")
        Seed("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM2, SIYO_KBN, ZAIKO_YOUHI, LOT_FL) VALUES " &
             "('0001', 'TD41A', N'入出庫品Ａ', N'規格Ａ', 1, 1, 0), ('0001', 'TD41B', N'入出庫品Ｂ', N'規格Ｂ', 1, 1, 0)")
    End Sub

    ''' <summary>
    ''' Detail and log rows are found through the header's DATA_NO, so they are deleted before the
    ''' headers that the subquery needs. RunSql results are ignored here, so each delete is harmless
    ''' when nothing matches.
    ''' </summary>
    Private Sub Cleanup()
        Dim sel As String = "(SELECT DATA_NO FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND NYUSOUKO_CD = 'Z41')"
        For Each t As String In {"D42_NYUSYU_BD", "DR42_NYUSYU_BD_LOG", "DR41_NYUSYU_HD_LOG"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND DATA_NO IN " & sel)
        Next
        FK01.gcnnMain.RunSql("DELETE FROM DR42_NYUSYU_BD_LOG WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD41A', 'TD41B')")
        FK01.gcnnMain.RunSql("DELETE FROM DR41_NYUSYU_HD_LOG WHERE KAISYA_CD = '0001' AND NYUSOUKO_CD = 'Z41'")
        FK01.gcnnMain.RunSql("DELETE FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND NYUSOUKO_CD = 'Z41'")
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'Z41'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD41A', 'TD41B')")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'Z41'")
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance per test and disposes it afterwards, so this runs after every
    ''' test, even a failed one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        FK01.gstrPgID = m_old(0) : FK01.gstrMyPgIniFullPath = m_old(1) : FK01.gstrAddParam = m_oldAddParam
        FK01.glngKyokaKbn = m_oldKyoka
        FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_SaveDataNo & ", EIQ_NO = " & m_SaveEiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '7'")
    End Sub

    ''' <summary>
    ''' Through the ParamArray, a caller that passes its own Object array hands that same array to
    ''' Invoke, so values the method writes to ByRef parameters come back in it; Kousin reads
    ''' messages from msg(0) or msg(3) this way.
    ''' </summary>
    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, C_FLAGS).Invoke(f, args)
    End Function

    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        '画面の部品は WithEvents なので、フィールドは "_" + 名前
        Dim fi As FieldInfo = If(f.GetType().GetField(name, C_FLAGS), f.GetType().GetField("_" & name, C_FLAGS))
        Return fi.GetValue(f)
    End Function

    Private Shared Function Ctl(Of T)(ByVal f As Form, ByVal name As String) As T
        Return CType(FieldOf(f, name), T)
    End Function

    ''' <summary>
    ''' Returns a boxed value of the form's private nested enum MyMode, which compares equal to the
    ''' boxed m_Mode field and can be written back into it with SetValue.
    ''' </summary>
    Private Shared Function ModeOf(ByVal f As Form, ByVal name As String) As Object
        Return [Enum].Parse(f.GetType().GetNestedType("MyMode", BindingFlags.NonPublic), name)
    End Function

    Private Shared Sub SetCellStr(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer, ByVal PI_Val As String)
        Dim spdInfo As Object = FieldOf(f, "m_SpdInfo")
        Dim fld As Object = CType(spdInfo.GetType().GetField("Fld").GetValue(spdInfo), Array).GetValue(PI_Fld)
        SpdComm.SetCellValue_String(Ctl(Of FarPoint.Win.Spread.SheetView)(f, "spd1_Main"),
                                    PI_Row + CInt(fld.GetType().GetField("Dan").GetValue(fld)), CInt(fld.GetType().GetField("Retu").GetValue(fld)), PI_Val)
    End Sub

    ''' <summary>明細(行 = 先頭行)のセル(項目番号 n)</summary>
    Private Shared Sub SetCell(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer, ByVal PI_Val As Decimal)
        Dim spdInfo As Object = FieldOf(f, "m_SpdInfo")
        Dim fld As Object = CType(spdInfo.GetType().GetField("Fld").GetValue(spdInfo), Array).GetValue(PI_Fld)
        SpdComm.SetCellValue_Decimal(Ctl(Of FarPoint.Win.Spread.SheetView)(f, "spd1_Main"),
                                     PI_Row + CInt(fld.GetType().GetField("Dan").GetValue(fld)), CInt(fld.GetType().GetField("Retu").GetValue(fld)), PI_Val)
    End Sub

    ''' <summary>画面の F5(更新) と同じ読込・チェックの後、更新処理(bgwKousin_DoWork)を同じスレッドで実行して結果を返す</summary>
    Private Shared Function Kousin(ByVal f As Form, ByVal PI_TaskType As String, ByVal PI_ReadScreen As Boolean) As String
        ' Each message array has the shape of the method's parameters, and the ByRef error text is
        ' asserted after each call; ValidateSlip takes four arguments with the message last.
        Dim msg() As Object
        If PI_ReadScreen Then
            msg = {""}
            Assert.True(CInt(CallForm(f, "ReadSpdToList", msg)) = 0, CStr(msg(0)))
            msg = {Nothing, -1, -1, ""}
            Assert.True(CInt(CallForm(f, "ValidateSlip", msg)) = 0, CStr(msg(3)))
            ' The header is read into the structure before UpdateBdList builds the detail list
            ' from it.
            For Each step1 As String In {"ReadHdControlsToStruct", "UpdateBdList"}
                msg = {""}
                Assert.True(CInt(CallForm(f, step1, msg)) = 0, step1 & ": " & CStr(msg(0)))
            Next
        End If
        Dim fi As FieldInfo = f.GetType().GetField("m_BgKousin", C_FLAGS)
        '構造体は ValueType で持つ(Object だと VB が引数に渡すたびに箱を複製し、SetValue が効かない)
        Dim bg As ValueType = CType(fi.GetValue(f), ValueType)
        bg.GetType().GetMethod("Initialize").Invoke(bg, Nothing)
        ' The task type string is parsed into whatever enum type the TaskType field declares, so
        ' callers pass enum member names such as "DataInsert".
        bg.GetType().GetField("TaskType").SetValue(bg, [Enum].Parse(bg.GetType().GetField("TaskType").FieldType, PI_TaskType))
        bg.GetType().GetField("MntYmd").SetValue(bg, FK01.gcnnMain.GetSvrTime(False))
        fi.SetValue(f, bg)
        ' Runs the background worker body on the test thread, with a null sender and no argument;
        ' the form holds the outcome in m_BgKousin, so it is read back afterwards.
        CallForm(f, "bgwKousin_DoWork", Nothing, New DoWorkEventArgs(Nothing))
        bg = CType(fi.GetValue(f), ValueType)
        ' Returns Result's name, a space, then ErrMsg, so success with an empty message is exactly
        ' "Ok ".
        Return bg.GetType().GetField("Result").GetValue(bg).ToString() & " " & CStr(bg.GetType().GetField("ErrMsg").GetValue(bg))
    End Function

    <Fact>
    Public Sub Receipt_slip_is_registered_changed_and_deleted()
        Using f As Form = New StockEntryForm()
            ' Showing the form runs its Load handling, which the later calls depend on.
            f.Show()
            '追加: 処理区分 入庫処理、入庫倉庫 Z41、明細 2 行
            Ctl(Of Ctl_GcColorCombo)(f, "cboSyoriKbn").SelectedIndex = 1
            Ctl(Of Ctl_GcColorText)(f, "txtNyuSoukoCd").Text = "Z41"
            CallForm(f, "EnterAddMode")
            ' EnterAddMode moves the form from the header step to the detail step Add_2.
            Assert.Equal(ModeOf(f, "Add_2"), FieldOf(f, "m_Mode"))
            Dim spd As FarPoint.Win.Spread.SheetView = Ctl(Of FarPoint.Win.Spread.SheetView)(f, "spd1_Main")
            Dim hinCds() As String = {"TD41A", "TD41B"}
            For i As Integer = 0 To 1
                ' Detail line i starts at sheet row i * 2; a new row pair is added when that row
                ' would reach the sheet's last row.
                Dim row As Integer = i * 2
                If row >= spd.RowCount - 1 Then CallForm(f, "SpdAddNewRow", row)
                ' A hit fills FK02.gusrFK02_Hin, which the next call passes to the form as the
                ' item record.
                Assert.Equal(0, FK02.FK02_Search_Hin(hinCds(i), False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 1, 0, 0, 0, 0, 0, 0))
                '画面の CellUpdateFromEditor と同じく、商品コードのセルを書いてから品目情報を展開
                SetCellStr(f, row, 4, hinCds(i))
                CallForm(f, "SpdInput_On_HinCd_Input", row, FK02.gusrFK02_Hin, True)
                SetCell(f, row, 15, (i + 1) * 10D)   '入数
                SetCell(f, row, 19, (i + 1) * 10D)   '数量
            Next
            Assert.Equal("Ok ", Kousin(f, "DataInsert", True))

            Dim hd As DataTable = Query("SELECT DATA_NO, DEN_NO, DENKU_CD FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND NYUSOUKO_CD = 'Z41'")
            Assert.Equal(1, hd.Rows.Count)
            ' Trim drops any padding the column may hold before comparing the slip code.
            Assert.Equal("711", CStr(hd.Rows(0)("DENKU_CD")).Trim)
            Dim dataNo As Integer = CInt(hd.Rows(0)("DATA_NO"))
            Dim bd As DataTable = Query("SELECT HIN_CD, SUR FROM D42_NYUSYU_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo & " ORDER BY HIN_CD")
            Assert.Equal(New String() {"TD41A", "TD41B"}, bd.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("HIN_CD")).Trim).ToArray())
            Assert.Equal(20D, CDec(bd.Rows(1)("SUR")))

            '修正: 伝票No で読み込み、2 行目の数量を 25 に
            f.GetType().GetField("m_Mode", C_FLAGS).SetValue(f, ModeOf(f, "Edit_1"))
            With Ctl(Of Ctl_GcColorText)(f, "txtDenNo")
                .Text = CStr(hd.Rows(0)("DEN_NO"))
            End With
            CallForm(f, "EnterEditMode", ModeOf(f, "Edit_2"))
            Assert.Equal(ModeOf(f, "Edit_2"), FieldOf(f, "m_Mode"))
            ' Sheet row 2 is the second detail line, TD41B, so its quantity goes from 20 to 25.
            SetCell(f, 2, 19, 25D)
            Assert.Equal("Ok ", Kousin(f, "DataUpdate", True))
            Assert.Equal(25D, CDec(Query("SELECT SUR FROM D42_NYUSYU_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo & " AND HIN_CD = 'TD41B'").Rows(0)(0)))

            '削除: 読み込んだ伝票を削除
            f.GetType().GetField("m_Mode", C_FLAGS).SetValue(f, ModeOf(f, "Delete_1"))
            CallForm(f, "EnterEditMode", ModeOf(f, "Delete_2"))
            ' m_NskOld is a structure, so it is changed in a box and written back as a whole, as
            ' in Kousin.
            Dim old As ValueType = CType(FieldOf(f, "m_NskOld"), ValueType)
            old.GetType().GetField("KousinSiji").SetValue(old, CLS_D41_Nsk.enmKouSiji.Del)
            f.GetType().GetField("m_NskOld", C_FLAGS).SetValue(f, old)
            ' The screen is not read for a delete; the loaded old slip marked Del is what the
            ' update acts on.
            Assert.Equal("Ok ", Kousin(f, "DataDelete", False))
            Assert.Equal(0, Query("SELECT DATA_NO FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Slip_without_receiving_warehouse_is_refused()
        Using f As Form = New StockEntryForm()
            f.Show()
            Ctl(Of Ctl_GcColorCombo)(f, "cboSyoriKbn").SelectedIndex = 1
            Ctl(Of Ctl_GcColorText)(f, "txtNyuSoukoCd").Text = ""
            Dim args() As Object = {Nothing, ""}
            ' ErrCheck_Add_1 takes the control and message ByRef; with the warehouse empty it must
            ' return nonzero and set a message.
            Assert.NotEqual(0, CInt(CallForm(f, "ErrCheck_Add_1", args)))
            Assert.NotEqual("", CStr(args(1)))
        End Using
    End Sub

    <Fact>
    Public Sub Slip_search_dialog_lists_the_item_kinds()
        ' The constructor runs with a default search condition; a DialogResult other than Abort
        ' shows it did not give up while setting up.
        Using f As New SlipSearchForm(New SlipLookup.gtypFK03NskInitialCond)
            Assert.NotEqual(DialogResult.Abort, f.DialogResult)
            Assert.True(f.cboHinSyu.Items.Count > 1)
        End Using
    End Sub

    <Fact>
    Public Sub Item_unit_weight_is_kept_and_weighs_the_receipt_under_the_start_rounding_method()
        '丸め計算方式は開始データのまま（0: 四捨五入、JIS ではない）。重量数量（4）の商品Ａは商品マスタの単位重量 2.5 を持つ
        Seed("UPDATE M52_HIN SET JUR_KEI_FL = 4, TANI_JUR = 2.5 WHERE KAISYA_CD = '0001' AND HIN_CD = 'TD41A'")
        Using f As Form = New StockEntryForm()
            f.Show()
            Ctl(Of Ctl_GcColorCombo)(f, "cboSyoriKbn").SelectedIndex = 1
            Ctl(Of Ctl_GcColorText)(f, "txtNyuSoukoCd").Text = "Z41"
            CallForm(f, "EnterAddMode")
            Assert.Equal(0, FK02.FK02_Search_Hin("TD41A", False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 1, 0, 0, 0, 0, 0, 0))
            SetCellStr(f, 0, 4, "TD41A")
            CallForm(f, "SpdInput_On_HinCd_Input", 0, FK02.gusrFK02_Hin, True)
            '入数 10 を入力（画面のセル入力と同じく SpdInput_On_Insu が重量と数量を計算）
            SetCell(f, 0, 15, 10D)
            ' Writing a cell through SpdComm raises none of the sheet's edit events, so the
            ' quantity handler is called by hand.
            CallForm(f, "SpdInput_On_Insu", 0, True)
            Assert.Equal("Ok ", Kousin(f, "DataInsert", True))
        End Using
        '単位重量はマスタの 2.5、重量は 10 × 2.5
        Dim bd As DataTable = Query("SELECT TANI_JUR, JUR FROM D42_NYUSYU_BD WHERE KAISYA_CD = '0001' AND HIN_CD = 'TD41A' AND DATA_NO IN " &
                                    "(SELECT DATA_NO FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND NYUSOUKO_CD = 'Z41')")
        Assert.Equal(1, bd.Rows.Count)
        Assert.Equal(2.5D, CDec(bd.Rows(0)("TANI_JUR")))
        Assert.Equal(25D, CDec(bd.Rows(0)("JUR")))
    End Sub
End Class
