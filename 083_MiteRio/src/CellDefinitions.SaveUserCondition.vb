' Saves one user search/output condition as a set of key/value rows in C15_UNYO under program ID
' LU01 for the current company, with one row per setting. It first resolves a condition number
' from the condition name, or takes a new one, and then requests update locks on the company's
' LU01 rows. It then flattens every field of the Joken into three parallel lists of key, display
' label and string value. Each entry is written by an UPDATE on its prefixed key, followed by an
' INSERT when the update did not touch exactly one row. The function returns 0 only when every
' entry is written; otherwise it returns -255 and PO_ErrMsg carries a message.
Option Strict Off
Option Explicit On

Imports System.Text
Imports VBReport.Document

Partial Module CellDefinitions

    ''' <summary>
    ''' ユーザー条件保存
    ''' </summary>
    Public Function SaveUserJoken(
                     ByRef PI_JokenNm As String,
                     ByRef PI_Joken As Joken,
                     ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 on every early Exit Try and in the Catch, and becomes 0 only after
        ' the write loop finishes, so callers can test for zero as success.
        Dim lngRtn As Integer = -255
        Dim lngCount As Integer
        Dim strSQL As New StringBuilder
        Dim comRtn As Com01Def.Com01Err
        Dim ds As DataSet = Nothing

        ' These three lists are parallel, so index i in each describes one C15_UNYO row; every
        ' setting must add to all three, in the same order, or keys get paired with the wrong
        ' label and value.
        Dim keys As New List(Of String)
        Dim names As New List(Of String)
        Dim values As New List(Of String)

        Dim jokenNo As Integer = 0

        Try
            '条件Noの取得
            Dim intRet As Integer
            ' PO_ErrMsg is passed through ByRef, so on a negative return it is left as this call
            ' set it, and the function returns -255.
            intRet = FK12_Joken.GetJokenNo(PI_JokenNm, jokenNo, PO_ErrMsg)
            If intRet < 0 Then
                Exit Try
            ElseIf intRet = 15 Then
                ' A return of exactly 15 from the lookup sends control here to obtain a fresh
                ' number; any other non-negative return keeps the number the lookup produced.
                intRet = FK12_Joken.GetNewJokenNo(jokenNo, PO_ErrMsg)
                If intRet < 0 Then
                    Exit Try
                End If
            End If

            ' The prefix scopes every key to one condition, e.g. jokenNo 3 gives "Joken3_", so
            ' keys become "Joken3_JokenNm", "Joken3_Key1" and so on, and conditions never share
            ' rows.
            Dim keyHead As String = "Joken" & jokenNo & "_"

            ' UPDLOCK is a SQL Server hint that takes update locks on the matched rows; the
            ' selected data itself is never read, only the lock and the success of the call
            ' matter.
            strSQL.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            strSQL.AppendLine(" TAN_CD = '' AND ")
            strSQL.AppendLine(" PG_ID = 'LU01' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ds = New DataSet
            comRtn = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            ' Any status below Ok counts as failure here, whereas the later write steps accept
            ' only an exact Ok.
            If comRtn < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Try
            End If
            ' The DataSet is disposed only on the success path; the lock request is the only
            ' reason it was filled.
            ds.Dispose()
            ds = Nothing

            '画面内容をDatasetへ貯めこみ
            keys.Add(keyHead & "JokenNm")
            ' Labels are stored in KEY_NM alongside each value, and values are always strings, so
            ' numbers and flags are converted before being added.
            names.Add("条件名")
            values.Add(PI_Joken.JokenNm)
            ' The sort-key loop starts at index 1, so Key(0) is never stored; with a Key array of
            ' length 4 the keys written are Key1, Key2 and Key3.
            For i As Integer = 1 To PI_Joken.Key.Length - 1
                keys.Add(keyHead & "Key" & i)
                names.Add("並べ替え順" & i)
                values.Add(PI_Joken.Key(i))
            Next
            ' Unlike Key, the GokeiOn flags start at index 0; a length of 3 gives GokeiOn0,
            ' GokeiOn1 and GokeiOn2.
            For i As Integer = 0 To PI_Joken.GokeiOn.Length - 1
                keys.Add(keyHead & "GokeiOn" & i)
                names.Add("合計行表示" & i)
                ' Boolean settings are stored as "1" or "0" throughout this method, so any reader
                ' of these rows must parse that form.
                If PI_Joken.GokeiOn(i) Then
                    values.Add("1")
                Else
                    values.Add("0")
                End If
            Next
            keys.Add(keyHead & "SyukeiGokei")
            names.Add("集計タイプ")
            values.Add(PI_Joken.SyukeiGokei)
            keys.Add(keyHead & "LineCount")
            names.Add("出力形式")
            values.Add(PI_Joken.LineCount.ToString)
            keys.Add(keyHead & "kesiAll")
            names.Add("消込_全額消込済")
            If PI_Joken.KesiAll Then
                values.Add("1")
            Else
                values.Add("0")
            End If
            keys.Add(keyHead & "KesiZan")
            names.Add("消込_未消込")
            If PI_Joken.KesiZan Then
                values.Add("1")
            Else
                values.Add("0")
            End If
            keys.Add(keyHead & "ZeiKomi")
            names.Add("税込み")
            If PI_Joken.ZeiKomi Then
                values.Add("1")
            Else
                values.Add("0")
            End If
            keys.Add(keyHead & "ZeiSyutuHou")
            names.Add("請求時一括税出力法")
            values.Add(PI_Joken.ZeiSyutuHou)
            keys.Add(keyHead & "Hyoji_1")
            names.Add("表示項目１行目")
            ' Display items are saved as their IDs joined with a trailing comma, e.g. IDs 5 and 12
            ' give "5,12,"; an empty list saves an empty string.
            Dim strHyoji_1 As String = ""
            For i As Integer = 0 To PI_Joken.Hyoji_1.Count - 1
                strHyoji_1 &= PI_Joken.Hyoji_1(i).ID & ","
            Next
            values.Add(strHyoji_1)
            keys.Add(keyHead & "Hyoji_2")
            names.Add("表示項目２行目")
            Dim strHyoji_2 As String = ""
            For i As Integer = 0 To PI_Joken.Hyoji_2.Count - 1
                strHyoji_2 &= PI_Joken.Hyoji_2(i).ID & ","
            Next
            values.Add(strHyoji_2)
            ' From/To pairs are stored as two independent keys, so either end can be saved empty
            ' on its own.
            keys.Add(keyHead & "DenNoFr")
            names.Add("伝票NoFrom")
            values.Add(PI_Joken.DenNoFr)
            keys.Add(keyHead & "DenNoTo")
            names.Add("伝票NoTo")
            values.Add(PI_Joken.DenNoTo)
            keys.Add(keyHead & "KeijoOn")
            names.Add("売上計上ON")
            If PI_Joken.KeijoOn Then
                values.Add("1")
            Else
                values.Add("0")
            End If
            keys.Add(keyHead & "KeijoOff")
            names.Add("売上計上OFF")
            If PI_Joken.KeijoOff Then
                values.Add("1")
            Else
                values.Add("0")
            End If
            keys.Add(keyHead & "JigyouCd")
            names.Add("事業所")
            values.Add(PI_Joken.JigyouCd)
            keys.Add(keyHead & "BukaCd")
            names.Add("部課")
            values.Add(PI_Joken.BukaCd)
            keys.Add(keyHead & "TanCd")
            names.Add("担当者")
            values.Add(PI_Joken.TanCd)
            keys.Add(keyHead & "TokskCd")
            names.Add("得意先")
            values.Add(PI_Joken.TokskCd)
            keys.Add(keyHead & "SimeYmd")
            names.Add("請求締日")
            values.Add(PI_Joken.SimeYmd)
            keys.Add(keyHead & "NounyuCd")
            names.Add("納入先")
            values.Add(PI_Joken.NounyuCd)
            keys.Add(keyHead & "Gotantou_Like")
            names.Add("ご担当者")
            values.Add(PI_Joken.Gotantou_Like)
            keys.Add(keyHead & "TokskTno_Like")
            names.Add("先方注文No")
            values.Add(PI_Joken.TokskTno_Like)
            keys.Add(keyHead & "TikuCd")
            names.Add("地区")
            values.Add(PI_Joken.TikuCd)
            keys.Add(keyHead & "Kenmei_Like")
            names.Add("件名")
            values.Add(PI_Joken.Kenmei_Like)
            keys.Add(keyHead & "Tekiyou_Like")
            names.Add("摘要")
            values.Add(PI_Joken.Tekiyou_Like)
            keys.Add(keyHead & "Memo_Like")
            names.Add("メモ")
            values.Add(PI_Joken.Memo_Like)
            keys.Add(keyHead & "InpmanCd")
            names.Add("入力者")
            values.Add(PI_Joken.InpmanCd)
            keys.Add(keyHead & "Torihiki")
            names.Add("取引対象")
            values.Add(PI_Joken.Torihiki)
            keys.Add(keyHead & "DenkuCd")
            names.Add("伝区")
            values.Add(PI_Joken.DenkuCd)
            keys.Add(keyHead & "SoukoCd")
            names.Add("倉庫")
            values.Add(PI_Joken.SoukoCd)
            keys.Add(keyHead & "JyuNoFr")
            names.Add("受注NoFrom")
            values.Add(PI_Joken.JyuNoFr)
            keys.Add(keyHead & "JyuNoTo")
            names.Add("受注NoTo")
            values.Add(PI_Joken.JyuNoTo)
            keys.Add(keyHead & "HinCdFr")
            names.Add("商品From")
            values.Add(PI_Joken.HinCdFr)
            keys.Add(keyHead & "Hinmei_Like")
            names.Add("品名")
            values.Add(PI_Joken.Hinmei_Like)
            keys.Add(keyHead & "HinNm2_Like")
            names.Add("規格・型番")
            values.Add(PI_Joken.HinNm2_Like)
            keys.Add(keyHead & "HinSyuCd")
            names.Add("商品種別")
            values.Add(PI_Joken.HinSyuCd)
            keys.Add(keyHead & "SunPou1")
            names.Add("寸法１")
            values.Add(PI_Joken.SunPou1)
            keys.Add(keyHead & "SunPou2")
            names.Add("寸法２")
            values.Add(PI_Joken.SunPou2)
            keys.Add(keyHead & "SunPou3")
            names.Add("寸法３")
            values.Add(PI_Joken.SunPou3)
            keys.Add(keyHead & "SunPou4")
            names.Add("長さ")
            values.Add(PI_Joken.Sunpou4)
            keys.Add(keyHead & "LotNo")
            names.Add("LOTNo")
            values.Add(PI_Joken.LotNo)
            keys.Add(keyHead & "LotRenban")
            names.Add("LOT連番")
            values.Add(PI_Joken.LotRenban)
            keys.Add(keyHead & "InsuFr")
            names.Add("員数From")
            values.Add(PI_Joken.InsuFr)
            keys.Add(keyHead & "InsuTo")
            names.Add("員数To")
            values.Add(PI_Joken.InsuTo)
            keys.Add(keyHead & "JurFr")
            names.Add("重量From")
            values.Add(PI_Joken.JurFr)
            keys.Add(keyHead & "JurTo")
            names.Add("重量To")
            values.Add(PI_Joken.JurTo)
            keys.Add(keyHead & "TankaFr")
            names.Add("単価From")
            values.Add(PI_Joken.TankaFr)
            keys.Add(keyHead & "TankaTo")
            names.Add("単価To")
            values.Add(PI_Joken.TankaTo)
            keys.Add(keyHead & "KinFr")
            names.Add("金額From")
            values.Add(PI_Joken.KinFr)
            keys.Add(keyHead & "KinTo")
            names.Add("金額To")
            values.Add(PI_Joken.KinTo)
            keys.Add(keyHead & "SirskCd")
            names.Add("仕入先")
            values.Add(PI_Joken.SirskCd)
            keys.Add(keyHead & "Bikou_Like")
            names.Add("備考")
            values.Add(PI_Joken.Bikou_Like)
            keys.Add(keyHead & "Mark")
            names.Add("マーク")
            values.Add(PI_Joken.Mark)
            keys.Add(keyHead & "Chokuso")
            names.Add("直送")
            values.Add(PI_Joken.Chokuso)
            keys.Add(keyHead & "Tekiyou")
            names.Add("摘要行出力")
            If PI_Joken.Tekiyou Then
                values.Add("1")
            Else
                values.Add("0")
            End If
            keys.Add(keyHead & "TokskKbn1")
            names.Add("得意先区分１")
            values.Add(PI_Joken.TokskKbn1)
            keys.Add(keyHead & "TokskKbn2")
            names.Add("得意先区分２")
            values.Add(PI_Joken.TokskKbn2)
            keys.Add(keyHead & "TokskKbn3")
            names.Add("得意先区分３")
            values.Add(PI_Joken.TokskKbn3)
            keys.Add(keyHead & "TokskKbn4")
            names.Add("得意先区分４")
            values.Add(PI_Joken.TokskKbn4)
            keys.Add(keyHead & "TokskKbn5")
            names.Add("得意先区分５")
            values.Add(PI_Joken.TokskKbn5)
            keys.Add(keyHead & "TokskBnrCd")
            names.Add("得意先分類")
            values.Add(PI_Joken.TokskBnrCd)
            keys.Add(keyHead & "TokskSime")
            names.Add("得意先締日")
            values.Add(PI_Joken.TokskSime)
            keys.Add(keyHead & "NyukinGrpKbn")
            names.Add("入金グループ")
            values.Add(PI_Joken.NyukinGrpKbn)
            keys.Add(keyHead & "TokJigyouCd")
            names.Add("得意先事業所")
            values.Add(PI_Joken.TokJigyouCd)
            keys.Add(keyHead & "TokBukaCd")
            names.Add("得意先部課")
            values.Add(PI_Joken.TokBukaCd)
            keys.Add(keyHead & "TokTanCd")
            names.Add("得意先担当者")
            values.Add(PI_Joken.TokTanCd)
            keys.Add(keyHead & "HinKbn1")
            names.Add("商品区分１")
            values.Add(PI_Joken.HinKbn1)
            keys.Add(keyHead & "HinKbn2")
            names.Add("商品区分２")
            values.Add(PI_Joken.HinKbn2)
            keys.Add(keyHead & "HinKbn3")
            names.Add("商品区分３")
            values.Add(PI_Joken.HinKbn3)
            keys.Add(keyHead & "HinKbn4")
            names.Add("商品区分４")
            values.Add(PI_Joken.HinKbn4)
            keys.Add(keyHead & "HinKbn5")
            names.Add("商品区分５")
            values.Add(PI_Joken.HinKbn5)
            keys.Add(keyHead & "HinBnrCd1")
            names.Add("商品分類１")
            values.Add(PI_Joken.HinBnrCd1)
            keys.Add(keyHead & "HinBnrCd2")
            names.Add("商品分類２")
            values.Add(PI_Joken.HinBnrCd2)
            keys.Add(keyHead & "HinBnrCd3")
            names.Add("商品分類３")
            values.Add(PI_Joken.HinBnrCd3)
            keys.Add(keyHead & "HinBnrCd4")
            names.Add("商品分類４")
            values.Add(PI_Joken.HinBnrCd4)
            keys.Add(keyHead & "HinBnrCd5")
            names.Add("商品分類５")
            values.Add(PI_Joken.HinBnrCd5)
            keys.Add(keyHead & "HinBnrCd6")
            names.Add("商品分類６")
            values.Add(PI_Joken.HinBnrCd6)
            keys.Add(keyHead & "KousyuCd")
            names.Add("鋼種コード")
            values.Add(PI_Joken.KousyuCd)
            keys.Add(keyHead & "KeijouCd")
            names.Add("形状コード")
            values.Add(PI_Joken.KeijouCd)
            keys.Add(keyHead & "Hijyu")
            names.Add("比重")
            values.Add(PI_Joken.HiJyu)
            keys.Add(keyHead & "Teijyaku")
            names.Add("定尺長さ")
            values.Add(PI_Joken.Teijyaku)
            keys.Add(keyHead & "LotKubun")
            names.Add("LOT区分")
            values.Add(PI_Joken.LotKubun)
            keys.Add(keyHead & "KaiPage")
            names.Add("並べ替え1改ﾍﾟｰｼﾞ")
            If PI_Joken.KaiPage Then
                values.Add("1")
            Else
                values.Add("0")
            End If
            ' This is the last entry; any new Joken field needs its own key, label and value added
            ' above this loop to be persisted.
            keys.Add(keyHead & "DesignSheetNm")
            names.Add("デザインシート名")
            values.Add(PI_Joken.DesignSheetNm)


            '既存レコードの更新
            For i As Integer = 0 To keys.Count - 1
                ' Setting Length to 0 reuses the one StringBuilder for each statement instead of
                ' allocating a new one.
                strSQL.Length = 0
                strSQL.AppendLine("UPDATE C15_UNYO SET ")
                strSQL.AppendLine(" KEY_NM = '" & names(i) & "', ")
                ' Single quotes in the value are doubled so the text stays inside the literal,
                ' e.g. O'Neil becomes O''Neil, and the N prefix makes it a Unicode literal so
                ' Japanese text is kept.
                strSQL.AppendLine(" UNYO_VAL = N'" & Replace(values(i), "'", "''") & "', ")
                ' MNT_YMD takes the server's time rather than the client's clock, and CNTER is
                ' incremented on every successful update.
                strSQL.AppendLine(" MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "', ")
                strSQL.AppendLine(" INPMAN = '" & FK01.gstrInpMan & "', ")
                strSQL.AppendLine(" CNTER = CNTER+1 ")
                strSQL.AppendLine("WHERE ")
                ' The WHERE clause matches the same TAN_CD, PG_ID and company filter as the lock
                ' query, so only rows covered by that lock are targeted.
                strSQL.AppendLine(" UNYO_KEY = '" & keys(i) & "' AND ")
                strSQL.AppendLine(" TAN_CD = '' AND ")
                strSQL.AppendLine(" PG_ID = 'LU01' AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

                comRtn = FK01.gcnnMain.RunSql(strSQL.ToString, lngCount)
                ' Exactly one affected row means the key already existed and is now updated, so
                ' the entry is done.
                If comRtn = Com01Def.Com01Err.Ok AndAlso lngCount = 1 Then
                    Continue For
                ElseIf comRtn = Com01Def.Com01Err.Ok Then
                    ' A successful UPDATE with any other count, such as zero when the key has no
                    ' row yet, falls through to inserting a new row with the same key, label and
                    ' value.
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
                    strSQL.AppendLine("'" & FK01.gstrKaiCd & "', 'LU01', ")
                    strSQL.AppendLine("'" & keys(i) & "', ")
                    strSQL.AppendLine("'" & names(i) & "', ")
                    strSQL.AppendLine("N'" & Replace(values(i), "'", "''") & "', ")
                    ' GetSvrTime is called separately for TRK_YMD and MNT_YMD, so the two stamps
                    ' come from two server-time calls.
                    strSQL.AppendLine("'" & FK01.gcnnMain.GetSvrTime(False) & "', ")
                    strSQL.AppendLine("'" & FK01.gcnnMain.GetSvrTime(False) & "', ")
                    strSQL.AppendLine("'" & FK01.gstrInpMan & "' ")
                    strSQL.AppendLine(")")

                    ' The row count from the insert is not checked; only an exact Ok status lets
                    ' the loop move on to the next key.
                    comRtn = FK01.gcnnMain.RunSql(strSQL.ToString, 0)
                    If comRtn = Com01Def.Com01Err.Ok Then
                        Continue For
                    Else
                        ' On a failed insert the loop stops at once, so entries before this one
                        ' are already written and later ones are not.
                        PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                        Exit Try
                    End If
                Else
                    ' A failed UPDATE also stops the loop immediately, leaving earlier keys
                    ' written and later ones untouched.
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    Exit Try
                End If
            Next

            ' This line is reached only when all keys were written, which makes it the only path
            ' that returns 0.
            lngRtn = 0

        Catch ex As Exception
            'エラーログ出力
            Dim st As StackTrace = New StackTrace()  'スタックトレースオブジェクトのインスタンス化
            ' Frame 0 of a fresh StackTrace is this method itself, so the message ends with this
            ' module's type name and SaveUserJoken.
            Dim sf As StackFrame = st.GetFrame(0)    'スタックフレームオブジェクトの取得

            '呼び出し元のメソッド名
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally

        End Try

        ' Exceptions are caught and never rethrown, so callers must check the returned value and
        ' PO_ErrMsg rather than rely on an exception.
        Return lngRtn

    End Function

End Module
