' Reads, checks, locks, deletes and logs product master data through the m_Com01 SQL helper. Each
' function returns an integer status and passes a message back through the ByRef PO_ErrMsg.
' FncLockMyRecSoukoHin holds an update lock on one M53_SOUKO_HIN row and compares its CNTER with a
' sequence the caller read earlier. GetHinWithSouko folds rows that share a product code into one
' list entry that carries its warehouse codes. FncDeleteCheck refuses a delete while transaction
' tables still hold the code, FncDeleteOtherMst locks and then deletes the code's rows in
' dependent tables, and FncInsertRireki copies the M52_HIN row into MR52_HIN_LOG. Every function
' presets its result to -255 and clears PO_ErrMsg on entry, so an exception, and several failure
' branches, return -255 with a message, and the SQL text assembled here limits its queries to the
' company in gstrKaiCd.
Option Strict Off
Option Explicit On

Partial Public Class CLS_M52_Hin
    'クラスが使用するグローバル変数取得

    '*********************************************************************************
    '処理概要：指定された倉庫商品テーブルをロックする(テーブルロック)
    '引数    ：第1引数 - (I) 処理対象の倉庫コード
    '          第2引数 - (I) 処理対象の商品コード
    '          第3引数 - (I) 処理対象の寸法１
    '          第4引数 - (I) 処理対象の寸法２
    '          第5引数 - (I) 処理対象の寸法３
    '          第6引数 - (I) 処理対象の寸法４
    '          第7引数 - (O) エラーメッセージ(エラー時のみ)
    '          第8引数 - (I) 処理対象のシーケンス(省略可)
    '戻り値    ：SQLエラーコード
    '*********************************************************************************
    Public Function FncLockMyRecSoukoHin(ByVal PI_SoukoCd As String, ByVal PI_Cd As String, ByVal PI_Sunpou1 As Decimal, ByVal PI_Sunpou2 As Decimal, ByVal PI_Sunpou3 As Decimal, ByVal PI_Sunpou4 As Decimal, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim com_err As Com01Def.Com01Err   'ｵﾌﾞｼﾞｪｸﾄAPIの戻り値
        Dim strSQL As String                'SQL文格納
        ' The result starts at -255 and is only overwritten on the paths that set it explicitly.
        ' The LockErr and other-failure branches below exit with this value still in place, so
        ' callers receive -255 there.
        FncLockMyRecSoukoHin = -255       'ﾌｧﾝｸｼｮﾝ値初期化(例外エラー)
        Dim WW_DataSet As DataSet = Nothing     '抽出データ格納用

        Try
            ' PO_ErrMsg is cleared first so that an empty message after a 0 result means no
            ' failure text was produced by this call.
            PO_ErrMsg = "" 'エラーメッセージ初期化

            ' The statement reads the CNTER column WITH (UPDLOCK), a SQL Server table hint that
            ' keeps an update lock on the matched row until the surrounding transaction ends, so
            ' no other session can change the row between this check and the caller's update.
            strSQL = "" 'SQL文初期化

            'SQL文生成************************************************************
            strSQL = "SELECT CNTER FROM M53_SOUKO_HIN WITH (UPDLOCK) "
            ' The row is identified by warehouse code, product code, the four dimension values and
            ' the company code. Single quotes in the two code strings are doubled so they stay
            ' inside their SQL literals, while the decimals are appended unquoted as numbers.
            strSQL += "WHERE "
            strSQL += " SOUKO_CD = '" & Replace(PI_SoukoCd, "'", "''") & "' AND "
            strSQL += " HIN_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
            strSQL += " SUNPOU_1 = " & PI_Sunpou1 & " AND "
            strSQL += " SUNPOU_2 = " & PI_Sunpou2 & " AND "
            strSQL += " SUNPOU_3 = " & PI_Sunpou3 & " AND "
            strSQL += " SUNPOU_4 = " & PI_Sunpou4 & " AND "
            strSQL += " KAISYA_CD = '" & gstrKaiCd & "' "

            ' A fresh DataSet receives the result of this one query and is released after the
            ' Select Case or in the Finally block.
            WW_DataSet = New DataSet   '新しいデータセットの作成

            '抽出結果取得************************************************************
            com_err = m_Com01.ExecuteAdapter(strSQL, WW_DataSet, "")

            'SQL成否判定************************************************************
            Select Case com_err
                ' Ok means the row exists and is now locked. The method then only has to decide
                ' whether the caller's sequence still matches.
                Case Com01Def.Com01Err.Ok

                    ' The default -1 skips the comparison and only takes the lock. For example, if
                    ' the caller passed 5 and the locked row now holds CNTER 6, another terminal
                    ' has updated the row since it was read, so the method returns -100. Only the
                    ' first returned row is compared.
                    If PI_OldCnter <> -1 _
                                AndAlso CInt(WW_DataSet.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then  'ロックした結果、シーケンスが違っていたら
                        PO_ErrMsg = "他の端末から更新処理が行われています。"
                        PO_ErrMsg += "(" & "倉庫商品マスタ　倉庫コード[" & PI_SoukoCd & "]、商品コード[" & PI_Cd & "]、" _
                                          & "寸法１[" & PI_Sunpou1 & "]、寸法２[" & PI_Sunpou2 & "]、寸法３[" & PI_Sunpou3 & "]、長さ[" & PI_Sunpou4 & "])"
                        FncLockMyRecSoukoHin = -100
                        Exit Function
                    End If

                ' Inv means no row matched the key. The record is reported as deleted by someone
                ' else and the method returns -150, distinct from the -100 of a sequence mismatch.
                Case Com01Def.Com01Err.Inv      '存在しないとき
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg += "(" & "倉庫商品マスタ　倉庫コード[" & PI_SoukoCd & "]、商品コード[" & PI_Cd & "]、" _
                                      & "寸法１[" & PI_Sunpou1 & "]、寸法２[" & PI_Sunpou2 & "]、寸法３[" & PI_Sunpou3 & "]、長さ[" & PI_Sunpou4 & "])"
                    Return -150

                ' The row is locked by another session. The message is set and the function exits
                ' with the preset -255.
                Case Com01Def.Com01Err.LockErr  'ロックされていた場合
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg += "(" & "倉庫商品マスタ　倉庫コード[" & PI_SoukoCd & "]、商品コード[" & PI_Cd & "]、" _
                                      & "寸法１[" & PI_Sunpou1 & "]、寸法２[" & PI_Sunpou2 & "]、寸法３[" & PI_Sunpou3 & "]、長さ[" & PI_Sunpou4 & "])"
                    Exit Function

                ' Any other helper code is treated as a lock failure and also leaves -255.
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg += "(" & "倉庫商品マスタ　倉庫コード[" & PI_SoukoCd & "]、商品コード[" & PI_Cd & "]、" _
                                      & "寸法１[" & PI_Sunpou1 & "]、寸法２[" & PI_Sunpou2 & "]、寸法３[" & PI_Sunpou3 & "]、長さ[" & PI_Sunpou4 & "])"
                    Exit Function

            End Select

            'DataSetの開放
            WW_DataSet.Dispose()
            WW_DataSet = Nothing

            ' A 0 is reached only after Ok, with either a matching sequence or no sequence given.
            FncLockMyRecSoukoHin = 0       'ﾌｧﾝｸｼｮﾝ値設定(成功)

            Exit Function

        Catch ex As Exception
            ' A new StackTrace's frame 0 is the current method, so the message ends with this
            ' class's type name and the method name after the exception text. The result stays
            ' -255.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
            & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbNewLine & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally
            ' Finally also runs after the early Exit Function and Return paths, which skip the
            ' disposal above. The inner Try swallows any Dispose error so cleanup cannot replace
            ' the status already set.
            Try
                If WW_DataSet IsNot Nothing Then
                    WW_DataSet.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '　*********************************************************************************
    '　処理概要：商品を倉庫付きで取得する
    '　引数　　：第１引数 - （O）リスト
    '　　　　　：第２引数 - （O）エラーメッセージ(エラー時のみ)
    '　戻り値　：0:正常、15:該当なし、上記以外：エラー
    '　*********************************************************************************
    Public Function GetHinWithSouko(ByRef PO_DataList As List(Of CLS_M52_Hin.gtypHin), ByRef PO_ErrMsg As String) As Integer

        Dim com_err As Com01Def.Com01Err 'ｵﾌﾞｼﾞｪｸﾄAPIの戻り値
        Dim strSQL As String             'SQL文格納
        ' -255 is returned on an exception, on a Nothing list and on a failed read.
        GetHinWithSouko = -255     'ファンクション値の初期化(例外エラー)
        Dim WW_DataSet As DataSet = Nothing '抽出データ格納用
        Dim ii As Integer
        Dim wkHin As CLS_M52_Hin.gtypHin = Nothing

        Try
            PO_ErrMsg = "" 'エラーメッセージ初期化

            ' The caller must supply an existing list. The method fills it in place and does not
            ' create one.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "商品データを設定するリストがNothingです"
                Exit Function
            End If

            ' Entries from earlier calls are removed, so the list holds only this read's products.
            PO_DataList.Clear()

            strSQL = ""  'SQL文初期化

            ' FncMakeSqlRead(True) builds the read statement with its warehouse option switched
            ' on. Its rows carry HIN_CD plus SOHN_SOUKO_CD and SOHN_SOUKO_RM, which the loop below
            ' reads.
            strSQL = FncMakeSqlRead(True)   'SQL文生成（倉庫付き）

            WW_DataSet = New DataSet  '新しいデータセットの作成

            '抽出結果取得
            com_err = m_Com01.ExecuteAdapter(strSQL, WW_DataSet, "")

            ' Only negative helper codes are treated as failures here. Any other code, including
            ' an Inv that gets this far, goes on to the loop and the check after it.
            If com_err < 0 Then
                PO_ErrMsg = "商品マスタの読み込みに失敗しました。"
                Exit Function
            End If

            ' Grouping compares each row only with the product built from earlier rows, so rows of
            ' one product must arrive next to each other to end up in one entry.
            For ii = 0 To WW_DataSet.Tables(0).Rows.Count - 1
                ' A new entry starts on the first row or when HIN_CD differs from the current
                ' entry's CD. For example, with rows A/W1, A/W2 and B/W1, A is built from the
                ' first row, the second row appends W2's code and name to A's warehouse lists, and
                ' the third row starts B.
                If ii = 0 _
                        Or (ii <> 0 _
                            And wkHin.CD <> CStr(WW_DataSet.Tables(0).Rows(ii).Item("HIN_CD"))) Then
                    ' SetToStruct loads wkHin from the row that opens a product before the entry
                    ' is added to the list.
                    Call SetToStruct(WW_DataSet.Tables(0).Rows(ii), wkHin)

                    PO_DataList.Add(wkHin)
                Else
                    With WW_DataSet.Tables(0)
                        ' Continuation rows add only their warehouse code and warehouse name. The
                        ' other product columns on these rows are not read.
                        wkHin.TrkSoukoCd.Add(.Rows(ii).Item("SOHN_SOUKO_CD"))
                        wkHin.TrkSoukoRm.Add(.Rows(ii).Item("SOHN_SOUKO_RM"))
                    End With
                End If
            Next

            'DataSetの開放
            WW_DataSet.Dispose()
            WW_DataSet = Nothing

            ' Inv means the query found nothing. The method returns 15 with an empty list, and 0
            ' when at least one product was read.
            If com_err = Com01Def.Com01Err.Inv Then
                GetHinWithSouko = 15
            Else
                GetHinWithSouko = 0            'ファンクション値設定(成功)
            End If

            Exit Function

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
            & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbNewLine & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally
            Try
                If WW_DataSet IsNot Nothing Then
                    WW_DataSet.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    'などで商品マスタを使用しているかチェック
    '引数　　：第１引数 - （I）削除される商品コード
    '　　　　：第２引数 - （O）エラーメッセージ(エラー時のみ)
    '　戻り値　：0:正常、それ以外の負の値：エラー
    '*********************************************************************************
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer

        Dim com_err As Com01Def.Com01Err 'ｵﾌﾞｼﾞｪｸﾄAPIの戻り値
        Dim strSQL As String             'SQL文格納
        Dim ii As Integer

        ' Usage found, a failed lookup and an exception all leave -255, which is the negative
        ' error value the header describes.
        FncDeleteCheck = -255  'ﾌｧﾝｸｼｮﾝ値初期化(例外エラー)

        'チェックするテーブル・項目（10/30現在）
        Dim wrkTbl As String      '（テーブル名）
        Dim wrkMyItem As String   '（自項目名）
        Dim wrkTblNm As String   '（テーブル日本語名）
        Dim WW_DataSet As DataSet = Nothing '抽出データ格納用

        Try

            PO_ErrMsg = "" 'エラーメッセージ初期化

            ' The three working values are reset before the loop fills them per table.
            wrkTbl = "" : wrkTblNm = "" : wrkMyItem = ""

            ' The counter runs to 20, but Case Else jumps to delchk_end at 12, so cases 0 through
            ' 11 define the tables checked. A table is added by inserting a Case before Case Else.
            For ii = 0 To 20
                Select Case ii
                    Case 0
                        wrkTbl = "D07_JYU_BD"
                        wrkMyItem = "HIN_CD"
                        wrkTblNm = "受注データ"
                    Case 1
                        wrkTbl = "D12_URI_BD"
                        wrkMyItem = "HIN_CD"
                        wrkTblNm = "売上データ"
                    Case 2
                        wrkTbl = "D22_HTU_BD"
                        wrkMyItem = "HIN_CD"
                        wrkTblNm = "発注データ"
                    Case 3
                        wrkTbl = "D32_SIR_BD"
                        wrkMyItem = "HIN_CD"
                        wrkTblNm = "仕入データ"
                    Case 4
                        wrkTbl = "D42_NYUSYU_BD"
                        wrkMyItem = "HIN_CD"
                        wrkTblNm = "入出庫データ"
                    Case 5
                        wrkTbl = "D02_MIT_BD"
                        wrkMyItem = "HIN_CD"
                        wrkTblNm = "見積データ"
                    Case 6
                        wrkTbl = "D63_CUT"
                        wrkMyItem = "HIN_CD"
                        wrkTblNm = "切断データ"
                    Case 7
                        wrkTbl = "D63_CUT"
                        wrkMyItem = "HIN_CD"
                        wrkTblNm = "切断データ"
                    ' The production header is searched by KANSEIHIN_CD instead of HIN_CD, so the
                    ' code also blocks deletion when it is the finished product of a production
                    ' record.
                    Case 8
                        wrkTbl = "D61_PRD_HD"
                        wrkMyItem = "KANSEIHIN_CD"
                        wrkTblNm = "生産データヘッダ"
                    Case 9
                        wrkTbl = "D62_PRD_BD"
                        wrkMyItem = "HIN_CD"
                        wrkTblNm = "生産データボディ"
                    Case 10
                        wrkTbl = "D66_KAKOU_ZI"
                        wrkMyItem = "HIN_CD"
                        wrkTblNm = "加工材料データ"
                    Case 11
                        wrkTbl = "D67_KAKOU_BD"
                        wrkMyItem = "HIN_CD"
                        wrkTblNm = "加工データ"
                    Case Else
                        GoTo delchk_end
                End Select

                ' For each table the query selects the code column where it equals the product
                ' code within the company. Any returned row counts as a use of the product.
                strSQL = ""  'SQL文初期化

                'SQL文生成************************************************************
                strSQL = "SELECT " & wrkMyItem & " FROM " & wrkTbl & " WHERE " & wrkMyItem & " = '" & Replace(PI_DelCd, "'", "''") & "' "
                strSQL = strSQL & " AND KAISYA_CD = '" & gstrKaiCd & "' "

                WW_DataSet = New DataSet '新しいデータセットの作成

                '抽出結果取得************************************************************
                com_err = m_Com01.ExecuteAdapter(strSQL, WW_DataSet, "")

                'SQL成否判定************************************************************
                Select Case com_err
                    ' Ok means at least one row references the code. The loop stops at the first
                    ' table that does, and its Japanese table name goes into the message.
                    Case Com01Def.Com01Err.Ok    'データがあるとき
                        '使用しているのでエラー
                        PO_ErrMsg = "この商品は使用されているため削除できません(" & wrkTblNm & "　商品コード[" & PI_DelCd & "])"
                        Exit Function
                    ' Inv means no reference in this table, so the loop moves on to the next one.
                    Case Com01Def.Com01Err.Inv      'データがないとき
                    ' Any other code ends the check as a failure. Usage in the remaining tables is
                    ' then not known.
                    Case Else
                        PO_ErrMsg = "使用チェックに失敗しました(" & wrkTblNm & "　商品コード[" & PI_DelCd & "])"
                        Exit Function
                End Select

                'DataSetの開放
                WW_DataSet.Dispose()
            Next ii
' Reached only through the GoTo in Case Else, after every listed table returned Inv.
delchk_end:

            'ファンクション値設定(成功)
            FncDeleteCheck = 0
            Exit Function

        Catch ex As Exception
            ' The exception text is followed by this class and method name, and the result stays
            ' -255.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
            & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbNewLine & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        End Try

    End Function

    '商品マスタより生成された商品コードを指しているレコードがある関連テーブルの物を削除する
    '引数　　：第１引数 - （I）削除される商品コード
    '　　　　：第２引数 - （O）エラーメッセージ(エラー時のみ)
    '　戻り値　：0:正常、上記以外の負の値：エラー
    '*********************************************************************************
    Public Function FncDeleteOtherMst(ByRef PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer

        Dim com_err As Com01Def.Com01Err 'ｵﾌﾞｼﾞｪｸﾄAPIの戻り値
        Dim strSQL As String             'SQL文格納
        Dim ii As Integer

        ' A failed lock query, a failed delete or an exception leaves -255.
        FncDeleteOtherMst = -255  'ﾌｧﾝｸｼｮﾝ値初期化(例外エラー)

        'チェックするテーブル・項目（10/30現在）
        Dim wrkTbl As String   '（テーブル名）
        Dim wrkItem As String  '（商品コード項目名）
        Dim wrkTblNm As String 'テーブル日本語名
        Dim WW_DataSet As DataSet = Nothing     '抽出データ格納用

        Try

            PO_ErrMsg = "" 'エラーメッセージ初期化

            wrkTbl = "" : wrkTblNm = "" : wrkItem = ""

            ' Cases 0 through 12 list the tables, and the jump to delot_end at 13 ends the loop.
            ' Each table is first locked and then cleared of the code's rows.
            For ii = 0 To 20
                Select Case ii
                    Case 0
                        wrkTbl = "M09_TOKSK_HIN_INSATU" : wrkItem = "HIN_CD" : wrkTblNm = "得意先別印刷用商品コードマスタ"
                    Case 1
                        wrkTbl = "M10_SIRSK_HIN_INSATU" : wrkItem = "HIN_CD" : wrkTblNm = "仕入先別印刷用商品コードマスタ"
                    Case 2
                        wrkTbl = "M53_SOUKO_HIN" : wrkItem = "HIN_CD" : wrkTblNm = "倉庫別商品在庫マスタ"
                    Case 3
                        wrkTbl = "M54_TOKSK_HIN_TNK" : wrkItem = "HIN_CD" : wrkTblNm = "得意先商品別単価マスタ"
                    Case 4
                        wrkTbl = "M55_SIRSK_HIN_TNK" : wrkItem = "HIN_CD" : wrkTblNm = "仕入先商品別単価マスタ"
                    Case 5
                        wrkTbl = "M56_T_N_HIN_SUR_TNK" : wrkItem = "HIN_CD" : wrkTblNm = "得意先納入先商品数量別単価マスタ"
                    Case 6
                        wrkTbl = "M95_HIN_YOSAN" : wrkItem = "HIN_CD" : wrkTblNm = "商品予算マスタ"
                    Case 7
                        wrkTbl = "R31_SOUKO_HIN" : wrkItem = "HIN_CD" : wrkTblNm = "倉庫別商品累計"
                    Case 8
                        wrkTbl = "R32_YUKO_SOUKO_HIN" : wrkItem = "HIN_CD" : wrkTblNm = "有効在庫テーブル"
                    Case 9
                        wrkTbl = "M65_HIN_ZAIKO_TNK" : wrkItem = "HIN_CD" : wrkTblNm = "在庫単価テーブル"
                    Case 10
                        wrkTbl = "M66_KOUSEI_BD" : wrkItem = "HIN_CD" : wrkTblNm = "構成品データ"
                    ' M66_KOUSEI_BD appears under HIN_CD and again under KANSEIHIN_CD, so its rows
                    ' go whether the code is a component or the finished product. The header table
                    ' M66_KOUSEI_HD is matched by KANSEIHIN_CD.
                    Case 11
                        wrkTbl = "M66_KOUSEI_BD" : wrkItem = "KANSEIHIN_CD" : wrkTblNm = "構成品データ"
                    Case 12
                        wrkTbl = "M66_KOUSEI_HD" : wrkItem = "KANSEIHIN_CD" : wrkTblNm = "構成品データ"
                    Case Else
                        GoTo delot_end
                End Select

                ' The rows are first read WITH (UPDLOCK) using the same code and company
                ' conditions as the later DELETE. This holds them against other sessions, and the
                ' DELETE is sent only when the read finds something.
                strSQL = "" 'SQL文初期化

                'SQL文生成************************************************************
                'ロック
                strSQL = "SELECT " & wrkItem & " FROM " & wrkTbl & " WITH (UPDLOCK) WHERE "
                strSQL = strSQL & " " & wrkItem & " = '" & Replace(PI_DelCd, "'", "''") & "' AND "
                strSQL = strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

                ' The previous table's DataSet is released here, because this loop does not
                ' dispose it at the end of each pass.
                If WW_DataSet IsNot Nothing Then
                    WW_DataSet.Dispose()
                End If

                WW_DataSet = New DataSet '新しいデータセットの作成

                '抽出結果取得************************************************************
                com_err = m_Com01.ExecuteAdapter(strSQL, WW_DataSet, "")

                'SQL成否判定************************************************************
                Select Case com_err
                    ' Ok means at least one row holds the code in this table, so a DELETE with the
                    ' same WHERE conditions follows.
                    Case Com01Def.Com01Err.Ok   'データあり

                        '一件でもいればDELETEを実行する
                        strSQL = "" 'SQL文初期化

                        'SQL文生成************************************************************
                        '削除
                        strSQL = "DELETE FROM " & wrkTbl & " WHERE "
                        strSQL = strSQL & " " & wrkItem & " = '" & Replace(PI_DelCd, "'", "''") & "' AND "
                        strSQL = strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

                        'DELETE文実行************************************************************
                        com_err = m_Com01.RunSql(strSQL, 0)

                        'SQL成否判定************************************************************
                        If com_err >= Com01Def.Com01Err.Ok Then        'SQL成功
                        Else
                            ' RunSql returned a code below Ok. The method stops with -255, and the
                            ' rows deleted from earlier tables in this loop are not restored by
                            ' this method.
                            PO_ErrMsg = wrkTblNm & "からの削除に失敗しました(商品コード[" & PI_DelCd & "])"
                            Exit Function
                        End If

                    ' Inv means the table has no rows for the code, so there is nothing to delete
                    ' and the loop continues.
                    Case Com01Def.Com01Err.Inv  'データなし
                    ' Any other lock-read code stops the loop with the same deletion-failure
                    ' message.
                    Case Else
                        PO_ErrMsg = wrkTblNm & "からの削除に失敗しました(商品コード[" & PI_DelCd & "])"
                        Exit Function
                End Select

            Next ii

' Reached only after every listed table was either emptied of the code or had no rows for it.
delot_end:
            'ファンクション値設定(成功)
            FncDeleteOtherMst = 0
            Exit Function

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
            & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbNewLine & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally

            ' The last DataSet created in the loop, or one left by an early exit, is disposed
            ' here. Errors from Dispose are ignored.
            Try
                If WW_DataSet IsNot Nothing Then
                    WW_DataSet.Dispose()
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

    '*********************************************************************************
    '処理概要：M52_HINをもとに商品マスタ履歴テーブルへレコードの追加を行う
    '引数    ：第1引数 - (I) 処理対象の商品コード
    '　　　　 ：第2引数 - (I) 履歴区分
    '          第3引数 - (I) シーケンスNo(-1ならせず)
    '          第4引数 - (O) エラーメッセージ(エラー時のみ)
    '戻り値    ：SQLエラーコード
    '*********************************************************************************
    Private Function FncInsertRireki(ByVal PI_HinCd As String, ByVal PI_LogKbn As MstDef.defLogFl, ByVal PI_NewCnter As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim com_err As Com01Def.Com01Err   'ｵﾌﾞｼﾞｪｸﾄAPIの戻り値
        Dim strSQL As String                'SQL文格納
        ' -255 remains for an exception and for unlisted helper codes. The primary-key conflict
        ' and lock cases return their own values.
        FncInsertRireki = -255          'ﾌｧﾝｸｼｮﾝ値初期化(例外エラー)

        Try
            ' The whole history row is produced by a single INSERT ... SELECT from M52_HIN. The
            ' column list and the SELECT list below pair up by position, so a column added to one
            ' list must be added at the same place in the other.
            PO_ErrMsg = "" 'エラーメッセージ初期化

            strSQL = "" 'SQL文初期化

            'INSERT文生成************************************************************
            strSQL = "INSERT INTO MR52_HIN_LOG ("
            strSQL = strSQL & " KAISYA_CD, "
            strSQL = strSQL & " LOG_FL, "
            strSQL = strSQL & " NEW_CNTER, "
            strSQL = strSQL & " HIN_CD, "
            strSQL = strSQL & " HIN_KM, "
            strSQL = strSQL & " HIN_NM, "
            strSQL = strSQL & " HIN_NM2, "
            strSQL = strSQL & " SUNPOU_INJI_FL, "
            strSQL = strSQL & " KANSEIHIN_FL, "
            strSQL = strSQL & " HIN_RM, "
            strSQL = strSQL & " SUNPOU_1, "
            strSQL = strSQL & " SUNPOU_2, "
            strSQL = strSQL & " SUNPOU_3, "
            strSQL = strSQL & " SUNPOU_4, "
            strSQL = strSQL & " LOT_FL, "
            strSQL = strSQL & " JIGYOU_CD, "
            strSQL = strSQL & " KOUSYU_CD, "
            strSQL = strSQL & " KEIJOU_CD, "
            strSQL = strSQL & " HYOMEN_CD, "
            strSQL = strSQL & " HIN_BNR_CD1, "
            strSQL = strSQL & " HIN_BNR_CD2, "
            strSQL = strSQL & " HIN_BNR_CD3, "
            strSQL = strSQL & " HIN_BNR_CD4, "
            strSQL = strSQL & " HIN_BNR_CD5, "
            strSQL = strSQL & " HIN_BNR_CD6, "
            strSQL = strSQL & " SYOKEIHI_FL, "
            strSQL = strSQL & " BUGYO_KARI_KMK, "
            strSQL = strSQL & " BUGYO_KARI_HJO_FL, "
            strSQL = strSQL & " BUGYO_KARI_HJO, "
            strSQL = strSQL & " DAIJIN_KARI_KMK, "
            strSQL = strSQL & " DAIJIN_KARI_HJO_FL, "
            strSQL = strSQL & " DAIJIN_KARI_HJO, "
            strSQL = strSQL & " YAYOI_KARI_KMK, "
            strSQL = strSQL & " YAYOI_KARI_HJO_FL, "
            strSQL = strSQL & " YAYOI_KARI_HJO, "
            strSQL = strSQL & " ZAIKO_YOUHI, "
            strSQL = strSQL & " KAKERITU_YOUHI, "
            strSQL = strSQL & " HIN_SYU_CD_HTU, "
            strSQL = strSQL & " HIN_SYU_CD_SIR, "
            strSQL = strSQL & " HIN_SYU_CD_JYU, "
            strSQL = strSQL & " HIN_SYU_CD_URI, "
            strSQL = strSQL & " HIN_SYU_CD_NSK, "
            strSQL = strSQL & " HIN_SYU_CD_PRD, "
            strSQL = strSQL & " HIN_KBN1, "
            strSQL = strSQL & " HIN_KBN2, "
            strSQL = strSQL & " HIN_KBN3, "
            strSQL = strSQL & " HIN_KBN4, "
            strSQL = strSQL & " HIN_KBN5, "
            strSQL = strSQL & " KAZEI_URICD, "
            strSQL = strSQL & " KAZEI_SIRCD, "
            strSQL = strSQL & " TANA_HOU, "
            strSQL = strSQL & " GENKA_HOU, "
            strSQL = strSQL & " YOTEI_SUR_YOUHI, "
            strSQL = strSQL & " YOTEI_SUR, "
            strSQL = strSQL & " CHG_TNK_YMD, "
            strSQL = strSQL & " SUR_HGEN_TNK_NUKI, "
            strSQL = strSQL & " JUR_HGEN_TNK_NUKI, "
            strSQL = strSQL & " SUR_HSIR_TNK_NUKI, "
            strSQL = strSQL & " JUR_HSIR_TNK_NUKI, "
            strSQL = strSQL & " SUR_HURI_TNK_NUKI, "
            strSQL = strSQL & " JUR_HURI_TNK_NUKI, "
            strSQL = strSQL & " SUR_URI_TNK1_NUKI, "
            strSQL = strSQL & " SUR_URI_TNK2_NUKI, "
            strSQL = strSQL & " SUR_URI_TNK3_NUKI, "
            strSQL = strSQL & " SUR_URI_TNK4_NUKI, "
            strSQL = strSQL & " JUR_URI_TNK1_NUKI, "
            strSQL = strSQL & " JUR_URI_TNK2_NUKI, "
            strSQL = strSQL & " JUR_URI_TNK3_NUKI, "
            strSQL = strSQL & " JUR_URI_TNK4_NUKI, "
            strSQL = strSQL & " SUR_HURI_TNK_NUKI_BF, "
            strSQL = strSQL & " JUR_HURI_TNK_NUKI_BF, "
            strSQL = strSQL & " SUR_URI_TNK1_NUKI_BF, "
            strSQL = strSQL & " SUR_URI_TNK2_NUKI_BF, "
            strSQL = strSQL & " SUR_URI_TNK3_NUKI_BF, "
            strSQL = strSQL & " SUR_URI_TNK4_NUKI_BF, "
            strSQL = strSQL & " JUR_URI_TNK1_NUKI_BF, "
            strSQL = strSQL & " JUR_URI_TNK2_NUKI_BF, "
            strSQL = strSQL & " JUR_URI_TNK3_NUKI_BF, "
            strSQL = strSQL & " JUR_URI_TNK4_NUKI_BF, "
            strSQL = strSQL & " SUR_ZAI_TNK, "
            strSQL = strSQL & " JUR_ZAI_TNK, "
            strSQL = strSQL & " SUR_TANI_NM, "
            strSQL = strSQL & " TOKSK_CD, "
            strSQL = strSQL & " SIRSK_CD, "
            strSQL = strSQL & " LEAD_TIME, "
            strSQL = strSQL & " TANI_JUR, "
            strSQL = strSQL & " SUR_KANRI_KBN, "
            strSQL = strSQL & " TANKA_KBN, "
            strSQL = strSQL & " G_TANKA_KBN, "
            strSQL = strSQL & " KNG_HSU_FL, "
            strSQL = strSQL & " JUR_HSU_FL, "
            strSQL = strSQL & " BIKOU, "
            strSQL = strSQL & " BIKOU2, "
            strSQL = strSQL & " BIKOU3, "
            strSQL = strSQL & " SUNPOU_1_TANI, "
            strSQL = strSQL & " SUNPOU_2_TANI, "
            strSQL = strSQL & " SUNPOU_3_TANI, "
            strSQL = strSQL & " SUNPOU_4_TANI, "
            strSQL = strSQL & " SIYO_KBN, "
            strSQL = strSQL & " HINDO, "
            strSQL = strSQL & " SUR_ENDS_TNK_NUKI, "
            strSQL = strSQL & " SUR_ENDS_DAY, "
            strSQL = strSQL & " JUR_ENDS_TNK_NUKI, "
            strSQL = strSQL & " JUR_ENDS_DAY, "
            strSQL = strSQL & " SUR_ENDU_TNK_NUKI, "
            strSQL = strSQL & " SUR_ENDU_DAY, "
            strSQL = strSQL & " JUR_ENDU_TNK_NUKI, "
            strSQL = strSQL & " JUR_ENDU_DAY, "
            strSQL = strSQL & " TRK_YMD, "
            strSQL = strSQL & " MNT_YMD, "
            strSQL = strSQL & " INPMAN, "
            strSQL = strSQL & " CNTER "
            strSQL = strSQL & ") "
            strSQL = strSQL & " SELECT "
            ' The SELECT supplies the company code and the history kind PI_LogKbn literally for
            ' KAISYA_CD and LOG_FL instead of copying them from the master row.
            strSQL = strSQL & "'" & gstrKaiCd & "', "
            strSQL = strSQL & " " & PI_LogKbn & ", "
            ' With -1, NEW_CNTER copies the master row's own CNTER. Otherwise the given value is
            ' written, for example 8, while the final CNTER column still copies the master's
            ' current value.
            If PI_NewCnter = -1 Then
                strSQL = strSQL & " CNTER, "
            Else
                strSQL = strSQL & " " & PI_NewCnter & ", "
            End If
            ' From HIN_CD onward, each column is copied unchanged from the master row, in the same
            ' order as the column list.
            strSQL = strSQL & " HIN_CD, "
            strSQL = strSQL & " HIN_KM, "
            strSQL = strSQL & " HIN_NM, "
            strSQL = strSQL & " HIN_NM2, "
            strSQL = strSQL & " SUNPOU_INJI_FL, "
            strSQL = strSQL & " KANSEIHIN_FL, "
            strSQL = strSQL & " HIN_RM, "
            strSQL = strSQL & " SUNPOU_1, "
            strSQL = strSQL & " SUNPOU_2, "
            strSQL = strSQL & " SUNPOU_3, "
            strSQL = strSQL & " SUNPOU_4, "
            strSQL = strSQL & " LOT_FL, "
            strSQL = strSQL & " JIGYOU_CD, "
            strSQL = strSQL & " KOUSYU_CD, "
            strSQL = strSQL & " KEIJOU_CD, "
            strSQL = strSQL & " HYOMEN_CD, "
            strSQL = strSQL & " HIN_BNR_CD1, "
            strSQL = strSQL & " HIN_BNR_CD2, "
            strSQL = strSQL & " HIN_BNR_CD3, "
            strSQL = strSQL & " HIN_BNR_CD4, "
            strSQL = strSQL & " HIN_BNR_CD5, "
            strSQL = strSQL & " HIN_BNR_CD6, "
            strSQL = strSQL & " SYOKEIHI_FL, "
            strSQL = strSQL & " BUGYO_KARI_KMK, "
            strSQL = strSQL & " BUGYO_KARI_HJO_FL, "
            strSQL = strSQL & " BUGYO_KARI_HJO, "
            strSQL = strSQL & " DAIJIN_KARI_KMK, "
            strSQL = strSQL & " DAIJIN_KARI_HJO_FL, "
            strSQL = strSQL & " DAIJIN_KARI_HJO, "
            strSQL = strSQL & " YAYOI_KARI_KMK, "
            strSQL = strSQL & " YAYOI_KARI_HJO_FL, "
            strSQL = strSQL & " YAYOI_KARI_HJO, "
            strSQL = strSQL & " ZAIKO_YOUHI, "
            strSQL = strSQL & " KAKERITU_YOUHI, "
            strSQL = strSQL & " HIN_SYU_CD_HTU, "
            strSQL = strSQL & " HIN_SYU_CD_SIR, "
            strSQL = strSQL & " HIN_SYU_CD_JYU, "
            strSQL = strSQL & " HIN_SYU_CD_URI, "
            strSQL = strSQL & " HIN_SYU_CD_NSK, "
            strSQL = strSQL & " HIN_SYU_CD_PRD, "
            strSQL = strSQL & " HIN_KBN1, "
            strSQL = strSQL & " HIN_KBN2, "
            strSQL = strSQL & " HIN_KBN3, "
            strSQL = strSQL & " HIN_KBN4, "
            strSQL = strSQL & " HIN_KBN5, "
            strSQL = strSQL & " KAZEI_URICD, "
            strSQL = strSQL & " KAZEI_SIRCD, "
            strSQL = strSQL & " TANA_HOU, "
            strSQL = strSQL & " GENKA_HOU, "
            strSQL = strSQL & " YOTEI_SUR_YOUHI, "
            strSQL = strSQL & " YOTEI_SUR, "
            strSQL = strSQL & " CHG_TNK_YMD, "
            strSQL = strSQL & " SUR_HGEN_TNK_NUKI, "
            strSQL = strSQL & " JUR_HGEN_TNK_NUKI, "
            strSQL = strSQL & " SUR_HSIR_TNK_NUKI, "
            strSQL = strSQL & " JUR_HSIR_TNK_NUKI, "
            strSQL = strSQL & " SUR_HURI_TNK_NUKI, "
            strSQL = strSQL & " JUR_HURI_TNK_NUKI, "
            strSQL = strSQL & " SUR_URI_TNK1_NUKI, "
            strSQL = strSQL & " SUR_URI_TNK2_NUKI, "
            strSQL = strSQL & " SUR_URI_TNK3_NUKI, "
            strSQL = strSQL & " SUR_URI_TNK4_NUKI, "
            strSQL = strSQL & " JUR_URI_TNK1_NUKI, "
            strSQL = strSQL & " JUR_URI_TNK2_NUKI, "
            strSQL = strSQL & " JUR_URI_TNK3_NUKI, "
            strSQL = strSQL & " JUR_URI_TNK4_NUKI, "
            strSQL = strSQL & " SUR_HURI_TNK_NUKI_BF, "
            strSQL = strSQL & " JUR_HURI_TNK_NUKI_BF, "
            strSQL = strSQL & " SUR_URI_TNK1_NUKI_BF, "
            strSQL = strSQL & " SUR_URI_TNK2_NUKI_BF, "
            strSQL = strSQL & " SUR_URI_TNK3_NUKI_BF, "
            strSQL = strSQL & " SUR_URI_TNK4_NUKI_BF, "
            strSQL = strSQL & " JUR_URI_TNK1_NUKI_BF, "
            strSQL = strSQL & " JUR_URI_TNK2_NUKI_BF, "
            strSQL = strSQL & " JUR_URI_TNK3_NUKI_BF, "
            strSQL = strSQL & " JUR_URI_TNK4_NUKI_BF, "
            strSQL = strSQL & " SUR_ZAI_TNK, "
            strSQL = strSQL & " JUR_ZAI_TNK, "
            strSQL = strSQL & " SUR_TANI_NM, "
            strSQL = strSQL & " TOKSK_CD, "
            strSQL = strSQL & " SIRSK_CD, "
            strSQL = strSQL & " LEAD_TIME, "
            strSQL = strSQL & " TANI_JUR, "
            strSQL = strSQL & " SUR_KANRI_KBN, "
            strSQL = strSQL & " TANKA_KBN, "
            strSQL = strSQL & " G_TANKA_KBN, "
            strSQL = strSQL & " KNG_HSU_FL, "
            strSQL = strSQL & " JUR_HSU_FL, "
            strSQL = strSQL & " BIKOU, "
            strSQL = strSQL & " BIKOU2, "
            strSQL = strSQL & " BIKOU3, "
            strSQL = strSQL & " SUNPOU_1_TANI, "
            strSQL = strSQL & " SUNPOU_2_TANI, "
            strSQL = strSQL & " SUNPOU_3_TANI, "
            strSQL = strSQL & " SUNPOU_4_TANI, "
            strSQL = strSQL & " SIYO_KBN, "
            strSQL = strSQL & " HINDO, "
            strSQL = strSQL & " SUR_ENDS_TNK_NUKI, "
            strSQL = strSQL & " SUR_ENDS_DAY, "
            strSQL = strSQL & " JUR_ENDS_TNK_NUKI, "
            strSQL = strSQL & " JUR_ENDS_DAY, "
            strSQL = strSQL & " SUR_ENDU_TNK_NUKI, "
            strSQL = strSQL & " SUR_ENDU_DAY, "
            strSQL = strSQL & " JUR_ENDU_TNK_NUKI, "
            strSQL = strSQL & " JUR_ENDU_DAY, "
            strSQL = strSQL & " TRK_YMD, "
            ' For a deletion record, MNT_YMD receives the server time from
            ' gcnnMain.GetSvrTime(False) as a quoted literal. Every other history kind copies the
            ' master's MNT_YMD.
            If PI_LogKbn = MstDef.defLogFl.Del Then
                'CNTERが先に更新されるため、この場合SysDateになっていると、トレースの際に該当するSQL文が見つからない
                strSQL = strSQL & " '" & gcnnMain.GetSvrTime(False) & "', "
            Else
                strSQL = strSQL & " MNT_YMD, "
            End If
            strSQL = strSQL & " INPMAN, "
            strSQL = strSQL & " CNTER "
            ' The source row is the master row with this product code and company. If none
            ' matches, the SELECT yields no rows and no history row is inserted.
            strSQL = strSQL & "FROM M52_HIN "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

            'INSERT文実行************************************************************
            com_err = m_Com01.RunSql(strSQL, 0)

            'SQL成否判定*************************************************************
            Select Case com_err
                ' A primary-key conflict in MR52_HIN_LOG means a history row with the same key
                ' already exists, and the method returns -100.
                Case Com01Def.Com01Err.PrKeyErr         'ｵﾌﾞｼﾞｪｸﾄAPIの戻り値が主ｷｰの競合なら

                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg += "(" & "商品マスタ履歴　商品コード[" & PI_HinCd & "])"
                    Return -100

                ' A lock held by another session on the history table returns -115.
                Case Com01Def.Com01Err.LockErr       'ロックされていた場合
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg += "(" & "商品マスタ履歴　商品コード[" & PI_HinCd & "])"
                    Return -115

                ' Only Ok falls through to the success value 0.
                Case Com01Def.Com01Err.Ok           'ｵﾌﾞｼﾞｪｸﾄAPIの戻り値が0(成功)なら, 抜ける

                ' Any other helper code exits with the preset -255.
                Case Else
                    PO_ErrMsg = "商品マスタ履歴の追加に失敗しました。"
                    PO_ErrMsg += "(" & "商品マスタ履歴　商品コード[" & PI_HinCd & "])"
                    Exit Function
            End Select

            'ファンクション値設定(成功)
            FncInsertRireki = 0

        Catch ex As Exception
            ' The exception text is followed by this class and method name, and the result stays
            ' -255.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
            & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbNewLine & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        End Try

    End Function

End Class
