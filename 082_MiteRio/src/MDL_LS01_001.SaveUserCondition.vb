' Saves one named LS01 search condition as a set of key/value rows in the C15_UNYO table for the
' current company code. SaveUserJoken turns the condition name into a number through FK12_Joken
' and builds a key prefix from that number. It then flattens the fields of the Joken structure
' into three parallel lists of key, display label and string value. Each entry is written with an
' UPDATE first, followed by an INSERT when that update succeeded but did not hit exactly one row.
' The company code, input user and connection come from the shared values gstrKaiCd, gstrInpMan
' and gcnnMain.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.Design
Imports GrapeCity.Win.Editors.Events

Partial Module MDL_LS01_001

    ''' <summary>
    ''' Returns 0 only when every entry has been written. Otherwise it returns -255, and PO_ErrMsg
    ''' carries either the message set by a failing step or the exception text. PI_JokenNm is handed
    ''' to GetJokenNo to find the condition number, and PI_Joken supplies every value that is saved.
    ''' </summary>
    Public Function SaveUserJoken( _
                  ByRef PI_JokenNm As String, _
                  ByRef PI_Joken As Joken, _
                  ByRef PO_ErrMsg As String _
                  ) As Integer

        ' Holds the status from GetJokenNo and GetNewJokenNo. Inside the write loop it is reused
        ' as the affected-row count returned by RunSql.
        Dim lngRTN As Integer
        Dim lngCNT As Integer
        ' One builder is shared by the lock query and by every UPDATE and INSERT. Each statement
        ' clears it first by setting Length to 0.
        Dim strSQL As New System.Text.StringBuilder
        Dim udtERR As Com01Def.Com01Err
        Dim pv1 As DataSet = Nothing
        ' The lists col_KEY, col_NM and col_VAL are parallel: index i in each gives UNYO_KEY,
        ' KEY_NM and UNYO_VAL of one row. Every Add on one list must be matched on the other two,
        ' or the write loop pairs keys with the wrong values.
        Dim col_KEY As New List(Of String)
        Dim col_NM As New List(Of String)
        Dim col_VAL As New List(Of String)
        ' Filled through the ByRef argument of GetJokenNo, and possibly replaced by GetNewJokenNo.
        ' It becomes the number inside every saved key.
        Dim lngJokenNo As Integer = 0

        Const LIT_lngAUTHORIZED As Integer = 15
        Const LIT_strDEF_KENMEI As String = "Joken"

        ' Failure is the default result, so every Exit Try and the Catch block leave -255 in
        ' place. Only reaching the end of the Try body sets 0.
        SaveUserJoken = -255

        Try

            ' A negative result stops the save. PO_ErrMsg is passed through ByRef, so any message
            ' that GetJokenNo sets reaches the caller unchanged.
            lngRTN = FK12_Joken.GetJokenNo(PI_JokenNm, lngJokenNo, PO_ErrMsg)
            If lngRTN < 0 Then
                Exit Try
            Else

                ' The number from GetJokenNo is compared with LIT_lngAUTHORIZED. On a match,
                ' GetNewJokenNo is called with lngJokenNo before the prefix is built, and its own
                ' negative result stops the save.
                If lngRTN = LIT_lngAUTHORIZED Then

                    lngRTN = FK12_Joken.GetNewJokenNo(lngJokenNo, PO_ErrMsg)
                    If lngRTN < 0 Then
                        Exit Try
                    End If
                End If

                ' All keys of one saved condition share this prefix. For example, with lngJokenNo =
                ' 3 the name is stored under "Joken3_JokenNm" and the first sort key under
                ' "Joken3_Key1".
                Dim Joken2Header As String = LIT_strDEF_KENMEI & lngJokenNo & "_"

                ' Reads the company's LS01 rows that have an empty TAN_CD, using the UPDLOCK table
                ' hint. The same filter is repeated in every UPDATE below, so this query covers
                ' exactly the rows the loop will touch.
                strSQL.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
                strSQL.AppendLine(" TAN_CD = '' AND ")
                strSQL.AppendLine(" PG_ID = 'LS01' AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                pv1 = New DataSet
                ' Only the success of this query matters. A negative result sets the lock-failure
                ' message and ends the save before anything is written.
                udtERR = gcnnMain.ExecuteAdapter(strSQL.ToString, pv1, "")
                If udtERR < 0 Then
                    PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                    Exit Try
                Else
                    ' The rows that were read are never used, so the DataSet is released right
                    ' away. The Finally-less Try does not dispose it on the later paths.
                    pv1.Dispose()
                    pv1 = Nothing

                    ' The condition name is always the first entry, under the key prefix followed
                    ' by "JokenNm".
                    col_KEY.Add(Joken2Header & "JokenNm")
                    col_NM.Add("条件名")
                    col_VAL.Add(PI_Joken.JokenNm)

                    With PI_Joken

                        ' Sort keys are read from index 1 upward and numbered with that same
                        ' index. For example, a Key array of length 4 produces Key1, Key2 and Key3
                        ' from Key(1) to Key(3).
                        For lngCNT = 1 To PI_Joken.Key.Length - 1
                            col_KEY.Add(Joken2Header & "Key" & lngCNT)
                            col_NM.Add("並べ替え順" & lngCNT)
                            col_VAL.Add(PI_Joken.Key(lngCNT))
                        Next

                        ' Total-line flags are numbered from 0 and stored as "1" or "0". A GokeiOn
                        ' array of length 3 yields GokeiOn0, GokeiOn1 and GokeiOn2.
                        For lngCNT = 0 To .GokeiOn.Length - 1
                            col_KEY.Add(Joken2Header & "GokeiOn" & lngCNT)
                            col_NM.Add("合計行表示" & lngCNT)
                            col_VAL.Add(If(.GokeiOn(lngCNT), "1", "0"))
                        Next

                        col_KEY.Add(Joken2Header & "SyukeiGokei")
                        col_NM.Add("集計タイプ")
                        col_VAL.Add(If(.SyukeiGokei = True, "1", "0"))

                        col_KEY.Add(Joken2Header & "LineCount")
                        col_NM.Add("出力形式")
                        ' Numeric settings are stored as their ToString text, so any reader must
                        ' parse them back.
                        col_VAL.Add(.LineCount.ToString)

                        col_KEY.Add(Joken2Header & "ZeiKomi")
                        col_NM.Add("税込み")
                        col_VAL.Add(If(.ZeiKomi = True, "1", "0"))

                        col_KEY.Add(Joken2Header & "ZeiSyutuHou")
                        col_NM.Add("請求時一括税出力法")
                        col_VAL.Add(.ZeiSyutuHou)

                        col_KEY.Add(Joken2Header & "NouhinState")
                        col_NM.Add("納入状況")
                        ' The NouhinState value is stored as its integer form rather than a name.
                        ' A state whose underlying value is 2 is saved as "2".
                        col_VAL.Add(CInt(.NouhinState).ToString)

                        col_KEY.Add(Joken2Header & "Hyoji_1")
                        col_NM.Add("表示項目１行目")
                        ' Each display-item ID is written followed by a comma. IDs 5 and 7 give
                        ' "5,7,", an empty list gives "", and the trailing comma is part of the
                        ' stored value.
                        Dim _hyouji As String = ""
                        For intIdx As Integer = 0 To .Hyoji_1.Count - 1
                            _hyouji &= .Hyoji_1(intIdx).ID & ","
                        Next
                        col_VAL.Add(_hyouji)

                        col_KEY.Add(Joken2Header & "Hyoji_2")
                        col_NM.Add("表示項目２行目")
                        ' The buffer is reset before the second display line is built. Without the
                        ' reset, the second value would also contain the IDs of the first line.
                        _hyouji = ""
                        For intIdx As Integer = 0 To .Hyoji_2.Count - 1
                            _hyouji &= .Hyoji_2(intIdx).ID & ","
                        Next
                        col_VAL.Add(_hyouji)

                        col_KEY.Add(Joken2Header & "HtuNoFr")
                        col_NM.Add("発注NoFrom")
                        col_VAL.Add(.HtuNoFr)

                        col_KEY.Add(Joken2Header & "HtuNoTo")
                        col_NM.Add("発注NoTo")
                        col_VAL.Add(.HtuNoTo)

                        col_KEY.Add(Joken2Header & "JyuNoFr")
                        col_NM.Add("受注NoFrom")
                        col_VAL.Add(.JyuNoFr)

                        col_KEY.Add(Joken2Header & "JyuNoTo")
                        col_NM.Add("受注NoTo")
                        col_VAL.Add(.JyuNoTo)

                        col_KEY.Add(Joken2Header & "JigyouCd")
                        col_NM.Add("事業所")
                        col_VAL.Add(.JigyouCd)

                        col_KEY.Add(Joken2Header & "BukaCd")
                        col_NM.Add("部課")
                        col_VAL.Add(.BukaCd)

                        col_KEY.Add(Joken2Header & "TanCd")
                        col_NM.Add("担当者")
                        col_VAL.Add(.TanCd)

                        col_KEY.Add(Joken2Header & "NoukiYmdFr")
                        col_NM.Add("納入期日From")
                        col_VAL.Add(.NoukiYmdFr)

                        col_KEY.Add(Joken2Header & "NoukiYmdTo")
                        col_NM.Add("納入期日To")
                        col_VAL.Add(.NoukiYmdTo)

                        col_KEY.Add(Joken2Header & "SirskCd")
                        col_NM.Add("仕入先")
                        col_VAL.Add(.SirskCd)

                        col_KEY.Add(Joken2Header & "ChokusoCd")
                        col_NM.Add("直送先")
                        col_VAL.Add(.ChokusoCd)

                        col_KEY.Add(Joken2Header & "Gotantou_Like")
                        col_NM.Add("ご担当者")
                        col_VAL.Add(.Gotantou_Like)

                        col_KEY.Add(Joken2Header & "TikuCd")
                        col_NM.Add("地区")
                        col_VAL.Add(.TikuCd)

                        col_KEY.Add(Joken2Header & "Kenmei_Like")
                        col_NM.Add("件名")
                        col_VAL.Add(.Kenmei_Like)

                        col_KEY.Add(Joken2Header & "Tekiyou_Like")
                        col_NM.Add("摘要")
                        col_VAL.Add(.Tekiyou_Like)

                        col_KEY.Add(Joken2Header & "Memo_Like")
                        col_NM.Add("メモ")
                        col_VAL.Add(.Memo_Like)

                        col_KEY.Add(Joken2Header & "Torihiki_Kake")
                        col_NM.Add("取引対象　掛")
                        ' IIf returns Object, so the "1" or "0" it picks is converted to String
                        ' when added. The result matches the If(...) form used for the other
                        ' flags.
                        col_VAL.Add(IIf(.Torihiki_Kake = True, "1", "0"))

                        col_KEY.Add(Joken2Header & "Torihiki_Miha")
                        col_NM.Add("取引対象　未払")
                        col_VAL.Add(IIf(.Torihiki_Miha = True, "1", "0"))

                        col_KEY.Add(Joken2Header & "Torihiki_Gen")
                        col_NM.Add("取引対象　現金")
                        col_VAL.Add(IIf(.Torihiki_Gen = True, "1", "0"))

                        col_KEY.Add(Joken2Header & "InpmanCd")
                        col_NM.Add("入力者")
                        col_VAL.Add(.InpmanCd)

                        col_KEY.Add(Joken2Header & "KakouKbn")
                        col_NM.Add("伝票区分")
                        col_VAL.Add(.KakouKbn)

                        col_KEY.Add(Joken2Header & "HtuState_Mit")
                        col_NM.Add("状況_見積")
                        ' CInt gives an Integer, and adding it to the String list converts it to
                        ' its decimal text, for example 1 becomes "1".
                        col_VAL.Add(CInt(.HtuState_Mit))

                        col_KEY.Add(Joken2Header & "HtuState_Htu")
                        col_NM.Add("状況_発注")
                        col_VAL.Add(CInt(.HtuState_Htu))

                        col_KEY.Add(Joken2Header & "HtuState_Sit")
                        col_NM.Add("状況_失注")
                        col_VAL.Add(CInt(.HtuState_Sit))

                        col_KEY.Add(Joken2Header & "DenkuCd")
                        col_NM.Add("伝区")
                        col_VAL.Add(.DenkuCd)

                        col_KEY.Add(Joken2Header & "SoukoCd")
                        col_NM.Add("倉庫")
                        col_VAL.Add(.SoukoCd)

                        col_KEY.Add(Joken2Header & "HinCdFr")
                        col_NM.Add("商品From")
                        col_VAL.Add(.HinCdFr)

                        col_KEY.Add(Joken2Header & "HinCdTo")
                        col_NM.Add("商品To")
                        col_VAL.Add(.HinCdTo)


                        col_KEY.Add(Joken2Header & "Hinmei_Like")
                        col_NM.Add("品名")
                        col_VAL.Add(.Hinmei_Like)

                        col_KEY.Add(Joken2Header & "HinNm2_Like")
                        col_NM.Add("規格・型番")
                        col_VAL.Add(.HinNm2_Like)

                        ' Adds another entry with the same key, label and value as the Hinmei_Like
                        ' entry written above. The loop therefore issues the UPDATE for that key
                        ' twice.
                        col_KEY.Add(Joken2Header & "Hinmei_Like")
                        col_NM.Add("品名")
                        col_VAL.Add(.Hinmei_Like)

                        col_KEY.Add(Joken2Header & "HinSyuCd")
                        col_NM.Add("商品種別")
                        col_VAL.Add(.HinSyuCd)

                        col_KEY.Add(Joken2Header & "SunPou1")
                        col_NM.Add("寸法１")
                        col_VAL.Add(.SunPou1)

                        col_KEY.Add(Joken2Header & "SunPou2")
                        col_NM.Add("寸法２")
                        col_VAL.Add(.SunPou2)

                        col_KEY.Add(Joken2Header & "SunPou3")
                        col_NM.Add("寸法３")
                        col_VAL.Add(.SunPou3)

                        col_KEY.Add(Joken2Header & "SunPou4")
                        col_NM.Add("長さ")
                        col_VAL.Add(.Sunpou4)

                        col_KEY.Add(Joken2Header & "InsuFr")
                        col_NM.Add("員数From")
                        col_VAL.Add(.InsuFr)

                        col_KEY.Add(Joken2Header & "InsuTo")
                        col_NM.Add("員数To")
                        col_VAL.Add(.InsuTo)

                        col_KEY.Add(Joken2Header & "JurFr")
                        col_NM.Add("重量From")
                        col_VAL.Add(.JurFr)

                        col_KEY.Add(Joken2Header & "JurTo")
                        col_NM.Add("重量To")
                        col_VAL.Add(.JurTo)

                        col_KEY.Add(Joken2Header & "TankaFr")
                        col_NM.Add("単価From")
                        col_VAL.Add(.TankaFr)

                        col_KEY.Add(Joken2Header & "TankaTo")
                        col_NM.Add("単価To")
                        col_VAL.Add(.TankaTo)

                        col_KEY.Add(Joken2Header & "KinFr")
                        col_NM.Add("金額From")
                        col_VAL.Add(.KinFr)

                        col_KEY.Add(Joken2Header & "KinTo")
                        col_NM.Add("金額To")
                        col_VAL.Add(.KinTo)

                        col_KEY.Add(Joken2Header & "MeiNoukiFr")
                        col_NM.Add("明細納期From")
                        col_VAL.Add(.MeiNoukiFr)

                        col_KEY.Add(Joken2Header & "MeiNoukiTo")
                        col_NM.Add("明細納期To")
                        col_VAL.Add(.MeiNoukiTo)

                        col_KEY.Add(Joken2Header & "Bikou_Like")
                        col_NM.Add("備考")
                        col_VAL.Add(.Bikou_Like)

                        col_KEY.Add(Joken2Header & "Mark")
                        col_NM.Add("マーク")
                        col_VAL.Add(.Mark)

                        col_KEY.Add(Joken2Header & "Chokuso")
                        col_NM.Add("直送")
                        col_VAL.Add(.Chokuso)

                        col_KEY.Add(Joken2Header & "Tekiyou")
                        col_NM.Add("摘要行出力")
                        ' Like the other Boolean options, this flag is saved as "1" for True and
                        ' "0" for False.
                        col_VAL.Add(If(.Tekiyou = True, "1", "0"))

                        col_KEY.Add(Joken2Header & "SirskKbn1")
                        col_NM.Add("仕入先区分１")
                        col_VAL.Add(.SirskKbn1)

                        col_KEY.Add(Joken2Header & "SirskKbn2")
                        col_NM.Add("仕入先区分２")
                        col_VAL.Add(.SirskKbn2)

                        col_KEY.Add(Joken2Header & "SirskKbn3")
                        col_NM.Add("仕入先区分３")
                        col_VAL.Add(.SirskKbn3)

                        col_KEY.Add(Joken2Header & "SirskKbn4")
                        col_NM.Add("仕入先区分４")
                        col_VAL.Add(.SirskKbn4)

                        col_KEY.Add(Joken2Header & "SirskKbn5")
                        col_NM.Add("仕入先区分５")
                        col_VAL.Add(.SirskKbn5)

                        col_KEY.Add(Joken2Header & "SirskBnrCd")
                        col_NM.Add("仕入先分類")
                        col_VAL.Add(.SirskBnrCd)

                        col_KEY.Add(Joken2Header & "SirskSime")
                        col_NM.Add("仕入先締日")
                        col_VAL.Add(.SirskSime)

                        col_KEY.Add(Joken2Header & "SirJigyouCd")
                        col_NM.Add("仕入先事業所")
                        col_VAL.Add(.SirJigyouCd)

                        col_KEY.Add(Joken2Header & "SirBukaCd")
                        col_NM.Add("仕入先部課")
                        col_VAL.Add(.SirBukaCd)

                        col_KEY.Add(Joken2Header & "SirTanCd")
                        col_NM.Add("仕入先担当者")
                        col_VAL.Add(.SirTanCd)

                        col_KEY.Add(Joken2Header & "HinKbn1")
                        col_NM.Add("商品区分１")
                        col_VAL.Add(.HinKbn1)

                        col_KEY.Add(Joken2Header & "HinKbn2")
                        col_NM.Add("商品区分２")
                        col_VAL.Add(.HinKbn2)

                        col_KEY.Add(Joken2Header & "HinKbn3")
                        col_NM.Add("商品区分３")
                        col_VAL.Add(.HinKbn3)

                        col_KEY.Add(Joken2Header & "HinKbn4")
                        col_NM.Add("商品区分４")
                        col_VAL.Add(.HinKbn4)

                        col_KEY.Add(Joken2Header & "HinKbn5")
                        col_NM.Add("商品区分５")
                        col_VAL.Add(.HinKbn5)

                        col_KEY.Add(Joken2Header & "HinBnrCd1")
                        col_NM.Add("商品分類１")
                        col_VAL.Add(.HinBnrCd1)

                        col_KEY.Add(Joken2Header & "HinBnrCd2")
                        col_NM.Add("商品分類２")
                        col_VAL.Add(.HinBnrCd2)

                        col_KEY.Add(Joken2Header & "HinBnrCd3")
                        col_NM.Add("商品分類３")
                        col_VAL.Add(.HinBnrCd3)

                        col_KEY.Add(Joken2Header & "HinBnrCd4")
                        col_NM.Add("商品分類４")
                        col_VAL.Add(.HinBnrCd4)

                        col_KEY.Add(Joken2Header & "HinBnrCd5")
                        col_NM.Add("商品分類５")
                        col_VAL.Add(.HinBnrCd5)

                        col_KEY.Add(Joken2Header & "HinBnrCd6")
                        col_NM.Add("商品分類６")
                        col_VAL.Add(.HinBnrCd6)

                        col_KEY.Add(Joken2Header & "Hijyu")
                        col_NM.Add("比重")
                        col_VAL.Add(.HiJyu)

                        col_KEY.Add(Joken2Header & "Teijyaku")
                        col_NM.Add("定尺長さ")
                        col_VAL.Add(.Teijyaku)

                        col_KEY.Add(Joken2Header & "LotKubun")
                        col_NM.Add("LOT区分")
                        col_VAL.Add(.LotKubun)

                        col_KEY.Add(Joken2Header & "KaiPage")
                        col_NM.Add("並べ替え1改ﾍﾟｰｼﾞ")
                        col_VAL.Add(If(.KaiPage = True, "1", "0"))

                        col_KEY.Add(Joken2Header & "DesignSheetNm")
                        col_NM.Add("デザインシート名")
                        col_VAL.Add(.DesignSheetNm)

                        col_KEY.Add(Joken2Header & "PageRowCount")
                        col_NM.Add("１ﾍﾟｰｼﾞ行数")
                        ' The page row count and data start line are integers stored as text, just
                        ' like LineCount.
                        col_VAL.Add(.PageRowCount.ToString)

                        col_KEY.Add(Joken2Header & "DataStartLine")
                        col_NM.Add("データ開始行")
                        col_VAL.Add(.DataStartLine.ToString)

                    End With

                    ' Entries are written in the order they were added. The loop stops at the
                    ' first failing statement, and this function does not undo writes already made
                    ' for earlier entries.
                    For lngCNT = 0 To col_KEY.Count - 1

                        ' Clears the builder before each statement. Without this, the SELECT text
                        ' or the previous statement would be prefixed to the new one.
                        strSQL.Length = 0

                        strSQL.AppendLine("UPDATE C15_UNYO SET ")
                        strSQL.AppendLine(" KEY_NM = '" & col_NM(lngCNT) & "', ")
                        ' Single quotes in the value are doubled, and the N prefix makes it a
                        ' Unicode literal. A value a'b becomes N'a''b', so text with quotes and
                        ' Japanese characters is stored intact.
                        strSQL.AppendLine(" UNYO_VAL = N'" & Replace(col_VAL(lngCNT), "'", "''") & "', ")
                        ' GetSvrTime is called again for each statement, so each row gets the time
                        ' fetched at its own write.
                        strSQL.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                        strSQL.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
                        ' Each successful update raises the row's CNTER by one. The INSERT below
                        ' does not set CNTER or TAN_CD.
                        strSQL.AppendLine(" CNTER = CNTER+1 ")
                        strSQL.AppendLine("WHERE ")
                        strSQL.AppendLine(" UNYO_KEY = '" & col_KEY(lngCNT) & "' AND ")
                        strSQL.AppendLine(" TAN_CD = '' AND ")
                        strSQL.AppendLine(" PG_ID = 'LS01' AND ")
                        strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

                        ' RunSql returns the number of affected rows through lngRTN. An update
                        ' that succeeds but matches no row returns 0, which leads to the INSERT
                        ' branch.
                        udtERR = gcnnMain.RunSql(strSQL.ToString, lngRTN)
                        ' Inserts only when the update itself succeeded but did not change exactly
                        ' one row. A failed update instead takes the ElseIf branch and ends the
                        ' save.
                        If udtERR = Com01Def.Com01Err.Ok And Not (lngRTN = 1) Then

                            strSQL.Length = 0

                            strSQL.AppendLine("INSERT INTO C15_UNYO ")
                            strSQL.AppendLine("(")
                            strSQL.AppendLine(" KAISYA_CD, PG_ID, ")
                            strSQL.AppendLine(" UNYO_KEY, ")
                            strSQL.AppendLine(" KEY_NM, ")
                            strSQL.AppendLine(" UNYO_VAL, ")
                            strSQL.AppendLine(" TRK_YMD , ")
                            strSQL.AppendLine(" MNT_YMD , ")
                            strSQL.AppendLine(" INPMAN ")
                            strSQL.AppendLine(") VALUES ( ")
                            ' The new row gets the same company code, PG_ID and key that the
                            ' UPDATE filtered on. A later save of this key will therefore find it
                            ' and update it in place.
                            strSQL.AppendLine("'" & gstrKaiCd & "', 'LS01', ")
                            strSQL.AppendLine("'" & col_KEY(lngCNT) & "', ")
                            strSQL.AppendLine("'" & col_NM(lngCNT) & "', ")
                            strSQL.AppendLine("N'" & Replace(col_VAL(lngCNT), "'", "''") & "', ")
                            ' The registration time and maintenance time are fetched by two
                            ' separate GetSvrTime calls.
                            strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                            strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                            strSQL.AppendLine("'" & gstrInpMan & "' ")
                            strSQL.AppendLine(")")

                            ' The row count is not needed here, so 0 is passed instead of a
                            ' variable. Only the error code decides whether the save goes on.
                            udtERR = gcnnMain.RunSql(strSQL.ToString, 0)
                            If udtERR = Com01Def.Com01Err.Ok Then
                            Else
                                ' An insert failure sets its own message and leaves the result at
                                ' -255.
                                PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                                Exit Try
                            End If


                        ElseIf udtERR <> Com01Def.Com01Err.Ok Then
                            ' Reached only when the UPDATE itself returned an error code. In that
                            ' case no insert is tried for this entry.
                            PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                            Exit Try
                        End If

                    Next

                End If

            End If

            ' Reached only after GetJokenNo, the lock query and every entry's write have
            ' succeeded.
            SaveUserJoken = 0

        Catch ex As Exception

            ' The StackTrace is created inside this Catch block, so frame 0 is SaveUserJoken
            ' itself, not the place where the exception was thrown. The message therefore names
            ' this module's type and this function after the exception text.
            Dim objSTFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objSTFrame.GetMethod().ReflectedType.ToString & vbCrLf & objSTFrame.GetMethod().Name

        End Try

    End Function

End Module
