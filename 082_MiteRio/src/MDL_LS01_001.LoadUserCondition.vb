' Loads a named, saved set of search and print conditions into the shared m_curJoken. SetUserJoken
' first resolves the condition name to a number with FK12_Joken.GetJokenNo. It then reads every
' name-master row whose key starts with "Joken{number}_" through FK12_Joken.ReadUserJoken, keys
' the returned table on UNYO_KEY, and copies each UNYO_VAL it finds into the matching field of
' m_curJoken after resetting it. It returns 0 when a stored condition was loaded, 15 when the
' number has no rows and m_curJoken was only reset, and -255 on any failure, with the reason in
' PO_ErrMsg. The DataSet is disposed in the Finally block whichever way the method leaves.
Partial Module MDL_LS01_001

    '################################################################################
    'ユーザーの最終使用条件を取得
    '  引数   PI_JokenNm   : [IN]条件設定名
    '                         取得した条件設定に更新する
    '         PO_ErrMsg    : [OUT]名称マスタ読込時のエラーメッセージ
    '  戻り値 0            : 正常（最終使用条件設定あり）
    '         15           : 正常（最終使用条件設定なし）
    '         -255         : エラー（PO_ERRMSG）
    '################################################################################
    Public Function SetUserJoken( _
                    ByVal PI_JokenNm As String _
                   , ByRef PO_ErrMsg As String) As Integer

        ' Receives the condition number from GetJokenNo; it is used only to build the row-key
        ' prefix.
        Dim wJokenNo As Integer
        Dim wRtn As Integer
        Dim wDs As DataSet = Nothing
        Dim wDt As DataTable
        Dim wDr As DataRow
        Dim wJokenNm As String
        ' Starts as the error code, so every Exit Try taken before a success assignment, and every
        ' caught exception, returns -255; only the no-rows path (15) and the full-load path (0)
        ' change it.
        Dim wRet As Integer = -255

        Try
            ' Cleared up front so a successful call hands back an empty message; the lookups below
            ' may then write their own text into it.
            PO_ErrMsg = ""

            '条件番号の取得
            wRtn = FK12_Joken.GetJokenNo(PI_JokenNm, wJokenNo, PO_ErrMsg)
            ' A negative result is passed on as -255, keeping whatever message GetJokenNo put in
            ' PO_ErrMsg.
            If (wRtn < 0) Then
                Exit Try
            ElseIf (wRtn = 15) Then     '削除済み
                ' A deleted condition counts as an error, not as "no condition": the method
                ' returns -255 with this message and leaves m_curJoken exactly as it was.
                PO_ErrMsg = "指定した条件は削除されています"
                Exit Try
            End If

            '名称マスタより条件情報を取得
            wJokenNm = "Joken" & wJokenNo & "_"
            ' The DataSet is created just before the read so the Finally block has something to
            ' dispose; when the method exits earlier, wDs is still Nothing and the Nothing check
            ' there skips Dispose. The prefix built above turns number 3 into "Joken3_", so the
            ' rows sought below are "Joken3_JokenNm", "Joken3_Key1" and so on.
            wDs = New DataSet
            wRtn = FK12_Joken.ReadUserJoken(wJokenNm, wDs, PO_ErrMsg)
            ' Read errors return -255 with the message from ReadUserJoken, and m_curJoken is left
            ' untouched.
            If (wRtn < 0) Then
                Exit Try
            ElseIf (wRtn = 15) Then    '名称マスタに該当なし
                '初期化する
                m_curJoken.Initialize()
                ' When no rows exist for the number, m_curJoken is reset to its defaults and 15 is
                ' returned, so callers can tell "nothing saved yet" from a failure.
                wRet = 15
                Exit Try
            End If
            ' Only the first table of the DataSet is consulted.
            wDt = wDs.Tables(0)
            ' Setting UNYO_KEY as the primary key is what lets Rows.Find look rows up by their
            ' full key string. If two rows share a key, setting the key throws and the Catch
            ' returns -255 before m_curJoken has been reset.
            wDt.PrimaryKey = New DataColumn() {wDt.Columns("UNYO_KEY")}

            '条件項目の設定
            With m_curJoken

                ' The reset happens before any field is filled, so a key absent from the table
                ' leaves that field at its default rather than at a value from an earlier
                ' condition.
                .Initialize()

                '条件設定名
                wDr = wDt.Rows.Find(wJokenNm & "JokenNm")
                ' Rows.Find returns Nothing for an absent key, and every field below follows the
                ' same rule: only keys that are present overwrite the default. The raw UNYO_VAL
                ' object is assigned with implicit conversion. A value that cannot convert throws
                ' into the Catch, and the fields already set stay set.
                If (wDr IsNot Nothing) Then .JokenNm = wDr.Item("UNYO_VAL")

                ' The loop starts at 1, so Key(0) is never loaded. For a Key array of length 4 it
                ' looks up "Key1", "Key2" and "Key3".
                For intIx As Integer = 1 To .Key.Length - 1
                    wDr = wDt.Rows.Find(wJokenNm & "Key" & intIx)
                    If (wDr IsNot Nothing) Then .Key(intIx) = wDr.Item("UNYO_VAL")
                Next

                ' This loop starts at 0, so keys run from "GokeiOn0" to "GokeiOn{length-1}". Only
                ' the exact text "1" sets True; any other stored text sets False.
                For intIx As Integer = 0 To .GokeiOn.Length - 1
                    wDr = wDt.Rows.Find(wJokenNm & "GokeiOn" & intIx)
                    If (wDr IsNot Nothing) Then
                        If (CStr(wDr.Item("UNYO_VAL")) = "1") Then
                            .GokeiOn(intIx) = True
                        Else
                            .GokeiOn(intIx) = False
                        End If
                    End If
                Next

                '集計明細集計行 ON/OFF
                wDr = wDt.Rows.Find(wJokenNm & "SyukeiGokei")
                If (wDr IsNot Nothing) Then
                    ' Same flag rule as GokeiOn: "1" means on, anything else off, and a missing
                    ' row keeps the default.
                    If (CStr(wDr.Item("UNYO_VAL")) = "1") Then
                        .SyukeiGokei = True
                    Else
                        .SyukeiGokei = False
                    End If
                End If

                wDr = wDt.Rows.Find(wJokenNm & "LineCount")
                ' Assigned without a check, so stored text must convert to the type of LineCount
                ' or the whole load fails into the Catch.
                If (wDr IsNot Nothing) Then .LineCount = wDr.Item("UNYO_VAL")

                '税込表示
                wDr = wDt.Rows.Find(wJokenNm & "ZeiKomi")
                If (wDr IsNot Nothing) Then
                    ' Uses the "1"-only flag rule.
                    If (CStr(wDr.Item("UNYO_VAL")) = "1") Then
                        .ZeiKomi = True
                    Else
                        .ZeiKomi = False
                    End If
                End If

                wDr = wDt.Rows.Find(wJokenNm & "ZeiSyutuHou")
                If (wDr IsNot Nothing) Then .ZeiSyutuHou = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "NouhinState")
                If (wDr IsNot Nothing) Then .NouhinState = wDr.Item("UNYO_VAL")

                Dim strHyoji As String()

                '表示項目選択 1
                wDr = wDt.Rows.Find(wJokenNm & "Hyoji_1")
                If (wDr IsNot Nothing) Then
                    ' Split with StringSplitOptions.None keeps empty pieces: "A,B," becomes
                    ' {"A","B",""}, and an empty value becomes {""}.
                    strHyoji = CStr(wDr.Item("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                    For intIx As Integer = 0 To strHyoji.Length - 1
                        ' Only a final empty piece is skipped, so a trailing comma or an empty
                        ' value adds nothing. An empty piece in the middle, as in "A,,B", still
                        ' reaches MakeCellDef.
                        If intIx = strHyoji.Length - 1 And strHyoji(intIx) = "" Then Exit For
                        ' Each piece becomes a cell definition appended to display list 1 in
                        ' stored order. That list starts from whatever Initialize left, so it can
                        ' only grow here.
                        .AddHyoji(1, MakeCellDef(strHyoji(intIx)))
                    Next
                End If

                '表示項目選択 2
                wDr = wDt.Rows.Find(wJokenNm & "Hyoji_2")
                If (wDr IsNot Nothing) Then
                    strHyoji = CStr(wDr.Item("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                    For intIx As Integer = 0 To strHyoji.Length - 1
                        If intIx = strHyoji.Length - 1 And strHyoji(intIx) = "" Then Exit For
                        ' Same parsing as list 1, appended to display list 2.
                        .AddHyoji(2, MakeCellDef(strHyoji(intIx)))
                    Next
                End If

                wDr = wDt.Rows.Find(wJokenNm & "HtuNoFr")
                If (wDr IsNot Nothing) Then .HtuNoFr = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "HtuNoTo")
                If (wDr IsNot Nothing) Then .HtuNoTo = wDr.Item("UNYO_VAL")

                '受注No
                wDr = wDt.Rows.Find(wJokenNm & "JyuNoFr")
                If (wDr IsNot Nothing) Then .JyuNoFr = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "JyuNoTo")
                If (wDr IsNot Nothing) Then .JyuNoTo = wDr.Item("UNYO_VAL")

                '事業コード指定
                wDr = wDt.Rows.Find(wJokenNm & "JigyouCd")
                If (wDr IsNot Nothing) Then .JigyouCd = wDr.Item("UNYO_VAL")

                '納品部門指定
                wDr = wDt.Rows.Find(wJokenNm & "BukaCd")
                If (wDr IsNot Nothing) Then .BukaCd = wDr.Item("UNYO_VAL")

                '納品担当者指定
                wDr = wDt.Rows.Find(wJokenNm & "TanCd")
                If (wDr IsNot Nothing) Then .TanCd = wDr.Item("UNYO_VAL")

                '納期日付
                wDr = wDt.Rows.Find(wJokenNm & "NoukiYmdFr")
                If (wDr IsNot Nothing) Then .NoukiYmdFr = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "NoukiYmdTo")
                If (wDr IsNot Nothing) Then .NoukiYmdTo = wDr.Item("UNYO_VAL")

                '得意先コード指定
                wDr = wDt.Rows.Find(wJokenNm & "SirskCd")
                If (wDr IsNot Nothing) Then .SirskCd = wDr.Item("UNYO_VAL")

                '直送先コード
                wDr = wDt.Rows.Find(wJokenNm & "ChokusoCd")
                If (wDr IsNot Nothing) Then .ChokusoCd = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "Gotantou_Like")
                If (wDr IsNot Nothing) Then .Gotantou_Like = wDr.Item("UNYO_VAL")

                '地区コード
                wDr = wDt.Rows.Find(wJokenNm & "TikuCd")
                If (wDr IsNot Nothing) Then .TikuCd = wDr.Item("UNYO_VAL")


                '件名検索
                wDr = wDt.Rows.Find(wJokenNm & "Kenmei_Like")
                If (wDr IsNot Nothing) Then .Kenmei_Like = wDr.Item("UNYO_VAL")

                '適用検索
                wDr = wDt.Rows.Find(wJokenNm & "Tekiyou_Like")
                If (wDr IsNot Nothing) Then .Tekiyou_Like = wDr.Item("UNYO_VAL")

                'メモ検索
                wDr = wDt.Rows.Find(wJokenNm & "Memo_Like")
                If (wDr IsNot Nothing) Then .Memo_Like = wDr.Item("UNYO_VAL")


                '取引区分 掛売り
                wDr = wDt.Rows.Find(wJokenNm & "Torihiki_Kake")
                ' Compact form of the "1"-only rule: the comparison result itself becomes the
                ' flag.
                If (wDr IsNot Nothing) Then .Torihiki_Kake = (CStr(wDr.Item("UNYO_VAL")) = "1")

                '取引区分 未払い
                wDr = wDt.Rows.Find(wJokenNm & "Torihiki_Miha")
                If (wDr IsNot Nothing) Then .Torihiki_Miha = (CStr(wDr.Item("UNYO_VAL")) = "1")


                '取引区分 現売り
                wDr = wDt.Rows.Find(wJokenNm & "Torihiki_Gen")
                If (wDr IsNot Nothing) Then .Torihiki_Gen = (CStr(wDr.Item("UNYO_VAL")) = "1")


                '入力マン指定
                wDr = wDt.Rows.Find(wJokenNm & "InpmanCd")
                If (wDr IsNot Nothing) Then .InpmanCd = wDr.Item("UNYO_VAL")


                '加工工場区分
                wDr = wDt.Rows.Find(wJokenNm & "KakouKbn")
                If (wDr IsNot Nothing) Then .KakouKbn = wDr.Item("UNYO_VAL")

                'HTU状態
                wDr = wDt.Rows.Find(wJokenNm & "HtuState_Mit")
                ' Unlike the other flags, these three use CType to Boolean. The stored text may be
                ' "True"/"False" or numeric, where "0" is False and other numbers are True. Any
                ' other text throws, and the method returns -255.
                If (wDr IsNot Nothing) Then .HtuState_Mit = CType(wDr.Item("UNYO_VAL"), Boolean)

                wDr = wDt.Rows.Find(wJokenNm & "HtuState_Htu")
                If (wDr IsNot Nothing) Then .HtuState_Htu = CType(wDr.Item("UNYO_VAL"), Boolean)

                wDr = wDt.Rows.Find(wJokenNm & "HtuState_Sit")
                If (wDr IsNot Nothing) Then .HtuState_Sit = CType(wDr.Item("UNYO_VAL"), Boolean)


                wDr = wDt.Rows.Find(wJokenNm & "DenkuCd")
                If (wDr IsNot Nothing) Then .DenkuCd = wDr.Item("UNYO_VAL")

                '倉庫コード指定
                wDr = wDt.Rows.Find(wJokenNm & "SoukoCd")
                If (wDr IsNot Nothing) Then .SoukoCd = wDr.Item("UNYO_VAL")


                '品名・品番指定 FROM
                wDr = wDt.Rows.Find(wJokenNm & "HinCdFr")
                If (wDr IsNot Nothing) Then .HinCdFr = wDr.Item("UNYO_VAL")

                '品名・品番指定 TO
                wDr = wDt.Rows.Find(wJokenNm & "HinCdTo")
                If (wDr IsNot Nothing) Then .HinCdTo = wDr.Item("UNYO_VAL")


                '品名検索
                wDr = wDt.Rows.Find(wJokenNm & "Hinmei_Like")
                If (wDr IsNot Nothing) Then .Hinmei_Like = wDr.Item("UNYO_VAL")

                '品名2検索
                wDr = wDt.Rows.Find(wJokenNm & "HinNm2_Like")
                If (wDr IsNot Nothing) Then .HinNm2_Like = wDr.Item("UNYO_VAL")

                '商品種類
                wDr = wDt.Rows.Find(wJokenNm & "HinSyuCd")
                If (wDr IsNot Nothing) Then .HinSyuCd = wDr.Item("UNYO_VAL")


                wDr = wDt.Rows.Find(wJokenNm & "SunPou1")
                If (wDr IsNot Nothing) Then .SunPou1 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "SunPou2")
                If (wDr IsNot Nothing) Then .SunPou2 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "SunPou3")
                If (wDr IsNot Nothing) Then .SunPou3 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "SunPou4")
                If (wDr IsNot Nothing) Then .Sunpou4 = wDr.Item("UNYO_VAL")


                wDr = wDt.Rows.Find(wJokenNm & "InsuFr")
                If (wDr IsNot Nothing) Then .InsuFr = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "InsuTo")
                If (wDr IsNot Nothing) Then .InsuTo = wDr.Item("UNYO_VAL")


                wDr = wDt.Rows.Find(wJokenNm & "JurFr")
                If (wDr IsNot Nothing) Then .JurFr = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "JurTo")
                If (wDr IsNot Nothing) Then .JurTo = wDr.Item("UNYO_VAL")


                '単価指定 FROM
                wDr = wDt.Rows.Find(wJokenNm & "TankaFr")
                If (wDr IsNot Nothing) Then .TankaFr = wDr.Item("UNYO_VAL")

                '単価指定 TO
                wDr = wDt.Rows.Find(wJokenNm & "TankaTo")
                If (wDr IsNot Nothing) Then .TankaTo = wDr.Item("UNYO_VAL")


                '金額指定 FROM
                wDr = wDt.Rows.Find(wJokenNm & "KinFr")
                If (wDr IsNot Nothing) Then .KinFr = wDr.Item("UNYO_VAL")

                '金額指定 TO
                wDr = wDt.Rows.Find(wJokenNm & "KinTo")
                If (wDr IsNot Nothing) Then .KinTo = wDr.Item("UNYO_VAL")


                '名入年月日指定 FROM
                wDr = wDt.Rows.Find(wJokenNm & "MeiNoukiFr")
                If (wDr IsNot Nothing) Then .MeiNoukiFr = wDr.Item("UNYO_VAL")

                '名入年月日指定 TO
                wDr = wDt.Rows.Find(wJokenNm & "MeiNoukiTo")
                If (wDr IsNot Nothing) Then .MeiNoukiTo = wDr.Item("UNYO_VAL")


                '備考検索
                wDr = wDt.Rows.Find(wJokenNm & "Bikou_Like")
                If (wDr IsNot Nothing) Then .Bikou_Like = wDr.Item("UNYO_VAL")

                'マーク指定
                wDr = wDt.Rows.Find(wJokenNm & "Mark")
                If (wDr IsNot Nothing) Then .Mark = wDr.Item("UNYO_VAL")


                '直送先検索
                wDr = wDt.Rows.Find(wJokenNm & "Chokuso")
                If (wDr IsNot Nothing) Then .Chokuso = wDr.Item("UNYO_VAL")

                '適用検索
                wDr = wDt.Rows.Find(wJokenNm & "Tekiyou")
                ' This boolean flag is read from key "Tekiyou", which is separate from the
                ' "Tekiyou_Like" search text loaded earlier. It follows the "1"-only rule.
                If (wDr IsNot Nothing) Then
                    If (CStr(wDr.Item("UNYO_VAL")) = "1") Then
                        .Tekiyou = True
                    Else
                        .Tekiyou = False
                    End If


                End If

                wDr = wDt.Rows.Find(wJokenNm & "SirskKbn1")
                ' The five SirskKbn fields, like the later HinKbn and HinBnrCd groups, each map
                ' one-to-one from a numbered key and stay at their defaults when their row is
                ' absent.
                If (wDr IsNot Nothing) Then .SirskKbn1 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "SirskKbn2")
                If (wDr IsNot Nothing) Then .SirskKbn2 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "SirskKbn3")
                If (wDr IsNot Nothing) Then .SirskKbn3 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "SirskKbn4")
                If (wDr IsNot Nothing) Then .SirskKbn4 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "SirskKbn5")
                If (wDr IsNot Nothing) Then .SirskKbn5 = wDr.Item("UNYO_VAL")


                wDr = wDt.Rows.Find(wJokenNm & "SirskBnrCd")
                If (wDr IsNot Nothing) Then .SirskBnrCd = wDr.Item("UNYO_VAL")


                '締条件マスタの区分を指定
                wDr = wDt.Rows.Find(wJokenNm & "SirskSime")
                If (wDr IsNot Nothing) Then .SirskSime = wDr.Item("UNYO_VAL")


                '計上部門指定（事業部)
                wDr = wDt.Rows.Find(wJokenNm & "SirJigyouCd")
                If (wDr IsNot Nothing) Then .SirJigyouCd = wDr.Item("UNYO_VAL")

                '計上部門指定（部門)
                wDr = wDt.Rows.Find(wJokenNm & "SirBukaCd")
                If (wDr IsNot Nothing) Then .SirBukaCd = wDr.Item("UNYO_VAL")

                '計上部門指定（担当者)
                wDr = wDt.Rows.Find(wJokenNm & "SirTanCd")
                If (wDr IsNot Nothing) Then .SirTanCd = wDr.Item("UNYO_VAL")


                'HINマスタ区分 区分1
                wDr = wDt.Rows.Find(wJokenNm & "HinKbn1")
                If (wDr IsNot Nothing) Then .HinKbn1 = wDr.Item("UNYO_VAL")

                'HINマスタ区分 区分2
                wDr = wDt.Rows.Find(wJokenNm & "HinKbn2")
                If (wDr IsNot Nothing) Then .HinKbn2 = wDr.Item("UNYO_VAL")

                'HINマスタ区分 区分3
                wDr = wDt.Rows.Find(wJokenNm & "HinKbn3")
                If (wDr IsNot Nothing) Then .HinKbn3 = wDr.Item("UNYO_VAL")

                'HINマスタ区分 区分4
                wDr = wDt.Rows.Find(wJokenNm & "HinKbn4")
                If (wDr IsNot Nothing) Then .HinKbn4 = wDr.Item("UNYO_VAL")

                'HINマスタ区分 区分5
                wDr = wDt.Rows.Find(wJokenNm & "HinKbn5")
                If (wDr IsNot Nothing) Then .HinKbn5 = wDr.Item("UNYO_VAL")


                wDr = wDt.Rows.Find(wJokenNm & "HinBnrCd1")
                If (wDr IsNot Nothing) Then .HinBnrCd1 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "HinBnrCd2")
                If (wDr IsNot Nothing) Then .HinBnrCd2 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "HinBnrCd3")
                If (wDr IsNot Nothing) Then .HinBnrCd3 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "HinBnrCd4")
                If (wDr IsNot Nothing) Then .HinBnrCd4 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "HinBnrCd5")
                If (wDr IsNot Nothing) Then .HinBnrCd5 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "HinBnrCd6")
                If (wDr IsNot Nothing) Then .HinBnrCd6 = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "HiJyu")
                If (wDr IsNot Nothing) Then .HiJyu = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "Teijyaku")
                If (wDr IsNot Nothing) Then .Teijyaku = wDr.Item("UNYO_VAL")

                'ロット区分
                wDr = wDt.Rows.Find(wJokenNm & "LotKubun")
                If (wDr IsNot Nothing) Then .LotKubun = wDr.Item("UNYO_VAL")

                wDr = wDt.Rows.Find(wJokenNm & "KaiPage")
                If (wDr IsNot Nothing) Then
                    ' Same "1"-only rule; a missing row keeps the Initialize default.
                    If (CStr(wDr.Item("UNYO_VAL")) = "1") Then
                        .KaiPage = True
                    Else
                        .KaiPage = False
                    End If
                End If
                'Excel印刷設計シート名称
                wDr = wDt.Rows.Find(wJokenNm & "DesignSheetNm")
                ' The three print-layout values below are copied as stored, with implicit
                ' conversion to each field's type.
                If (wDr IsNot Nothing) Then .DesignSheetNm = wDr.Item("UNYO_VAL")

                'Excel印刷行数
                wDr = wDt.Rows.Find(wJokenNm & "PageRowCount")
                If (wDr IsNot Nothing) Then .PageRowCount = wDr.Item("UNYO_VAL")

                'Excel印刷明細行位置
                wDr = wDt.Rows.Find(wJokenNm & "DataStartLine")
                If (wDr IsNot Nothing) Then .DataStartLine = wDr.Item("UNYO_VAL")


            End With

            '正常
            wRet = 0

            ' Leaves through the Finally block with wRet already 0.
            Exit Try

        Catch ex As Exception
            ' A StackTrace built inside the Catch has this method as frame 0. The message
            ' therefore carries the exception text followed by the declaring type and the method
            ' name, separated by blank lines. wRet keeps -255.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod().Name

        Finally
            Try
                ' Runs on every exit path. Any exception from Dispose is swallowed, so cleanup
                ' cannot replace the return code or the message already set.
                If Not (wDs Is Nothing) Then wDs.Dispose()
            Catch ex As Exception
            End Try
        End Try

        ' One of 0, 15 or -255. Only 0 means m_curJoken holds a fully loaded condition; 15 means
        ' it holds fresh defaults.
        Return wRet

    End Function

End Module
