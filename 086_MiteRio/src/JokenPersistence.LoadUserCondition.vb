' Loads a saved condition, looked up by its name, into a Joken structure. GetJokenNo turns the
' name into a number, which becomes the key prefix "Joken<no>_". ReadUserJoken then fills a
' DataSet with that user's key/value rows. Each setting is found by its full key in UNYO_KEY, and
' its UNYO_VAL is copied into the matching Joken field. The function returns 0 on success, 15 when
' no rows are stored (Joken then holds its initialized defaults) and -255 otherwise, with any
' error text left in PO_ErrMsg.
Option Strict On
Option Explicit On

Partial Module JokenPersistence

    ''' <summary>
    ''' 指定した条件名の条件を取得する
    ''' </summary>
    ''' <param name="PO_Joken">[OUT]条件</param>
    ''' <param name="PI_JokenNm">[IN]条件名</param>
    ''' <param name="PO_ErrMsg">[OUt]エラーMSG</param>
    ''' <returns>正常終了:0 異常終了:0より小さい値 0:正常終了 -255:異常終了</returns>
    ''' <remarks></remarks>
    Public Function SetUserJoken(ByRef PO_Joken As JokenPersistence.Joken, ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Passed to GetJokenNo and then used only to build the key prefix, so whatever value that
        ' call leaves here decides which stored rows are read.
        Dim wkUserNo As Integer     '利用者No
        Dim wkRet As Integer        'function戻り値
        Dim wkDs As System.Data.DataSet = Nothing
        Dim wkDt As System.Data.DataTable
        Dim wkDr As System.Data.DataRow
        Dim wkUnyoId As String
        ' Starts at -255 so every Exit Try taken before the final assignment reports failure; only
        ' the no-data path (15) and the end of the Try (0) change it.
        Dim ret As Integer = -255      'function戻り値

        Try
            PO_ErrMsg = ""

            ' A negative result ends the function with -255, keeping the message GetJokenNo put
            ' into PO_ErrMsg.
            wkRet = FK12_Joken.GetJokenNo(PI_JokenNm, wkUserNo, PO_ErrMsg)
            If wkRet < 0 Then
                Exit Try
            End If
            ' A result of 15 from the name lookup means a deleted condition: the function returns
            ' -255 with its own message and does not touch PO_Joken.
            If wkRet = 15 Then
                PO_ErrMsg = "指定した条件は削除されています"
                Exit Try
            End If
            ' Example: user number 7 gives the prefix "Joken7_", so the name is looked up under
            ' "Joken7_JokenNm" and the first group key under "Joken7_Key1".
            wkUnyoId = "Joken" & CStr(wkUserNo) & "_"

            ' Created only after the name checks pass; if an earlier step exits, wkDs stays
            ' Nothing and the Finally block skips Dispose.
            wkDs = New System.Data.DataSet

            '利用者の条件取得
            wkRet = FK12_Joken.ReadUserJoken(wkUnyoId, wkDs, PO_ErrMsg)
            ' A read failure returns -255 with the message set by ReadUserJoken; PO_Joken is left
            ' as the caller passed it.
            If wkRet < 0 Then
                Exit Try
            End If

            ' No stored rows is not a failure: the caller gets an initialized Joken and 15, which
            ' is neither 0 nor negative, so callers that test only for 0 will treat it as not
            ' loaded.
            If wkRet = 15 Then
                '登録データがなくても初期値を返す
                PO_Joken.Initialize()
                ret = 15
                Exit Try
            End If

            ' Only the first table is read. Making UNYO_KEY the primary key lets Rows.Find look up
            ' each setting by its full key; a duplicate or null key makes this assignment throw,
            ' which ends in the Catch with -255.
            wkDt = wkDs.Tables(0)
            wkDt.PrimaryKey = New DataColumn() {wkDt.Columns("UNYO_KEY")}

            ' Initializing first means any key absent from the table keeps its default, because
            ' each lookup below assigns only when Find returns a row.
            PO_Joken.Initialize()

            ' Rows.Find returns Nothing for a missing key, so each single-line statement below
            ' either copies the stored text or leaves the default untouched.
            wkDr = wkDt.Rows.Find(wkUnyoId & "JokenNm") : If wkDr IsNot Nothing Then PO_Joken.JokenNm = CStr(wkDr("UNYO_VAL"))

            '1～3:グループキー
            For i As Integer = 1 To PO_Joken.Key.Length - 1
                ' The loop starts at 1, so index 0 of Key is never loaded; with a Key array of
                ' length 4 it reads "Key1" to "Key3".
                wkDr = wkDt.Rows.Find(wkUnyoId & "Key" & CStr(i)) : If wkDr IsNot Nothing Then PO_Joken.Key(i) = CStr(wkDr("UNYO_VAL"))
            Next
            '0:小計1:中計 2:大計2 3:総合計1 4:総合計2 5:総合計3
            For i As Integer = 0 To PO_Joken.GokeiOn.Length - 1
                ' Each total flag has its own row, e.g. "Joken7_GokeiOn3" for index 3; indexes
                ' with no row keep the value set by Initialize.
                wkDr = wkDt.Rows.Find(wkUnyoId & "GokeiOn" & CStr(i))
                If wkDr IsNot Nothing Then
                    ' Only the exact text "1" sets a flag; "0", an empty string or any other text
                    ' gives False. The same rule applies to SyukeiGokei, ZeiKomi, Tekiyou and
                    ' KaiPage below.
                    If CStr(wkDr("UNYO_VAL")) = "1" Then
                        PO_Joken.GokeiOn(i) = True
                    Else
                        PO_Joken.GokeiOn(i) = False
                    End If
                End If
            Next
            '総括合計
            wkDr = wkDt.Rows.Find(wkUnyoId & "SyukeiGokei")
            ' Unlike the arrays, this flag has a single fixed key with no index suffix.
            If wkDr IsNot Nothing Then
                If CStr(wkDr("UNYO_VAL")) = "1" Then
                    PO_Joken.SyukeiGokei = True
                Else
                    PO_Joken.SyukeiGokei = False
                End If
            End If
            '行数
            wkDr = wkDt.Rows.Find(wkUnyoId & "LineCount") : If wkDr IsNot Nothing Then PO_Joken.LineCount = CInt(wkDr("UNYO_VAL"))
            '税込み
            wkDr = wkDt.Rows.Find(wkUnyoId & "ZeiKomi") : If wkDr IsNot Nothing Then
                ' ZeiKomi follows the "1"-means-True rule, while the tax calculation method just
                ' below is converted straight to the genmZeiSansyutu enum.
                If CStr(wkDr("UNYO_VAL")) = "1" Then
                    PO_Joken.ZeiKomi = True
                Else
                    PO_Joken.ZeiKomi = False
                End If
            End If
            '消費税算出方法
            wkDr = wkDt.Rows.Find(wkUnyoId & "ZeiSyutuHou") : If wkDr IsNot Nothing Then PO_Joken.ZeiSyutuHou = CType(wkDr("UNYO_VAL"), FKDef.genmZeiSansyutu)
            '表示例1
            wkDr = wkDt.Rows.Find(wkUnyoId & "Hyoji_1")
            If wkDr IsNot Nothing Then
                ' The layout list is one comma-separated value. Splitting with
                ' StringSplitOptions.None keeps empty entries, so "A,B," becomes {"A","B",""}.
                Dim wkArray() As String = CStr(wkDr("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For i As Integer = 0 To wkArray.Length - 1
                    ' Only a trailing empty piece, left by a final comma, is skipped; in the
                    ' "A,B," example MakeCellDef runs twice. An empty piece in the middle, as in
                    ' "A,,B", is still passed on.
                    If i = wkArray.Length - 1 And wkArray(i) = "" Then Exit For
                    ' Each piece is parsed by MakeCellDef and appended to display list 1 in stored
                    ' order, so order in the string is order in the layout.
                    PO_Joken.AddHyoji(1, MakeCellDef(wkArray(i)))
                Next
            End If
            '表示例2
            wkDr = wkDt.Rows.Find(wkUnyoId & "Hyoji_2")
            If wkDr IsNot Nothing Then
                ' Same format and trailing-comma rule as Hyoji_1, but the cells go to display list
                ' 2.
                Dim wkArray() As String = CStr(wkDr("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For i As Integer = 0 To wkArray.Length - 1
                    If i = wkArray.Length - 1 And wkArray(i) = "" Then Exit For
                    ' Appends to list 2. Both lists start from whatever state Initialize leaves
                    ' them in before these calls.
                    PO_Joken.AddHyoji(2, MakeCellDef(wkArray(i)))
                Next
            End If

            '納品分フラグ
            wkDr = wkDt.Rows.Find(wkUnyoId & "NouhinState") : If wkDr IsNot Nothing Then PO_Joken.NouhinState = CType(wkDr("UNYO_VAL"), JokenPersistence.enmJokenNouhin)
            '受注NoFr
            wkDr = wkDt.Rows.Find(wkUnyoId & "JyuNoFr") : If wkDr IsNot Nothing Then PO_Joken.JyuNoFr = CStr(wkDr("UNYO_VAL"))
            '受注NoTo
            wkDr = wkDt.Rows.Find(wkUnyoId & "JyuNoTo") : If wkDr IsNot Nothing Then PO_Joken.JyuNoTo = CStr(wkDr("UNYO_VAL"))
            '事業区分CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "JigyouCd") : If wkDr IsNot Nothing Then PO_Joken.JigyouCd = CStr(wkDr("UNYO_VAL"))
            '部課CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "BukaCd") : If wkDr IsNot Nothing Then PO_Joken.BukaCd = CStr(wkDr("UNYO_VAL"))
            '担当者CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "TanCd") : If wkDr IsNot Nothing Then PO_Joken.TanCd = CStr(wkDr("UNYO_VAL"))
            '納期日付From
            wkDr = wkDt.Rows.Find(wkUnyoId & "NoukiYmdFr") : If wkDr IsNot Nothing Then PO_Joken.NoukiYmdFr = CStr(wkDr("UNYO_VAL"))
            '納期日付To
            wkDr = wkDt.Rows.Find(wkUnyoId & "NoukiYmdTo") : If wkDr IsNot Nothing Then PO_Joken.NoukiYmdTo = CStr(wkDr("UNYO_VAL"))

            '得意先CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "TokskCd") : If wkDr IsNot Nothing Then PO_Joken.TokskCd = CStr(wkDr("UNYO_VAL"))
            ' Stored text is copied as is; no range or format check is applied to any string field
            ' here.
            wkDr = wkDt.Rows.Find(wkUnyoId & "NounyuCd") : If wkDr IsNot Nothing Then PO_Joken.NounyuCd = CStr(wkDr("UNYO_VAL"))
            'ご担当者LIKE
            wkDr = wkDt.Rows.Find(wkUnyoId & "Gotantou_Like") : If wkDr IsNot Nothing Then PO_Joken.Gotantou_Like = CStr(wkDr("UNYO_VAL"))
            ' LIKE-style fields are kept exactly as saved; any wildcard handling is up to the code
            ' that uses PO_Joken.
            wkDr = wkDt.Rows.Find(wkUnyoId & "TokskTno_Like") : If wkDr IsNot Nothing Then PO_Joken.TokskTno_Like = CStr(wkDr("UNYO_VAL"))
            '地区CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "TikuCd") : If wkDr IsNot Nothing Then PO_Joken.TikuCd = CStr(wkDr("UNYO_VAL"))
            '件名LIKE
            wkDr = wkDt.Rows.Find(wkUnyoId & "Kenmei_Like") : If wkDr IsNot Nothing Then PO_Joken.Kenmei_Like = CStr(wkDr("UNYO_VAL"))
            '摘要LIKE
            wkDr = wkDt.Rows.Find(wkUnyoId & "Tekiyou_Like") : If wkDr IsNot Nothing Then PO_Joken.Tekiyou_Like = CStr(wkDr("UNYO_VAL"))
            'メモLIKE
            wkDr = wkDt.Rows.Find(wkUnyoId & "Memo_Like") : If wkDr IsNot Nothing Then PO_Joken.Memo_Like = CStr(wkDr("UNYO_VAL"))
            '取引区分
            wkDr = wkDt.Rows.Find(wkUnyoId & "Torihiki") : If wkDr IsNot Nothing Then PO_Joken.Torihiki = CType(wkDr("UNYO_VAL"), JokenPersistence.enmJokenTorihiki)

            ' These two codes are read like the other plain string fields: one row each, copied
            ' only when the row exists.
            wkDr = wkDt.Rows.Find(wkUnyoId & "InpmanCd") : If wkDr IsNot Nothing Then PO_Joken.InpmanCd = CStr(wkDr("UNYO_VAL"))
            ' A missing DenkuCd row leaves the value from Initialize.
            wkDr = wkDt.Rows.Find(wkUnyoId & "DenkuCd") : If wkDr IsNot Nothing Then PO_Joken.DenkuCd = CStr(wkDr("UNYO_VAL"))
            '倉庫CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "SoukoCd") : If wkDr IsNot Nothing Then PO_Joken.SoukoCd = CStr(wkDr("UNYO_VAL"))
            '品種コードFr
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinCdFr") : If wkDr IsNot Nothing Then PO_Joken.HinCdFr = CStr(wkDr("UNYO_VAL"))
            '品種コードTo
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinCdTo") : If wkDr IsNot Nothing Then PO_Joken.HinCdTo = CStr(wkDr("UNYO_VAL"))
            '品名LIKE
            wkDr = wkDt.Rows.Find(wkUnyoId & "Hinmei_Like") : If wkDr IsNot Nothing Then PO_Joken.Hinmei_Like = CStr(wkDr("UNYO_VAL"))
            '品名２LIKE
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinNm2_Like") : If wkDr IsNot Nothing Then PO_Joken.HinNm2_Like = CStr(wkDr("UNYO_VAL"))
            '品種区分
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinSyuCd") : If wkDr IsNot Nothing Then PO_Joken.HinSyuCd = CStr(wkDr("UNYO_VAL"))

            ' The four size fields use separate keys "SunPou1" to "SunPou4".
            wkDr = wkDt.Rows.Find(wkUnyoId & "SunPou1") : If wkDr IsNot Nothing Then PO_Joken.SunPou1 = CStr(wkDr("UNYO_VAL"))
            wkDr = wkDt.Rows.Find(wkUnyoId & "SunPou2") : If wkDr IsNot Nothing Then PO_Joken.SunPou2 = CStr(wkDr("UNYO_VAL"))
            wkDr = wkDt.Rows.Find(wkUnyoId & "SunPou3") : If wkDr IsNot Nothing Then PO_Joken.SunPou3 = CStr(wkDr("UNYO_VAL"))
            ' VB member names ignore case, so Sunpou4 here (and SeikskRm/SeikskNm below) are the
            ' same members the keys name.
            wkDr = wkDt.Rows.Find(wkUnyoId & "SunPou4") : If wkDr IsNot Nothing Then PO_Joken.Sunpou4 = CStr(wkDr("UNYO_VAL"))

            '印数From
            wkDr = wkDt.Rows.Find(wkUnyoId & "InsuFr") : If wkDr IsNot Nothing Then PO_Joken.InsuFr = CStr(wkDr("UNYO_VAL"))
            '印数To
            wkDr = wkDt.Rows.Find(wkUnyoId & "InsuTo") : If wkDr IsNot Nothing Then PO_Joken.InsuTo = CStr(wkDr("UNYO_VAL"))
            ' From/To range bounds are kept as strings; no numeric conversion or From ≤ To check
            ' is done here.
            wkDr = wkDt.Rows.Find(wkUnyoId & "JurFr") : If wkDr IsNot Nothing Then PO_Joken.JurFr = CStr(wkDr("UNYO_VAL"))
            ' The upper bound is loaded on its own, so one bound can be set while the other keeps
            ' its default.
            wkDr = wkDt.Rows.Find(wkUnyoId & "JurTo") : If wkDr IsNot Nothing Then PO_Joken.JurTo = CStr(wkDr("UNYO_VAL"))
            '単価From
            wkDr = wkDt.Rows.Find(wkUnyoId & "TankaFr") : If wkDr IsNot Nothing Then PO_Joken.TankaFr = CStr(wkDr("UNYO_VAL"))
            '単価To
            wkDr = wkDt.Rows.Find(wkUnyoId & "TankaTo") : If wkDr IsNot Nothing Then PO_Joken.TankaTo = CStr(wkDr("UNYO_VAL"))
            '金額From
            wkDr = wkDt.Rows.Find(wkUnyoId & "KinFr") : If wkDr IsNot Nothing Then PO_Joken.KinFr = CStr(wkDr("UNYO_VAL"))
            '金額To
            wkDr = wkDt.Rows.Find(wkUnyoId & "KinTo") : If wkDr IsNot Nothing Then PO_Joken.KinTo = CStr(wkDr("UNYO_VAL"))
            '明細納期Fr
            wkDr = wkDt.Rows.Find(wkUnyoId & "MeiNoukiFr") : If wkDr IsNot Nothing Then PO_Joken.MeiNoukiFr = CStr(wkDr("UNYO_VAL"))
            '明細納期To
            wkDr = wkDt.Rows.Find(wkUnyoId & "MeiNoukiTo") : If wkDr IsNot Nothing Then PO_Joken.MeiNoukiTo = CStr(wkDr("UNYO_VAL"))
            ' Loaded like the other code fields, with no conversion.
            wkDr = wkDt.Rows.Find(wkUnyoId & "SirskCd") : If wkDr IsNot Nothing Then PO_Joken.SirskCd = CStr(wkDr("UNYO_VAL"))

            '備考LIke
            wkDr = wkDt.Rows.Find(wkUnyoId & "Bikou_Like") : If wkDr IsNot Nothing Then PO_Joken.Bikou_Like = CStr(wkDr("UNYO_VAL"))
            'マークCD
            wkDr = wkDt.Rows.Find(wkUnyoId & "Mark") : If wkDr IsNot Nothing Then PO_Joken.Mark = CStr(wkDr("UNYO_VAL"))
            '直送先CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "Chokuso") : If wkDr IsNot Nothing Then PO_Joken.Chokuso = CStr(wkDr("UNYO_VAL"))
            '摘要表示フラグ
            wkDr = wkDt.Rows.Find(wkUnyoId & "Tekiyou") : If wkDr IsNot Nothing Then
                ' Display flag: only "1" turns it on.
                If CStr(wkDr("UNYO_VAL")) = "1" Then
                    PO_Joken.Tekiyou = True
                Else
                    PO_Joken.Tekiyou = False
                End If
            End If
            '請求先CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "SeiKskCd") : If wkDr IsNot Nothing Then PO_Joken.SeiKskCd = CStr(wkDr("UNYO_VAL"))
            '請求先名略称
            wkDr = wkDt.Rows.Find(wkUnyoId & "SeiKskRm") : If wkDr IsNot Nothing Then PO_Joken.SeikskRm = CStr(wkDr("UNYO_VAL"))
            '請求先名称
            wkDr = wkDt.Rows.Find(wkUnyoId & "SeiKskNm") : If wkDr IsNot Nothing Then PO_Joken.SeikskNm = CStr(wkDr("UNYO_VAL"))
            '請求先名称2
            wkDr = wkDt.Rows.Find(wkUnyoId & "SeiKskNm2") : If wkDr IsNot Nothing Then PO_Joken.SeikskNm2 = CStr(wkDr("UNYO_VAL"))

            '得意先分類区分１～５
            wkDr = wkDt.Rows.Find(wkUnyoId & "TokskKbn1") : If wkDr IsNot Nothing Then PO_Joken.TokskKbn1 = CStr(wkDr("UNYO_VAL"))
            ' Customer class keys 1 to 5 each map to their own field; a missing key leaves just
            ' that field at its default.
            wkDr = wkDt.Rows.Find(wkUnyoId & "TokskKbn2") : If wkDr IsNot Nothing Then PO_Joken.TokskKbn2 = CStr(wkDr("UNYO_VAL"))
            wkDr = wkDt.Rows.Find(wkUnyoId & "TokskKbn3") : If wkDr IsNot Nothing Then PO_Joken.TokskKbn3 = CStr(wkDr("UNYO_VAL"))
            wkDr = wkDt.Rows.Find(wkUnyoId & "TokskKbn4") : If wkDr IsNot Nothing Then PO_Joken.TokskKbn4 = CStr(wkDr("UNYO_VAL"))
            wkDr = wkDt.Rows.Find(wkUnyoId & "TokskKbn5") : If wkDr IsNot Nothing Then PO_Joken.TokskKbn5 = CStr(wkDr("UNYO_VAL"))

            '得意先分類CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "TokskBnrCd") : If wkDr IsNot Nothing Then PO_Joken.TokskBnrCd = CStr(wkDr("UNYO_VAL"))
            '得意先締CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "TokskSime") : If wkDr IsNot Nothing Then PO_Joken.TokskSime = CStr(wkDr("UNYO_VAL"))
            '得意先事業区分CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "TokJigyouCd") : If wkDr IsNot Nothing Then PO_Joken.TokJigyouCd = CStr(wkDr("UNYO_VAL"))
            '得意先部課CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "TokBukaCd") : If wkDr IsNot Nothing Then PO_Joken.TokBukaCd = CStr(wkDr("UNYO_VAL"))
            '得意先担当者CD
            wkDr = wkDt.Rows.Find(wkUnyoId & "TokTanCd") : If wkDr IsNot Nothing Then PO_Joken.TokTanCd = CStr(wkDr("UNYO_VAL"))

            '品種分類区分１～５
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinKbn1") : If wkDr IsNot Nothing Then PO_Joken.HinKbn1 = CStr(wkDr("UNYO_VAL"))
            ' Item class keys 2 to 5 follow the same per-key pattern as HinKbn1.
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinKbn2") : If wkDr IsNot Nothing Then PO_Joken.HinKbn2 = CStr(wkDr("UNYO_VAL"))
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinKbn3") : If wkDr IsNot Nothing Then PO_Joken.HinKbn3 = CStr(wkDr("UNYO_VAL"))
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinKbn4") : If wkDr IsNot Nothing Then PO_Joken.HinKbn4 = CStr(wkDr("UNYO_VAL"))
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinKbn5") : If wkDr IsNot Nothing Then PO_Joken.HinKbn5 = CStr(wkDr("UNYO_VAL"))

            '品種分類CD1～6
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinBnrCd1") : If wkDr IsNot Nothing Then PO_Joken.HinBnrCd1 = CStr(wkDr("UNYO_VAL"))
            ' Item class codes run from 1 to 6, one more than the class keys above.
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinBnrCd2") : If wkDr IsNot Nothing Then PO_Joken.HinBnrCd2 = CStr(wkDr("UNYO_VAL"))
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinBnrCd3") : If wkDr IsNot Nothing Then PO_Joken.HinBnrCd3 = CStr(wkDr("UNYO_VAL"))
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinBnrCd4") : If wkDr IsNot Nothing Then PO_Joken.HinBnrCd4 = CStr(wkDr("UNYO_VAL"))
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinBnrCd5") : If wkDr IsNot Nothing Then PO_Joken.HinBnrCd5 = CStr(wkDr("UNYO_VAL"))
            wkDr = wkDt.Rows.Find(wkUnyoId & "HinBnrCd6") : If wkDr IsNot Nothing Then PO_Joken.HinBnrCd6 = CStr(wkDr("UNYO_VAL"))

            '被受注
            wkDr = wkDt.Rows.Find(wkUnyoId & "HiJyu") : If wkDr IsNot Nothing Then PO_Joken.HiJyu = CStr(wkDr("UNYO_VAL"))
            ' Copied as text, with no mapping to a flag or enum.
            wkDr = wkDt.Rows.Find(wkUnyoId & "Teijyaku") : If wkDr IsNot Nothing Then PO_Joken.Teijyaku = CStr(wkDr("UNYO_VAL"))
            ' Copied as text, like Teijyaku.
            wkDr = wkDt.Rows.Find(wkUnyoId & "LotKubun") : If wkDr IsNot Nothing Then PO_Joken.LotKubun = CStr(wkDr("UNYO_VAL"))
            '改ページ
            wkDr = wkDt.Rows.Find(wkUnyoId & "KaiPage") : If wkDr IsNot Nothing Then
                ' Page-break flag: only "1" turns it on; any other stored value turns it off.
                If CStr(wkDr("UNYO_VAL")) = "1" Then
                    PO_Joken.KaiPage = True
                Else
                    PO_Joken.KaiPage = False
                End If
            End If

            'デザインシート名
            wkDr = wkDt.Rows.Find(wkUnyoId & "DesignSheetNm") : If wkDr IsNot Nothing Then PO_Joken.DesignSheetNm = CStr(wkDr("UNYO_VAL"))
            '１頁の行数
            wkDr = wkDt.Rows.Find(wkUnyoId & "PageRowCount") : If wkDr IsNot Nothing Then PO_Joken.PageRowCount = CInt(wkDr("UNYO_VAL"))
            'データスタート行
            wkDr = wkDt.Rows.Find(wkUnyoId & "DataStartLine") : If wkDr IsNot Nothing Then PO_Joken.DataStartLine = CInt(wkDr("UNYO_VAL"))

            'Done
            ret = 0

        Catch ex As Exception
            ' Any exception lands here, including a failed CInt or enum conversion of a stored
            ' value, so ret stays -255 and PO_Joken may be partly filled. Frame 0 of a new
            ' StackTrace is this method, so the message adds its module and method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            Try
                ' Dispose has its own Try so an error there cannot replace the message or the
                ' return value already decided.
                If wkDs IsNot Nothing Then wkDs.Dispose()
            Catch ex As Exception
            End Try

        End Try
        ' The only exit point, so the Finally cleanup always runs before a result goes back.
        Return ret
    End Function

End Module
