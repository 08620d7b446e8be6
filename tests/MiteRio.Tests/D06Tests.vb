Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' D06 受注入力: 受注伝票の登録・読込・削除を、FRM_D06_001 (OrderInputForm) と同じ呼び方で共有クラス CLS_D06_Jyu から
''' (bgwKousin_DoWork .34 の InsertOneDenpyo / DeleteOneDenpyo、読込 .14 の GetOneDenpyo)。
''' </summary>
Public Class D06Tests
    Implements IDisposable

    ''' <summary>
    ''' This instance is built on the shared connection, in the same way the order form builds it.
    ''' </summary>
    Private ReadOnly m_Cls As CLS_D06_Jyu
    Private m_C03DataNo As Integer = -1
    Private m_C03EiqNo As Integer
    ''' <summary>
    ''' Today's date in yyyyMMdd is used as both the order date and the delivery date of every slip
    ''' this class builds.
    ''' </summary>
    Private ReadOnly m_Ymd As String = Format(Now, "yyyyMMdd")

    ''' <summary>
    ''' This runs before each fact. It removes leftovers first, saves numbering division '4' for
    ''' Dispose to restore, then seeds one test customer.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '採番(受注 4)の現在値を控え、Dispose で戻す
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '4'", ds, "")
        m_C03DataNo = CInt(ds.Tables(0).Rows(0)("DATA_NO"))
        m_C03EiqNo = CInt(ds.Tables(0).Rows(0)("EIQ_NO"))
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM, SEQSK_CD) VALUES ('0001', 'TD06T', N'テスト得意', 'TD06T')")
        m_Cls = New CLS_D06_Jyu(FK01.gcnnMain)   '画面 (.5.designer) と同じ
    End Sub

    ''' <summary>
    ''' Body rows are deleted through the headers before the headers themselves. Log bodies are
    ''' deleted through the log headers before those are removed.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO IN (SELECT JDATA_NO FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06T')")
        FK01.gcnnMain.RunSql("DELETE FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06T'")
        FK01.gcnnMain.RunSql("DELETE FROM DR07_JYU_BD_LOG WHERE KAISYA_CD = '0001' AND JDATA_NO IN (SELECT JDATA_NO FROM DR06_JYU_HD_LOG WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06T')")
        FK01.gcnnMain.RunSql("DELETE FROM DR06_JYU_HD_LOG WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06T'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06T'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If m_C03DataNo >= 0 Then
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_C03DataNo & ", EIQ_NO = " & m_C03EiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '4'")
        End If
    End Sub

    ''' <summary>画面 (m_JyuNew) と同じく、ヘッダーと２明細を組み立てる</summary>
    Private Function NewDenpyo() As CLS_D06_Jyu.gtypJyuHd
        Dim hd As New CLS_D06_Jyu.gtypJyuHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.DEN_YMD = m_Ymd : hd.NOUKI_YMD = m_Ymd
        hd.TOKSK_CD = "TD06T" : hd.SEQSK_CD = "TD06T" : hd.TAN_CD = "9999" : hd.INPMAN = "9999"
        hd.IsGetNewDenNo = True
        hd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Add
        For i As Integer = 1 To 2
            Dim bd As New CLS_D06_Jyu.gtypJyuBd
            bd.Initialize()
            bd.JMEI_SEQ = i : bd.LINE_NO = i
            bd.HIN_CD = If(i = 1, "TD06HINA", "TD06HINB") : bd.HIN_NM1 = If(i = 1, "テスト品A", "テスト品B")
            bd.SUR = i : bd.TANKA = 100 : bd.KIN = 100 * i
            bd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub An_order_is_registered_read_and_deleted()
        Dim msg As String = "", wrn As String = ""
        Dim hd As CLS_D06_Jyu.gtypJyuHd = NewDenpyo()
        '登録 (bgKousinType.DataInsert)
        Assert.True(m_Cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn, False) = 0, msg)
        Assert.True(hd.JDATA_NO > 0)
        '読込 (伝票№読み込み)
        Dim old As New CLS_D06_Jyu.gtypJyuHd
        old.Initialize()
        Assert.True(m_Cls.GetOneDenpyo(hd.JDATA_NO, old, msg, False, Nothing) = Com01Def.C_OK, msg)
        Assert.Equal("TD06T", old.TOKSK_CD.Trim())
        Assert.Equal(hd.JYU_NO.Trim(), old.JYU_NO.Trim())
        Assert.Equal(2, old.Bd.Count)
        Assert.Equal("TD06HINB", old.Bd(1).HIN_CD.Trim())
        '削除 (bgKousinType.DataDelete: 読んだ m_JyuOld から)
        old.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del
        Assert.True(m_Cls.DeleteOneDenpyo(old, FK01.gcnnMain.GetSvrTime(False), True, msg, False) = 0, msg)
        Dim ds As DataSet = Nothing
        ' No body rows may remain for the deleted data number.
        FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) AS CNT FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO = " & hd.JDATA_NO, ds, "")
        Assert.Equal(0, CInt(ds.Tables(0).Rows(0)("CNT")))
    End Sub

    <Fact>
    Public Sub Reading_a_missing_order_gives_no_data()
        '画面は C_ERR_NODATA (15) で「入力された受注Noは存在しません。」とする
        Dim msg As String = ""
        Dim hd As New CLS_D06_Jyu.gtypJyuHd
        hd.Initialize()
        ' -9064 is a data number that no slip has, so the read must report no data.
        Assert.Equal(Com01Def.C_ERR_NODATA, m_Cls.GetOneDenpyo(-9064, hd, msg, False, Nothing))
    End Sub
End Class

''' <summary>
''' D06 受注入力の画面のジョブ: 受注伝票を画面と同じ手順で登録・修正・削除する（OrderInputForm の得意先入力 → SubModeAdd_2 →
''' SpdAddNewRow → SpdInput_On_HinCd_Input / SpdInput_On_Insu / SpdInput_On_Tanka → F5 の ReadSpdToList → ErrCheck_2 →
''' ReadHdControlsToStruct → UpdateBdList → bgwKousin_DoWork、修正・削除は受注Noから SubModeEdit_2 で読み込んでから。private なので reflection で）。
''' </summary>
Public Class D06JobTests
    Implements IDisposable

    ''' <summary>
    ''' Only non-public instance members are found, so CallForm here cannot reach public methods,
    ''' unlike the D01 helper.
    ''' </summary>
    Private Const C_FLAGS As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
    Private m_SaveDataNo As Integer
    Private m_SaveEiqNo As Integer
    ''' <summary>
    ''' Field initializers run before the constructor body changes these globals, so the values
    ''' saved here are the ones Dispose puts back.
    ''' </summary>
    Private ReadOnly m_old As String() = {FK01.gstrPgID, FK01.gstrMyPgIniFullPath}
    Private ReadOnly m_oldAddParam As String() = FK01.gstrAddParam
    Private ReadOnly m_oldKyoka As Integer = FK01.glngKyokaKbn

    ''' <summary>
    ''' Fails the test with the connection's error text when a seed statement does not return Ok.
    ''' </summary>
    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    ''' <summary>
    ''' The result code is not checked, so a failed query shows up later as a missing table or row.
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
        FK01.gstrPgID = "D06"
        FK01.gstrAddParam = New String() {}
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL
        ' Points the program's INI file at a path under the test root's Temp folder.
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "D06Test.ini")
        Cleanup()
        Dim c03 As DataTable = Query("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '4'")
        m_SaveDataNo = CInt(c03.Rows(0)("DATA_NO"))
        m_SaveEiqNo = CInt(c03.Rows(0)("EIQ_NO"))
        Seed("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SEQSK_CD, EIG_TNT_CD, GENKAKE_FL, TAX_PROC_FL, SIYO_KBN) " &
             "VALUES ('0001', 'TD06J', N'受注テスト得意先', N'受注テスト', 'TD06J', '9999', 1, 1, 1)")
        ' Both items use the same kind code and tax code, with price division 'T'. They are the
        ' items the form test types into the grid.
        Seed("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM2, SIYO_KBN, HIN_SYU_CD_JYU, KAZEI_URICD, TANKA_KBN, G_TANKA_KBN, SUR_HGEN_TNK_NUKI) VALUES " &
             "('0001', 'TD06JA', N'受注品Ａ', N'規格Ａ', 1, '001', '001', 'T', 'T', 60), ('0001', 'TD06JB', N'受注品Ｂ', N'規格Ｂ', 1, '001', '001', 'T', 'T', 80)")
    End Sub

    Private Sub Cleanup()
        Dim sel As String = "(SELECT JDATA_NO FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06J')"
        FK01.gcnnMain.RunSql("DELETE FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO IN " & sel)
        FK01.gcnnMain.RunSql("DELETE FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06J'")
        FK01.gcnnMain.RunSql("DELETE FROM DR07_JYU_BD_LOG WHERE KAISYA_CD = '0001' AND JDATA_NO IN (SELECT JDATA_NO FROM DR06_JYU_HD_LOG WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06J')")
        FK01.gcnnMain.RunSql("DELETE FROM DR06_JYU_HD_LOG WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06J'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD06JA', 'TD06JB')")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06J'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        FK01.gstrPgID = m_old(0) : FK01.gstrMyPgIniFullPath = m_old(1) : FK01.gstrAddParam = m_oldAddParam
        FK01.glngKyokaKbn = m_oldKyoka
        FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_SaveDataNo & ", EIQ_NO = " & m_SaveEiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '4'")
    End Sub

    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, C_FLAGS).Invoke(f, args)
    End Function

    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        ' Tries the exact name first, then the same name with a leading underscore, under which
        ' the form keeps some members. If neither exists the result is a NullReferenceException.
        Dim fi As FieldInfo = If(f.GetType().GetField(name, C_FLAGS), f.GetType().GetField("_" & name, C_FLAGS))
        Return fi.GetValue(f)
    End Function

    Private Shared Function Ctl(Of T)(ByVal f As Form, ByVal name As String) As T
        Return CType(FieldOf(f, name), T)
    End Function

    Private Shared Function ModeOf(ByVal f As Form, ByVal name As String) As Object
        Return [Enum].Parse(f.GetType().GetNestedType("MyMode", BindingFlags.NonPublic), name)
    End Function

    ''' <summary>明細(行 = 先頭行)の項目 n のセル位置</summary>
    Private Shared Sub CellOf(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer, ByRef PO_Row As Integer, ByRef PO_Col As Integer)
        ' m_SpdInfo.Fld is indexed by field number. Each entry holds Dan, the row inside a line,
        ' and Retu, the column. Example: a field with Dan 1 on the line that starts at row 3 maps
        ' to row 4.
        Dim spdInfo As Object = FieldOf(f, "m_SpdInfo")
        Dim fld As Object = CType(spdInfo.GetType().GetField("Fld").GetValue(spdInfo), Array).GetValue(PI_Fld)
        PO_Row = PI_Row + CInt(fld.GetType().GetField("Dan").GetValue(fld))
        PO_Col = CInt(fld.GetType().GetField("Retu").GetValue(fld))
    End Sub

    Private Shared Sub SetCell(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer, ByVal PI_Val As Object)
        Dim r As Integer, c As Integer
        CellOf(f, PI_Row, PI_Fld, r, c)
        Dim spd As FarPoint.Win.Spread.SheetView = Ctl(Of FarPoint.Win.Spread.SheetView)(f, "spd1_Main")
        ' Strings go through the string setter. Every other value is converted with CDec, so only
        ' numeric values may be passed.
        If TypeOf PI_Val Is String Then
            SpdComm.SetCellValue_String(spd, r, c, CStr(PI_Val))
        Else
            SpdComm.SetCellValue_Decimal(spd, r, c, CDec(PI_Val))
        End If
    End Sub

    Private Shared Function GetCellDec(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer) As Decimal
        Dim r As Integer, c As Integer
        CellOf(f, PI_Row, PI_Fld, r, c)
        Return SpdComm.GetCellValue_Decimal(Ctl(Of FarPoint.Win.Spread.SheetView)(f, "spd1_Main"), r, c)
    End Function

    Private Shared Function GetCellStr(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer) As String
        Dim r As Integer, c As Integer
        CellOf(f, PI_Row, PI_Fld, r, c)
        Return SpdComm.GetCellValue_String(Ctl(Of FarPoint.Win.Spread.SheetView)(f, "spd1_Main"), r, c)
    End Function

    ''' <summary>F5(更新)と同じ読込・チェックの後、更新処理(bgwKousin_DoWork)を同じスレッドで実行して結果を返す</summary>
    Private Shared Function Kousin(ByVal f As Form, ByVal PI_TaskType As String, ByVal PI_ReadScreen As Boolean) As String
        ' With PI_ReadScreen set, the four screen steps run in F5 order and each must return 0.
        ' ErrCheck_2 takes four arguments, with its message last. The other steps put their
        ' message in the only argument.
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
        Dim bg As ValueType = CType(fi.GetValue(f), ValueType)
        ' The enum type is taken from the TaskType field itself, so the caller passes just the
        ' member name, such as "DataInsert".
        bg.GetType().GetField("TaskType").SetValue(bg, [Enum].Parse(bg.GetType().GetField("TaskType").FieldType, PI_TaskType))
        bg.GetType().GetField("MntYmd").SetValue(bg, FK01.gcnnMain.GetSvrTime(False))
        ' ErrMsg is cleared so the returned string shows only this run's message, which means "Ok
        ' " on success.
        bg.GetType().GetField("ErrMsg").SetValue(bg, "")
        fi.SetValue(f, bg)
        ' DoWork runs on the test thread with a fresh event argument. Result is then read from a
        ' new copy of the field, which the worker has updated.
        CallForm(f, "bgwKousin_DoWork", Nothing, New DoWorkEventArgs(Nothing))
        bg = CType(fi.GetValue(f), ValueType)
        Return bg.GetType().GetField("Result").GetValue(bg).ToString() & " " & CStr(bg.GetType().GetField("ErrMsg").GetValue(bg))
    End Function

    ''' <summary>受注Noを入れて修正/削除の読込み（受注Noの Validating が JDATA_NO を解決してから SubModeEdit_2）</summary>
    Private Shared Sub LoadByJyuNo(ByVal f As Form, ByVal PI_JyuNo As String, ByVal PI_Mode1 As String, ByVal PI_Mode2 As String)
        ' m_Mode is set straight to the first edit or delete mode instead of going through the
        ' mode method, so the number box is handled as it is in that mode.
        f.GetType().GetField("m_Mode", C_FLAGS).SetValue(f, ModeOf(f, PI_Mode1))
        Dim box As Object = FieldOf(f, "OrderNoEditor")
        ' The number box is driven by late-bound CallByName, which needs only the property names
        ' and not the control's type.
        CallByName(box, "Text", CallType.Let, PI_JyuNo)
        CallByName(box, "Modified", CallType.Let, True)
        CallForm(f, "txtJyuNo_Validating", box, New CancelEventArgs())
        CallForm(f, "SubModeEdit_2", ModeOf(f, PI_Mode2))
        Assert.Equal(ModeOf(f, PI_Mode2), FieldOf(f, "m_Mode"))
    End Sub

    <Fact>
    Public Sub Order_slip_is_registered_changed_and_deleted()
        Using f As Form = New OrderInputForm()
            f.Show()
            '新規: 得意先 TD06J → 明細入力へ
            Dim tokskBox As Object = FieldOf(f, "txtTokskCd")
            CallByName(tokskBox, "Text", CallType.Let, "TD06J")
            CallByName(tokskBox, "Modified", CallType.Let, True)
            CallForm(f, "txtTokskCd_Validating", tokskBox, New CancelEventArgs())
            CallForm(f, "SubModeAdd_2")
            ' This check shows the customer validated and the form moved on to line entry.
            Assert.Equal(ModeOf(f, "Add2"), FieldOf(f, "m_Mode"))
            '納期（必須）は受注日と同じ日
            CallByName(FieldOf(f, "txtNoukiYmd"), "Text", CallType.Let, CallByName(FieldOf(f, "txtDenYmd"), "Text", CallType.Get))
            Dim spd As FarPoint.Win.Spread.SheetView = Ctl(Of FarPoint.Win.Spread.SheetView)(f, "spd1_Main")
            Dim danSuu As Integer = 3
            Dim hinCds() As String = {"TD06JA", "TD06JB"}
            For i As Integer = 0 To 1
                Dim row As Integer = i * danSuu
                ' A row is added when the line would start closer than danSuu rows to the end of
                ' the sheet. For example, with RowCount 3, the second line at row 3 is past 0, so
                ' SpdAddNewRow runs.
                If row > spd.RowCount - danSuu Then CallForm(f, "SpdAddNewRow", row)
                ' The search fills FK02.gusrFK02_Hin with the item, and that record is passed to
                ' the product code handler next.
                Assert.Equal(0, FK02.FK02_Search_Hin(hinCds(i), False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0))
                ' SetCell only writes the value. Each handler call after it runs the reaction a
                ' user's edit would trigger, such as the amount calculation.
                SetCell(f, row, 4, hinCds(i))   '商品コード
                CallForm(f, "SpdInput_On_HinCd_Input", row, FK02.gusrFK02_Hin, True)
                SetCell(f, row, 20, (i + 1) * 10D)   '員数
                CallForm(f, "SpdInput_On_Insu", row, True)
                SetCell(f, row, 34, 100D)   '受注単価
                CallForm(f, "SpdInput_On_Tanka", row, True)
                ' The amount is quantity times price: 10 × 100 = 1000 for the first line and 20 ×
                ' 100 = 2000 for the second.
                Assert.Equal((i + 1) * 1000D, GetCellDec(f, row, 35))   '受注金額
            Next
            Assert.Equal("Ok ", Kousin(f, "DataInsert", True))

            Dim hd As DataTable = Query("SELECT JDATA_NO, JYU_NO FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06J'")
            Assert.Equal(1, hd.Rows.Count)
            Dim jDataNo As Integer = CInt(hd.Rows(0)("JDATA_NO"))
            ' Rows with an empty item code are left out, so only the two typed lines are compared,
            ' sorted by code.
            Dim bd As DataTable = Query("SELECT HIN_CD, SUR, TANKA, KIN FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO = " & jDataNo & " AND HIN_CD <> '' ORDER BY HIN_CD")
            Assert.Equal(New String() {"TD06JA", "TD06JB"}, bd.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("HIN_CD")).Trim).ToArray())
            Assert.Equal(2000D, CDec(bd.Rows(1)("KIN")))

            '修正: 受注Noで読み込み、2 行目の単価を 150 に
            LoadByJyuNo(f, CStr(hd.Rows(0)("JYU_NO")).Trim, "Edit2", "Edit3")
            Assert.Equal("TD06JB", GetCellStr(f, danSuu, 4).Trim)
            SetCell(f, danSuu, 34, 150D)
            CallForm(f, "SpdInput_On_Tanka", danSuu, True)
            Assert.Equal("Ok ", Kousin(f, "DataUpdate", True))
            ' 20 × 150 = 3000 for the changed second line.
            Assert.Equal(3000D, CDec(Query("SELECT KIN FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO = " & jDataNo & " AND HIN_CD = 'TD06JB'").Rows(0)(0)))

            '削除: 読み込んだ伝票を削除（SubDataDelete と同じく m_JyuOld を削除指示にして）
            LoadByJyuNo(f, CStr(hd.Rows(0)("JYU_NO")).Trim, "Delete2", "Delete_2")
            Dim old As ValueType = CType(FieldOf(f, "m_JyuOld"), ValueType)
            old.GetType().GetField("KousinSiji").SetValue(old, CLS_D06_Jyu.enmKouSiji.Del)
            f.GetType().GetField("m_JyuOld", C_FLAGS).SetValue(f, old)
            Assert.Equal("Ok ", Kousin(f, "DataDelete", False))
            Assert.Equal(0, Query("SELECT JDATA_NO FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND JDATA_NO = " & jDataNo).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub A_size_change_keeps_the_price_of_an_expense_line()
        Using f As Form = New OrderInputForm()
            f.Show()
            Dim tokskBox As Object = FieldOf(f, "txtTokskCd")
            CallByName(tokskBox, "Text", CallType.Let, "TD06J")
            CallByName(tokskBox, "Modified", CallType.Let, True)
            CallForm(f, "txtTokskCd_Validating", tokskBox, New CancelEventArgs())
            CallForm(f, "SubModeAdd_2")
            Assert.Equal(0, FK02.FK02_Search_Hin("TD06JA", False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0))
            SetCell(f, 0, 4, "TD06JA")
            CallForm(f, "SpdInput_On_HinCd_Input", 0, FK02.gusrFK02_Hin, True)
            SetCell(f, 0, 47, "413")   '伝区: 掛受注経費
            CallForm(f, "SpdInput_On_Denku", 0, True)
            SetCell(f, 0, 20, 10D)
            CallForm(f, "SpdInput_On_Insu", 0, True)
            SetCell(f, 0, 34, 100D)
            CallForm(f, "SpdInput_On_Tanka", 0, True)
            SetCell(f, 0, 7, 5D)   '寸法
            ' The size handler takes one more Boolean argument than the other line handlers.
            CallForm(f, "SpdInput_On_Sunpou", 0, True, False)
            Assert.Equal(100D, GetCellDec(f, 0, 34))
            Assert.Equal(1000D, GetCellDec(f, 0, 35))
        End Using
    End Sub

    <Fact>
    Public Sub Slip_without_customer_is_refused()
        Using f As Form = New OrderInputForm()
            f.Show()
            CallByName(FieldOf(f, "txtTokskCd"), "Text", CallType.Let, "")
            Dim args() As Object = {Nothing, ""}
            ' Only a nonzero result is required here. The message text uses full-width katakana,
            ' unlike the D01 form's message.
            Assert.NotEqual(0, CInt(CallForm(f, "ErrCheck_Add_1", args)))
            Assert.Equal("得意先コードを入力して下さい。", CStr(args(1)))
        End Using
    End Sub
End Class
