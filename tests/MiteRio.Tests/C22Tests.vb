Imports Xunit

''' <summary>
''' C22 伝票データインポート: 入金データのインポートと一括削除（画面の インポート/削除実行 ボタンと同じ呼び方）
''' </summary>
Public Class C22Tests
    Implements IDisposable

    ''' <summary>
    ''' Used as customer, supplier, product and billing/payment code at once, so one value ties
    ''' every test row together and Cleanup can find all of it.
    ''' </summary>
    Private Const C_TOKSK As String = "TC22T"
    ''' <summary>
    ''' Test warehouse, inserted below and referred to by the rows Den builds.
    ''' </summary>
    Private Const C_SOUKO As String = "TC22"
    ''' <summary>
    ''' Numbering counters read before any import; Dispose writes them back so numbers taken by the
    ''' tests do not stay used.
    ''' </summary>
    Private m_c03 As DataSet
    ''' <summary>
    ''' Holds the CSV files and the error, unprocessed and run logs; Why and ClearLogs read and
    ''' clear the .txt files here.
    ''' </summary>
    Private ReadOnly m_dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "c22test")
    ''' <summary>
    ''' Passed as owner window to every import and delete call; it is never shown and is disposed in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly m_owner As New Form

    ''' <summary>
    ''' Each test gets a fresh instance, so this setup repeats the screen's creation and Load before
    ''' every test.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        ' The item-order test deletes the C15_UNYO row it saved under this program ID.
        FK01.gstrPgID = "C22"
        ' Cleanup runs first so rows left by an interrupted run cannot clash with the inserts
        ' below.
        Cleanup()
        ' The customer is its own billing destination (SEQSK_CD), so a receipt sent to billing
        ' code C_TOKSK is stored under customer C_TOKSK, which Count looks for; the supplier below
        ' is likewise its own payment destination.
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SEQSK_CD, EIG_TNT_CD, SIME_TYPE, SIME_YMD1) VALUES ('0001', '" & C_TOKSK & "', N'テスト得意先', N'テスト', '" & C_TOKSK & "', '9999', 0, 99)", 0)
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM, SIHSK_CD, EIG_TNT_CD, SIME_TYPE, SIME_YMD1) VALUES ('0001', '" & C_TOKSK & "', N'テスト仕入先', N'テスト', '" & C_TOKSK & "', '9999', 0, 99)", 0)
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES ('0001', '" & C_SOUKO & "', N'テスト倉庫', N'テスト倉庫')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM) VALUES ('0001', '" & C_TOKSK & "', N'テスト品')", 0)
        ' Does nothing if the folder already exists.
        IO.Directory.CreateDirectory(m_dir)
        '採番（C03）は Dispose で元に戻す
        m_c03 = New DataSet
        FK01.gcnnMain.ExecuteAdapter("SELECT DEN_BNR_CD, DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001'", m_c03, "")
        '画面の生成時と同じマスタ・伝票クラス
        MDL_C22_001.g_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)
        MDL_C22_001.g_clsTan = New CLS_M29_Tanto(FK01.gcnnMain)
        MDL_C22_001.g_clsNyk = New CLS_D71_Nyk(FK01.gcnnMain)
        MDL_C22_001.g_clsSirsk = New CLS_M42_Sirsk(FK01.gcnnMain)
        MDL_C22_001.g_clsHin = New CLS_M52_Hin(FK01.gcnnMain)
        MDL_C22_001.g_clsMit = New CLS_D01_Mit(FK01.gcnnMain)
        MDL_C22_001.g_clsJyu = New CLS_D06_Jyu(FK01.gcnnMain)
        MDL_C22_001.g_clsUri = New CLS_D11_Uri(FK01.gcnnMain)
        MDL_C22_001.g_clsHtu = New CLS_D21_Htu(FK01.gcnnMain)
        MDL_C22_001.g_clsSir = New CLS_D31_Sir(FK01.gcnnMain)
        MDL_C22_001.g_clsSha = New CLS_D81_Sha(FK01.gcnnMain)
        MDL_C22_001.g_clsHinSyu = New CLS_M62_HinSyu(FK01.gcnnMain)
        MDL_C22_001.g_clsKaisyu = New CLS_M23_Kaisyu(FK01.gcnnMain)
        MDL_C22_001.g_clsKazei = New CLS_M01_Kazei(FK01.gcnnMain)
        '画面の Load と同じ準備（採番方法・項目定義・マスタのキャッシュ）
        Dim msg As String = ""
        ' Each step must return 0; a failed Assert here fails the test before its body runs.
        Assert.True(MDL_FK14.FK14_SetKazeiInfo(MDL_C22_001.g_KazeiAll, msg) = 0, msg)
        Assert.True(MDL_C22_001.GetSaibanHou(msg) = 0, msg)
        Assert.True(MDL_C22_001.GetKoumoku(msg) = 0, msg)
        ' The master caches are module fields that outlive a test, so they are replaced with empty
        ' lists to keep one test's lookups from affecting the next.
        MDL_C22_001.g_TokskLst = New List(Of MDL_C22_001.typTok)
        MDL_C22_001.g_TanLst = New List(Of MDL_C22_001.typTan)
        MDL_C22_001.g_TekiyouLst = New List(Of MDL_C22_001.typTekiyou)
        MDL_C22_001.g_KozaLst = New List(Of MDL_C22_001.typKoza)
        MDL_C22_001.g_TikuLst = New List(Of MDL_C22_001.typTiku)
        MDL_C22_001.g_HinLst = New List(Of MDL_C22_001.typHin)
        MDL_C22_001.g_SirskLst = New List(Of MDL_C22_001.typSir)
        MDL_C22_001.g_NounyuLst = New List(Of MDL_C22_001.typNou)
        MDL_C22_001.g_ChokusoLst = New List(Of MDL_C22_001.typCho)
        MDL_C22_001.g_SoukoLst = New List(Of MDL_C22_001.typSouko)
        MDL_C22_001.g_HinSyuLst = New List(Of MDL_C22_001.typHinSyu)
        MDL_C22_001.g_KazeiLst = New List(Of MDL_C22_001.typKazei)
        ' Import conditions are reset with AllErr as the default; the confirmed-period test
        ' switches to SeijoOnly.
        MDL_C22_001.m_joken.Initialize()
        MDL_C22_001.m_joken.TorikomiErrType = MDL_C22_001.enmTorikomiErrType.AllErr
        ' Receipts are the default target; other tests set m_taisyo themselves before importing.
        MDL_C22_Main.m_taisyo = MDL_C22_Main.enmTaisyo.Nyk
    End Sub

    ''' <summary>
    ''' Each entry is body table, header table, slip-number column and the code column holding
    ''' C_TOKSK; customer-side slips use TOKSK_CD, supplier-side ones SIRSK_CD.
    ''' </summary>
    Private Sub Cleanup()
        For Each t As String() In New String()() {
                New String() {"D02_MIT_BD", "D01_MIT_HD", "MDATA_NO", "TOKSK_CD"}, New String() {"D07_JYU_BD", "D06_JYU_HD", "JDATA_NO", "TOKSK_CD"},
                New String() {"D12_URI_BD", "D11_URI_HD", "DATA_NO", "TOKSK_CD"}, New String() {"D22_HTU_BD", "D21_HTU_HD", "HDATA_NO", "SIRSK_CD"},
                New String() {"D32_SIR_BD", "D31_SIR_HD", "DATA_NO", "SIRSK_CD"}, New String() {"D82_SHA_BD", "D81_SHA_HD", "DATA_NO", "SIRSK_CD"}}
            ' Bodies are deleted first because they are found through their headers' numbers; once
            ' the headers are gone this subquery finds nothing.
            FK01.gcnnMain.RunSql("DELETE FROM " & t(0) & " WHERE KAISYA_CD = '0001' AND " & t(2) & " IN (SELECT " & t(2) & " FROM " & t(1) & " WHERE KAISYA_CD = '0001' AND " & t(3) & " = '" & C_TOKSK & "')", 0)
            FK01.gcnnMain.RunSql("DELETE FROM " & t(1) & " WHERE KAISYA_CD = '0001' AND " & t(3) & " = '" & C_TOKSK & "'", 0)
        Next
        ' Masters go after the slips; receipts follow the same body-then-header order and the
        ' customer row is removed last.
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_TOKSK & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = '" & C_SOUKO & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = '" & C_TOKSK & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (SELECT DATA_NO FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "')", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'", 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        ' Skipped when the snapshot was never taken or returned no table.
        If m_c03 IsNot Nothing AndAlso m_c03.Tables.Count > 0 Then
            For Each r As DataRow In m_c03.Tables(0).Rows
                ' Each slip kind gets back both counters as they were read in the constructor.
                FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & CInt(r("DATA_NO")) & ", EIQ_NO = " & CInt(r("EIQ_NO")) & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '" & CStr(r("DEN_BNR_CD")) & "'", 0)
            Next
        End If
        m_owner.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the lines as UTF-8 without a byte-order mark to match the utf8 code passed, with
    ''' fixed log files in m_dir; the warning text is discarded.
    ''' </summary>
    Private Function Import(ByVal PI_Lines As String(), ByRef PO_Cnt As MDL_C22_Main.gtypSyoriCnt, ByRef PO_Msg As String) As Integer
        Dim path As String = IO.Path.Combine(m_dir, "nyk.csv")
        IO.File.WriteAllLines(path, PI_Lines, New Text.UTF8Encoding(False))
        Dim wrn As String = ""
        Return MDL_C22_007.DataImportNyk(m_owner, path, True, IO.Path.Combine(m_dir, "err.txt"), IO.Path.Combine(m_dir, "nyk_未処理伝票.txt"),
                                         IO.Path.Combine(m_dir, "jikko.txt"), MDL_C22_Main.enmCharactorCode.utf8, ","c, PO_Cnt, PO_Msg, wrn)
    End Function

    ''' <summary>
    ''' Follows the configured receipt item order, so Header and Row line up whatever that order is.
    ''' </summary>
    Private Function Header() As String
        Dim ids As New List(Of String)
        For Each k As MDL_C22_001.KoumokuDef In MDL_C22_001.m_Koumoku.Koumoku_Nyk
            ids.Add(k.ID)
        Next
        Return String.Join(",", ids)
    End Function

    ''' <summary>
    ''' Example: for the order DEN_YMD, SEQSK_CD, DENKU_CD, KIN, BIKOU the row is today's date as
    ''' yyyyMMdd, PI_Seqsk, 610, PI_Kin and one empty field.
    ''' </summary>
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

    ''' <summary>
    ''' Two receipts of 10000 and 2500 are imported for the test customer, then removed by a bulk
    ''' delete limited to image-data imports registered today.
    ''' </summary>
    <Fact>
    Public Sub Receipts_are_imported_and_bulk_deleted()
        Dim cnt As New MDL_C22_Main.gtypSyoriCnt, msg As String = ""
        Dim rtn As Integer = Import(New String() {Header(), Row(C_TOKSK, "10000"), Row(C_TOKSK, "2500")}, cnt, msg)
        ' On failure the message joins the return value, msg and every error text collected in
        ' g_Errmsg.
        Assert.True(rtn = 0, rtn & ":" & msg & String.Join("/", MDL_C22_Main.g_Errmsg.Select(Function(e) e.strErrMsg)))
        Dim n As Integer = 0
        ' Setting IMPORT_FL to itself changes nothing but makes RunSql report the matching header
        ' count in n; at least one is required since the two rows may form one slip or two.
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.RunSql("UPDATE D71_NYUKN_HD SET IMPORT_FL = IMPORT_FL WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "' AND IMPORT_FL = 1", n))
        Assert.True(n >= 1)

        '削除実行（入金・今日取り込んだ分）
        With MDL_C22_001.g_clsNyk.m_Joken
            ' Initialize clears earlier conditions first; empty number bounds leave the slip
            ' number open, and the time bounds cover all of today from 00:00:00 to 23:59:59.
            .Initialize()
            .ImportFl = MDL_C22_Main.eImportDataFrom._イメージデータインポート
            .DenNo_Fr = ""
            .DenNo_To = ""
            .Trk_Ymd_Fr = Format(Today, "yyyy/MM/dd") & " 00:00:00"
            .Trk_Ymd_To = Format(Today, "yyyy/MM/dd") & " 23:59:59"
            .OrderBy = "NH.DEN_YMD DESC, NH.DATA_NO DESC"
        End With
        ' Returns an eInportDeleteResult value, not the 0 that imports return on success.
        rtn = MDL_C22_007.DataDeleteNyk(m_owner, IO.Path.Combine(m_dir, "delerr.txt"), msg)
        Assert.True(rtn = MDL_C22_Main.eInportDeleteResult._処理成功, rtn & ":" & msg)
        ' This count has no IMPORT_FL filter, so 0 means no receipt header of the test customer
        ' remains at all.
        FK01.gcnnMain.RunSql("UPDATE D71_NYUKN_HD SET IMPORT_FL = IMPORT_FL WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'", n)
        Assert.Equal(0, n)
    End Sub

    ''' <summary>
    ''' A row with an empty billing code is refused; -50 is also what the confirmed-period test gets
    ''' when no row is saved.
    ''' </summary>
    <Fact>
    Public Sub A_row_without_customer_is_refused()
        Dim cnt As New MDL_C22_Main.gtypSyoriCnt, msg As String = ""
        Dim rtn As Integer = Import(New String() {Header(), Row("", "10000")}, cnt, msg)
        Assert.Equal(-50, rtn)
    End Sub

    '--- 支払: 既定の項目並び（m_Koumoku）でCSVを作る
    Private Function WriteCsv(ByVal PI_Name As String, ByVal PI_Kmk As List(Of MDL_C22_001.KoumokuDef), ByVal PI_Rows As Dictionary(Of String, String)()) As String
        Dim lines As New List(Of String)
        lines.Add(String.Join(",", PI_Kmk.Select(Function(k) k.ID)))
        For Each r As Dictionary(Of String, String) In PI_Rows
            lines.Add(String.Join(",", PI_Kmk.Select(Function(k) If(r.ContainsKey(k.ID), r(k.ID), ""))))
        Next
        Dim path As String = IO.Path.Combine(m_dir, PI_Name & ".csv")
        IO.File.WriteAllLines(path, lines.ToArray(), New Text.UTF8Encoding(False))
        Return path
    End Function

    ''' <summary>
    ''' Reads PI_Kv as key, value pairs after presetting DEN_YMD to today, which a pair may
    ''' override; with an odd count the last key has no value and is skipped, so ("KIN", "8000",
    ''' "X") sets only KIN.
    ''' </summary>
    Private Function Slip(ByVal ParamArray PI_Kv As String()) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        d("DEN_YMD") = Format(Today, "yyyyMMdd")
        For i As Integer = 0 To PI_Kv.Length - 2 Step 2
            d(PI_Kv(i)) = PI_Kv(i + 1)
        Next
        Return d
    End Function

    ''' <summary>
    ''' Builds a failure message from the code, msg, g_Errmsg and the text of every log file in
    ''' m_dir.
    ''' </summary>
    Private Function Why(ByVal PI_Rtn As Integer, ByVal PI_Msg As String) As String
        Dim log As String = ""
        For Each f As String In IO.Directory.GetFiles(m_dir, "*.txt")
            log &= " [" & IO.Path.GetFileName(f) & "] " & IO.File.ReadAllText(f)
        Next
        Return PI_Rtn & ":" & PI_Msg & " / " & String.Join("/", MDL_C22_Main.g_Errmsg.Select(Function(e) e.strErrMsg)) & log
    End Function

    ''' <summary>
    ''' Counts headers of the test code through a no-op update, whatever their IMPORT_FL; PI_CdCol
    ''' picks TOKSK_CD or SIRSK_CD.
    ''' </summary>
    Private Function Count(ByVal PI_Table As String, ByVal PI_CdCol As String) As Integer
        Dim n As Integer = 0
        FK01.gcnnMain.RunSql("UPDATE " & PI_Table & " SET IMPORT_FL = IMPORT_FL WHERE KAISYA_CD = '0001' AND " & PI_CdCol & " = '" & C_TOKSK & "'", n)
        Return n
    End Function

    Private Function LogPath(ByVal PI_Name As String) As String
        Return IO.Path.Combine(m_dir, PI_Name)
    End Function

    ''' <summary>
    ''' Old logs are removed so Why shows only this test's logs and the unprocessed-file line count
    ''' starts fresh.
    ''' </summary>
    Private Sub ClearLogs()
        For Each f As String In IO.Directory.GetFiles(m_dir, "*.txt")
            IO.File.Delete(f)
        Next
    End Sub

    <Fact>
    Public Sub Payments_are_imported_and_bulk_deleted()
        ClearLogs()
        ' The target must be set before the import runs.
        MDL_C22_Main.m_taisyo = MDL_C22_Main.enmTaisyo.Sha
        Dim cnt As New MDL_C22_Main.gtypSyoriCnt, msg As String = "", wrn As String = ""
        ' Payments refer to the supplier through SIHSK_CD, which the supplier row inserted in the
        ' constructor sets to C_TOKSK.
        Dim path As String = WriteCsv("sha", MDL_C22_001.m_Koumoku.Koumoku_Sha, {Slip("SIHSK_CD", C_TOKSK, "DENKU_CD", "310", "KIN", "8000")})
        Dim rtn As Integer = MDL_C22_008.DataImportSha(m_owner, path, True, LogPath("err.txt"), LogPath("sha_未処理伝票.txt"), LogPath("jikko.txt"),
                                                        MDL_C22_Main.enmCharactorCode.utf8, ","c, cnt, msg, wrn)
        Assert.True(rtn = 0, Why(rtn, msg))
        ' One slip for the one row.
        Assert.Equal(1, Count("D81_SHA_HD", "SIRSK_CD"))
        ' Same bulk-delete conditions as for receipts, with the SH alias of the payment query in
        ' OrderBy.
        With MDL_C22_001.g_clsSha.m_Joken
            .Initialize()
            .DenNo_Fr = "" : .DenNo_To = ""
            .ImportFl = MDL_C22_Main.eImportDataFrom._イメージデータインポート
            .Trk_Ymd_Fr = Format(Today, "yyyy/MM/dd") & " 00:00:00"
            .Trk_Ymd_To = Format(Today, "yyyy/MM/dd") & " 23:59:59"
            .OrderBy = "SH.DEN_YMD DESC, SH.DATA_NO DESC"
        End With
        rtn = MDL_C22_008.DataDeleteSha(m_owner, LogPath("delerr.txt"), msg)
        Assert.True(rtn = MDL_C22_Main.eInportDeleteResult._処理成功, Why(rtn, msg))
        Assert.Equal(0, Count("D81_SHA_HD", "SIRSK_CD"))
    End Sub

    '--- 見積・受注・売上・発注・仕入: 画面の Load と同じ課税区分を読んでから取り込み、同じ削除条件で一括削除
    Private m_msg As String = "", m_wrn As String = ""

    ''' <summary>
    ''' Sets both TOKSK_CD and SIRSK_CD so one row fits sales-side and purchase-side layouts;
    ''' WriteCsv drops whatever the layout lacks, and INSU and SURYO take the same value.
    ''' </summary>
    Private Function Den(ByVal PI_Cd As String, ByVal PI_Denku As String, ByVal PI_Insu As String, ByVal PI_Tanka As String) As Dictionary(Of String, String)
        Return Slip("TOKSK_CD", C_TOKSK, "SIRSK_CD", C_TOKSK, "DENKU_CD", PI_Denku, "SOUKO_CD", C_SOUKO, "HIN_CD", C_TOKSK,
                    "INSU", PI_Insu, "SURYO", PI_Insu, "TANKA", PI_Tanka, "NOUKI_YMD", Format(Today, "yyyyMMdd"), "BD_NOUKI_YMD", Format(Today, "yyyyMMdd"), "TNT_CD", "9999")
    End Function

    ''' <summary>
    ''' Two rows, quantity 2 at 100 and quantity 3 at 50, go in one file; callers then expect a
    ''' single header, so both rows must make one slip.
    ''' </summary>
    Private Sub ImportTwo(ByVal PI_Name As String, ByVal PI_Kmk As List(Of MDL_C22_001.KoumokuDef), ByVal PI_Denku As String,
                          ByVal PI_Import As Func(Of String, MDL_C22_Main.gtypSyoriCnt, String, Integer))
        ClearLogs()
        Dim path As String = WriteCsv(PI_Name, PI_Kmk, {Den(C_TOKSK, PI_Denku, "2", "100"), Den(C_TOKSK, PI_Denku, "3", "50")})
        ' The function built by Run ignores this msg argument; the result text is read from m_msg
        ' instead.
        Dim rtn As Integer = PI_Import(path, New MDL_C22_Main.gtypSyoriCnt, "")
        Assert.True(rtn = 0, Why(rtn, m_msg))
    End Sub

    ''' <summary>
    ''' Gives the whole of today as registration-time bounds for the delete conditions.
    ''' </summary>
    Private Sub Today_s(ByRef PO_Fr As String, ByRef PO_To As String)
        PO_Fr = Format(Today, "yyyy/MM/dd") & " 00:00:00"
        PO_To = Format(Today, "yyyy/MM/dd") & " 23:59:59"
    End Sub

    ''' <summary>
    ''' m_taisyo is set when Run is called, which happens while the ImportTwo arguments are
    ''' evaluated and so before the import; the returned function adds this test's fixed log paths.
    ''' </summary>
    Private Function Run(ByVal PI_Taisyo As MDL_C22_Main.enmTaisyo, ByVal PI_Import As Func(Of String, String, String, String, MDL_C22_Main.gtypSyoriCnt, Integer)) As Func(Of String, MDL_C22_Main.gtypSyoriCnt, String, Integer)
        MDL_C22_Main.m_taisyo = PI_Taisyo
        Return Function(path, cnt, msg) PI_Import(path, LogPath("err.txt"), LogPath("imp_未処理伝票.txt"), LogPath("jikko.txt"), cnt)
    End Function

    ''' <summary>
    ''' Quotation, order and sales slips are each imported as two rows into one slip, then all three
    ''' kinds are deleted within today's registration range.
    ''' </summary>
    <Fact>
    Public Sub Quotations_orders_and_sales_are_imported_and_bulk_deleted()
        Dim fr As String = "", t As String = ""
        Today_s(fr, t)
        ImportTwo("mit", MDL_C22_001.m_Koumoku.Koumoku_Mit, "C10", Run(MDL_C22_Main.enmTaisyo.Mit,
            Function(p, e, u, j, c) MDL_C22_002.DataImportMit(m_owner, p, True, e, u, j, MDL_C22_Main.enmCharactorCode.utf8, ","c, c, m_msg, m_wrn)))
        Assert.Equal(1, Count("D01_MIT_HD", "TOKSK_CD"))
        ImportTwo("jyu", MDL_C22_001.m_Koumoku.Koumoku_Jyu, "410", Run(MDL_C22_Main.enmTaisyo.Jyu,
            Function(p, e, u, j, c) MDL_C22_003.DataImportJyu(m_owner, p, True, e, u, j, MDL_C22_Main.enmCharactorCode.utf8, ","c, c, m_msg, m_wrn)))
        Assert.Equal(1, Count("D06_JYU_HD", "TOKSK_CD"))
        ImportTwo("uri", MDL_C22_001.m_Koumoku.Koumoku_Uri, "510", Run(MDL_C22_Main.enmTaisyo.Uri,
            Function(p, e, u, j, c) MDL_C22_004.DataImportUri(m_owner, p, True, e, u, j, MDL_C22_Main.enmCharactorCode.utf8, ","c, c, m_msg, m_wrn)))
        Assert.Equal(1, Count("D11_URI_HD", "TOKSK_CD"))

        With MDL_C22_001.g_clsMit.m_Joken
            .Initialize() : .ImportFl = 1 : .Trk_Ymd_Fr = fr : .Trk_Ymd_To = t : .OrderBy = "MH.DEN_YMD DESC, MH.MDATA_NO DESC"
        End With
        Assert.True(MDL_C22_002.DataDeleteEst(m_owner, LogPath("delerr.txt"), m_msg) = MDL_C22_Main.eInportDeleteResult._処理成功, Why(-1, m_msg))
        With MDL_C22_001.g_clsJyu.m_Joken
            .Initialize() : .ImportFl = MDL_C22_Main.eImportDataFrom._イメージデータインポート : .JyuNo_Fr = "" : .JyuNo_To = ""
            .Trk_Ymd_Fr = fr : .Trk_Ymd_To = t : .OrderBy = "JH.DEN_YMD DESC, JH.JDATA_NO DESC"
        End With
        Assert.True(MDL_C22_003.DataDeleteJyu(m_owner, LogPath("delerr.txt"), m_msg) = MDL_C22_Main.eInportDeleteResult._処理成功, Why(-1, m_msg))
        With MDL_C22_001.g_clsUri.m_Joken
            .Initialize() : .ImportFl = MDL_C22_Main.eImportDataFrom._イメージデータインポート : .DenNo_Fr = "" : .DenNo_To = ""
            .Trk_Ymd_Fr = fr : .Trk_Ymd_To = t : .OrderBy = "D11.DEN_YMD DESC, D11.DATA_NO DESC"
        End With
        Assert.True(MDL_C22_004.DataDeleteUri(m_owner, LogPath("delerr.txt"), m_msg) = MDL_C22_Main.eInportDeleteResult._処理成功, Why(-1, m_msg))
        ' All three kinds must be gone for the test customer.
        Assert.Equal(0, Count("D01_MIT_HD", "TOKSK_CD") + Count("D06_JYU_HD", "TOKSK_CD") + Count("D11_URI_HD", "TOKSK_CD"))
    End Sub

    ''' <summary>
    ''' Same pattern for purchase orders and purchases, which are counted by supplier code.
    ''' </summary>
    <Fact>
    Public Sub Purchase_orders_and_purchases_are_imported_and_bulk_deleted()
        Dim fr As String = "", t As String = ""
        Today_s(fr, t)
        ImportTwo("htu", MDL_C22_001.m_Koumoku.Koumoku_Htu, "010", Run(MDL_C22_Main.enmTaisyo.Htu,
            Function(p, e, u, j, c) MDL_C22_005.DataImportHtu(m_owner, p, True, e, u, j, MDL_C22_Main.enmCharactorCode.utf8, ","c, c, m_msg, m_wrn)))
        Assert.Equal(1, Count("D21_HTU_HD", "SIRSK_CD"))
        ImportTwo("sir", MDL_C22_001.m_Koumoku.Koumoku_Sir, "110", Run(MDL_C22_Main.enmTaisyo.Sir,
            Function(p, e, u, j, c) MDL_C22_006.DataImportSir(m_owner, p, True, e, u, j, MDL_C22_Main.enmCharactorCode.utf8, ","c, c, m_msg, m_wrn)))
        Assert.Equal(1, Count("D31_SIR_HD", "SIRSK_CD"))
        With MDL_C22_001.g_clsHtu.m_Joken
            .Initialize() : .ImportFl = MDL_C22_Main.eImportDataFrom._イメージデータインポート : .HtuNo_Fr = "" : .HtuNo_To = ""
            .Trk_Ymd_Fr = fr : .Trk_Ymd_To = t : .OrderBy = "HH.DEN_YMD DESC, HH.HDATA_NO DESC"
        End With
        Assert.True(MDL_C22_005.DataDeleteHtu(m_owner, LogPath("delerr.txt"), m_msg) = MDL_C22_Main.eInportDeleteResult._処理成功, Why(-1, m_msg))
        With MDL_C22_001.g_clsSir.m_Joken
            .Initialize() : .ImportFl = MDL_C22_Main.eImportDataFrom._イメージデータインポート : .DenNo_Fr = "" : .DenNo_To = ""
            .Trk_Ymd_Fr = fr : .Trk_Ymd_To = t : .OrderBy = "SH.DEN_YMD DESC, SH.DATA_NO DESC"
        End With
        Assert.True(MDL_C22_006.DataDeleteSir(m_owner, LogPath("delerr.txt"), m_msg) = MDL_C22_Main.eInportDeleteResult._処理成功, Why(-1, m_msg))
        Assert.Equal(0, Count("D21_HTU_HD", "SIRSK_CD") + Count("D31_SIR_HD", "SIRSK_CD"))
    End Sub

    <Fact>
    Public Sub Item_order_setting_is_saved_and_read_back()
        ' The item-order screen works on the receipt layout.
        MDL_C22_Main.m_taisyo = MDL_C22_Main.enmTaisyo.Nyk
        Dim before As String() = MDL_C22_001.m_Koumoku.Koumoku_Nyk.Select(Function(k) k.ID).ToArray()
        ' Finally removes the saved layout even when an assert fails, so later runs do not start
        ' from the swapped order.
        Try
            Using f As New FRM_C22_002
                ' The form must be shown, as PerformClick does nothing on a button that cannot be
                ' selected, which includes hidden ones.
                f.Show()
                ' Selects the first item so Move Down swaps it with the second.
                f.spdOutputItem.ActiveSheet.SetActiveCell(0, 0)
                f.btnMoveDown.PerformClick()
                f.btnOk.PerformClick()
                Assert.Equal(DialogResult.OK, f.DialogResult)
            End Using
            ' After OK the first two IDs appear swapped in memory.
            Assert.Equal(before(1), MDL_C22_001.m_Koumoku.Koumoku_Nyk(0).ID)
            Assert.Equal(before(0), MDL_C22_001.m_Koumoku.Koumoku_Nyk(1).ID)
        Finally
            FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'C22' AND UNYO_KEY = 'Koumoku_Nyk'", 0)
        End Try
    End Sub

    ''' <summary>
    ''' A second row with no product, quantity or price must be taken into the same purchase order
    ''' as the first row rather than refused.
    ''' </summary>
    <Fact>
    Public Sub A_purchase_order_with_a_note_line_is_imported()
        ClearLogs()
        MDL_C22_Main.m_taisyo = MDL_C22_Main.enmTaisyo.Htu
        ' Set on the test supplier for this test only; Cleanup deletes the row afterwards and the
        ' next constructor inserts it again without the flag.
        FK01.gcnnMain.RunSql("UPDATE M42_SIRSK SET GENKAKE_FL = 1 WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_TOKSK & "'", 0)
        ' Built like the other rows, then its product code is cleared.
        Dim note As Dictionary(Of String, String) = Den(C_TOKSK, "090", "", "")
        note("HIN_CD") = ""
        Dim path As String = WriteCsv("htu", MDL_C22_001.m_Koumoku.Koumoku_Htu, {Den(C_TOKSK, "010", "2", "100"), note})
        Dim rtn As Integer = MDL_C22_005.DataImportHtu(m_owner, path, True, LogPath("err.txt"), LogPath("imp_未処理伝票.txt"), LogPath("jikko.txt"),
                                                        MDL_C22_Main.enmCharactorCode.utf8, ","c, New MDL_C22_Main.gtypSyoriCnt, m_msg, m_wrn)
        Assert.True(rtn = 0, Why(rtn, m_msg))
        Assert.Equal(1, Count("D21_HTU_HD", "SIRSK_CD"))
    End Sub

    ''' <summary>
    ''' With SeijoOnly and a billing period confirmed past the receipts' closing date, both receipts
    ''' are refused and written, with the header, to the unprocessed file.
    ''' </summary>
    <Fact>
    Public Sub Receipts_in_a_confirmed_billing_period_go_whole_to_the_unprocessed_file()
        ClearLogs()
        MDL_C22_001.m_joken.TorikomiErrType = MDL_C22_001.enmTorikomiErrType.SeijoOnly
        ' The confirmation date set here lies after the closing date used below, so both rows fall
        ' in a confirmed period.
        FK01.gcnnMain.RunSql("UPDATE M32_TOKSK SET SEIQ_KAKUTEI_YMD = '20991231' WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'", 0)
        ' Last day of this month: the 1st, plus one month, minus one day; for a 30-day month this
        ' gives day 30.
        Dim sime As String = Format(New Date(Today.Year, Today.Month, 1).AddMonths(1).AddDays(-1), "yyyyMMdd")
        Dim path As String = WriteCsv("nyk", MDL_C22_001.m_Koumoku.Koumoku_Nyk, {Slip("SEQSK_CD", C_TOKSK, "DENKU_CD", "610", "KIN", "10000", "SIME_YMD", sime),
                                                                                  Slip("SEQSK_CD", C_TOKSK, "DENKU_CD", "610", "KIN", "2500", "SIME_YMD", sime)})
        Dim cnt As New MDL_C22_Main.gtypSyoriCnt, msg As String = "", wrn As String = ""
        Dim rtn As Integer = MDL_C22_007.DataImportNyk(m_owner, path, True, LogPath("err.txt"), LogPath("nyk_未処理伝票.txt"), LogPath("jikko.txt"),
                                                        MDL_C22_Main.enmCharactorCode.utf8, ","c, cnt, msg, wrn)
        ' -50 with nothing saved.
        Assert.True(rtn = -50, Why(rtn, msg))
        Assert.Equal(0, Count("D71_NYUKN_HD", "TOKSK_CD"))
        ' Three lines are the header plus both rows, so the whole file went to the unprocessed
        ' file.
        Assert.Equal(3, IO.File.ReadAllLines(LogPath("nyk_未処理伝票.txt")).Length)
    End Sub

End Class
