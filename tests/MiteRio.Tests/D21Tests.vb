Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' D21 発注入力: 新規登録(２明細)・読込み(修正モードで表示)・修正・削除・複写(F10)と、必須項目の検査を、FRM_D21_001 の手順
''' (Load → 仕入先で SubModeAdd_2 → 明細入力 → SubDataKousin、発注Noで FindHDataNo → SubModeEdit_2) のとおりに
''' 呼ぶ(C# の private なので reflection で)。更新はバックグラウンドでなく同じスレッドで行う(SubDataKousin(False))。
''' </summary>
Public Class D21Tests
    Implements IDisposable

    Private Const C_SIRSK As String = "TD21S"

    Public Sub New()
        ProgramRunner.InitFK01()
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "D21"
        Cleanup()
        Seed("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM, SIHSK_CD, SIYO_KBN, GENKAKE_FL) VALUES ('0001', '" & C_SIRSK & "', N'テスト発注先', N'テスト発注先', '" & C_SIRSK & "', 1, 1)")
        Seed("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM) VALUES ('0001', 'TD21HINA', N'テスト品A'), ('0001', 'TD21HINB', N'テスト品B')")
    End Sub

    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D22_HTU_BD WHERE KAISYA_CD = '0001' AND HDATA_NO IN (SELECT HDATA_NO FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "')")
        FK01.gcnnMain.RunSql("DELETE FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD21HINA', 'TD21HINB')")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(f, args)
    End Function

    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
    End Function

    Private Shared Function Fld(ByVal f As Form, ByVal name As String) As Object
        Return [Enum].Parse(f.GetType().GetNestedType("fldId", BindingFlags.NonPublic), name)
    End Function

    Private Shared Function Mode(ByVal f As Form, ByVal name As String) As Object
        Return [Enum].Parse(f.GetType().GetNestedType("MyMode", BindingFlags.NonPublic), name)
    End Function

    Private Shared Function Scalar(ByVal PI_Sql As String) As Object
        Dim ds As New DataSet
        Assert.True(FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "") = Com01Def.Com01Err.Ok, PI_Sql)
        Return ds.Tables(0).Rows(0)(0)
    End Function

    ''' <summary>明細１行：品番・伝区・員数・単価と金額（単価×員数）</summary>
    Private Shared Sub PutLine(ByVal f As Form, ByVal row As Integer, ByVal hin As String, ByVal insu As Decimal, ByVal tanka As Decimal)
        CallForm(f, "SetStr", row, Fld(f, "DENKU_CD"), "010")
        CallForm(f, "SetStr", row, Fld(f, "SYOHIN_CD"), hin)
        CallForm(f, "SetStr", row, Fld(f, "SYOHIN_NM"), hin)
        CallForm(f, "SetDec", row, Fld(f, "INSU"), insu)
        CallForm(f, "SetDec", row, Fld(f, "SURYO"), insu)
        CallForm(f, "SetDec", row, Fld(f, "TANKA"), tanka)
        CallForm(f, "SetDec", row, Fld(f, "KINGAKU"), insu * tanka)
    End Sub

    Private Shared Function BgResult(ByVal f As Form) As String
        Dim bg As Object = FieldOf(f, "m_BgKousin")
        Return bg.GetType().GetField("Result").GetValue(bg).ToString() & " " & CStr(bg.GetType().GetField("ErrMsg").GetValue(bg))
    End Function

    ''' <summary>更新前の検査（画面 → m_HtuNew、ErrCheck_2）が通ること。通らなければその文言で失敗させる。</summary>
    Private Shared Sub AssertChecksPass(ByVal f As Form)
        CallForm(f, "SetHtuFromScreen")
        Dim args() As Object = {Nothing, -1, -1, ""}
        Assert.True(CInt(CallForm(f, "ErrCheck_2", args)) = 0, CStr(args(3)))
    End Sub

    <Fact>
    Public Sub Slip_is_registered_read_back_changed_and_deleted()
        Using f As New FRM_D21_001()
            f.Show()
            Assert.Equal("Add_1", FieldOf(f, "m_Mode").ToString())

            '新規：仕入先を指定して明細入力へ、２明細を入力して更新
            f.txtSirskCd.Text = C_SIRSK
            CallForm(f, "txtSirskCd_Validated", f.txtSirskCd, EventArgs.Empty)
            CallForm(f, "SubModeAdd_2")
            Assert.Equal("Add_2", FieldOf(f, "m_Mode").ToString())
            f.txtNoukiYmd.Text = f.txtDenYmd.Text
            PutLine(f, 0, "TD21HINA", 2D, 100D)
            Dim danSuu As Integer = 3
            CallForm(f, "SpdAddNewRow", danSuu)
            PutLine(f, danSuu, "TD21HINB", 3D, 50D)
            f.txtTanCd.Text = ProgramRunner.C_TAN_CD
            AssertChecksPass(f)
            Assert.Equal(0, CInt(CallForm(f, "SubDataKousin", False)))
            Assert.StartsWith("Ok", BgResult(f))
            Dim hdataNo As Integer = CInt(Scalar("SELECT HDATA_NO FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'"))
            Dim htuNo As String = CStr(Scalar("SELECT HTU_NO FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND HDATA_NO = " & hdataNo)).Trim()
            Assert.Equal(350D, CDec(Scalar("SELECT SUM(KIN) FROM D22_HTU_BD WHERE KAISYA_CD = '0001' AND HDATA_NO = " & hdataNo & " AND HIN_CD LIKE 'TD21HIN%'")))

            '修正：発注Noで読み込んで表示、１行目の員数を変えて更新
            CallForm(f, "SubModeEdit_1", Mode(f, "Edit_1"))
            f.txtHtuNo.Text = htuNo
            Dim args() As Object = {htuNo, ""}
            Assert.True(CInt(CallForm(f, "FindHDataNo", args)) = 0, CStr(args(1)))
            CallForm(f, "SubModeEdit_2", Mode(f, "Edit_2"))
            Assert.Equal("Edit_2", FieldOf(f, "m_Mode").ToString())
            Assert.Equal("TD21HINA", CStr(CallForm(f, "GetStr", 0, Fld(f, "SYOHIN_CD"))).Trim())
            Assert.Equal("TD21HINB", CStr(CallForm(f, "GetStr", danSuu, Fld(f, "SYOHIN_CD"))).Trim())
            PutLine(f, 0, "TD21HINA", 5D, 100D)
            AssertChecksPass(f)
            Assert.Equal(0, CInt(CallForm(f, "SubDataKousin", False)))
            Assert.StartsWith("Ok", BgResult(f))
            Assert.Equal(650D, CDec(Scalar("SELECT SUM(KIN) FROM D22_HTU_BD WHERE KAISYA_CD = '0001' AND HDATA_NO = " & hdataNo & " AND HIN_CD LIKE 'TD21HIN%'")))

            '削除
            CallForm(f, "SubModeEdit_1", Mode(f, "Delete_1"))
            f.txtHtuNo.Text = htuNo
            Assert.True(CInt(CallForm(f, "FindHDataNo", args)) = 0, CStr(args(1)))
            CallForm(f, "SubModeEdit_2", Mode(f, "Delete_2"))
            Assert.Equal(0, CInt(CallForm(f, "SubDataKousin", False)))
            Assert.StartsWith("Ok", BgResult(f))
            Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND HDATA_NO = " & hdataNo)))
        End Using
    End Sub

    <Fact>
    Public Sub Slip_is_copied_to_a_new_slip()
        Using f As New FRM_D21_001()
            f.Show()
            f.txtSirskCd.Text = C_SIRSK
            CallForm(f, "txtSirskCd_Validated", f.txtSirskCd, EventArgs.Empty)
            CallForm(f, "SubModeAdd_2")
            f.txtNoukiYmd.Text = f.txtDenYmd.Text
            PutLine(f, 0, "TD21HINA", 2D, 100D)
            CallForm(f, "SpdAddNewRow", 3)
            PutLine(f, 3, "TD21HINB", 3D, 50D)
            f.txtTanCd.Text = ProgramRunner.C_TAN_CD
            Assert.Equal(0, CInt(CallForm(f, "SubDataKousin", False)))
            Dim htuNo As String = CStr(Scalar("SELECT HTU_NO FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")).Trim()

            '複写：発注Noで表示して F10、新しい発注Noの新規伝票として更新
            CallForm(f, "SubModeEdit_1", Mode(f, "Edit_1"))
            f.txtHtuNo.Text = htuNo
            Dim args() As Object = {htuNo, ""}
            Assert.True(CInt(CallForm(f, "FindHDataNo", args)) = 0, CStr(args(1)))
            CallForm(f, "SubModeEdit_2", Mode(f, "Edit_2"))
            CallForm(f, "SubF10Syori")
            Assert.Equal("Add_2", FieldOf(f, "m_Mode").ToString())
            Assert.NotEqual(htuNo, f.txtHtuNo.Text.Trim())
            Assert.Equal(0, CInt(CallForm(f, "GetInt", 3, Fld(f, "HMEI_SEQ"))))
            AssertChecksPass(f)
            Assert.Equal(0, CInt(CallForm(f, "SubDataKousin", False)))
            Assert.StartsWith("Ok", BgResult(f))
            Dim sql As String = "SELECT B.HIN_CD, B.KIN FROM D22_HTU_BD AS B JOIN D21_HTU_HD AS H ON H.KAISYA_CD = B.KAISYA_CD AND H.HDATA_NO = B.HDATA_NO" &
                " WHERE H.KAISYA_CD = '0001' AND H.SIRSK_CD = '" & C_SIRSK & "' AND H.HTU_NO <> '" & htuNo & "' AND B.HIN_CD LIKE 'TD21HIN%' ORDER BY B.LINE_NO"
            Dim ds As New DataSet
            Assert.True(FK01.gcnnMain.ExecuteAdapter(sql, ds, "") = Com01Def.Com01Err.Ok, sql)
            Assert.Equal(2, ds.Tables(0).Rows.Count)
            Assert.Equal("TD21HINA", CStr(ds.Tables(0).Rows(0)("HIN_CD")).Trim())
            Assert.Equal(200D, CDec(ds.Tables(0).Rows(0)("KIN")))
            Assert.Equal("TD21HINB", CStr(ds.Tables(0).Rows(1)("HIN_CD")).Trim())
            Assert.Equal(150D, CDec(ds.Tables(0).Rows(1)("KIN")))
        End Using
    End Sub

    <Fact>
    Public Sub Empty_staff_is_refused()
        Using f As New FRM_D21_001()
            f.Show()
            f.txtSirskCd.Text = C_SIRSK
            CallForm(f, "txtSirskCd_Validated", f.txtSirskCd, EventArgs.Empty)
            CallForm(f, "SubModeAdd_2")
            f.txtNoukiYmd.Text = f.txtDenYmd.Text
            PutLine(f, 0, "TD21HINA", 1D, 10D)
            f.txtTanCd.Text = ""
            CallForm(f, "SetHtuFromScreen")
            Dim args() As Object = {Nothing, -1, -1, ""}
            Assert.NotEqual(0, CInt(CallForm(f, "ErrCheck_2", args)))
            Assert.Equal("担当者を入力して下さい。", CStr(args(3)))
        End Using
    End Sub
End Class
