' Saves one named set of conditions, held in a Joken object, into the C15_UNYO settings table as
' key/value rows for program ID LU06 and the current company. SaveUserJoken first resolves a
' condition number for the name, asking FK12_Joken for a new number when the lookup returns 15. It
' then reads the company's LU06 rows with UPDLOCK and flattens the Joken properties into three
' parallel lists of key, label and value. Each entry is written with an UPDATE, or with an INSERT
' when the update does not touch exactly one row. The company code, input user and connection come
' from the module-level globals gstrKaiCd, gstrInpMan and gcnnMain.
Partial Module JokenPersistence

    ''' <summary>
    ''' Returns 0 only after every entry has been written. Any early Exit Try leaves the initial
    ''' -255, and so does an exception. On failure, PO_ErrMsg holds the reason, which may come from
    ''' the FK12_Joken calls because it is passed through to them.
    ''' </summary>
    Public Function SaveUserJoken(ByRef PI_JokenNm As String, ByRef PI_Joken As Joken, ByRef PO_ErrMsg As String) As Integer
        Dim intKensu As Integer
        ' The failure value is assigned up front, so each Exit Try path returns -255 without
        ' setting it again.
        SaveUserJoken = -255
        Dim intRet As Integer
        Dim intCount As Integer
        Dim strSql As New System.Text.StringBuilder()
        Dim errStatus As Com01Def.Com01Err
        Dim ds As DataSet = Nothing

        ' The three lists stay index-aligned. Entry i of aryKey is the UNYO_KEY, entry i of aryMsg
        ' is the KEY_NM label and entry i of aryVal is the UNYO_VAL, so every Add must be made to
        ' all three in the same order.
        Dim aryKey As New List(Of String)
        Dim aryMsg As New List(Of String)
        Dim aryVal As New List(Of String)

        ' The condition number becomes part of every key prefix. For example, number 3 gives keys
        ' such as "Joken3_JokenNm".
        Dim intJokenNo As Integer = 0

        Try


            '----------------------------------------
            ' 条件NO取得
            '----------------------------------------
            intRet = FK12_Joken.GetJokenNo(PI_JokenNm, intJokenNo, PO_ErrMsg)
            ' A negative result means the lookup failed, and the function returns -255 without
            ' touching the table.
            If intRet < 0 Then
                Exit Try
            End If

            ' Only a return of exactly 15 takes this branch. It replaces intJokenNo with the
            ' number from GetNewJokenNo before any keys are built.
            If intRet = 15 Then
                intRet = FK12_Joken.GetNewJokenNo(intJokenNo, PO_ErrMsg)
                If intRet < 0 Then
                    Exit Try
                End If
            End If

            '----------------------------------------
            ' 運用設定マスタのロック
            '----------------------------------------
            ' 運用設定マスタのロック
            Dim Joken As String = "Joken" & intJokenNo & "_"

            ' The UPDLOCK hint takes update locks on the company's LU06 rows with an empty TAN_CD
            ' as they are read. Other writers to those rows wait while the locks are held, which
            ' serialises saves that run at the same time.
            strSql.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            strSql.AppendLine(" TAN_CD = '' AND ")
            strSql.AppendLine(" PG_ID = 'LU06' AND ")
            strSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            '取得したデータセットはクリア
            ds = New DataSet

            'SQL実行
            errStatus = gcnnMain.ExecuteAdapter(strSql.ToString, ds, "")

            ' If the locking read fails, nothing has been written yet, so leaving here changes no
            ' settings.
            If errStatus < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Try
            End If

            ' The DataSet is released straight after the lock, and the reference is cleared so it
            ' is not reused.
            ds.Dispose()
            ds = Nothing

            '----------------------------------------
            ' 条件のKeyと値を準備
            '----------------------------------------
            aryKey.Add(Joken & "JokenNm")
            aryMsg.Add("条件名")
            aryVal.Add(PI_Joken.JokenNm)

            ' Sort keys are written starting at index 1, so element 0 of Key is never stored. For
            ' example, a Key array of length 6 yields Key1 to Key5.
            For intCount = 1 To PI_Joken.Key.Length - 1 ' 条件は最大５段階あり最初は「"」でからになるので
                aryKey.Add(Joken & "Key" & intCount)
                aryMsg.Add("並べ替え順" & intCount)
                aryVal.Add(PI_Joken.Key(intCount))
            Next

            ' Unlike the sort keys, the total-row flags start at index 0. A GokeiOn array of
            ' length 5 yields GokeiOn0 to GokeiOn4.
            For intCount = 0 To PI_Joken.GokeiOn.Length - 1
                aryKey.Add(Joken & "GokeiOn" & intCount)
                aryMsg.Add("合計行表示" & intCount)
                ' Boolean settings are stored as the text "1" or "0". The same encoding is used
                ' for SyukeiGokei, ZeiKomi, Tekiyou and KaiPage.
                If PI_Joken.GokeiOn(intCount) = True Then
                    aryVal.Add("1")
                Else
                    aryVal.Add("0")
                End If
            Next

            aryKey.Add(Joken & "SyukeiGokei")
            aryMsg.Add("集計タイプ")
            If PI_Joken.SyukeiGokei = True Then
                aryVal.Add("1")
            Else
                aryVal.Add("0")
            End If

            aryKey.Add(Joken & "LineCount")
            aryMsg.Add("出力形式")
            ' Numeric settings are turned into strings with ToString, because UNYO_VAL is written
            ' as text.
            aryVal.Add(PI_Joken.LineCount.ToString)

            aryKey.Add(Joken & "ZeiKomi")
            aryMsg.Add("税込み")
            If PI_Joken.ZeiKomi = True Then
                aryVal.Add("1")
            Else
                aryVal.Add("0")
            End If

            aryKey.Add(Joken & "ZeiSyutuHou")
            aryMsg.Add("請求時一括税出力法")
            aryVal.Add(PI_Joken.ZeiSyutuHou)

            aryKey.Add(Joken & "Hyoji_1")
            aryMsg.Add("表示項目１行目")
            Dim strHyoji1 As String = ""
            ' The IDs of the first display row are joined with a comma after each one. For
            ' example, IDs A and B give "A,B,", and an empty list gives "".
            For intCount = 0 To PI_Joken.Hyoji_1.Count - 1
                strHyoji1 += PI_Joken.Hyoji_1(intCount).ID + ","
            Next
            ' The joined string, including its trailing comma, is stored as a single value.
            aryVal.Add(strHyoji1)

            aryKey.Add(Joken & "Hyoji_2")
            aryMsg.Add("表示項目２行目")
            Dim strHyoji2 As String = ""
            ' The second display row is built the same way as Hyoji_1, with a comma after each ID.
            For intCount = 0 To PI_Joken.Hyoji_2.Count - 1
                strHyoji2 += PI_Joken.Hyoji_2(intCount).ID + ","
            Next
            aryVal.Add(strHyoji2)

            aryKey.Add(Joken & "NouhinState")
            aryMsg.Add("納品状況")
            ' Most remaining filter properties are added as they are, one key per property,
            ' without any conversion.
            aryVal.Add(PI_Joken.NouhinState)

            aryKey.Add(Joken & "JyuNoFr")
            aryMsg.Add("受注NoFrom")
            aryVal.Add(PI_Joken.JyuNoFr)

            aryKey.Add(Joken & "JyuNoTo")
            aryMsg.Add("受注NoTo")
            aryVal.Add(PI_Joken.JyuNoTo)

            aryKey.Add(Joken & "JigyouCd")
            aryMsg.Add("事業所")
            aryVal.Add(PI_Joken.JigyouCd)

            aryKey.Add(Joken & "BukaCd")
            aryMsg.Add("部課")
            aryVal.Add(PI_Joken.BukaCd)

            aryKey.Add(Joken & "TanCd")
            aryMsg.Add("担当者")
            aryVal.Add(PI_Joken.TanCd)

            aryKey.Add(Joken & "NoukiYmdFr")
            aryMsg.Add("納入期日From")
            aryVal.Add(PI_Joken.NoukiYmdFr)

            aryKey.Add(Joken & "NoukiYmdTo")
            aryMsg.Add("納入期日To")
            aryVal.Add(PI_Joken.NoukiYmdTo)

            aryKey.Add(Joken & "TokskCd")
            aryMsg.Add("得意先")
            aryVal.Add(PI_Joken.TokskCd)

            aryKey.Add(Joken & "NounyuCd")
            aryMsg.Add("納入先")
            aryVal.Add(PI_Joken.NounyuCd)

            aryKey.Add(Joken & "Gotantou_Like")
            aryMsg.Add("ご担当者")
            aryVal.Add(PI_Joken.Gotantou_Like)

            aryKey.Add(Joken & "TokskTno_Like")
            aryMsg.Add("先方注文No")
            aryVal.Add(PI_Joken.TokskTno_Like)

            aryKey.Add(Joken & "TikuCd")
            aryMsg.Add("地区")
            aryVal.Add(PI_Joken.TikuCd)

            aryKey.Add(Joken & "Kenmei_Like")
            aryMsg.Add("件名")
            aryVal.Add(PI_Joken.Kenmei_Like)

            aryKey.Add(Joken & "Tekiyou_Like")
            aryMsg.Add("摘要")
            aryVal.Add(PI_Joken.Tekiyou_Like)

            aryKey.Add(Joken & "Memo_Like")
            aryMsg.Add("メモ")
            aryVal.Add(PI_Joken.Memo_Like)

            aryKey.Add(Joken & "Torihiki")
            aryMsg.Add("取引対象")
            aryVal.Add(PI_Joken.Torihiki)


            aryKey.Add(Joken & "InpmanCd")
            aryMsg.Add("入力者")
            aryVal.Add(PI_Joken.InpmanCd)

            aryKey.Add(Joken & "DenkuCd")
            aryMsg.Add("伝区")
            aryVal.Add(PI_Joken.DenkuCd)

            aryKey.Add(Joken & "SoukoCd")
            aryMsg.Add("倉庫")
            aryVal.Add(PI_Joken.SoukoCd)

            aryKey.Add(Joken & "HinCdFr")
            aryMsg.Add("商品From")
            aryVal.Add(PI_Joken.HinCdFr)

            aryKey.Add(Joken & "HinCdTo")
            aryMsg.Add("商品To")
            aryVal.Add(PI_Joken.HinCdTo)

            aryKey.Add(Joken & "Hinmei_Like")
            aryMsg.Add("品名")
            aryVal.Add(PI_Joken.Hinmei_Like)

            aryKey.Add(Joken & "HinNm2_Like")
            aryMsg.Add("規格・型番")
            aryVal.Add(PI_Joken.HinNm2_Like)

            aryKey.Add(Joken & "HinSyuCd")
            aryMsg.Add("商品種別")
            aryVal.Add(PI_Joken.HinSyuCd)

            aryKey.Add(Joken & "SunPou1")
            aryMsg.Add("寸法１")
            aryVal.Add(PI_Joken.SunPou1)

            aryKey.Add(Joken & "SunPou2")
            aryMsg.Add("寸法２")
            aryVal.Add(PI_Joken.SunPou2)

            aryKey.Add(Joken & "SunPou3")
            aryMsg.Add("寸法３")
            aryVal.Add(PI_Joken.SunPou3)

            aryKey.Add(Joken & "SunPou4")
            aryMsg.Add("長さ")
            ' The key text is SunPou4, while the property is read as Sunpou4. VB name lookup is
            ' case-insensitive, so this compiles against the same member.
            aryVal.Add(PI_Joken.Sunpou4)

            aryKey.Add(Joken & "InsuFr")
            aryMsg.Add("員数From")
            aryVal.Add(PI_Joken.InsuFr)

            aryKey.Add(Joken & "InsuTo")
            aryMsg.Add("員数To")
            aryVal.Add(PI_Joken.InsuTo)


            aryKey.Add(Joken & "JurFr")
            aryMsg.Add("重量From")
            aryVal.Add(PI_Joken.JurFr)

            aryKey.Add(Joken & "JurTo")
            aryMsg.Add("重量To")
            aryVal.Add(PI_Joken.JurTo)

            aryKey.Add(Joken & "TankaFr")
            aryMsg.Add("単価From")
            aryVal.Add(PI_Joken.TankaFr)

            aryKey.Add(Joken & "TankaTo")
            aryMsg.Add("単価To")
            aryVal.Add(PI_Joken.TankaTo)

            aryKey.Add(Joken & "KinFr")
            aryMsg.Add("金額From")
            aryVal.Add(PI_Joken.KinFr)

            aryKey.Add(Joken & "KinTo")
            aryMsg.Add("金額To")
            aryVal.Add(PI_Joken.KinTo)

            aryKey.Add(Joken & "MeiNoukiFr")
            aryMsg.Add("明細納期From")
            aryVal.Add(PI_Joken.MeiNoukiFr)

            aryKey.Add(Joken & "MeiNoukiTo")
            aryMsg.Add("明細納期To")
            aryVal.Add(PI_Joken.MeiNoukiTo)

            aryKey.Add(Joken & "SirskCd")
            aryMsg.Add("仕入先")
            aryVal.Add(PI_Joken.SirskCd)

            aryKey.Add(Joken & "Bikou_Like")
            aryMsg.Add("備考")
            aryVal.Add(PI_Joken.Bikou_Like)

            aryKey.Add(Joken & "Mark")
            aryMsg.Add("マーク")
            aryVal.Add(PI_Joken.Mark)


            aryKey.Add(Joken & "Chokuso")
            aryMsg.Add("直送")
            aryVal.Add(PI_Joken.Chokuso)

            aryKey.Add(Joken & "Tekiyou")
            aryMsg.Add("摘要行出力")
            ' The Tekiyou key holds the boolean "1"/"0" flag. It is separate from Tekiyou_Like,
            ' which holds the text filter.
            If PI_Joken.Tekiyou = True Then
                aryVal.Add("1")
            Else
                aryVal.Add("0")
            End If

            aryKey.Add(Joken & "SeiKskCd")
            aryMsg.Add("請求先コード")
            aryVal.Add(PI_Joken.SeiKskCd)

            aryKey.Add(Joken & "SeiKskRm")
            aryMsg.Add("請求先略名")
            aryVal.Add(PI_Joken.SeikskRm)

            aryKey.Add(Joken & "SeiKskNm")
            aryMsg.Add("請求先名１")
            aryVal.Add(PI_Joken.SeikskNm)

            aryKey.Add(Joken & "SeiKskNm2")
            aryMsg.Add("請求先名２")
            aryVal.Add(PI_Joken.SeikskNm2)

            aryKey.Add(Joken & "TokskKbn1")
            aryMsg.Add("得意先区分１")
            aryVal.Add(PI_Joken.TokskKbn1)

            aryKey.Add(Joken & "TokskKbn2")
            aryMsg.Add("得意先区分２")
            aryVal.Add(PI_Joken.TokskKbn2)

            aryKey.Add(Joken & "TokskKbn3")
            aryMsg.Add("得意先区分３")
            aryVal.Add(PI_Joken.TokskKbn3)

            aryKey.Add(Joken & "TokskKbn4")
            aryMsg.Add("得意先区分４")
            aryVal.Add(PI_Joken.TokskKbn4)

            aryKey.Add(Joken & "TokskKbn5")
            aryMsg.Add("得意先区分５")
            aryVal.Add(PI_Joken.TokskKbn5)

            aryKey.Add(Joken & "TokskBnrCd")
            aryMsg.Add("得意先分類")
            aryVal.Add(PI_Joken.TokskBnrCd)

            aryKey.Add(Joken & "TokskSime")
            aryMsg.Add("得意先締日")
            aryVal.Add(PI_Joken.TokskSime)

            aryKey.Add(Joken & "TokJigyouCd")
            aryMsg.Add("得意先事業所")
            aryVal.Add(PI_Joken.TokJigyouCd)

            aryKey.Add(Joken & "TokBukaCd")
            aryMsg.Add("得意先部課")
            aryVal.Add(PI_Joken.TokBukaCd)

            aryKey.Add(Joken & "TokTanCd")
            aryMsg.Add("得意先担当者")
            aryVal.Add(PI_Joken.TokTanCd)

            aryKey.Add(Joken & "HinKbn1")
            aryMsg.Add("商品区分１")
            aryVal.Add(PI_Joken.HinKbn1)
            aryKey.Add(Joken & "HinKbn2")
            aryMsg.Add("商品区分２")
            aryVal.Add(PI_Joken.HinKbn2)

            aryKey.Add(Joken & "HinKbn3")
            aryMsg.Add("商品区分３")
            aryVal.Add(PI_Joken.HinKbn3)

            aryKey.Add(Joken & "HinKbn4")
            aryMsg.Add("商品区分４")
            aryVal.Add(PI_Joken.HinKbn4)

            aryKey.Add(Joken & "HinKbn5")
            aryMsg.Add("商品区分５")
            aryVal.Add(PI_Joken.HinKbn5)

            aryKey.Add(Joken & "HinBnrCd1")
            aryMsg.Add("商品分類１")
            aryVal.Add(PI_Joken.HinBnrCd1)
            aryKey.Add(Joken & "HinBnrCd2")
            aryMsg.Add("商品分類２")
            aryVal.Add(PI_Joken.HinBnrCd2)

            aryKey.Add(Joken & "HinBnrCd3")
            aryMsg.Add("商品分類３")
            aryVal.Add(PI_Joken.HinBnrCd3)
            aryKey.Add(Joken & "HinBnrCd4")
            aryMsg.Add("商品分類４")
            aryVal.Add(PI_Joken.HinBnrCd4)
            aryKey.Add(Joken & "HinBnrCd5")
            aryMsg.Add("商品分類５")
            aryVal.Add(PI_Joken.HinBnrCd5)
            aryKey.Add(Joken & "HinBnrCd6")
            aryMsg.Add("商品分類６")
            aryVal.Add(PI_Joken.HinBnrCd6)

            aryKey.Add(Joken & "Hijyu")
            aryMsg.Add("比重")
            aryVal.Add(PI_Joken.HiJyu)

            aryKey.Add(Joken & "Teijyaku")
            aryMsg.Add("定尺長さ")
            aryVal.Add(PI_Joken.Teijyaku)

            aryKey.Add(Joken & "LotKubun")
            aryMsg.Add("LOT区分")
            aryVal.Add(PI_Joken.LotKubun)

            aryKey.Add(Joken & "KaiPage")
            aryMsg.Add("並べ替え1改ﾍﾟｰｼﾞ")
            ' Only the page-break flag for the first sort key is saved here.
            If PI_Joken.KaiPage = True Then
                aryVal.Add("1")
            Else
                aryVal.Add("0")
            End If

            '2014.6.3 追加
            aryKey.Add(Joken & "DesignSheetNm")
            ' The design sheet name, page row count and data start line follow the same key, label
            ' and value pattern as the other settings.
            aryMsg.Add("デザインシート名")
            aryVal.Add(PI_Joken.DesignSheetNm)

            aryKey.Add(Joken & "PageRowCount")
            aryMsg.Add("１ﾍﾟｰｼﾞ行数")
            ' PageRowCount and DataStartLine are numeric, so they are converted with ToString like
            ' LineCount.
            aryVal.Add(PI_Joken.PageRowCount.ToString)

            aryKey.Add(Joken & "DataStartLine")
            aryMsg.Add("データ開始行")
            aryVal.Add(PI_Joken.DataStartLine.ToString)


            '-----------------------------------
            '運用設定マスタの更新
            For intCount = 0 To aryKey.Count - 1
                ' Setting Length to 0 empties the shared StringBuilder, so each statement starts
                ' from nothing. The locking SELECT that was built earlier is discarded here.
                strSql.Length = 0
                strSql.AppendLine("UPDATE C15_UNYO SET ")
                strSql.AppendLine(" KEY_NM = '" & aryMsg.Item(intCount) & "', ")
                ' Single quotes in the value are doubled, and the N prefix makes the literal
                ' Unicode. For example, O'Brien becomes N'O''Brien'.
                strSql.AppendLine(" UNYO_VAL = N'" & Replace(aryVal.Item(intCount), "'", "''") & "', ")
                ' The server time is fetched again for each entry, so different rows can get
                ' slightly different MNT_YMD values.
                strSql.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                strSql.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
                ' Each successful update increments CNTER on that row.
                strSql.AppendLine(" CNTER = CNTER+1 ")
                strSql.AppendLine("WHERE ")
                strSql.AppendLine(" UNYO_KEY = '" & aryKey.Item(intCount) & "' AND ")
                strSql.AppendLine(" TAN_CD = '' AND ")
                strSql.AppendLine(" PG_ID = 'LU06' AND ")
                strSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

                ' RunSql returns the affected-row count in intKensu. If the status is OK but the
                ' count is not exactly 1, the INSERT branch runs. If the status is not OK, the
                ' update-failure branch runs.
                errStatus = gcnnMain.RunSql(strSql.ToString, intKensu)

                '正常終了
                If errStatus = Com01Def.Com01Err.Ok And intKensu <> 1 Then
                    '挿入SQL文の作成
                    strSql.Length = 0
                    ' The insert fills only the listed columns. TAN_CD and CNTER are not supplied,
                    ' so they get whatever the table defines for them.
                    strSql.AppendLine("INSERT INTO C15_UNYO ")
                    strSql.AppendLine("(")
                    strSql.AppendLine(" KAISYA_CD, PG_ID, ")
                    strSql.AppendLine(" UNYO_KEY, ")
                    strSql.AppendLine(" KEY_NM, ")
                    strSql.AppendLine(" UNYO_VAL, ")
                    strSql.AppendLine(" TRK_YMD , ")    '2014.6.10追加
                    strSql.AppendLine(" MNT_YMD , ")
                    strSql.AppendLine(" INPMAN ")
                    strSql.AppendLine(") VALUES ( ")
                    strSql.AppendLine("'" & gstrKaiCd & "', 'LU06', ")
                    strSql.AppendLine("'" & aryKey.Item(intCount) & "', ")
                    strSql.AppendLine("'" & aryMsg.Item(intCount) & "', ")
                    strSql.AppendLine("N'" & Replace(aryVal.Item(intCount), "'", "''") & "', ")
                    ' TRK_YMD and MNT_YMD come from two separate GetSvrTime calls, so the two
                    ' values need not be identical.
                    strSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    strSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    strSql.AppendLine("'" & gstrInpMan & "' ")
                    strSql.AppendLine(")")

                    ' The affected count is not checked for the insert. Only the status decides
                    ' whether the loop goes on.
                    errStatus = gcnnMain.RunSql(strSql.ToString, 0)
                    If errStatus <> Com01Def.Com01Err.Ok Then
                        ' Rows written before a failing insert stay written. The function only
                        ' sets the message and returns -255.
                        PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                        Exit Try
                    End If

                    '更新に失敗した場合、エラー出力
                ElseIf errStatus <> Com01Def.Com01Err.Ok Then
                    ' Rows already written for earlier keys are not undone when a later update
                    ' fails.
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    Exit Try

                End If
            Next

            ' This line is reached only when every key in the loop has been updated or inserted
            ' without an error status.
            SaveUserJoken = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method creating it, so the message ends with the
            ' type that declares SaveUserJoken and the name SaveUserJoken, each after a line
            ' break.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try
    End Function

End Module
