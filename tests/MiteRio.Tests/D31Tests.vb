Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' D31 仕入入力: 仕入伝票の登録・読込・削除と、登録時のチェック(CLS_D31_Sir、FRM_D31_001 のワーカー
''' bgwKousin_DoWork (.50) / 読込 .18 と同じ呼び方)
''' </summary>
Public Class D31Tests
    Implements IDisposable

    ''' <summary>
    ''' Supplier code and payee code of every seeded slip. Cleanup and the ledger deletes key on it.
    ''' </summary>
    Private Const C_SIRSK As String = "TD31S"
    ''' <summary>
    ''' Created at the end of the constructor, after the fixtures exist, and shared by the
    ''' class-level calls in the facts.
    ''' </summary>
    Private ReadOnly m_Cls As CLS_D31_Sir
    ''' <summary>
    ''' The value -1 means the numbering row was not read yet. Dispose restores C03_SAIBANOYA only
    ''' once a real value has been saved.
    ''' </summary>
    Private m_C03DataNo As Integer = -1
    Private m_C03EiqNo As Integer
    ''' <summary>
    ''' Today's date, taken when the instance is constructed and used for the slip, delivery,
    ''' closing and price dates.
    ''' </summary>
    Private ReadOnly m_Ymd As String = Format(Now, "yyyyMMdd")

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '採番(仕入 1)の現在値を控え、Dispose で戻す
        Dim ds As DataSet = Nothing
        ' Saves the current numbers for slip class '1'. The inserts in the facts advance them, and
        ' Dispose writes them back. If this row is missing, Rows(0) throws and every fact fails
        ' here.
        FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '1'", ds, "")
        m_C03DataNo = CInt(ds.Tables(0).Rows(0)("DATA_NO"))
        m_C03EiqNo = CInt(ds.Tables(0).Rows(0)("EIQ_NO"))
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM, SIHSK_CD, SIYO_KBN, SIME_YMD1, GENKAKE_FL) VALUES ('0001', '" & C_SIRSK & "', N'テスト仕入先', N'テスト仕入先', '" & C_SIRSK & "', 1, 99, 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES ('0001', 'TD31', N'テスト倉庫', N'テスト倉庫')")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TD31HINA', N'テスト品A', 1), ('0001', 'TD31HINB', N'テスト品B', 1)")
        '仕入の課税区分 (db/50_D31.sql の行。まだ無ければテストの間だけ置く)
        ds = Nothing
        ' The tax code 101 rows are added only when absent. m_KazeiAdded records this so Dispose
        ' removes only rows it created.
        FK01.gcnnMain.ExecuteAdapter("SELECT KAZEI FROM M01_KAZEI_HD WHERE KAZEI = '101'", ds, "")
        If ds.Tables(0).Rows.Count = 0 Then
            m_KazeiAdded = True
            FK01.gcnnMain.RunSql("INSERT INTO M01_KAZEI_HD (KAZEI, HUKBN, KAZEI_NM, KAZEI_RM, SIKBN, SIYO_KBN, ZEIBUN, ZEIRIT_KBN, INPMAN) VALUES ('101', 1, N'課税仕入10%', N'仕10', 1, 1, 2, '01', '9999')")
            FK01.gcnnMain.RunSql("INSERT INTO M01_KAZEI_BD (END_YMD, KAZEI, SEKOU, TIHOURT, ZEIRIT, INPMAN) VALUES ('99991231', '101', '20191001', 0, 10, '9999')")
        End If
        ' Constructing CLS_D31_Sir last means it never sees a half-seeded database.
        m_Cls = New CLS_D31_Sir(FK01.gcnnMain)
    End Sub

    ''' <summary>
    ''' Although declared below the constructor, this initializer runs at the start of the
    ''' constructor, before its body. The True set there is therefore never reset to False.
    ''' </summary>
    Private m_KazeiAdded As Boolean = False

    Private Sub Cleanup()
        ' Lines are deleted through a subquery on the headers, so they must go before D31_SIR_HD.
        ' The log tables follow the same line-before-header order.
        Dim sel As String = "SELECT DATA_NO FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'"
        FK01.gcnnMain.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (" & sel & ")")
        FK01.gcnnMain.RunSql("DELETE FROM DR32_SIR_BD_LOG WHERE KAISYA_CD = '0001' AND DATA_NO IN (SELECT DATA_NO FROM DR31_SIR_HD_LOG WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "')")
        FK01.gcnnMain.RunSql("DELETE FROM DR31_SIR_HD_LOG WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")
        ' Settlement-schedule and ledger rows are found by SIHSK_CD, which the fixtures set equal
        ' to C_SIRSK.
        FK01.gcnnMain.RunSql("DELETE FROM R23_KESAI_YOTEI WHERE KAISYA_CD = '0001' AND SIHSK_CD = '" & C_SIRSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM R21_SIRSHA WHERE KAISYA_CD = '0001' AND SIHSK_CD = '" & C_SIRSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM R22_SIHA WHERE KAISYA_CD = '0001' AND SIHSK_CD = '" & C_SIRSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD31'")
        FK01.gcnnMain.RunSql("DELETE FROM R32_YUKO_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD31'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD31HINA', 'TD31HINB')")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD31'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")
    End Sub

    ''' <summary>
    ''' Restores the FK01 globals only when PrepareForm ran (m_old is set), removes the tax rows
    ''' only if this instance added them, and restores the numbering row only if it was read.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If m_old IsNot Nothing Then
            FK01.gstrPgID = m_old(0) : FK01.gstrMyPgIniFullPath = m_old(1) : FK01.gstrAddParam = m_oldAddParam
            FK01.glngKyokaKbn = m_oldKyoka
        End If
        If m_KazeiAdded Then
            FK01.gcnnMain.RunSql("DELETE FROM M01_KAZEI_BD WHERE KAZEI = '101'")
            FK01.gcnnMain.RunSql("DELETE FROM M01_KAZEI_HD WHERE KAZEI = '101'")
        End If
        If m_C03DataNo >= 0 Then
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_C03DataNo & ", EIQ_NO = " & m_C03EiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '1'")
        End If
    End Sub

    ''' <summary>画面と同じく、ヘッダーと２明細(掛仕入 110)を組み立てる</summary>
    Private Function NewDenpyo() As CLS_D31_Sir.gtypSirHd
        ' Two lines with quantities 1 and 2 at unit price 100, so KIN is 100 and 200. The header
        ' and both lines are marked Add, and the settlement schedule is set to DeleteOnly.
        Dim hd As New CLS_D31_Sir.gtypSirHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.DEN_YMD = m_Ymd : hd.HAIT_YMD = m_Ymd : hd.SIME_YMD = m_Ymd
        hd.SIRSK_CD = C_SIRSK : hd.SIHSK_CD = C_SIRSK : hd.SIRSK_NM1 = "テスト仕入先" : hd.TAN_CD = "9999" : hd.INPMAN = "9999"
        hd.KEIJO_FL = FKDef.genmKeijoFl.Mi
        hd.KousinSiji = CLS_D31_Sir.enmKouSiji.Add
        hd.AutoMake_KesaiYoteiData = CLS_D31_Sir.enmAutoMakeKesaiYotei.DeleteOnly
        For i As Integer = 1 To 2
            Dim bd As New CLS_D31_Sir.gtypSirBd
            bd.Initialize()
            bd.MEI_SEQ = i : bd.LINE_NO = i : bd.DENKU_CD = "110" : bd.SOUKO_CD = "TD31"
            bd.HIN_CD = If(i = 1, "TD31HINA", "TD31HINB") : bd.HIN_NM1 = If(i = 1, "テスト品A", "テスト品B")
            bd.SUR = i : bd.TANKA = 100 : bd.KIN = 100 * i
            bd.KousinSiji = CLS_D31_Sir.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub A_purchase_slip_is_registered_read_and_deleted()
        Dim msg As String = "", wrn As String = ""
        Dim hd As CLS_D31_Sir.gtypSirHd = NewDenpyo()
        '登録(bgKousinType.DataInsert: InsertOneDenpyo(m_SirNew, .MntYmd, True, .ErrMsg, .SaiWrnMsg, True))
        Assert.True(m_Cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn, True) = 0, msg)
        Assert.True(hd.DATA_NO > 0)
        Dim ds As DataSet = Nothing
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter("SELECT MEI_SEQ, HIN_CD, KIN FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hd.DATA_NO & " ORDER BY MEI_SEQ", ds, ""))
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        ' Ordered by MEI_SEQ, so row 1 is the second line, item B.
        Assert.Equal("TD31HINB", CStr(ds.Tables(0).Rows(1)("HIN_CD")).Trim())
        '読込(.18: GetOneDenpyo(m_Target.DATA_NO, m_SirOld, PO_ErrMsg, False, m_NyuukaInfo))
        Dim got As New CLS_D31_Sir.gtypSirHd
        Dim nyuuka As New List(Of CLS_D21_Htu.gtypNyuukaInfo)
        ' Loads the saved slip into got, as the form's read step does.
        Assert.True(m_Cls.GetOneDenpyo(hd.DATA_NO, got, msg, False, nyuuka) = 0, msg)
        Assert.Equal(C_SIRSK, got.SIRSK_CD.Trim())
        Assert.Equal(2, got.Bd.Count)
        '削除(bgKousinType.DataDelete: DeleteOneDenpyo(m_SirOld, .MntYmd, True, .ErrMsg, True))
        got.KousinSiji = CLS_D31_Sir.enmKouSiji.Del
        Assert.True(m_Cls.DeleteOneDenpyo(got, FK01.gcnnMain.GetSvrTime(False), True, msg, True) = 0, msg)
        ' Once deleted, the slip can no longer be read: the call returns 15 instead of 0.
        Assert.Equal(15, m_Cls.GetOneDenpyo(hd.DATA_NO, New CLS_D31_Sir.gtypSirHd, msg, False, nyuuka))
    End Sub

    <Fact>
    Public Sub A_lump_tax_slip_is_refused_by_the_normal_insert()
        Dim msg As String = "", wrn As String = ""
        Dim hd As CLS_D31_Sir.gtypSirHd = NewDenpyo()
        ' A slip with this DEN_NO must go through InsertOneDenpyo_IkkatuZei. The message names
        ' that routine.
        hd.DEN_NO = 999999999   '支払時一括消費税伝票
        Assert.NotEqual(0, m_Cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn, True))
        Assert.Contains("InsertOneDenpyo_IkkatuZei", msg)
    End Sub

    '---------------------------------------------------------------------------------------------
    ' 画面 (FRM_D31_001) の手順で: 仕入先入力 → 明細２行 → 更新(SubDataInsert と同じ順: ReadSpdToList → ErrCheck_2 →
    ' ReadHdControlsToStruct → UpdateBdList → SetYoteiData_Tudo → bgwKousin_DoWork) → 読込(SubModeQuickEdit_2) →
    ' 修正 → 削除。Private なので reflection で呼ぶ。
    '---------------------------------------------------------------------------------------------
    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ByVal ParamArray args() As Object) As Object
        ' Unlike D21Tests, this lookup is limited to non-public methods.
        Return f.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args)
    End Function

    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
    End Function

    ''' <summary>更新ボタンと同じ手順で画面の内容を登録・修正・削除する (ワーカーの DoWork を同じスレッドで)</summary>
    Private Shared Sub Kousin(ByVal f As FRM_D31_001, ByVal PI_TaskType As String, ByVal PI_ReadScreen As Boolean)
        ' When PI_ReadScreen is True, the screen is read in the form's update order: grid to list,
        ' check, header to structure, lines, then settlement data. Each step must return 0, and
        ' its message becomes the failure text.
        Dim a() As Object
        If PI_ReadScreen Then
            a = {""} : Assert.True(CInt(CallForm(f, "ReadSpdToList", a)) = 0, CStr(a(0)))
            ' ErrCheck_2's ByRef outputs: c(0) is the control at fault and c(3) is the message.
            Dim c() As Object = {Nothing, -1, -1, ""}
            Assert.True(CInt(CallForm(f, "ErrCheck_2", c)) = 0, CStr(c(3)))
            a = {""} : Assert.True(CInt(CallForm(f, "ReadHdControlsToStruct", a)) = 0, CStr(a(0)))
            a = {""} : Assert.True(CInt(CallForm(f, "UpdateBdList", a)) = 0, CStr(a(0)))
            a = {""} : Assert.True(CInt(CallForm(f, "SetYoteiData_Tudo", a)) = 0, CStr(a(0)))
        End If
        Dim fi As FieldInfo = f.GetType().GetField("m_BgKousin", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim bg As ValueType = CType(fi.GetValue(f), ValueType)   'ValueType で持つ (Object だと VB が値をコピーして SetValue が効かない)
        ' Sets TaskType and MntYmd on the boxed structure, then writes the box back into the form
        ' with fi.SetValue.
        Dim tt As FieldInfo = bg.GetType().GetField("TaskType")
        tt.SetValue(bg, [Enum].Parse(tt.FieldType, PI_TaskType))
        bg.GetType().GetField("MntYmd").SetValue(bg, FK01.gcnnMain.GetSvrTime(False))
        fi.SetValue(f, bg)
        ' DoWork runs synchronously on the test thread with no sender or args. No completion
        ' handler runs, so the outcome is read from the field afterwards.
        CallForm(f, "bgwKousin_DoWork", Nothing, Nothing)
        ' Reads the field again because DoWork stores Result and ErrMsg into the form's copy of
        ' the structure.
        bg = CType(fi.GetValue(f), ValueType)
        Assert.True(bg.GetType().GetField("Result").GetValue(bg).ToString() = "Ok", CStr(bg.GetType().GetField("ErrMsg").GetValue(bg)))
        Assert.Equal(PI_TaskType, bg.GetType().GetField("TaskType").GetValue(bg).ToString())
    End Sub

    ''' <summary>画面の Load が読む FK01 の値を、メニューから 9999 で起動したときと同じにする (Dispose で戻す)</summary>
    Private Sub PrepareForm()
        ' Saves the current FK01 values before changing them, so Dispose can restore them. It must
        ' run before the form is constructed, because Load reads these values.
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        m_old = {FK01.gstrPgID, FK01.gstrMyPgIniFullPath}
        m_oldAddParam = FK01.gstrAddParam
        m_oldKyoka = FK01.glngKyokaKbn
        FK01.gstrPgID = MDL_D31_Main.C_PG_ID
        FK01.gstrAddParam = New String() {}
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL
        ' A test-only ini path under the program's Temp folder, so the form's settings are kept
        ' apart from the normal one.
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "D31Test.ini")
    End Sub

    ''' <summary>
    ''' Stays Nothing until PrepareForm runs; Dispose uses this to decide whether to restore the
    ''' globals.
    ''' </summary>
    Private m_old() As String = Nothing
    Private m_oldAddParam() As String
    Private m_oldKyoka As Integer

    <Fact>
    Public Sub The_form_registers_two_lines_reads_them_back_changes_and_deletes_the_slip()
        Dim msg As String = ""
        PrepareForm()
        Using f As New FRM_D31_001()
            f.Show()
            '仕入先 (txtSirskCd_KeyDown の Enter: Validating → SubModeAdd_2)
            f.txtSirskCd.Text = C_SIRSK
            ' Marks the text as edited, as typing would, before the Validating handler is called.
            f.txtSirskCd.Modified = True
            CallForm(f, "txtSirskCd_Validating", f.txtSirskCd, New CancelEventArgs())
            Assert.Equal("テスト仕入先", f.txtSirskNm1.Text.Trim())
            CallForm(f, "SubModeAdd_2")
            '支払締日は仕入先の締日 (99:末日) から SubModeAdd_2 が置く
            Dim d As Date = CDate(f.txtDenYmd.Value)
            ' The supplier's closing day 99 means month end. For example, a slip dated the 15th of
            ' March gets a closing date of 31 March.
            Assert.Equal(New Date(d.Year, d.Month, Date.DaysInMonth(d.Year, d.Month)), CDate(f.txtSimeYmd.Value))
            f.txtTanCd.Text = "0001"     '担当者
            '明細２行 (表示と同じ SetSpdFromList で置く)
            Dim lst As New List(Of CLS_D31_Sir.gtypSirBd)
            For i As Integer = 1 To 2
                Dim bd As New CLS_D31_Sir.gtypSirBd
                bd.Initialize()
                bd.LINE_NO = i : bd.DENKU_CD = "110" : bd.DENKU_RM = "仕入" : bd.SOUKO_CD = "TD31" : bd.SOUKO_RM = "テスト倉庫"
                bd.HIN_CD = If(i = 1, "TD31HINA", "TD31HINB") : bd.HIN_NM1 = If(i = 1, "テスト品A", "テスト品B")
                bd.G_TANKA_KBN = "P" : bd.INSU = i : bd.SUR = i : bd.TANKA = 100 : bd.KIN = 100 * i
                bd.KAZEI_CD = "101" : bd.KAZEI_RM = "仕10" : bd.ZEIRIT = 10
                lst.Add(bd)
            Next
            Dim a() As Object = {lst, ""}
            Assert.True(CInt(CallForm(f, "SetSpdFromList", a)) = 0, CStr(a(1)))
            '合計 (明細を入れたときと同じく RefreshTotal)
            Assert.Equal(0, CInt(CallForm(f, "RefreshTotal", -1)))
            ' The totals label shows 100 + 200 = 300; the thousands separator is removed before
            ' comparing.
            Assert.Equal("300", f.lblInpKinSum.Text.Replace(",", "").Trim())
            Kousin(f, "DataInsert", True)
            ' After DoWork, m_SirNew holds the saved slip, including its new DATA_NO.
            Dim hd As CLS_D31_Sir.gtypSirHd = CType(FieldOf(f, "m_SirNew"), CLS_D31_Sir.gtypSirHd)
            Dim ds As DataSet = Nothing
            FK01.gcnnMain.ExecuteAdapter("SELECT HIN_CD, KIN FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hd.DATA_NO & " ORDER BY MEI_SEQ", ds, "")
            Assert.Equal(2, ds.Tables(0).Rows.Count)
            Assert.Equal("TD31HINB", CStr(ds.Tables(0).Rows(1)("HIN_CD")).Trim())
            Assert.Equal(200D, CDec(ds.Tables(0).Rows(1)("KIN")))

            '読込 (伝票No から: SubModeQuickEdit_2(DATA_NO, Edit_2))
            Dim modeType As Type = f.GetType().GetNestedType("MyMode", BindingFlags.NonPublic)
            ' SubModeQuickEdit_2 takes a value of the form's private MyMode enum, parsed here from
            ' its name.
            CallForm(f, "SubModeQuickEdit_2", hd.DATA_NO, [Enum].Parse(modeType, "Edit_2"))
            Assert.Equal(C_SIRSK, f.txtSirskCd.Text.Trim())
            '修正: ２行目の備考 (fldId.BIKOU = 33、商品コード HIN_CD = 4)
            Dim spdInfo As SpdComm2.gtypSpdInfo = CType(FieldOf(f, "m_SpdInfo"), SpdComm2.gtypSpdInfo)
            Dim fBikou As SpdComm2.gtypSpdFldInfo = spdInfo.Fld(33)
            Assert.Equal("TD31HINB", CStr(f.spd1_Main.Cells(spdInfo.DanSuu + spdInfo.Fld(4).Dan, spdInfo.Fld(4).Retu).Value).Trim())
            ' The value is written straight into the cell. Kousin's ReadSpdToList then picks it up
            ' like a typed value.
            f.spd1_Main.Cells(spdInfo.DanSuu + fBikou.Dan, fBikou.Retu).Value = "修正した"
            Kousin(f, "DataUpdate", True)
            ds = Nothing
            FK01.gcnnMain.ExecuteAdapter("SELECT BIKOU FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hd.DATA_NO & " ORDER BY MEI_SEQ", ds, "")
            Assert.Equal("修正した", CStr(ds.Tables(0).Rows(1)("BIKOU")).Trim())

            '複写 (F10 SubF10Syori: 複写元を g_CopySetting に置き、複写先選択 FRM_D31_004 → SubModeCopyAdd_2 → 更新)
            CallForm(f, "SubModeQuickEdit_2", hd.DATA_NO, [Enum].Parse(modeType, "Edit_2"))      '修正後の伝票を開き直す
            Dim old As CLS_D31_Sir.gtypSirHd = CType(FieldOf(f, "m_SirOld"), CLS_D31_Sir.gtypSirHd)
            ' g_CopySetting is module-level state. FRM_D31_004 fills its New_ fields, and
            ' SubModeCopyAdd_2 reads it.
            With MDL_D31_Main.g_CopySetting
                .Old_DATA_NO = old.DATA_NO : .Old_SIRSK_CD = old.SIRSK_CD : .Old_SIRSK_NM1 = old.SIRSK_NM1 : .Old_SIRSK_NM2 = old.SIRSK_NM2
                .Old_TAX_PROC_FL = old.TAX_PROC_FL : .Old_GENKAKE_FL = old.GENKAKE_FL : .Old_SIHSK_CD = old.SIHSK_CD
            End With
            Using dlg As New FRM_D31_004(New CLS_M42_Sirsk(FK01.gcnnMain))
                ' An empty supplier code returns 15. A valid code returns 0 and fills the new
                ' supplier's name.
                Assert.Equal(15, dlg.SetCopySirsk("", msg))          '複写先の仕入先は必須
                Assert.True(dlg.SetCopySirsk(C_SIRSK, msg) = 0, msg)
            End Using
            Assert.Equal("テスト仕入先", MDL_D31_Main.g_CopySetting.New_SIRSK_NM1)
            CallForm(f, "SubModeCopyAdd_2")
            Kousin(f, "DataInsert", True)
            Dim copyNo As Integer = CType(FieldOf(f, "m_SirNew"), CLS_D31_Sir.gtypSirHd).DATA_NO
            Assert.NotEqual(hd.DATA_NO, copyNo)
            ds = Nothing
            FK01.gcnnMain.ExecuteAdapter("SELECT HIN_CD, BIKOU FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & copyNo & " ORDER BY MEI_SEQ", ds, "")
            Assert.Equal(2, ds.Tables(0).Rows.Count)
            Assert.Equal("修正した", CStr(ds.Tables(0).Rows(1)("BIKOU")).Trim())

            '削除 (SubModeQuickEdit_2(DATA_NO, Delete_2) → DataDelete)
            CallForm(f, "SubModeQuickEdit_2", hd.DATA_NO, [Enum].Parse(modeType, "Delete_2"))
            ' Delete does not read the screen; it works on the slip loaded by SubModeQuickEdit_2.
            Kousin(f, "DataDelete", False)
            Assert.Equal(15, m_Cls.GetOneDenpyo(hd.DATA_NO, New CLS_D31_Sir.gtypSirHd, msg, False, New List(Of CLS_D21_Htu.gtypNyuukaInfo)))
            '終了(F12)は確認を出すので閉じずに破棄する
        End Using
    End Sub

    <Fact>
    Public Sub The_form_refuses_a_slip_without_its_closing_date()
        Dim msg As String = ""
        PrepareForm()
        Using f As New FRM_D31_001()
            f.Show()
            f.txtSirskCd.Text = C_SIRSK
            f.txtSirskCd.Modified = True
            CallForm(f, "txtSirskCd_Validating", f.txtSirskCd, New CancelEventArgs())
            CallForm(f, "SubModeAdd_2")
            ' With the closing date cleared, ErrCheck_2 must fail, report that field's message,
            ' and return the date control in c(0) for focus.
            f.txtSimeYmd.Value = Nothing
            Dim c() As Object = {Nothing, -1, -1, ""}
            Assert.NotEqual(0, CInt(CallForm(f, "ErrCheck_2", c)))
            Assert.Equal("支払締日を入力して下さい。", CStr(c(3)))
            Assert.Same(f.txtSimeYmd, c(0))
            '終了(F12)は確認を出すので閉じずに破棄する
        End Using
    End Sub

    <Fact>
    Public Sub The_form_saves_every_line_of_a_lump_tax_slip_when_its_tax_is_updated()
        Dim msg As String = "", wrn As String = ""
        PrepareForm()
        '支払時一括消費税伝票 (DEN_NO 999999999) を２明細で登録する
        Dim hd As CLS_D31_Sir.gtypSirHd = NewDenpyo()
        hd.DEN_NO = 999999999
        For i As Integer = 0 To 1
            Dim bd As CLS_D31_Sir.gtypSirBd = hd.Bd(i)
            ' The lines are structures, so each one is copied out, changed and stored back into
            ' hd.Bd. Each line gets its own lump tax (10 and 20).
            bd.DENKU_CD = "995" : bd.KAZEI_CD = "101" : bd.ZEIRIT = 10 : bd.KAIK_IKKATUZEI = 10 * (i + 1)
            hd.Bd(i) = bd
        Next
        Assert.True(m_Cls.InsertOneDenpyo_IkkatuZei(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn, True) = 0, msg)
        '一括消費税伝票をこの画面で修正できる運用 (SIR_USE_ZEIDENPYU)
        Dim oldZeiDen As Boolean = FK01.gkinoSIR_USE_ZEIDENPYU
        FK01.gkinoSIR_USE_ZEIDENPYU = True
        Try
            Using f As New FRM_D31_001()
                f.Show()
                Dim modeType As Type = f.GetType().GetNestedType("MyMode", BindingFlags.NonPublic)
                CallForm(f, "SubModeQuickEdit_2", hd.DATA_NO, [Enum].Parse(modeType, "Edit_2"))
                '両方の明細の備考を書き換え、一括税額更新 (SubDataUpdate_IkkatuZei と同じ順: ReadSpdToList_IkkatuZei →
                'UpdateSirNewStruct_IkkatuZei → bgwKousin_DoWork)
                Dim spdInfo As SpdComm2.gtypSpdInfo = CType(FieldOf(f, "m_SpdInfo"), SpdComm2.gtypSpdInfo)
                Dim fBikou As SpdComm2.gtypSpdFldInfo = spdInfo.Fld(33)
                f.spd1_Main.Cells(fBikou.Dan, fBikou.Retu).Value = "一行目"
                f.spd1_Main.Cells(spdInfo.DanSuu + fBikou.Dan, fBikou.Retu).Value = "二行目"
                Dim a() As Object = {""}
                Assert.True(CInt(CallForm(f, "ReadSpdToList_IkkatuZei", a)) = 0, CStr(a(0)))
                a = {""} : Assert.True(CInt(CallForm(f, "UpdateSirNewStruct_IkkatuZei", a)) = 0, CStr(a(0)))
                ' PI_ReadScreen is False because the lump-tax read and structure steps have
                ' already run above.
                Kousin(f, "DataUpdate_IkkatuZei", False)
            End Using
        Finally
            FK01.gkinoSIR_USE_ZEIDENPYU = oldZeiDen
        End Try
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT BIKOU FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hd.DATA_NO & " ORDER BY MEI_SEQ", ds, "")
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        ' Both lines must keep their own remark, not just the first one.
        Assert.Equal("一行目", CStr(ds.Tables(0).Rows(0)("BIKOU")).Trim())
        Assert.Equal("二行目", CStr(ds.Tables(0).Rows(1)("BIKOU")).Trim())
    End Sub

    <Fact>
    Public Sub An_order_line_due_today_counts_in_the_order_remainder_of_the_stock_box()
        '発注から取り込んだ明細 (発注 10、今回仕入 3、納期 今日) → 在庫参照の発注残 7 (GetMeisaiSirSurHtuZanSur / GetMeisaiHtuZanSur2)
        PrepareForm()
        Using f As New FRM_D31_001()
            f.Show()
            f.txtSirskCd.Text = C_SIRSK
            f.txtSirskCd.Modified = True
            CallForm(f, "txtSirskCd_Validating", f.txtSirskCd, New CancelEventArgs())
            CallForm(f, "SubModeAdd_2")
            Dim bd As New CLS_D31_Sir.gtypSirBd
            bd.Initialize()
            bd.LINE_NO = 1 : bd.MEI_SEQ = 1 : bd.DENKU_CD = "110" : bd.SOUKO_CD = "TD31" : bd.HIN_CD = "TD31HINA"
            ' Ordered 10 with 3 received on this line and due today, so the remaining order
            ' quantity is 10 − 3 = 7.
            bd.HDATA_NO = 1 : bd.HMEI_SEQ = 1 : bd.HMeiNoukiYmd = FK01.gcnnMain.GetSvrTime(True) : bd.HtuInsu = 10 : bd.INSU = 3
            Dim a() As Object = {New List(Of CLS_D31_Sir.gtypSirBd) From {bd}, ""}
            Assert.True(CInt(CallForm(f, "SetSpdFromList", a)) = 0, CStr(a(1)))
            ' ByRef outputs: c(2) is a DataTable, c(3) and c(4) are exclusion lists, and c(5) is
            ' the message. Exactly one excluded line is expected in c(4).
            Dim c() As Object = {"TD31", "TD31HINA", Nothing, New List(Of FK13.gtypFK13JogaiMeisai), New List(Of FK13.gtypFK13JogaiMeisai), ""}
            Assert.True(CInt(CallForm(f, "GetMeisaiSirSurHtuZanSur", c)) = 0, CStr(c(5)))
            Assert.Single(CType(c(4), List(Of FK13.gtypFK13JogaiMeisai)))
            Assert.Equal(7D, CDec(CType(c(2), DataTable).Rows(0)("SUM_SOU_HTU_INSU")))
            ' The outputs come back in h. h(7) holds the remaining order quantity and h(10) the
            ' message.
            Dim h() As Object = {"TD31", "TD31HINA", 0D, 0D, 0D, 0D, "", 0D, 0D, New List(Of FK11.gtypFK11JogaiMeisai), ""}
            Assert.True(CInt(CallForm(f, "GetMeisaiHtuZanSur2", h)) = 0, CStr(h(10)))
            Assert.Equal(7D, CDec(h(7)))
        End Using
    End Sub

    <Fact>
    Public Sub The_sale_price_falls_back_to_the_item_master_when_no_shape_price_row_matches()
        '売上単価 (FK08.GetUriTnk): 鋼種形状単価も品番別単価も無い商品は、商品マスタの標準売上単価になる
        FK01.gcnnMain.RunSql("UPDATE M52_HIN SET SUR_HURI_TNK_NUKI = 500 WHERE KAISYA_CD = '0001' AND HIN_CD = 'TD31HINA'")
        Dim arg As New FK08.gtypFK08UriTnkArg
        arg.Initialize()
        arg.TOKSK_CD = "TD31T"
        Dim tnk As Decimal = -1
        Dim src As FK08.FK08GetUriTnk_SourceTable
        ' Customer TD31T has no seeded price rows, so GetUriTnk must return 0 and fall back to the
        ' item master's 500.
        Assert.Equal(0, FK08.GetUriTnk(arg, "", "TD31HINA", 0, 0, 0, "P", "", "", m_Ymd, 1, 0, FKDef.genmCutTnkKbn.None, tnk, src))
        Assert.Equal(500D, tnk)
    End Sub
End Class
