Imports System.Data
Imports System.IO
Imports System.Text
Imports Xunit

''' <summary>
''' F01 マスタインポート: 口座マスタのインポート（新規2行→同じコードで更新）と、口座コードが空の行を拒むこと。
''' 画面と同じく m_arrID / 区切り文字 / 文字コード / m_frmSyori を設定してから Import_Koza を呼ぶ。
''' </summary>
Public Class F01Tests
    Implements IDisposable

    ''' <summary>
    ''' A single temp file is overwritten by every import in the class and deleted in Dispose.
    ''' </summary>
    Private ReadOnly m_file As String = Path.Combine(Path.GetTempPath(), "F01Tests_koza.txt")

    ''' <summary>
    ''' The import modules hold their settings in shared fields, and each test's fresh instance
    ''' resets them here: Shift_JIS text, comma separator and a progress form with four steps.
    ''' ImportTab and some tests switch the separator to tab. Tests that write comma lines without
    ''' setting it rely on this constructor.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        MDL_F01_Main.m_txtCharactorCode = 0    'Shift_JIS
        MDL_F01_Main.m_txtSeparator = 1        'カンマ
        MDL_F01_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, {"ファイル読み込み中", "インポート準備中", "項目チェック中", "インポート中"})
    End Sub

    Private Sub Cleanup()
        ' Each delete is narrowed to the TF01…, TJ… or TF1 codes the tests create. Tax rows are
        ' found through INPMAN 'TF01'. Price, component and tax detail rows are deleted before the
        ' customer, supplier, item and tax header rows they name.
        FK01.gcnnMain.RunSql("DELETE FROM M24_KOZA WHERE KAISYA_CD = '0001' AND KOZA_CD IN ('TF01A', 'TF01B')")
        FK01.gcnnMain.RunSql("DELETE FROM M54_TOKSK_HIN_TNK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TF01T'")
        FK01.gcnnMain.RunSql("DELETE FROM M55_SIRSK_HIN_TNK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TF01S'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TF01S'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TF01T'")
        FK01.gcnnMain.RunSql("DELETE FROM M56_T_N_HIN_SUR_TNK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TF01T'")
        FK01.gcnnMain.RunSql("DELETE FROM M58_EXTRA_TNK_1 WHERE KAISYA_CD = '0001' AND KOUSYU_CD = 'TF01K1'")
        FK01.gcnnMain.RunSql("DELETE FROM M59_KOUSYU_TNK WHERE KAISYA_CD = '0001' AND KOUSYU_CD = 'TF01K1'")
        FK01.gcnnMain.RunSql("DELETE FROM M66_KOUSEI_BD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = 'TF01H0'")
        FK01.gcnnMain.RunSql("DELETE FROM M66_KOUSEI_HD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = 'TF01H0'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TF01H0', 'TF01H1', 'TF01H2')")
        FK01.gcnnMain.RunSql("DELETE FROM M01_KAZEI_BD WHERE INPMAN = 'TF01'")
        FK01.gcnnMain.RunSql("DELETE FROM M01_KAZEI_HD WHERE INPMAN = 'TF01'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD IN ('TF01T1', 'TF01T2')")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD IN ('TF01S1', 'TF01S2')")
        FK01.gcnnMain.RunSql("DELETE FROM MR32_TOKSK_LOG WHERE KAISYA_CD = '0001' AND TOKSK_CD IN ('TF01T1', 'TF01T2')")
        FK01.gcnnMain.RunSql("DELETE FROM M63_SEQSK_ZAN WHERE KAISYA_CD = '0001' AND SEQSK_CD IN ('TF01T1', 'TF01T2')")
        FK01.gcnnMain.RunSql("DELETE FROM MR42_SIRSK_LOG WHERE KAISYA_CD = '0001' AND SIRSK_CD IN ('TF01S1', 'TF01S2')")
        FK01.gcnnMain.RunSql("DELETE FROM M64_SIHSK_ZAN WHERE KAISYA_CD = '0001' AND SIHSK_CD IN ('TF01S1', 'TF01S2')")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TF01N1', 'TF01N2')")
        FK01.gcnnMain.RunSql("DELETE FROM MR52_HIN_LOG WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TF01N1', 'TF01N2')")
        FK01.gcnnMain.RunSql("DELETE FROM M33_NOUNYUSAKI WHERE KAISYA_CD = '0001' AND NOUNYU_CD IN ('TF01U1', 'TF01U2')")
        FK01.gcnnMain.RunSql("DELETE FROM M34_CHOKUSOSAKI WHERE KAISYA_CD = '0001' AND CHOKUSO_CD IN ('TF01C1', 'TF01C2')")
        FK01.gcnnMain.RunSql("DELETE FROM M11_KOUSYU WHERE KAISYA_CD = '0001' AND KOUSYU_CD IN ('TF01K1', 'TF01K2')")
        FK01.gcnnMain.RunSql("DELETE FROM M23_KAISYU WHERE KAISYA_CD = '0001' AND KAISYU_CD = 'TF1'")
        FK01.gcnnMain.RunSql("DELETE FROM M31_TOKSK_BNR WHERE KAISYA_CD = '0001' AND TOKSK_BNR_CD = 'TF1'")
        FK01.gcnnMain.RunSql("DELETE FROM M41_SIRSK_BNR WHERE KAISYA_CD = '0001' AND SIRSK_BNR_CD = 'TF1'")
        FK01.gcnnMain.RunSql("DELETE FROM M12_KEIJOU WHERE KAISYA_CD = '0001' AND KEIJOU_CD IN ('TJ1', 'TJ2')")
    End Sub

    ''' <summary>
    ''' The delegate has the shape shared by the Import_* functions, so any of them can be passed to
    ''' ImportTab with AddressOf.
    ''' </summary>
    Private Delegate Function ImportFn(ByVal PI_FilePath As String, ByVal PI_IdLineNo As Integer, ByRef PO_ErrMsg As String) As Integer

    ''' <summary>画面と同じく m_arrID を並べ、タブ区切りのファイル（見出し1行）を取り込む。</summary>
    Private Sub ImportTab(ByVal PI_Fn As ImportFn, ByVal PI_Ids() As Integer, ByVal ParamArray PI_Lines() As String)
        Dim msg As String = ""
        MDL_F01_Main.m_txtSeparator = 0
        MDL_F01_Main.m_arrID.Clear()
        ' Each entry names the field taken from the matching file column. With {0, 5}, the first
        ' column is read as the code and the second as the short name, as the test comments show.
        MDL_F01_Main.m_arrID.AddRange(PI_Ids)
        ' Code page 932 is the Shift_JIS encoding selected in the constructor.
        File.WriteAllLines(m_file, {"head"}.Concat(PI_Lines).ToArray(), Encoding.GetEncoding(932))
        Assert.True(PI_Fn(m_file, 1, msg) = 0, msg)
        Assert.Equal(PI_Lines.Length, MDL_F01_Main.m_insCnt)
    End Sub

    ''' <summary>
    ''' The query result is flattened to text: values in a row are trimmed and joined with ",", and
    ''' rows are joined with "|". Two rows give, for example, "TF01T1,得意先壱|TF01T2,得意先弐".
    ''' </summary>
    Private Function Vals(ByVal PI_Sql As String) As String
        Dim ds As New DataSet
        Assert.True(FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "") = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
        Return String.Join("|", ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray.Select(Function(v) CStr(v).Trim))))
    End Function

    <Fact>
    Public Sub Customers_are_imported()
        ' A collection master row and a customer class row, both with code TF1, exist before the
        ' import.
        FK01.gcnnMain.RunSql("INSERT INTO M23_KAISYU (KAISYA_CD, KAISYU_CD, KAISYU_NM, LINE_NO) VALUES ('0001', 'TF1', N'テスト回収', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M31_TOKSK_BNR (KAISYA_CD, TOKSK_BNR_CD, TOKSK_BNR_NM) VALUES ('0001', 'TF1', N'テスト分類')")
        '得意先コード, 得意先略名
        ImportTab(AddressOf MDL_F01_Toksk.Import_Toksk, {0, 5}, "TF01T1" & vbTab & "得意先壱", "TF01T2" & vbTab & "得意先弐")
        ' ORDER BY keeps the joined string in a fixed order.
        Assert.Equal("TF01T1,得意先壱|TF01T2,得意先弐", Vals("SELECT TOKSK_CD, TOKSK_RM FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD LIKE 'TF01T_' ORDER BY TOKSK_CD"))
    End Sub

    <Fact>
    Public Sub Suppliers_are_imported()
        FK01.gcnnMain.RunSql("INSERT INTO M23_KAISYU (KAISYA_CD, KAISYU_CD, KAISYU_NM, LINE_NO) VALUES ('0001', 'TF1', N'テスト回収', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M41_SIRSK_BNR (KAISYA_CD, SIRSK_BNR_CD, SIRSK_BNR_NM) VALUES ('0001', 'TF1', N'テスト分類')")
        '仕入先コード, 仕入先略名
        ImportTab(AddressOf MDL_F01_Sirsk.Import_Sirsk, {0, 5}, "TF01S1" & vbTab & "仕入先壱", "TF01S2" & vbTab & "仕入先弐")
        Assert.Equal("TF01S1,仕入先壱|TF01S2,仕入先弐", Vals("SELECT SIRSK_CD, SIRSK_RM FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD LIKE 'TF01S_' ORDER BY SIRSK_CD"))
    End Sub

    <Fact>
    Public Sub Items_are_imported()
        '商品の既定課税区分 A2（売上）/ Q2（仕入）
        FK01.gcnnMain.RunSql("INSERT INTO M01_KAZEI_HD (KAZEI, HUKBN, KAZEI_NM, KAZEI_RM, SIKBN, SIYO_KBN, ZEIBUN, ZEIRIT_KBN, INPMAN) VALUES ('A2', 1, N'課売', N'課売', 1, 1, 1, '01', 'TF01'), ('Q2', 1, N'課仕', N'課仕', 1, 1, 2, '01', 'TF01')")
        FK01.gcnnMain.RunSql("INSERT INTO M01_KAZEI_BD (END_YMD, KAZEI, SEKOU, TIHOURT, ZEIRIT, INPMAN) VALUES ('99991231', 'A2', '20191001', 0, 10, 'TF01'), ('99991231', 'Q2', '20191001', 0, 10, 'TF01')")
        '登録済みの1行は更新、無いコード(FncLockMyRec が -150)は新規登録
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TF01N1', N'旧', 1)")
        MDL_F01_Main.m_txtSeparator = 0
        MDL_F01_Main.m_arrID.Clear()
        MDL_F01_Main.m_arrID.AddRange({0, 4})   '商品コード, 商品名
        ' This file has no header line and 0 is passed as the header line number, so both lines
        ' are data. ImportTab is not used because it requires every line to be an insert.
        File.WriteAllLines(m_file, {"TF01N1" & vbTab & "商品壱", "TF01N2" & vbTab & "商品弐"}, Encoding.GetEncoding(932))
        Dim msg As String = ""
        Assert.True(MDL_F01_Hin.Import_Hin(m_file, 0, msg) = 0, msg)
        ' m_updCnt and m_insCnt are counted apart: 1 update for TF01N1 and 1 insert for TF01N2.
        Assert.Equal(1, MDL_F01_Main.m_updCnt)
        Assert.Equal(1, MDL_F01_Main.m_insCnt)
        Assert.Equal("TF01N1,商品壱|TF01N2,商品弐", Vals("SELECT HIN_CD, HIN_NM FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD LIKE 'TF01N_' ORDER BY HIN_CD"))
    End Sub

    <Fact>
    Public Sub Delivery_and_direct_shipping_addresses_are_imported()
        '納入先コード, 納入先略名
        ImportTab(AddressOf MDL_F01_Nounyu.Import_Nounyu, {0, 5}, "TF01U1" & vbTab & "納入壱", "TF01U2" & vbTab & "納入弐")
        Assert.Equal("TF01U1,納入壱|TF01U2,納入弐", Vals("SELECT NOUNYU_CD, NOUNYU_RM FROM M33_NOUNYUSAKI WHERE KAISYA_CD = '0001' AND NOUNYU_CD LIKE 'TF01U_' ORDER BY NOUNYU_CD"))
        '直送先: 登録済みの1行は更新、無いコードは新規登録
        FK01.gcnnMain.RunSql("INSERT INTO M34_CHOKUSOSAKI (KAISYA_CD, CHOKUSO_CD, CHOKUSO_RM, SIYO_KBN) VALUES ('0001', 'TF01C1', N'旧', 1)")
        MDL_F01_Main.m_txtSeparator = 0
        MDL_F01_Main.m_arrID.Clear()
        MDL_F01_Main.m_arrID.AddRange({0, 5})
        File.WriteAllLines(m_file, {"TF01C1" & vbTab & "直送壱", "TF01C2" & vbTab & "直送弐"}, Encoding.GetEncoding(932))
        Dim msg As String = ""
        ' The header line number is 0 here too, because the file has no header.
        Assert.True(MDL_F01_Chokuso.Import_Chokuso(m_file, 0, msg) = 0, msg)
        Assert.Equal(1, MDL_F01_Main.m_updCnt)
        Assert.Equal(1, MDL_F01_Main.m_insCnt)
        Assert.Equal("TF01C1,直送壱|TF01C2,直送弐", Vals("SELECT CHOKUSO_CD, CHOKUSO_RM FROM M34_CHOKUSOSAKI WHERE KAISYA_CD = '0001' AND CHOKUSO_CD LIKE 'TF01C_' ORDER BY CHOKUSO_CD"))
    End Sub

    <Fact>
    Public Sub Steel_grades_and_shapes_are_imported()
        '鋼種コード, 鋼種名, 比重
        ImportTab(AddressOf MDL_F01_Kousyu.Import_Kousyu, {0, 1, 2}, "TF01K1" & vbTab & "鋼種壱" & vbTab & "7.93", "TF01K2" & vbTab & "鋼種弐" & vbTab & "2.7")
        ' HIJYU is cast to float so the values read back as 7.93 and 2.7.
        Assert.Equal("TF01K1,鋼種壱,7.93|TF01K2,鋼種弐,2.7", Vals("SELECT KOUSYU_CD, KOUSYU_NM, CAST(HIJYU AS float) FROM M11_KOUSYU WHERE KAISYA_CD = '0001' AND KOUSYU_CD LIKE 'TF01K_' ORDER BY KOUSYU_CD"))
        '形状コード, 形状名, 重量計算区分
        ImportTab(AddressOf MDL_F01_Keijou.Import_Keijou, {0, 1, 2}, "TJ1" & vbTab & "形状壱" & vbTab & "1", "TJ2" & vbTab & "形状弐" & vbTab & "2")
        Assert.Equal("TJ1,形状壱,1|TJ2,形状弐,2", Vals("SELECT KEIJOU_CD, KEIJOU_NM, JUR_KEI_FL FROM M12_KEIJOU WHERE KAISYA_CD = '0001' AND KEIJOU_CD LIKE 'TJ_' ORDER BY KEIJOU_CD"))
    End Sub

    <Fact>
    Public Sub Quantity_prices_are_imported_with_the_top_row()
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM, SIYO_KBN) VALUES ('0001', 'TF01T', N'テスト得意', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TF01H1', N'テスト品1', 1)")
        '得意先コード, 納入先コード(空白), 商品コード, 単価区分, To数量, 売上単価(税抜)
        ImportTab(AddressOf MDL_F01_SurTnk.Import_SurTnk, {0, 1, 2, 3, 4, 5}, "TF01T" & vbTab & vbTab & "TF01H1" & vbTab & "P" & vbTab & "10" & vbTab & "500", "TF01T" & vbTab & vbTab & "TF01H1" & vbTab & "P" & vbTab & "100" & vbTab & "450")
        ' The table ends up with a third row, To 9999999 with price 0, which the import adds.
        ' ImportTab still saw m_insCnt = 2, so the added row is not counted.
        Assert.Equal("10,500|100,450|9999999,0", Vals("SELECT CAST(TO_SUR AS int), CAST(URI_TNK_NUKI AS int) FROM M56_T_N_HIN_SUR_TNK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TF01T' ORDER BY TO_SUR"))
    End Sub

    <Fact>
    Public Sub Extra_prices_are_imported()
        '寸法区分, 鋼種コード, To寸法, 員数割増区分, 員数割増額, 重量割増区分, 重量割増額
        ImportTab(AddressOf MDL_F01_ExtraTnk.Import_ExtraTnk, {0, 1, 2, 3, 4, 5, 6}, "1" & vbTab & "TF01K1" & vbTab & "10" & vbTab & "0" & vbTab & "100" & vbTab & "0" & vbTab & "5", "1" & vbTab & "TF01K1" & vbTab & "20" & vbTab & "0" & vbTab & "200" & vbTab & "0" & vbTab & "6")
        '最上位の行 (To寸法 999999.99) は取り込みが足す
        Assert.Equal("10,100,5|20,200,6|999999,100,5", Vals("SELECT CAST(TO_SUNPOU AS int), CAST(SUR_DEC AS int), CAST(JUR_DEC AS int) FROM M58_EXTRA_TNK_1 WHERE KAISYA_CD = '0001' AND KOUSYU_CD = 'TF01K1' ORDER BY TO_SUNPOU"))
    End Sub

    <Fact>
    Public Sub Extra_prices_with_their_own_top_row_are_imported()
        '寸法区分, 鋼種コード, To寸法, 員数割増区分, 員数割増額, 重量割増区分, 重量割増額 (最上位の行もファイルにある)
        ImportTab(AddressOf MDL_F01_ExtraTnk.Import_ExtraTnk, {0, 1, 2, 3, 4, 5, 6}, "1" & vbTab & "TF01K1" & vbTab & "10" & vbTab & "0" & vbTab & "100" & vbTab & "0" & vbTab & "5", "1" & vbTab & "TF01K1" & vbTab & "999999.99" & vbTab & "0" & vbTab & "300" & vbTab & "0" & vbTab & "7")
        Assert.Equal("10,100,5|999999,300,7", Vals("SELECT CAST(TO_SUNPOU AS int), CAST(SUR_DEC AS int), CAST(JUR_DEC AS int) FROM M58_EXTRA_TNK_1 WHERE KAISYA_CD = '0001' AND KOUSYU_CD = 'TF01K1' ORDER BY TO_SUNPOU"))
    End Sub

    <Fact>
    Public Sub Steel_grade_prices_are_imported()
        ' Grade TF01K1 and shape TJ1 are registered before their prices are imported.
        FK01.gcnnMain.RunSql("INSERT INTO M11_KOUSYU (KAISYA_CD, KOUSYU_CD, KOUSYU_NM) VALUES ('0001', 'TF01K1', N'鋼種壱')")
        FK01.gcnnMain.RunSql("INSERT INTO M12_KEIJOU (KAISYA_CD, KEIJOU_CD, KEIJOU_NM, JUR_KEI_FL) VALUES ('0001', 'TJ1', N'形状壱', 1)")
        '事業所, 鋼種, 形状, 単価区分, To寸法１, To寸法２, To寸法４, 単価
        ImportTab(AddressOf MDL_F01_KousyuTnk.Import_KousyuTnk, {0, 1, 2, 3, 4, 5, 6, 8}, "01" & vbTab & "TF01K1" & vbTab & "TJ1" & vbTab & "P" & vbTab & "10" & vbTab & "20" & vbTab & "1000" & vbTab & "500", "01" & vbTab & "TF01K1" & vbTab & "TJ1" & vbTab & "P" & vbTab & "20" & vbTab & "40" & vbTab & "2000" & vbTab & "800")
        ' TO_SUNPOU_1 < 999999 keeps the added top row out of this comparison.
        Assert.Equal("10,20,1000,500|20,40,2000,800", Vals("SELECT CAST(TO_SUNPOU_1 AS int), CAST(TO_SUNPOU_2 AS int), CAST(TO_SUNPOU_4 AS int), CAST(TANKA AS int) FROM M59_KOUSYU_TNK WHERE KAISYA_CD = '0001' AND KOUSYU_CD = 'TF01K1' AND TO_SUNPOU_1 < 999999 ORDER BY TO_SUNPOU_1"))
        '最上位の行 (To寸法 999999.99) は取り込みが足す
        Assert.Equal("1", Vals("SELECT COUNT(*) FROM M59_KOUSYU_TNK WHERE KAISYA_CD = '0001' AND KOUSYU_CD = 'TF01K1' AND TO_SUNPOU_1 >= 999999"))
    End Sub

    <Fact>
    Public Sub Component_lists_are_imported()
        ' TF01H0 is flagged KANSEIHIN_FL 1, and TF01H1 and TF01H2 are ordinary items.
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, KANSEIHIN_FL, SIYO_KBN) VALUES ('0001', 'TF01H0', N'完成品', 1, 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TF01H1', N'テスト品1', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TF01H2', N'テスト品2', 1)")
        Dim msg As String = ""
        MDL_F01_Main.m_txtSeparator = 0
        MDL_F01_Main.m_arrID.Clear()
        MDL_F01_Main.m_arrID.AddRange({0, 1, 2})   '完成品コード, 商品コード, 構成員数
        ' Both lines name the same finished product TF01H0, with quantities 2 and 3.
        File.WriteAllLines(m_file, {"TF01H0" & vbTab & "TF01H1" & vbTab & "2", "TF01H0" & vbTab & "TF01H2" & vbTab & "3"}, Encoding.GetEncoding(932))
        Assert.True(MDL_F01_KouseiHin.Import_KouseiHin(m_file, 0, msg) = 0, msg)
        ' The two lines produce one insert, which is the single component list for TF01H0. Its two
        ' item rows are then checked in LINE_NO order.
        Assert.Equal(1, MDL_F01_Main.m_insCnt)
        Assert.Equal("TF01H1,2|TF01H2,3", Vals("SELECT HIN_CD, CAST(INSU AS int) FROM M66_KOUSEI_BD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = 'TF01H0' ORDER BY LINE_NO"))
    End Sub

    ''' <summary>
    ''' After the database cleanup, the temp file and the progress form built in the constructor are
    ''' removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If File.Exists(m_file) Then File.Delete(m_file)
        MDL_F01_Main.m_frmSyori.Dispose()
    End Sub

    ''' <summary>
    ''' The lines are written exactly as given, so each caller puts its own header first. Header
    ''' line number 1 is passed, and the separator stays the constructor's comma.
    ''' </summary>
    Private Function Import(ByVal PI_Lines() As String, ByRef PO_ErrMsg As String) As Integer
        File.WriteAllLines(m_file, PI_Lines, Encoding.GetEncoding(932))
        '口座コード, 口座名, 口座種別, 口座番号
        MDL_F01_Main.m_arrID.Clear()
        ' The four file columns map to fields 0, 1, 4 and 5: code, name, type and number.
        MDL_F01_Main.m_arrID.AddRange({0, 1, 4, 5})
        Return MDL_F01_Koza.Import_Koza(m_file, 1, PO_ErrMsg)
    End Function

    <Fact>
    Public Sub Accounts_are_imported_then_updated_from_a_second_file()
        Dim msg As String = ""
        ' The first line is a header, and both data lines are new codes, so m_insCnt is 2.
        Assert.True(Import({"口座コード,口座名,種別,番号", "TF01A,テスト口座Ａ,1,1234567", "TF01B,テスト口座Ｂ,2,7654321"}, msg) = 0, msg)
        Assert.Equal(2, MDL_F01_Main.m_insCnt)
        Dim cls As New CLS_M24_Koza(FK01.gcnnMain)
        Dim rd As New CLS_M24_Koza.gtypKoza
        Assert.True(cls.GetOneKoza("TF01B", rd, msg) = 0, msg)
        Assert.Equal("テスト口座Ｂ", rd.NM.Trim)
        ' The type column value 2 reads back as genmKozaSyu.Toza.
        Assert.Equal(FKDef.genmKozaSyu.Toza, rd.KOZA_SYU)
        Assert.Equal("7654321", rd.KOZA_NO.Trim)

        ' The same code TF01A in a second file is counted as 1 update and 0 inserts, and it
        ' changes the name and number.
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
        ' Comma-separated lines with no header, read with header line number 0. The K line has
        ' rate 0 and price 99.5.
        File.WriteAllLines(m_file, {"TF01T,TF01H1,P,80,1500", "TF01T,TF01H2,K,0,99.5"}, Encoding.GetEncoding(932))
        '得意先コード, 商品コード, 単価区分, 掛率, 売上単価(税抜)
        MDL_F01_Main.m_arrID.Clear()
        MDL_F01_Main.m_arrID.AddRange({0, 1, 2, 3, 4})
        Assert.True(MDL_F01_TokskTnk.Import_TokskTnk(m_file, 0, msg) = 0, msg)
        Assert.Equal(2, MDL_F01_Main.m_insCnt)
        Dim cls As New CLS_M54_TokskTnk(FK01.gcnnMain)
        Dim rd As New CLS_M54_TokskTnk.gtypTokskTnk
        Assert.True(cls.GetOneTokskTnk("TF01T", "TF01H1", "P", rd, msg) = 0, msg)
        ' Rate 80 and price 1500 are stored as given, and 99.5 keeps its decimal.
        Assert.Equal(80, rd.KAKE_RATE)
        Assert.Equal(1500D, rd.URI_TNK_NUKI)
        Assert.True(cls.GetOneTokskTnk("TF01T", "TF01H2", "K", rd, msg) = 0, msg)
        Assert.Equal(99.5D, rd.URI_TNK_NUKI)
        '未登録の商品コードは拒む
        File.WriteAllLines(m_file, {"TF01T,NOSUCH,P,80,1"}, Encoding.GetEncoding(932))
        ' An item code with no master row makes the import return a negative value, with 未登録 in
        ' the message.
        Assert.True(MDL_F01_TokskTnk.Import_TokskTnk(m_file, 0, msg) < 0)
        Assert.Contains("未登録", msg)
    End Sub

    <Fact>
    Public Sub Supplier_item_prices_are_imported_then_updated()
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM, SIYO_KBN) VALUES ('0001', 'TF01S', N'テスト仕入', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TF01H1', N'テスト品1', 1)")
        Dim msg As String = ""
        MDL_F01_Main.m_arrID.Clear()
        ' File columns map to fields 0, 1, 2 and 4, so the fourth column is the purchase price and
        ' no column is mapped to field 3.
        MDL_F01_Main.m_arrID.AddRange({0, 1, 2, 4})
        File.WriteAllLines(m_file, {"TF01S,TF01H1,P,700", "TF01S,TF01H1,K,710"}, Encoding.GetEncoding(932))
        ' The P and K lines share supplier and item but count as 2 inserts, so the price class is
        ' part of what makes a row distinct.
        Assert.True(MDL_F01_SirskTnk.Import_SirskTnk(m_file, 0, msg) = 0, msg)
        Assert.Equal(2, MDL_F01_Main.m_insCnt)
        File.WriteAllLines(m_file, {"TF01S,TF01H1,P,650"}, Encoding.GetEncoding(932))
        ' Importing P again with 650 counts as an update, and the stored price becomes 650.
        Assert.True(MDL_F01_SirskTnk.Import_SirskTnk(m_file, 0, msg) = 0, msg)
        Assert.Equal(1, MDL_F01_Main.m_updCnt)
        Dim rd As New CLS_M55_SirskTnk.gtypSirskTnk
        Assert.True(New CLS_M55_SirskTnk(FK01.gcnnMain).GetOneSirskTnk("TF01S", "TF01H1", "P", rd, msg) = 0, msg)
        Assert.Equal(650D, rd.SIR_TNK_NUKI)
    End Sub

    <Fact>
    Public Sub A_line_without_account_code_is_refused_and_nothing_is_written()
        Dim msg As String = ""
        ' The first line is valid and the second has an empty code, and the import returns a
        ' negative value.
        Assert.True(Import({"head", "TF01A,口座Ａ,1,1", ",名前だけ,1,2"}, msg) < 0)
        Assert.Contains("口座コードが指定されていません", msg)
        Dim rd As New CLS_M24_Koza.gtypKoza
        ' GetOneKoza returns 15 for TF01A, so the valid first line was not stored either: a
        ' failing line stops the whole file from being written.
        Assert.Equal(15, New CLS_M24_Koza(FK01.gcnnMain).GetOneKoza("TF01A", rd, msg))
    End Sub

End Class
