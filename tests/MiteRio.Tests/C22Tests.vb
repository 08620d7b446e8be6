Imports Xunit

''' <summary>
''' C22 伝票データインポート: 入金データのインポートと一括削除（画面の インポート/削除実行 ボタンと同じ呼び方）
''' </summary>
Public Class C22Tests
    Implements IDisposable

    Private Const C_TOKSK As String = "TC22T"
    Private ReadOnly m_dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "c22test")
    Private ReadOnly m_owner As New Form

    Public Sub New()
        ProgramRunner.InitFK01()
        FK01.gstrPgID = "C22"
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SEQSK_CD, EIG_TNT_CD, SIME_TYPE, SIME_YMD1) VALUES ('0001', '" & C_TOKSK & "', N'テスト得意先', N'テスト', '" & C_TOKSK & "', '9999', 0, 31)", 0)
        IO.Directory.CreateDirectory(m_dir)
        '画面の生成時と同じマスタ・伝票クラス
        MDL_C22_001.g_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)
        MDL_C22_001.g_clsTan = New CLS_M29_Tanto(FK01.gcnnMain)
        MDL_C22_001.g_clsNyk = New CLS_D71_Nyk(FK01.gcnnMain)
        MDL_C22_001.g_clsKaisyu = New CLS_M23_Kaisyu(FK01.gcnnMain)
        MDL_C22_001.g_clsKazei = New CLS_M01_Kazei(FK01.gcnnMain)
        '画面の Load と同じ準備（採番方法・項目定義・マスタのキャッシュ）
        Dim msg As String = ""
        Assert.True(MDL_C22_001.GetSaibanHou(msg) = 0, msg)
        Assert.True(MDL_C22_001.GetKoumoku(msg) = 0, msg)
        MDL_C22_001.g_TokskLst = New List(Of MDL_C22_001.typTok)
        MDL_C22_001.g_TanLst = New List(Of MDL_C22_001.typTan)
        MDL_C22_001.g_TekiyouLst = New List(Of MDL_C22_001.typTekiyou)
        MDL_C22_001.g_KozaLst = New List(Of MDL_C22_001.typKoza)
        MDL_C22_001.g_TikuLst = New List(Of MDL_C22_001.typTiku)
        MDL_C22_001.m_joken.Initialize()
        MDL_C22_001.m_joken.TorikomiErrType = MDL_C22_001.enmTorikomiErrType.AllErr
        MDL_C22_Main.m_taisyo = MDL_C22_Main.enmTaisyo.Nyk
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (SELECT DATA_NO FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "')", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'", 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        m_owner.Dispose()
    End Sub

    Private Function Import(ByVal PI_Lines As String(), ByRef PO_Cnt As MDL_C22_Main.gtypSyoriCnt, ByRef PO_Msg As String) As Integer
        Dim path As String = IO.Path.Combine(m_dir, "nyk.csv")
        IO.File.WriteAllLines(path, PI_Lines, New Text.UTF8Encoding(False))
        Dim wrn As String = ""
        Return MDL_C22_007.DataImportNyk(m_owner, path, True, IO.Path.Combine(m_dir, "err.txt"), IO.Path.Combine(m_dir, "nyk_未処理伝票.txt"),
                                         IO.Path.Combine(m_dir, "jikko.txt"), MDL_C22_Main.enmCharactorCode.utf8, ","c, PO_Cnt, PO_Msg, wrn)
    End Function

    Private Function Header() As String
        Dim ids As New List(Of String)
        For Each k As MDL_C22_001.KoumokuDef In MDL_C22_001.m_Koumoku.Koumoku_Nyk
            ids.Add(k.ID)
        Next
        Return String.Join(",", ids)
    End Function

    Private Function Row(ByVal PI_Seqsk As String, ByVal PI_Kin As String) As String
        Dim cols As New List(Of String)
        For Each k As MDL_C22_001.KoumokuDef In MDL_C22_001.m_Koumoku.Koumoku_Nyk
            Select Case k.ID
                Case "DEN_YMD" : cols.Add(Format(Today, "yyyyMMdd"))
                Case "SEQSK_CD" : cols.Add(PI_Seqsk)
                Case "DENKU_CD" : cols.Add("610")
                Case "KIN" : cols.Add(PI_Kin)
                Case Else : cols.Add("")
            End Select
        Next
        Return String.Join(",", cols)
    End Function

    <Fact>
    Public Sub Receipts_are_imported_and_bulk_deleted()
        Dim cnt As New MDL_C22_Main.gtypSyoriCnt, msg As String = ""
        Dim rtn As Integer = Import(New String() {Header(), Row(C_TOKSK, "10000"), Row(C_TOKSK, "2500")}, cnt, msg)
        Assert.True(rtn = 0, rtn & ":" & msg & String.Join("/", MDL_C22_Main.g_Errmsg.Select(Function(e) e.strErrMsg)))
        Dim n As Integer = 0
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.RunSql("UPDATE D71_NYUKN_HD SET IMPORT_FL = IMPORT_FL WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "' AND IMPORT_FL = 1", n))
        Assert.True(n >= 1)

        '削除実行（入金・今日取り込んだ分）
        With MDL_C22_001.g_clsNyk.m_Joken
            .Initialize()
            .ImportFl = MDL_C22_Main.eImportDataFrom._イメージデータインポート
            .DenNo_Fr = ""
            .DenNo_To = ""
            .Trk_Ymd_Fr = Format(Today, "yyyy/MM/dd") & " 00:00:00"
            .Trk_Ymd_To = Format(Today, "yyyy/MM/dd") & " 23:59:59"
            .OrderBy = "NH.DEN_YMD DESC, NH.DATA_NO DESC"
        End With
        rtn = MDL_C22_007.DataDeleteNyk(m_owner, IO.Path.Combine(m_dir, "delerr.txt"), msg)
        Assert.True(rtn = MDL_C22_Main.eInportDeleteResult._処理成功, rtn & ":" & msg)
        FK01.gcnnMain.RunSql("UPDATE D71_NYUKN_HD SET IMPORT_FL = IMPORT_FL WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'", n)
        Assert.Equal(0, n)
    End Sub

    <Fact>
    Public Sub A_row_without_customer_is_refused()
        Dim cnt As New MDL_C22_Main.gtypSyoriCnt, msg As String = ""
        Dim rtn As Integer = Import(New String() {Header(), Row("", "10000")}, cnt, msg)
        Assert.Equal(-50, rtn)
    End Sub

End Class
