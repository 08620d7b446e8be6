Imports System.IO
Imports System.Text
Imports Xunit

''' <summary>
''' F01 マスタインポート: 口座マスタのインポート（新規2行→同じコードで更新）と、口座コードが空の行を拒むこと。
''' 画面と同じく m_arrID / 区切り文字 / 文字コード / m_frmSyori を設定してから Import_Koza を呼ぶ。
''' </summary>
Public Class F01Tests
    Implements IDisposable

    Private ReadOnly m_file As String = Path.Combine(Path.GetTempPath(), "F01Tests_koza.txt")

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        MDL_F01_Main.m_txtCharactorCode = 0    'Shift_JIS
        MDL_F01_Main.m_txtSeparator = 1        'カンマ
        MDL_F01_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, {"ファイル読み込み中", "インポート準備中", "項目チェック中", "インポート中"})
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM M24_KOZA WHERE KAISYA_CD = '0001' AND KOZA_CD IN ('TF01A', 'TF01B')")
        FK01.gcnnMain.RunSql("DELETE FROM M54_TOKSK_HIN_TNK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TF01T'")
        FK01.gcnnMain.RunSql("DELETE FROM M55_SIRSK_HIN_TNK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TF01S'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TF01S'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TF01T'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TF01H1', 'TF01H2')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If File.Exists(m_file) Then File.Delete(m_file)
        MDL_F01_Main.m_frmSyori.Dispose()
    End Sub

    Private Function Import(ByVal PI_Lines() As String, ByRef PO_ErrMsg As String) As Integer
        File.WriteAllLines(m_file, PI_Lines, Encoding.GetEncoding(932))
        '口座コード, 口座名, 口座種別, 口座番号
        MDL_F01_Main.m_arrID.Clear()
        MDL_F01_Main.m_arrID.AddRange({0, 1, 4, 5})
        Return MDL_F01_Koza.Import_Koza(m_file, 1, PO_ErrMsg)
    End Function

    <Fact>
    Public Sub Accounts_are_imported_then_updated_from_a_second_file()
        Dim msg As String = ""
        Assert.True(Import({"口座コード,口座名,種別,番号", "TF01A,テスト口座Ａ,1,1234567", "TF01B,テスト口座Ｂ,2,7654321"}, msg) = 0, msg)
        Assert.Equal(2, MDL_F01_Main.m_insCnt)
        Dim cls As New CLS_M24_Koza(FK01.gcnnMain)
        Dim rd As New CLS_M24_Koza.gtypKoza
        Assert.True(cls.GetOneKoza("TF01B", rd, msg) = 0, msg)
        Assert.Equal("テスト口座Ｂ", rd.NM.Trim)
        Assert.Equal(FKDef.genmKozaSyu.Toza, rd.KOZA_SYU)
        Assert.Equal("7654321", rd.KOZA_NO.Trim)

        Assert.True(Import({"head", "TF01A,変更後口座,2,1111111"}, msg) = 0, msg)
        Assert.Equal(0, MDL_F01_Main.m_insCnt)
        Assert.Equal(1, MDL_F01_Main.m_updCnt)
        Assert.True(cls.GetOneKoza("TF01A", rd, msg) = 0, msg)
        Assert.Equal("変更後口座", rd.NM.Trim)
        Assert.Equal("1111111", rd.KOZA_NO.Trim)
    End Sub

    <Fact>
    Public Sub Customer_item_prices_are_imported_for_registered_codes_only()
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM, SIYO_KBN) VALUES ('0001', 'TF01T', N'テスト得意', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TF01H1', N'テスト品1', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TF01H2', N'テスト品2', 1)")
        Dim msg As String = ""
        File.WriteAllLines(m_file, {"TF01T,TF01H1,P,80,1500", "TF01T,TF01H2,K,0,99.5"}, Encoding.GetEncoding(932))
        '得意先コード, 商品コード, 単価区分, 掛率, 売上単価(税抜)
        MDL_F01_Main.m_arrID.Clear()
        MDL_F01_Main.m_arrID.AddRange({0, 1, 2, 3, 4})
        Assert.True(MDL_F01_TokskTnk.Import_TokskTnk(m_file, 0, msg) = 0, msg)
        Assert.Equal(2, MDL_F01_Main.m_insCnt)
        Dim cls As New CLS_M54_TokskTnk(FK01.gcnnMain)
        Dim rd As New CLS_M54_TokskTnk.gtypTokskTnk
        Assert.True(cls.GetOneTokskTnk("TF01T", "TF01H1", "P", rd, msg) = 0, msg)
        Assert.Equal(80, rd.KAKE_RATE)
        Assert.Equal(1500D, rd.URI_TNK_NUKI)
        Assert.True(cls.GetOneTokskTnk("TF01T", "TF01H2", "K", rd, msg) = 0, msg)
        Assert.Equal(99.5D, rd.URI_TNK_NUKI)
        '未登録の商品コードは拒む
        File.WriteAllLines(m_file, {"TF01T,NOSUCH,P,80,1"}, Encoding.GetEncoding(932))
        Assert.True(MDL_F01_TokskTnk.Import_TokskTnk(m_file, 0, msg) < 0)
        Assert.Contains("未登録", msg)
    End Sub

    <Fact>
    Public Sub Supplier_item_prices_are_imported_then_updated()
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM, SIYO_KBN) VALUES ('0001', 'TF01S', N'テスト仕入', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TF01H1', N'テスト品1', 1)")
        Dim msg As String = ""
        MDL_F01_Main.m_arrID.Clear()
        MDL_F01_Main.m_arrID.AddRange({0, 1, 2, 4})
        File.WriteAllLines(m_file, {"TF01S,TF01H1,P,700", "TF01S,TF01H1,K,710"}, Encoding.GetEncoding(932))
        Assert.True(MDL_F01_SirskTnk.Import_SirskTnk(m_file, 0, msg) = 0, msg)
        Assert.Equal(2, MDL_F01_Main.m_insCnt)
        File.WriteAllLines(m_file, {"TF01S,TF01H1,P,650"}, Encoding.GetEncoding(932))
        Assert.True(MDL_F01_SirskTnk.Import_SirskTnk(m_file, 0, msg) = 0, msg)
        Assert.Equal(1, MDL_F01_Main.m_updCnt)
        Dim rd As New CLS_M55_SirskTnk.gtypSirskTnk
        Assert.True(New CLS_M55_SirskTnk(FK01.gcnnMain).GetOneSirskTnk("TF01S", "TF01H1", "P", rd, msg) = 0, msg)
        Assert.Equal(650D, rd.SIR_TNK_NUKI)
    End Sub

    <Fact>
    Public Sub A_line_without_account_code_is_refused_and_nothing_is_written()
        Dim msg As String = ""
        Assert.True(Import({"head", "TF01A,口座Ａ,1,1", ",名前だけ,1,2"}, msg) < 0)
        Assert.Contains("口座コードが指定されていません", msg)
        Dim rd As New CLS_M24_Koza.gtypKoza
        Assert.Equal(15, New CLS_M24_Koza(FK01.gcnnMain).GetOneKoza("TF01A", rd, msg))
    End Sub

End Class
