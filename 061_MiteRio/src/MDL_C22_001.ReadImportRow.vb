Partial Module MDL_C22_001
    ''' <summary>
    '''  取込１レコード取込処理
    ''' </summary>
    ''' <param name="PO_newRow">         (OUT)登録対象データテーブル行</param>
    ''' <param name="PO_blnErrFlg">      (OUT)エラーフラグ(TRUE:エラー有り
    '''                                                     FALSE:エラー無し)</param>
    ''' <param name="PO_strImpKey">      (OUT)インポートキー</param>
    ''' <param name="PO_ErrMsg">         (OUT)エラーメッセージ</param>
    ''' <returns>        0          ：正常
    '''         ERR_SYSTEM：システム例外</returns>
    '''******************************************************************************* 
    Public Function ReadImportDataToNewRow(ByVal PI_OneKmk As KoumokuDef, _
                                            ByRef PO_newRow As DataRow, _
                                            ByVal PI_sImpCol As String, _
                                            ByRef PO_ImpErrLst As List(Of typImpErr), _
                                            ByVal PI_Row As Integer, _
                                            ByRef PO_blnErrFlg As Boolean, _
                                            ByRef PO_strImpKey As String, _
                                            ByRef PO_ErrMsg As String) As Integer
        '○ 戻り値 / Return Value 
        ReadImportDataToNewRow = ERR_SYSTEM
        '○ 初期処理 / Initialization 
        Dim intRetCD As Integer

        '○ 前Cut処理 / PreCut 
        Const FUNCTION_NAME As String = "取込１レコード取込処理"
        ' intIdx carries the list position that an AddTo*Lst helper writes into it, and that
        ' position is copied into the matching *LstIdx column of PO_newRow. Only the code cases
        ' touch it. Every other case leaves it at its starting value and never reads it.
        Dim intIdx As Integer
        ' intIdx starts as C_INT_NOTSET_INDEX. So when a code is blank, the AddTo*Lst call is
        ' skipped and the matching *LstIdx column receives this not-set value rather than a list
        ' position.
        intIdx = C_INT_NOTSET_INDEX

        ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' 処理
        ' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Try

            ' One call handles one column of one spreadsheet row, chosen by the item ID. An ID
            ' with no matching Case writes nothing, adds nothing to the key and still returns
            ' C_RET_NORMAL. This function only ever sets PO_blnErrFlg to True and only ever
            ' appends to PO_strImpKey, so the caller must reset both before the first column of
            ' each row.
            Select Case PI_OneKmk.ID
                '--------------------
                ' 受注№
                '--------------------
                Case "JYU_NO"
                    'タグデータ作成
                    PO_newRow("JYU_NO") = PI_sImpCol.Trim

                    '採番方法判定
                    If g_Saiban.SaibanHou_Jyu = FKDef.genmSaibanHou.Nyuryoku Then
                        '入力時
                        '空白時エラー
                        If CStr(PO_newRow("JYU_NO").ToString) = "" Then
                            ' A blank 受注No is an error only under the Nyuryoku method. Under any
                            ' other method a blank is accepted and skips CheckJyuHtuNo.
                            ' String.Trim also removes full-width spaces, so a cell holding only
                            ' those counts as blank.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "受注Noが指定されていません。")
                            ' The row is marked as failed, but the case carries on. The same blank
                            ' value reaches the key append below and adds nothing to PO_strImpKey,
                            ' and the next test skips CheckJyuHtuNo.
                            PO_blnErrFlg = True
                        End If
                    End If

                    '空白の場合 対応なし
                    If CStr(PO_newRow("JYU_NO").ToString) <> "" Then
                        '全体データチェック
                        intRetCD = CheckJyuHtuNo(PO_newRow("JYU_NO"), PO_ImpErrLst, PI_Row, "受注No", PO_ErrMsg)
                        ' PI_Row goes to the check helpers unadjusted. The direct AddToImpErrLst
                        ' calls in this function pass PI_Row + 1 themselves.
                        If intRetCD <> C_RET_NORMAL Then
                            ' Only the flag is raised here. The value stays in the row and is
                            ' still appended to the key.
                            PO_blnErrFlg = True
                        End If
                    End If
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("JYU_NO").ToString()
                    '

                    '--------------------
                    ' 発注№
                    '--------------------
                Case "HTU_NO"
                    'タグデータ作成
                    PO_newRow("HTU_NO") = PI_sImpCol.Trim

                    '採番方法判定
                    If g_Saiban.SaibanHou_Htu = FKDef.genmSaibanHou.Nyuryoku Then
                        '入力時
                        '空白時エラー
                        If CStr(PO_newRow("HTU_NO").ToString) = "" Then
                            ' The same rule applies as for 受注No, using the 発注 numbering method.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "発注Noが指定されていません。")
                            ' As with 受注No, a blank 発注No adds a message and raises the flag here,
                            ' then appends an empty string to the key. Two rows that differ only
                            ' in a blank 発注No can therefore build equal keys.
                            PO_blnErrFlg = True
                        End If
                    End If

                    '空白の場合 対応なし
                    If CStr(PO_newRow("HTU_NO").ToString) <> "" Then
                        '全体データチェック
                        intRetCD = CheckJyuHtuNo(PO_newRow("HTU_NO"), PO_ImpErrLst, PI_Row, "発注No", PO_ErrMsg)
                        ' Any status other than C_RET_NORMAL from CheckJyuHtuNo only marks the
                        ' row. Unlike the AddTo*Lst results further down, no value returned here
                        ' ends the call with ERR_SYSTEM.
                        If intRetCD <> C_RET_NORMAL Then
                            ' No message is added at this point. CheckJyuHtuNo is given
                            ' PO_ImpErrLst and PI_Row, so any wording for this failure comes from
                            ' that helper.
                            PO_blnErrFlg = True
                        End If
                    End If
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("HTU_NO").ToString()
                    '
                    '--------------------
                    ' 伝票No
                    '--------------------
                Case "DEN_NO"
                    '--------------------
                    ' 【売上】伝
                    '--------------------

                    Select Case m_taisyo
                        ' DEN_NO is validated and written only when this m_taisyo's numbering
                        ' method is Nyuryoku. Otherwise the column is not touched here. m_taisyo
                        ' values with no Case below, such as Jyu or Htu, never write DEN_NO.
                        Case enmTaisyo.Uri
                            '採番方法判定
                            If g_Saiban.SaibanHou_Uri = FKDef.genmSaibanHou.Nyuryoku Then
                                '入力時
                                '空白時エラー
                                If PI_sImpCol.Trim = "" Then
                                    ' Example: 売上 slips are numbered by manual entry and the cell
                                    ' holds only spaces. Trim gives "", this message is added,
                                    ' CheckDenNo is skipped, and the Else branch below stores 0 in
                                    ' DEN_NO.
                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票Noが指定されていません。")
                                    PO_blnErrFlg = True
                                End If

                                '空白の場合 対応なし
                                If PI_sImpCol.Trim <> "" Then
                                    '全体データチェック
                                    intRetCD = CheckDenNo(PI_sImpCol.Trim, PO_ImpErrLst, PI_Row, "伝票No", PO_ErrMsg)
                                    ' CInt runs only after CheckDenNo has returned C_RET_NORMAL.
                                    ' Text that CInt still cannot convert would throw and end in
                                    ' the Catch with ERR_SYSTEM.
                                    If intRetCD <> C_RET_NORMAL Then
                                        ' When CheckDenNo fails, this call leaves DEN_NO
                                        ' unwritten, because the column only ever receives the
                                        ' CInt result or 0. The rejected text still reaches the
                                        ' key after End Select.
                                        PO_blnErrFlg = True
                                    Else
                                        '数値変換後、データテーブルセット
                                        PO_newRow("DEN_NO") = CInt(PI_sImpCol.Trim)
                                    End If
                                Else
                                    ' This runs only for a blank manual number, which has already
                                    ' been reported above. So a blank DEN_NO is both an error and
                                    ' stored as 0.
                                    PO_newRow("DEN_NO") = 0
                                End If
                            End If
                            '--------------------
                            ' 【仕入】伝
                            '--------------------
                        Case enmTaisyo.Sir
                            '採番方法判定
                            If g_Saiban.SaibanHou_Sir = FKDef.genmSaibanHou.Nyuryoku Then
                                '入力時
                                '空白時エラー
                                If PI_sImpCol.Trim = "" Then
                                    ' The 仕入 branch reads SaibanHou_Sir. Apart from that setting,
                                    ' it adds the same message and stores DEN_NO the same way as
                                    ' the 売上 branch.
                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票Noが指定されていません。")
                                    PO_blnErrFlg = True
                                End If

                                '空白の場合 対応なし
                                If PI_sImpCol.Trim <> "" Then
                                    '全体データチェック
                                    intRetCD = CheckDenNo(PI_sImpCol.Trim, PO_ImpErrLst, PI_Row, "伝票No", PO_ErrMsg)
                                    If intRetCD <> C_RET_NORMAL Then
                                        PO_blnErrFlg = True
                                    Else
                                        '数値変換後、データテーブルセット
                                        PO_newRow("DEN_NO") = CInt(PI_sImpCol.Trim)
                                    End If
                                Else
                                    ' The 0 stored here always comes with the blank-number message
                                    ' above, because this Else runs only when the trimmed cell is
                                    ' empty inside the manual-entry branch.
                                    PO_newRow("DEN_NO") = 0
                                End If
                            End If
                        ' The Nyk and Sha branches repeat the Uri rule, using their own
                        ' numbering-method setting.
                        Case enmTaisyo.Nyk
                            '採番方法判定
                            If g_Saiban.SaibanHou_Nyk = FKDef.genmSaibanHou.Nyuryoku Then
                                '入力時
                                '空白時エラー
                                If PI_sImpCol.Trim = "" Then
                                    ' When SaibanHou_Nyk is not Nyuryoku, this whole block is
                                    ' skipped. A blank or non-numeric 伝票No then passes with no
                                    ' message, DEN_NO is not written, and the text still goes into
                                    ' the key.
                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票Noが指定されていません。")
                                    PO_blnErrFlg = True
                                End If

                                '空白の場合 対応なし
                                If PI_sImpCol.Trim <> "" Then
                                    '全体データチェック
                                    intRetCD = CheckDenNo(PI_sImpCol.Trim, PO_ImpErrLst, PI_Row, "伝票No", PO_ErrMsg)
                                    If intRetCD <> C_RET_NORMAL Then
                                        PO_blnErrFlg = True
                                    Else
                                        '数値変換後、データテーブルセット
                                        PO_newRow("DEN_NO") = CInt(PI_sImpCol.Trim)
                                    End If
                                Else
                                    PO_newRow("DEN_NO") = 0
                                End If
                            End If
                        ' Example: Sha uses manual numbering and the cell holds "0012". If
                        ' CheckDenNo returns C_RET_NORMAL, CInt stores 12 in DEN_NO, while
                        ' PO_strImpKey receives the text "0012".
                        Case enmTaisyo.Sha
                            '採番方法判定
                            If g_Saiban.SaibanHou_Sha = FKDef.genmSaibanHou.Nyuryoku Then
                                '入力時
                                '空白時エラー
                                If PI_sImpCol.Trim = "" Then
                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票Noが指定されていません。")
                                    PO_blnErrFlg = True
                                End If

                                '空白の場合 対応なし
                                If PI_sImpCol.Trim <> "" Then
                                    '全体データチェック
                                    intRetCD = CheckDenNo(PI_sImpCol.Trim, PO_ImpErrLst, PI_Row, "伝票No", PO_ErrMsg)
                                    ' CheckDenNo gets the trimmed text, PI_Row unchanged and the
                                    ' label 伝票No. A non-normal result only flags the row and
                                    ' leaves DEN_NO unwritten.
                                    If intRetCD <> C_RET_NORMAL Then
                                        PO_blnErrFlg = True
                                    Else
                                        '数値変換後、データテーブルセット
                                        PO_newRow("DEN_NO") = CInt(PI_sImpCol.Trim)
                                    End If
                                Else
                                    PO_newRow("DEN_NO") = 0
                                End If
                            End If
                    End Select
                    ' The key gets the trimmed cell text, not the converted DEN_NO. It gets it for
                    ' every m_taisyo, even where DEN_NO itself is not written. Header values are
                    ' joined in the order the caller passes the columns, with no separator. So
                    ' "AB" followed by "C" gives the same key as "A" followed by "BC".
                    PO_strImpKey = PO_strImpKey & PI_sImpCol.Trim()
                    '
                    '--------------------
                    ' 伝票日付
                    '--------------------
                Case "DEN_YMD"
                    'タグデータ作成
                    PO_newRow("DEN_YMD") = PI_sImpCol.Trim

                    ' The trimmed text is stored before any check, so a rejected date still stays
                    ' in the row and in the key. 伝票日付 is required for every m_taisyo. The format
                    ' is checked first, so the range test never compares an invalid date.
                    If PO_newRow("DEN_YMD").ToString = "" Then
                        '空白時エラー
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票日付が指定されていません。")
                        ' A blank 伝票日付 stops at this branch, so the format and window checks do
                        ' not run. The row carries exactly one date message, and an empty string
                        ' goes into the key.
                        PO_blnErrFlg = True
                    ElseIf Com06_CheckYmd(PO_newRow("DEN_YMD").ToString) <> C_RET_NORMAL Then
                        '不正日付エラー
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票日付が不正です。")
                        ' An unreadable date is reported once, and the ElseIf skips the window
                        ' checks. So no range message is ever built from an invalid value.
                        PO_blnErrFlg = True
                    Else
                        '入力可能年月日範囲チェック
                        Select Case m_taisyo
                            ' Jyu and Htu slips use their own date window. Every other m_taisyo
                            ' uses gunyINP_MIN_YMD and gunyINP_MAX_YMD. The minimum and maximum
                            ' are tested independently, so one date can report both.
                            Case enmTaisyo.Jyu, enmTaisyo.Htu
                                '受注・発注入力可能年月日チェック
                                If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" Then
                                    ' Dates are compared as strings. That matches date order only
                                    ' while both sides share one fixed-width digit format; for
                                    ' example "20" sorts above "100". A blank limit means no bound
                                    ' on that side.
                                    If gunyINP_MIN_YMD_JYUHTU > PO_newRow("DEN_YMD").ToString Then
                                        ' The message shows the limit reformatted by
                                        ' Com06.ToYMDFormat in the SLASH_YMD style. The comparison
                                        ' above used the raw stored strings of both the limit and
                                        ' the cell.
                                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, _
                                            "伝票日付が入力可能年月日自(" & _
                                            Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                                            ")未満のため、取込処理できません。")
                                        ' The flag is raised, but the maximum test below still
                                        ' runs, because the two limits are separate If blocks.
                                        PO_blnErrFlg = True
                                    End If
                                End If
                                ' gunyINP_MAX_YMD_JYUHTU is trimmed only for this emptiness test.
                                ' The comparison on the next line uses it untrimmed, so any
                                ' surrounding spaces in the setting take part in the string order.
                                If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" Then
                                    ' The test is strict, so a 伝票日付 equal to the maximum passes.
                                    ' Likewise a date equal to the minimum passes the test above,
                                    ' which makes both limits inclusive.
                                    If PO_newRow("DEN_YMD").ToString > gunyINP_MAX_YMD_JYUHTU Then
                                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, _
                                            "伝票日付が入力可能年月日至(" & _
                                            Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                                            ")超のため、取込処理できません。")
                                        PO_blnErrFlg = True
                                    End If
                                End If
                            ' Case Else covers Uri, Sir, Nyk, Sha, Nkn and any other m_taisyo
                            ' value. All of them share one window taken from gunyINP_MIN_YMD and
                            ' gunyINP_MAX_YMD.
                            Case Else
                                '受注・発注以外の入力可能年月日チェック
                                If Trim(gunyINP_MIN_YMD) <> "" Then
                                    ' This is the same inclusive, string-based comparison as in
                                    ' the Jyu/Htu branch. The limit is again trimmed only for the
                                    ' emptiness test on the line above.
                                    If gunyINP_MIN_YMD > PO_newRow("DEN_YMD").ToString Then
                                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, _
                                            "伝票日付が入力可能年月日自(" & _
                                            Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                                            ")未満のため、取込処理できません。")
                                        PO_blnErrFlg = True
                                    End If
                                End If
                                If Trim(gunyINP_MAX_YMD) <> "" Then
                                    If PO_newRow("DEN_YMD").ToString > gunyINP_MAX_YMD Then
                                        ' The message shows gunyINP_MAX_YMD in slash form through
                                        ' Com06.ToYMDFormat. The row value itself is not
                                        ' reformatted, so it stays in the row exactly as entered
                                        ' after trimming.
                                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, _
                                            "伝票日付が入力可能年月日至(" & _
                                            Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                                            ")超のため、取込処理できません。")
                                        PO_blnErrFlg = True
                                    End If
                                End If

                        End Select
                    End If
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("DEN_YMD").ToString()
                    '
                    '--------------------
                    ' 納期
                    '--------------------
                Case "NOUKI_YMD"
                    'タグデータ作成
                    PO_newRow("NOUKI_YMD") = PI_sImpCol.Trim

                    ' 納期 is required for every m_taisyo. Unlike 伝票日付, it has no allowed-range
                    ' check.
                    If PO_newRow("NOUKI_YMD").ToString = "" Then
                        '空白時エラー
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "納期が指定されていません。")
                        ' The blank branch is not joined to the next test by Else. That test
                        ' repeats the emptiness check instead, so a blank cell stops after this
                        ' one message.
                        PO_blnErrFlg = True
                    End If

                    ' Blank is skipped here, so an empty cell produces only the "not specified"
                    ' message and not an "invalid" one as well.
                    If PO_newRow("NOUKI_YMD").ToString <> "" Then
                        ' Com06_CheckYmd receives the stored trimmed text, and any result other
                        ' than C_RET_NORMAL counts as an invalid 納期. The text still goes into the
                        ' key below.
                        If Com06_CheckYmd(PO_newRow("NOUKI_YMD").ToString) <> C_RET_NORMAL Then
                            '不正日付エラー
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "納期が不正です。")
                            PO_blnErrFlg = True
                        End If
                    End If
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("NOUKI_YMD").ToString()
                    '
                    '--------------------
                    ' 配達日
                    '--------------------
                Case "HAIT_YMD"
                    'タグデータ作成
                    PO_newRow("HAIT_YMD") = PI_sImpCol.Trim

                    ' Which m_taisyo reaches this Select decides whether 配達日 is checked at all.
                    ' The stored text and the key append after End Select are the same for every
                    ' m_taisyo.
                    Select Case m_taisyo
                        ' This date is required and checked only for Uri and Sir, and its messages
                        ' call it 出庫日. For every other m_taisyo the text is stored and keyed
                        ' without any check.
                        Case enmTaisyo.Uri, enmTaisyo.Sir
                            ' Example: for Uri an empty cell adds 出庫日が指定されていません, and the format
                            ' test below is skipped. For Jyu the same empty cell passes with no
                            ' message.
                            If PO_newRow("HAIT_YMD").ToString = "" Then
                                '空白時エラー
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "出庫日が指定されていません。")
                                PO_blnErrFlg = True
                            End If

                            If PO_newRow("HAIT_YMD").ToString <> "" Then
                                ' The format check runs only for a non-empty value, as for 納期. An
                                ' invalid date is reported but stays in HAIT_YMD and in the key.
                                If Com06_CheckYmd(PO_newRow("HAIT_YMD").ToString) <> C_RET_NORMAL Then
                                    '不正日付エラー
                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "出庫日が不正です。")
                                    PO_blnErrFlg = True
                                End If
                            End If
                    End Select
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("HAIT_YMD").ToString()
                    '
                    '--------------------
                    ' 締切日
                    '--------------------
                Case "SIME_YMD"
                    'タグデータ作成
                    PO_newRow("SIME_YMD") = PI_sImpCol.Trim
                    ' 締切日 is required for every m_taisyo, and the format is checked only when the
                    ' value is present.
                    If PO_newRow("SIME_YMD").ToString = "" Then
                        '空白時エラー
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "締切日が指定されていません。")
                        ' 締切日 follows the 納期 pattern. A blank gives one message, a non-blank
                        ' invalid date gives another, and the stored text is keyed either way.
                        PO_blnErrFlg = True
                    End If

                    If PO_newRow("SIME_YMD").ToString <> "" Then
                        If Com06_CheckYmd(PO_newRow("SIME_YMD").ToString) <> C_RET_NORMAL Then
                            '不正日付エラー
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "締切日が不正です。")
                            PO_blnErrFlg = True
                        End If
                    End If
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("SIME_YMD").ToString()
                    '
                    '--------------------
                    ' 地区
                    '--------------------
                Case "TIKU_CD"
                    'タグデータ作成
                    PO_newRow("TIKU_CD") = PI_sImpCol.Trim

                    ' 地区 is optional. A blank code skips CheckCode, the 4-byte check and the list
                    ' registration.
                    If CStr(PO_newRow("TIKU_CD")) <> "" Then
                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("TIKU_CD"), PO_ImpErrLst, PI_Row, "地区", PO_ErrMsg)
                        ' CheckCode receives the DataRow field and the label 地区. Its failure only
                        ' flags the row, and the byte check and list registration below still run.
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("TIKU_CD"), 4, "L", False) <> CStr(PO_newRow("TIKU_CD")) Then
                            ' The value fails when cutting it to 4 bytes does not give it back
                            ' unchanged. So a code of exactly 4 bytes passes. The same pattern
                            ' sets every byte limit below.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "地区コードが" & 4 & "バイトを超えています。")
                            ' Example: a 5-byte 地区 code fails here and a 4-byte one passes. The
                            ' overlong text stays in TIKU_CD and is still passed to AddToTikuLst
                            ' next.
                            PO_blnErrFlg = True
                        End If

                        ' The code is registered in the shared g_TikuLst even when CheckCode or
                        ' the byte check above has already failed. intIdx receives the position
                        ' used for the later name lookup.
                        intRetCD = AddToTikuLst(PO_newRow("TIKU_CD"), g_TikuLst, intIdx, _
                                                PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        ' This is the first point in the case where a helper result can end the
                        ' call. Only ERR_OVERFLOW is kept as a row error, and it is handled on the
                        ' next lines.
                        If intRetCD <> C_RET_NORMAL Then
                            ' ERR_OVERFLOW is a row error and processing goes on. Any other
                            ' non-normal result ends the whole call with ERR_SYSTEM, with
                            ' PO_ErrMsg as set by the helper.
                            If intRetCD = ERR_OVERFLOW Then
                                ' On ERR_OVERFLOW, TIKU_CD keeps its text and the code still
                                ' reaches the key. TikuLstIdx takes whatever value intIdx holds
                                ' after the helper returns.
                                PO_blnErrFlg = True
                            Else
                                ' On this path TIKU_CD keeps the entered text. The HIN_CD,
                                ' SOUKO_CD, HIN_SYU_CD, KAZEI_CD, MEI_ and KOZA_CD cases clear
                                ' their code instead.
                                GoTo ExitFunction
                            End If
                        End If
                    End If
                    '名称検索結果取得
                    PO_newRow("TikuLstIdx") = intIdx
                    ' intIdx goes back to C_INT_NOTSET_INDEX, the value it held on entry, once its
                    ' position has been copied into the row.
                    intIdx = C_INT_NOTSET_INDEX
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("TIKU_CD").ToString()
                    '
                    '--------------------
                    ' 先方注文№
                    '--------------------
                Case "TOKSK_TNO"
                    'タグデータ作成
                    PO_newRow("TOKSK_TNO") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("TOKSK_TNO"), 20, "L", False) <> CStr(PO_newRow("TOKSK_TNO")) Then
                        ' 先方注文No is optional; only its length is checked, with a limit of 20
                        ' bytes.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "先方注文Noが" & 20 & "バイトを超えています。")
                        ' Text over 20 bytes is still stored and added to the key. Only the flag
                        ' and the message mark it.
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("TOKSK_TNO").ToString()
                    '
                    '--------------------
                    ' 得意先コード
                    '--------------------
                Case "TOKSK_CD"
                    'タグデータ作成
                    PO_newRow("TOKSK_CD") = PI_sImpCol.Trim

                    '必須チェック
                    If CStr(PO_newRow("TOKSK_CD")) = "" Then
                        ' 得意先コード is required. When it is blank, none of the code checks run and
                        ' TokskLstIdx receives C_INT_NOTSET_INDEX.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先コードが指定されていません。")
                        ' For a blank 得意先コード, this branch alone raises the flag. CheckCode, the
                        ' byte check and AddToTokskLst are all skipped, and an empty string is
                        ' appended to the key.
                        PO_blnErrFlg = True
                    Else

                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("TOKSK_CD"), PO_ImpErrLst, PI_Row, "得意先", PO_ErrMsg)
                        ' CheckCode, the 14-byte check and the list registration each run
                        ' regardless of the others, so one value can produce several messages.
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("TOKSK_CD"), 14, "L", False) <> CStr(PO_newRow("TOKSK_CD")) Then
                            ' Example: a 15-byte 得意先コード fails here and 14 bytes pass. The value is
                            ' not shortened, so it is still offered to AddToTokskLst below.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先コードが" & 14 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' TOKSK_CD, SEQSK_CD and MEI_TOKSK_CD all write TokskLstIdx. Whichever of
                        ' these columns the caller processes last decides the stored index.
                        intRetCD = AddToTokskLst(PO_newRow("TOKSK_CD"), g_TokskLst, intIdx, _
                                                PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        ' ERR_OVERFLOW keeps the call going as a row error. Any other non-normal
                        ' result jumps to ExitFunction, which returns ERR_SYSTEM.
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_blnErrFlg = True
                            Else
                                ' Jumping from here skips the TokskLstIdx assignment and the key
                                ' append, so PO_strImpKey lacks this column for an aborted call.
                                ' TOKSK_CD keeps the entered text.
                                GoTo ExitFunction
                            End If
                        End If

                    End If
                    '名称検索結果取得
                    PO_newRow("TokskLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("TOKSK_CD").ToString()
                    '
                    '--------------------
                    ' 請求先コード
                    '--------------------
                Case "SEQSK_CD"
                    'タグデータ作成
                    PO_newRow("SEQSK_CD") = PI_sImpCol.Trim

                    '必須チェック
                    If CStr(PO_newRow("SEQSK_CD")) = "" Then
                        ' 請求先コード is required, with the same 14-byte limit and list as 得意先コード.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "請求先コードが指定されていません。")
                        ' TokskLstIdx is written even on this blank path. So a blank 請求先コード
                        ' processed after 得意先コード replaces the 得意先 index with C_INT_NOTSET_INDEX.
                        PO_blnErrFlg = True
                    Else
                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("SEQSK_CD"), PO_ImpErrLst, PI_Row, "請求先", PO_ErrMsg)
                        ' CheckCode is given the label 請求先. A failure only flags the row, and the
                        ' byte check and registration still run for the same value.
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("SEQSK_CD"), 14, "L", False) <> CStr(PO_newRow("SEQSK_CD")) Then
                            ' Example: a 15-byte 請求先コード is reported and kept as entered, then
                            ' still passed to AddToTokskLst.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "請求先コードが" & 14 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' 請求先 registers in g_TokskLst, the same list that 得意先 uses, with the same
                        ' call shape and the same error handling.
                        intRetCD = AddToTokskLst(PO_newRow("SEQSK_CD"), g_TokskLst, intIdx, _
                                                PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_blnErrFlg = True
                            Else
                                ' As for 得意先, leaving here skips both TokskLstIdx and the key
                                ' append. SEQSK_CD keeps the entered text.
                                GoTo ExitFunction
                            End If
                        End If

                    End If
                    '名称検索結果取得
                    PO_newRow("TokskLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("SEQSK_CD").ToString()
                    '
                    '--------------------
                    ' 得意先名１
                    '--------------------
                Case "TOKSK_NM1"
                    'タグデータ作成
                    PO_newRow("TOKSK_NM1") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("TOKSK_NM1"), 100, "L", False) <> CStr(PO_newRow("TOKSK_NM1")) Then
                        ' 得意先名１ has no blank check, so it is optional. Only the 100-byte limit is
                        ' enforced, and the value is stored and keyed even when it is too long.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先名１が" & 100 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("TOKSK_NM1").ToString()
                    '
                    '--------------------
                    ' 得意先名２
                    '--------------------
                Case "TOKSK_NM2"
                    'タグデータ作成
                    PO_newRow("TOKSK_NM2") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("TOKSK_NM2"), 100, "L", False) <> CStr(PO_newRow("TOKSK_NM2")) Then
                        ' 得意先名２ follows the same rule as 得意先名１: optional, 100 bytes, and kept as
                        ' entered when too long.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先名２が" & 100 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("TOKSK_NM2").ToString()
                    '
                    '--------------------
                    ' 仕入先コード
                    '--------------------
                Case "SIRSK_CD"
                    'タグデータ作成
                    PO_newRow("SIRSK_CD") = PI_sImpCol.Trim

                    '必須チェック
                    If CStr(PO_newRow("SIRSK_CD")) = "" Then
                        ' 仕入先コード is required, with a limit of 14 bytes.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "仕入先コードが指定されていません。")
                        ' For a blank 仕入先コード, SirskLstIdx is still written below with
                        ' C_INT_NOTSET_INDEX. That replaces any index an earlier 支払先 or detail 仕入先
                        ' column wrote.
                        PO_blnErrFlg = True
                    Else
                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("SIRSK_CD"), PO_ImpErrLst, PI_Row, "仕入先", PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("SIRSK_CD"), 14, "L", False) <> CStr(PO_newRow("SIRSK_CD")) Then
                            ' Example: a 15-byte code is reported. The overlong value is kept and
                            ' still passed to AddToSirskLst.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "仕入先コードが" & 14 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' SIRSK_CD, SIHSK_CD and MEI_SIRSK_CD all write SirskLstIdx. The last one
                        ' processed decides the stored index.
                        intRetCD = AddToSirskLst(PO_newRow("SIRSK_CD"), g_SirskLst, intIdx, _
                                                PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        ' This is the same split as for the other code lists: ERR_OVERFLOW flags
                        ' the row, and anything else abandons the call with ERR_SYSTEM.
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_blnErrFlg = True
                            Else
                                ' On this path SIRSK_CD keeps the entered text, and neither
                                ' SirskLstIdx nor the key receives this column.
                                GoTo ExitFunction
                            End If
                        End If

                    End If
                    '名称検索結果取得
                    PO_newRow("SirskLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("SIRSK_CD").ToString()
                    '
                    '--------------------
                    ' 支払先コード
                    '--------------------
                Case "SIHSK_CD"
                    'タグデータ作成
                    PO_newRow("SIHSK_CD") = PI_sImpCol.Trim

                    '必須チェック
                    If CStr(PO_newRow("SIHSK_CD")) = "" Then
                        ' 支払先コード is required and registers in the same g_SirskLst as 仕入先コード.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "支払先コードが指定されていません。")
                        PO_blnErrFlg = True
                    Else
                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("SIHSK_CD"), PO_ImpErrLst, PI_Row, "支払先", PO_ErrMsg)
                        ' CheckCode is given the label 支払先. Its failure, like every CheckCode
                        ' failure in this function, never ends the call.
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("SIHSK_CD"), 14, "L", False) <> CStr(PO_newRow("SIHSK_CD")) Then
                            ' Example: a 15-byte 支払先コード is reported and kept, and 14 bytes pass.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "支払先コードが" & 14 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' 支払先 shares g_SirskLst and the SirskLstIdx column with 仕入先, so the two
                        ' codes are looked up in one list.
                        intRetCD = AddToSirskLst(PO_newRow("SIHSK_CD"), g_SirskLst, intIdx, _
                                                PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_blnErrFlg = True
                            Else
                                GoTo ExitFunction
                            End If
                        End If

                    End If
                    '名称検索結果取得
                    PO_newRow("SirskLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("SIHSK_CD").ToString()
                    '
                    '--------------------
                    ' 仕入先名1
                    '--------------------
                Case "SIRSK_NM1"
                    'タグデータ作成
                    PO_newRow("SIRSK_NM1") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("SIRSK_NM1"), 100, "L", False) <> CStr(PO_newRow("SIRSK_NM1")) Then
                        ' 仕入先名１ and 仕入先名２ follow the 得意先名 rule: optional text with a 100-byte
                        ' limit, stored and keyed even when too long.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "仕入先名１が" & 100 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("SIRSK_NM1").ToString()
                    '
                    '--------------------
                    ' 仕入先名2
                    '--------------------
                Case "SIRSK_NM2"
                    'タグデータ作成
                    PO_newRow("SIRSK_NM2") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("SIRSK_NM2"), 100, "L", False) <> CStr(PO_newRow("SIRSK_NM2")) Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "仕入先名２が" & 100 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("SIRSK_NM2").ToString()
                    '
                    '--------------------
                    ' ご担当者名
                    '--------------------
                Case "GOTANTOU"
                    'タグデータ作成
                    PO_newRow("GOTANTOU") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("GOTANTOU"), 20, "L", False) <> CStr(PO_newRow("GOTANTOU")) Then
                        ' ご担当者名 is optional free text limited to 20 bytes. The check never clears
                        ' or shortens it.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "ご担当者名が" & 20 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("GOTANTOU").ToString()
                    '
                    '--------------------
                    ' 現掛区分
                    '--------------------
                Case "GENKAKE_FL"
                    'タグデータ作成
                    PO_newRow("GENKAKE_FL") = PI_sImpCol.Trim

                    ' The stored text is compared with CStr of each enum member, so forms such as
                    ' "01" or "1.0" never match. CStr of an integer value has no leading zero and
                    ' no decimal part.
                    Select Case CStr(PO_newRow("GENKAKE_FL").ToString)
                        ' CStr of an enum member gives its numeric value, so the cell must hold
                        ' that number and not the member name. There is no blank default: an empty
                        ' cell fails as invalid, and the text stays in the row.
                        Case CStr(FKDef.genmGenKakeFl.Cash), CStr(FKDef.genmGenKakeFl.Kake)

                        Case Else
                            ' The rejected text stays in GENKAKE_FL and is still appended to the
                            ' key after End Select.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "現掛区分が不正です。")
                            PO_blnErrFlg = True
                    End Select

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("GENKAKE_FL").ToString()
                    '
                    '--------------------
                    ' 税処理区分
                    '--------------------
                Case "TAX_PROC_FL"
                    'タグデータ作成
                    PO_newRow("TAX_PROC_FL") = PI_sImpCol.Trim

                    ' As with 現掛区分, the match is on exact text. Surrounding spaces were removed by
                    ' the Trim when storing, but no other normalization happens.
                    Select Case CStr(PO_newRow("TAX_PROC_FL").ToString)
                        ' Only the five listed 税処理区分 values pass. Anything else, blank included,
                        ' is reported, and the text stays in the row.
                        Case CStr(FKDef.genmTaxProcFl.SeiqSoto), CStr(FKDef.genmTaxProcFl.DenSoto), _
                                            CStr(FKDef.genmTaxProcFl.DenUti), CStr(FKDef.genmTaxProcFl.DenMeisaiSoto), CStr(FKDef.genmTaxProcFl.Nasi)

                        Case Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "税処理区分が不正です。")
                            PO_blnErrFlg = True
                    End Select

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("TAX_PROC_FL").ToString()
                    '
                    '--------------------
                    ' 営業担当
                    '--------------------
                Case "TAN_CD"
                    'タグデータ作成
                    PO_newRow("TAN_CD") = PI_sImpCol.Trim
                    ' 営業担当コード is required, with a limit of 4 bytes.
                    If CStr(PO_newRow("TAN_CD")) = "" Then
                        '必須チェック
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "営業担当コードが指定されていません。")
                        ' A blank 営業担当コード sets TanLstIdx to C_INT_NOTSET_INDEX below and appends
                        ' an empty string to the key.
                        PO_blnErrFlg = True
                    Else
                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("TAN_CD"), PO_ImpErrLst, PI_Row, "営業担当", PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("TAN_CD"), 4, "L", False) <> CStr(PO_newRow("TAN_CD")) Then
                            ' Example: a 5-byte code is reported and a 4-byte code passes. The
                            ' check neither shortens nor clears the value.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "営業担当コードが" & 4 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' 営業担当 codes are registered in g_TanLst, and the position goes to
                        ' TanLstIdx.
                        intRetCD = AddToTanLst(PO_newRow("TAN_CD"), g_TanLst, intIdx, _
                                                PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_blnErrFlg = True
                            Else
                                ' Leaving here skips TanLstIdx and the key append. TAN_CD keeps
                                ' the entered text.
                                GoTo ExitFunction
                            End If
                        End If

                    End If
                    '名称検索結果取得
                    PO_newRow("TanLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("TAN_CD").ToString()
                    '
                    '--------------------
                    ' 件名
                    '--------------------
                Case "KENMEI"
                    'タグデータ作成
                    PO_newRow("KENMEI") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("KENMEI"), 40, "L", False) <> CStr(PO_newRow("KENMEI")) Then
                        ' 件名 is optional free text limited to 40 bytes, and an overlong value is
                        ' kept and keyed.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "件名が" & 40 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("KENMEI").ToString()
                    '
                    '--------------------
                    ' 納入先
                    '--------------------
                Case "NOUNYU_CD"
                    'タグデータ作成
                    PO_newRow("NOUNYU_CD") = PI_sImpCol.Trim
                    ' 納入先 is optional, with a limit of 14 bytes. Blank skips the lookup, leaving
                    ' NounyuLstIdx not set.
                    If CStr(PO_newRow("NOUNYU_CD")) <> "" Then

                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("NOUNYU_CD"), PO_ImpErrLst, PI_Row, "納入先", PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            ' CheckCode is given the label 納入先, and its failure never ends the
                            ' call.
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("NOUNYU_CD"), 14, "L", False) <> CStr(PO_newRow("NOUNYU_CD")) Then
                            ' Example: a 15-byte 納入先コード is reported and kept, then still offered
                            ' to AddToNounyuLst.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "納入先コードが" & 14 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' 納入先 codes are registered in g_NounyuLst. On ERR_OVERFLOW, NOUNYU_CD
                        ' keeps its text, unlike the detail-level codes further down, which are
                        ' cleared on overflow.
                        intRetCD = AddToNounyuLst(PO_newRow("NOUNYU_CD"), g_NounyuLst, intIdx, _
                                                    PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_blnErrFlg = True
                            Else
                                ' This path skips NounyuLstIdx and the key append, and NOUNYU_CD
                                ' keeps its text.
                                GoTo ExitFunction
                            End If
                        End If

                    End If
                    '名称検索結果取得
                    PO_newRow("NounyuLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("NOUNYU_CD").ToString()
                    '
                    '--------------------
                    ' 直送先
                    '--------------------
                Case "CHOKUSO_CD"
                    'タグデータ作成
                    PO_newRow("CHOKUSO_CD") = PI_sImpCol.Trim
                    ' 直送先 is optional, with a limit of 14 bytes. Blank skips the lookup, leaving
                    ' ChokusoLstIdx not set.
                    If CStr(PO_newRow("CHOKUSO_CD")) <> "" Then

                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("CHOKUSO_CD"), PO_ImpErrLst, PI_Row, "直送先", PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("CHOKUSO_CD"), 14, "L", False) <> CStr(PO_newRow("CHOKUSO_CD")) Then
                            ' Example: a 15-byte 直送先コード is reported; 14 bytes pass.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "直送先コードが" & 14 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' 直送先 codes go to g_ChokusoLst and ChokusoLstIdx, with the same overflow
                        ' and abort handling as 納入先.
                        intRetCD = AddToChokusoLst(PO_newRow("CHOKUSO_CD"), g_ChokusoLst, intIdx, _
                                                    PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_blnErrFlg = True
                            Else
                                GoTo ExitFunction
                            End If
                        End If

                    End If
                    '名称検索結果取得
                    PO_newRow("ChokusoLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("CHOKUSO_CD").ToString()
                    '
                    '--------------------
                    ' 納入先名1
                    '--------------------
                Case "NOUNYU_NM1"
                    'タグデータ作成
                    PO_newRow("NOUNYU_NM1") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("NOUNYU_NM1"), 100, "L", False) <> CStr(PO_newRow("NOUNYU_NM1")) Then
                        ' The 納入先名 and 直送先名 columns share the 100-byte limit of the other name
                        ' columns and have no blank check.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "納入先名１が" & 100 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("NOUNYU_NM1").ToString()
                    '
                    '--------------------
                    ' 納入先名2
                    '--------------------
                Case "NOUNYU_NM2"
                    'タグデータ作成
                    PO_newRow("NOUNYU_NM2") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("NOUNYU_NM2"), 100, "L", False) <> CStr(PO_newRow("NOUNYU_NM2")) Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "納入先名２が" & 100 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("NOUNYU_NM2").ToString()
                    '
                    '--------------------
                    ' 直送先名1
                    '--------------------
                Case "CHOKUSO_NM1"
                    'タグデータ作成
                    PO_newRow("CHOKUSO_NM1") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("CHOKUSO_NM1"), 100, "L", False) <> CStr(PO_newRow("CHOKUSO_NM1")) Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "直送先名１が" & 100 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("CHOKUSO_NM1").ToString()
                    '
                    '--------------------
                    ' 直送先名2
                    '--------------------
                Case "CHOKUSO_NM2"
                    'タグデータ作成
                    PO_newRow("CHOKUSO_NM2") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("CHOKUSO_NM2"), 100, "L", False) <> CStr(PO_newRow("CHOKUSO_NM2")) Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "直送先名２が" & 100 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("CHOKUSO_NM2").ToString()
                    '
                    '--------------------
                    ' 郵便番号
                    '--------------------
                Case "POST_NO"
                    'タグデータ作成
                    PO_newRow("POST_NO") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("POST_NO"), 8, "L", False) <> CStr(PO_newRow("POST_NO")) Then
                        ' The message names 納入先 for Jyu, Htu and Nkn, and 直送先 for Uri and Sir. For
                        ' any other m_taisyo no message is added, but PO_blnErrFlg is still set.
                        Select Case m_taisyo
                            ' The wording depends only on m_taisyo. The 8-byte limit itself
                            ' applies to every m_taisyo.
                            Case enmTaisyo.Jyu, enmTaisyo.Htu, enmTaisyo.Nkn
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "納入先郵便番号が" & 8 & "バイトを超えています。")
                            Case enmTaisyo.Uri, enmTaisyo.Sir
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "直送先郵便番号が" & 8 & "バイトを超えています。")
                        End Select
                        ' The flag sits outside the inner Select, so every m_taisyo marks the row
                        ' on overflow, whichever message, if any, was added.
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("POST_NO").ToString()
                    '
                    '--------------------
                    ' 住所1
                    '--------------------
                Case "ADR1"
                    'タグデータ作成
                    PO_newRow("ADR1") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("ADR1"), 100, "L", False) <> CStr(PO_newRow("ADR1")) Then
                        ' The same wording rule applies as for 郵便番号, with a limit of 100 bytes.
                        Select Case m_taisyo
                            ' Example: for Uri a 101-byte 住所１ yields 直送先住所１が100バイトを超えています. For Htu
                            ' the same value yields the 納入先 wording.
                            Case enmTaisyo.Jyu, enmTaisyo.Htu, enmTaisyo.Nkn
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "納入先住所１が" & 100 & "バイトを超えています。")
                            Case enmTaisyo.Uri, enmTaisyo.Sir
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "直送先住所１が" & 100 & "バイトを超えています。")
                        End Select
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("ADR1").ToString()
                    '
                    '--------------------
                    ' 住所2
                    '--------------------
                Case "ADR2"
                    'タグデータ作成
                    PO_newRow("ADR2") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("ADR2"), 100, "L", False) <> CStr(PO_newRow("ADR2")) Then

                        ' 住所２ uses the same 100-byte limit and the same m_taisyo-based wording as
                        ' 住所１.
                        Select Case m_taisyo
                            Case enmTaisyo.Jyu, enmTaisyo.Htu, enmTaisyo.Nkn
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "納入先住所２が" & 100 & "バイトを超えています。")
                            Case enmTaisyo.Uri, enmTaisyo.Sir
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "直送先住所２が" & 100 & "バイトを超えています。")
                        End Select

                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("ADR2").ToString()
                    '
                    '--------------------
                    ' 電話番号
                    '--------------------
                Case "TELNO"
                    'タグデータ作成
                    PO_newRow("TELNO") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("TELNO"), 15, "L", False) <> CStr(PO_newRow("TELNO")) Then
                        ' The same wording rule applies as for 郵便番号, with a limit of 15 bytes.
                        Select Case m_taisyo
                            ' Example: a 16-byte 電話番号 is reported for Nkn with the 納入先 wording.
                            ' For Sir it gets the 直送先 wording.
                            Case enmTaisyo.Jyu, enmTaisyo.Htu, enmTaisyo.Nkn
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "納入先電話番号が" & 15 & "バイトを超えています。")
                            Case enmTaisyo.Uri, enmTaisyo.Sir
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "直送先電話番号が" & 15 & "バイトを超えています。")
                        End Select

                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("TELNO").ToString()
                    '
                    '--------------------
                    ' 計上フラグ
                    '--------------------
                Case "KEIJO_FL"
                    'タグデータ作成
                    PO_newRow("KEIJO_FL") = PI_sImpCol.Trim


                    ' Only "0" or "1" are accepted. A blank cell is rejected, unlike CHECK_MK
                    ' below, which defaults a blank to 0.
                    Select Case CStr(PO_newRow("KEIJO_FL").ToString)
                        ' Matching is exact on the trimmed text, so "1" passes while "1.0", "01"
                        ' or "Y" fail. The rejected text stays in KEIJO_FL and is keyed.
                        Case "0", "1"

                        Case Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "計上フラグが不正です。")
                            PO_blnErrFlg = True
                    End Select

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("KEIJO_FL").ToString()
                    '
                    '--------------------
                    ' 摘要コード
                    '--------------------
                Case "TEKI_CD"
                    'タグデータ作成
                    PO_newRow("TEKI_CD") = PI_sImpCol.Trim
                    ' 摘要コード is optional, with a limit of 7 bytes.
                    If CStr(PO_newRow("TEKI_CD")) <> "" Then

                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("TEKI_CD"), PO_ImpErrLst, PI_Row, "摘要", PO_ErrMsg)
                        ' 摘要コード follows the optional-code pattern: a CheckCode failure and a
                        ' failed 7-byte check each only flag the row.
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("TEKI_CD"), 7, "L", False) <> CStr(PO_newRow("TEKI_CD")) Then
                            ' Example: an 8-byte 摘要コード is reported and kept; 7 bytes pass.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "摘要コードが" & 7 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' 摘要 codes go to g_TekiyouLst. The position is copied to TekiyouLstIdx
                        ' after the overflow and abort handling below.
                        intRetCD = AddToTekiyouLst(PO_newRow("TEKI_CD"), g_TekiyouLst, intIdx, _
                                                    PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_blnErrFlg = True
                            Else
                                ' TEKI_CD keeps its text on this path, and TekiyouLstIdx and the
                                ' key are skipped.
                                GoTo ExitFunction
                            End If
                        End If

                    End If
                    '名称検索結果取得
                    PO_newRow("TekiyouLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX
                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("TEKI_CD").ToString()
                    '
                    '--------------------
                    ' 受注確度
                    '--------------------
                Case "JYU_KAKUDO"
                    'タグデータ作成
                    PO_newRow("JYU_KAKUDO") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("JYU_KAKUDO"), 4, "L", False) <> CStr(PO_newRow("JYU_KAKUDO")) Then
                        ' 受注確度 is stored as text and only its length is checked. No numeric or
                        ' range test applies here.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "受注確度が" & 4 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("JYU_KAKUDO").ToString()
                    '
                    '--------------------
                    ' 支払条件
                    '--------------------
                Case "SHIHA_HOU"
                    'タグデータ作成
                    PO_newRow("SHIHA_HOU") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("SHIHA_HOU"), 40, "L", False) <> CStr(PO_newRow("SHIHA_HOU")) Then
                        ' 支払条件, 納入期限 and 有効期限 are each free text of up to 40 bytes. None of them
                        ' gets a date or format check.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "支払条件が" & 40 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("SHIHA_HOU").ToString()
                    '
                    '--------------------
                    ' 納入期限
                    '--------------------
                Case "NOUNYU_KIGEN"
                    'タグデータ作成
                    PO_newRow("NOUNYU_KIGEN") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("NOUNYU_KIGEN"), 40, "L", False) <> CStr(PO_newRow("NOUNYU_KIGEN")) Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "納入期限が" & 40 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("NOUNYU_KIGEN").ToString()
                    '
                    '--------------------
                    ' 有効期限
                    '--------------------
                Case "YUKO_KIGEN"
                    'タグデータ作成
                    PO_newRow("YUKO_KIGEN") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("YUKO_KIGEN"), 40, "L", False) <> CStr(PO_newRow("YUKO_KIGEN")) Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "有効期限が" & 40 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("YUKO_KIGEN").ToString()
                    '
                    '--------------------
                    ' 摘要1
                    '--------------------
                Case "TEKI_NM1"
                    'タグデータ作成
                    PO_newRow("TEKI_NM1") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("TEKI_NM1"), 20, "L", False) <> CStr(PO_newRow("TEKI_NM1")) Then
                        ' 摘要１ and 摘要２ are free text of up to 20 bytes each, and they are separate
                        ' from the 摘要コード lookup above.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "摘要１が" & 20 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("TEKI_NM1").ToString()
                    '
                    '--------------------
                    ' 摘要2
                    '--------------------
                Case "TEKI_NM2"
                    'タグデータ作成
                    PO_newRow("TEKI_NM2") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("TEKI_NM2"), 20, "L", False) <> CStr(PO_newRow("TEKI_NM2")) Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "摘要２が" & 20 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("TEKI_NM2").ToString()
                    '
                    '--------------------
                    ' メモ
                    '--------------------
                Case "MEMO"
                    'タグデータ作成
                    PO_newRow("MEMO") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("MEMO"), 200, "L", False) <> CStr(PO_newRow("MEMO")) Then
                        ' メモ has the largest limit among these text columns, 200 bytes.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "メモが" & 200 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("MEMO").ToString()
                    '
                    '--------------------
                    ' 加工区分
                    '--------------------
                Case "KAKOU_FL"
                    'タグデータ作成
                    PO_newRow("KAKOU_FL") = PI_sImpCol.Trim

                    ' The stored text must exactly match CStr of one of the two members. A blank
                    ' or any other text is reported and kept as entered.
                    Select Case CStr(PO_newRow("KAKOU_FL").ToString)
                        ' This follows the same enum rule as 現掛区分: the numeric value is required,
                        ' and a blank is rejected.
                        Case CStr(FKDef.genmKakouFl.Sir), CStr(FKDef.genmKakouFl.Kakou)

                        Case Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "加工伝票区分が不正です。")
                            PO_blnErrFlg = True
                    End Select

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("KAKOU_FL").ToString()
                    '
                    '--------------------
                    ' 発注状況
                    '--------------------
                Case "HTU_STATE"
                    'タグデータ作成
                    PO_newRow("HTU_STATE") = PI_sImpCol.Trim

                    ' HTU_STATE must equal CStr of Mit, Htu or Sit exactly. Rejected text is kept
                    ' in the row and still keyed.
                    Select Case CStr(PO_newRow("HTU_STATE").ToString)
                        ' The empty Case means these three states are accepted as they stand.
                        ' Blank is rejected.
                        Case CStr(FKDef.genmHtuState.Mit), CStr(FKDef.genmHtuState.Htu), CStr(FKDef.genmHtuState.Sit)
                        ' NOP
                        Case Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "発注状況が不正です。")
                            PO_blnErrFlg = True
                    End Select

                    '
                    PO_strImpKey = PO_strImpKey & PO_newRow("HTU_STATE").ToString()
                    '
                    '--------------------
                    ' 伝区
                    '--------------------
                Case "DENKU_CD"
                    'タグデータ作成
                    PO_newRow("DENKU_CD") = PI_sImpCol.Trim

                    ' From here down, DENKU_CD and the detail columns are not appended to
                    ' PO_strImpKey. Only the header columns above take part in the key.
                    intRetCD = FK07_GetDenkuIdx(g_DenkuAll, PO_newRow("DENKU_CD").ToString)
                    ' -1 is the not-found result. intRetCD holds an index here, not a status code.
                    ' The code is cleared after the message so the row never carries an unknown
                    ' 伝区.
                    If intRetCD = -1 Then
                        ' FK07_GetDenkuIdx looks the code up in g_DenkuAll. A blank cell is passed
                        ' as "" and is rejected only if that lookup also returns -1.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝区コードが不正です。")
                        ' After this, DENKU_CD holds "" for a rejected code, so anything that
                        ' later reads the row sees no 伝区 rather than one missing from g_DenkuAll.
                        PO_newRow("DENKU_CD") = ""
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 商品コード
                    '--------------------
                Case "HIN_CD"
                    'タグデータ作成
                    PO_newRow("HIN_CD") = PI_sImpCol.Trim
                    ' 商品コード is optional, with a limit of 20 bytes. On overflow the code is
                    ' cleared, so the row never keeps a code that could not be registered.
                    If CStr(PO_newRow("HIN_CD").ToString) <> "" Then
                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("HIN_CD"), PO_ImpErrLst, PI_Row, "商品", PO_ErrMsg)
                        ' A 商品コード that fails CheckCode only flags the row. Only an overflow from
                        ' AddToHinLst clears it.
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("HIN_CD"), 20, "L", False) <> CStr(PO_newRow("HIN_CD")) Then
                            ' Example: a 21-byte 商品コード is reported and kept, then still offered to
                            ' AddToHinLst.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "商品コードが" & 20 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        'カレント領域に追加
                        intRetCD = AddToHinLst(PO_newRow("HIN_CD"), g_HinLst, intIdx, _
                                                PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        ' There are three outcomes. C_RET_NORMAL keeps the code and its index,
                        ' ERR_OVERFLOW clears the code but keeps going, and anything else leaves
                        ' for ExitFunction with ERR_SYSTEM.
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                ' Clearing the code means a row that failed registration never
                                ' holds a 商品コード missing from g_HinLst.
                                PO_newRow("HIN_CD") = ""
                                PO_blnErrFlg = True
                            Else
                                ' On this path HIN_CD keeps the entered text, because only the
                                ' overflow branch above empties it. HinLstIdx is not written.
                                GoTo ExitFunction
                            End If
                        End If
                    End If
                    '名称検索結果取得
                    PO_newRow("HinLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX

                    '--------------------
                    ' 倉庫
                    '--------------------
                Case "SOUKO_CD"
                    'タグデータ作成
                    PO_newRow("SOUKO_CD") = PI_sImpCol.Trim
                    ' 倉庫 is optional, with a limit of 4 bytes. On overflow the code is cleared, as
                    ' it is for 商品.
                    If CStr(PO_newRow("SOUKO_CD")) <> "" Then
                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("SOUKO_CD"), PO_ImpErrLst, PI_Row, "倉庫", PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("SOUKO_CD"), 4, "L", False) <> CStr(PO_newRow("SOUKO_CD")) Then
                            ' Example: a 5-byte 倉庫 code is reported and 4 bytes pass. The value is
                            ' not shortened.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "倉庫コードが" & 4 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' 倉庫 codes go to g_SoukoLst, and the position goes to SoukoLstIdx.
                        intRetCD = AddToSoukoLst(PO_newRow("SOUKO_CD"), g_SoukoLst, intIdx, _
                                                PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_newRow("SOUKO_CD") = ""
                                PO_blnErrFlg = True
                            Else
                                ' SOUKO_CD keeps its text when the call aborts here; only the
                                ' overflow branch clears it.
                                GoTo ExitFunction
                            End If
                        End If

                    End If
                    '名称検索結果取得
                    PO_newRow("SoukoLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX

                    '--------------------
                    ' 品名１
                    '--------------------
                Case "HIN_NM1"
                    'タグデータ作成
                    PO_newRow("HIN_NM1") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("HIN_NM1"), 40, "L", False) = CStr(PO_newRow("HIN_NM1")) Then

                    Else
                        ' The Then branch is empty, so a value of up to 40 bytes needs no action
                        ' and only the Else reports. HIN_NM1 is not added to the key.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "品名１が" & 40 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 規格
                    '--------------------
                Case "KIKAKU"
                    'タグデータ作成
                    PO_newRow("KIKAKU") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("KIKAKU"), 20, "L", False) = CStr(PO_newRow("KIKAKU")) Then

                    Else
                        ' The message calls this column 規格・型番. The limit is 20 bytes, and the text
                        ' is kept even when it is too long.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "規格・型番が" & 20 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 商品種別コード
                    '--------------------
                Case "HIN_SYU_CD"
                    'タグデータ作成
                    PO_newRow("HIN_SYU_CD") = PI_sImpCol.Trim
                    ' 商品種別 is optional, with a limit of 3 bytes. On overflow the code is cleared.
                    If CStr(PO_newRow("HIN_SYU_CD")) <> "" Then
                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("HIN_SYU_CD"), PO_ImpErrLst, PI_Row, "商品種別", PO_ErrMsg)
                        ' 商品種別 codes follow the 商品 pattern, with a 3-byte limit.
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("HIN_SYU_CD"), 3, "L", False) <> CStr(PO_newRow("HIN_SYU_CD")) Then
                            ' Example: a 4-byte 商品種別 code is reported; 3 bytes pass.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "商品種別コードが" & 3 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        'カレント領域に追加
                        intRetCD = AddToHinSyuLst(PO_newRow("HIN_SYU_CD"), g_HinSyuLst, intIdx, _
                                                PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        ' Only ERR_OVERFLOW clears HIN_SYU_CD. Other failures abort without
                        ' clearing it and without writing HinsyuLstIdx.
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_newRow("HIN_SYU_CD") = ""
                                PO_blnErrFlg = True
                            Else
                                GoTo ExitFunction
                            End If
                        End If
                    End If
                    '名称検索結果取得
                    PO_newRow("HinsyuLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX

                    '--------------------
                    ' 課税区分コード
                    '--------------------
                Case "KAZEI_CD"
                    'タグデータ作成
                    PO_newRow("KAZEI_CD") = PI_sImpCol.Trim
                    ' 課税区分 is optional, with a limit of 3 bytes. On overflow the code is cleared.
                    If CStr(PO_newRow("KAZEI_CD")) <> "" Then
                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("KAZEI_CD"), PO_ImpErrLst, PI_Row, "課税区分", PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("KAZEI_CD"), 3, "L", False) <> CStr(PO_newRow("KAZEI_CD")) Then
                            ' Example: a 4-byte 課税区分 code is reported and kept, then still passed
                            ' to AddToKazeiLst.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "課税区分コードが" & 3 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        'カレント領域に追加
                        intRetCD = AddToKazeiLst(PO_newRow("KAZEI_CD"), g_KazeiLst, intIdx, _
                                                PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        ' 課税区分 registration has the same three outcomes as 商品種別 and writes
                        ' KazeiLstIdx.
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_newRow("KAZEI_CD") = ""
                                PO_blnErrFlg = True
                            Else
                                GoTo ExitFunction
                            End If
                        End If
                    End If
                    '名称検索結果取得
                    PO_newRow("KazeiLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX

                    '--------------------
                    ' 受領計上フラグ
                    '--------------------
                Case "JUR_KEI_FL"
                    'タグデータ作成
                    PO_newRow("JUR_KEI_FL") = PI_sImpCol.Trim

                    '
                    '--------------------
                    ' 単価区分
                    '--------------------
                Case "TANKA_KBN"
                    'タグデータ作成
                    PO_newRow("TANKA_KBN") = PI_sImpCol.Trim

                    '
                    '--------------------
                    ' 集計単価区分
                    '--------------------
                Case "G_TANKA_KBN"
                    'タグデータ作成
                    PO_newRow("G_TANKA_KBN") = PI_sImpCol.Trim

                    '
                    '--------------------
                    ' 単位重量
                    '--------------------
                Case "TANI_JUR"
                    '数値変換
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("TANI_JUR") = CDec(PI_sImpCol.Trim)

                        '最大値判定
                        If CDec(PO_newRow("TANI_JUR")) > 999999.999999 Then
                            ' The allowed range runs from 0 to 999999.999999. The maximum is
                            ' tested before the minimum, so a value that is too large never also
                            ' reports as below zero.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単位重量が" & 999999.999999 & "を超えているため、取込できません。")
                            ' Example: "1000000" stores 1000000 and fails here. The jump then
                            ' skips the minimum and decimal-place tests, so this cell adds exactly
                            ' one message.
                            PO_blnErrFlg = True
                            ' Label_NextLoop leaves the case, and the call still returns
                            ' C_RET_NORMAL because the label comes before the success assignment.
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("TANI_JUR")) < 0.0 Then
                            ' Zero itself is accepted. Only negative values are rejected.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単位重量が" & 0.0 & "未満のため取込できません。")
                            ' Example: "-0.5" passes the maximum test and fails here. "0" passes
                            ' both tests and goes on to the decimal-place check.
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("TANI_JUR").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        ' The decimal check reads the text of the value already stored in the row,
                        ' not the raw cell. It is passed the item ID, so one helper serves every
                        ' numeric column.
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            ' The helper status is split three ways: C_RET_NORMAL does nothing,
                            ' ERR_SYSTEM abandons the call, and any other value is a row error.
                            Select Case intRetCD
                                ' ERR_SYSTEM from the decimal helper aborts the whole call. Any
                                ' other failure only flags the row and moves on to the next
                                ' column.
                                Case ERR_SYSTEM
                                    ' The flag is set before leaving. So a caller that looks at
                                    ' PO_blnErrFlg after an ERR_SYSTEM return still sees this row
                                    ' as failed.
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        ' A blank cell is never an error for a numeric field. It is stored as 0.
                        PO_newRow("TANI_JUR") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単位重量が数値ではないため、インポートできません。")
                        ' Text that is not numeric leaves the column unwritten, so it keeps
                        ' whatever the row already held.
                        PO_blnErrFlg = True
                    End If
                    '
                    '
                    '--------------------
                    ' 寸法1
                    '--------------------
                Case "SUNPOU_1"
                    ' IsNumeric tests the untrimmed cell, so a cell holding only spaces is not
                    ' numeric and falls to the blank branch. That branch stores 0 with no error.
                    ' CDec then converts the trimmed text under the current culture. Every numeric
                    ' field below follows the same order: store, test the maximum, test the
                    ' minimum, then the decimal places. A range failure jumps past the decimal
                    ' check, so one bad value gives one message, and the out-of-range value is
                    ' left in the row.
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("SUNPOU_1") = CDec(PI_sImpCol.Trim)

                        '最大値判定
                        If CDec(PO_newRow("SUNPOU_1")) > 999999.99 Then
                            ' 寸法 columns accept 0 to 999999.99, so negatives are rejected.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "寸法１が" & 999999.99 & "を超えているため、取込できません。")
                            ' Example: "1000000" exceeds 999999.99 and is reported. "999999.99"
                            ' itself passes, because the test is strict.
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("SUNPOU_1")) < 0.0 Then
                            ' Example: "-0.01" fails here, and zero passes.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "寸法１が" & 0.0 & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("SUNPOU_1").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        ' For a blank cell SUNPOU_1 becomes 0 with no message, so an empty 寸法１ and
                        ' an explicit 0 end the same.
                        PO_newRow("SUNPOU_1") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "寸法１が数値ではないため、インポートできません。")
                        ' Non-numeric text such as "12mm" gets this message, and this call leaves
                        ' SUNPOU_1 unwritten.
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 寸法2
                    '--------------------
                Case "SUNPOU_2"
                    ' If IsNumeric accepts text whose value lies outside the Decimal range, CDec
                    ' throws. The call then ends in the Catch with ERR_SYSTEM rather than as a row
                    ' error.
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("SUNPOU_2") = CDec(PI_sImpCol.Trim)

                        '最大値判定
                        If CDec(PO_newRow("SUNPOU_2")) > 999999.99 Then
                            ' The 寸法２ bounds equal those of 寸法１: 0 up to 999999.99, both
                            ' inclusive.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "寸法２が" & 999999.99 & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("SUNPOU_2")) < 0.0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "寸法２が" & 0.0 & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("SUNPOU_2").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("SUNPOU_2") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "寸法２が数値ではないため、インポートできません。")
                        ' As for 寸法１, non-numeric text is reported and SUNPOU_2 is not written by
                        ' this call.
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 寸法3
                    '--------------------
                Case "SUNPOU_3"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("SUNPOU_3") = CDec(PI_sImpCol.Trim)

                        '運用設定チェック
                        If gunyUSE_SUNPOU_3 = 0 Then
                            ' This setting check flags the row but does not jump. So a 寸法３ that is
                            ' out of range while the setting is off reports both errors. A blank
                            ' cell stores 0 and gets no setting error, because this check exists
                            ' only in the numeric branch.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "運用設定の「寸法３を使用する」が【しない】の設定になっているため寸法３を指定することはできません")
                            ' The setting error is added before the range tests. For "-1" with the
                            ' setting off, the list holds the setting message first and then the
                            ' below-zero message.
                            PO_blnErrFlg = True
                        End If

                        '最大値判定
                        If CDec(PO_newRow("SUNPOU_3")) > 999999.99 Then
                            ' Example: with the setting on, "1000000" gets only this message. With
                            ' it off, the setting message comes before it.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "寸法３が" & 999999.99 & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("SUNPOU_3")) < 0.0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "寸法３が" & 0.0 & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("SUNPOU_3").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        ' A blank 寸法３ stores 0 and passes even with the setting off, because the
                        ' setting check sits only in the numeric branch.
                        PO_newRow("SUNPOU_3") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "寸法３が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 寸法4
                    '--------------------
                Case "SUNPOU_4"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("SUNPOU_4") = CDec(PI_sImpCol.Trim)

                        '最大値判定
                        If CDec(PO_newRow("SUNPOU_4")) > 999999.99 Then
                            ' SUNPOU_4 messages call the field 長さ, not 寸法４.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "長さが" & 999999.99 & "を超えているため、取込できません。")
                            ' 長さ accepts 0 to 999999.99 like the other 寸法 columns; only the
                            ' wording differs.
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("SUNPOU_4")) < 0.0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "長さが" & 0.0 & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("SUNPOU_4").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("SUNPOU_4") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "長さが数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 公差1＋
                    '--------------------
                Case "KOUSA_1_P"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("KOUSA_1_P") = CDec(PI_sImpCol.Trim)

                        '運用設定チェック
                        If gunyUSE_KOUSA = 0 Then
                            ' As with 寸法３, a disabled 公差 setting is reported without stopping the
                            ' range checks. A blank cell stores 0 and raises no setting error.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "運用設定の「公差を使用する」が【しない】の設定になっているため公差を指定することはできません")
                            ' The flag is raised but no jump follows, so the range and
                            ' decimal-place checks still run. A valid value then adds only the
                            ' setting message.
                            PO_blnErrFlg = True
                        End If

                        '最大値判定
                        If CDec(PO_newRow("KOUSA_1_P")) > 9.999 Then
                            ' 公差 columns accept 0 to 9.999. The + and - columns are both entered
                            ' as non-negative magnitudes.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差１(+)が" & 9.999 & "を超えているため、取込できません。")
                            ' Example: "9.9995" exceeds 9.999 and is reported here. "9.999"
                            ' passes, because the test is strict.
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("KOUSA_1_P")) < 0.0 Then
                            ' Example: "-0.001" fails here. Tolerance entries are magnitudes, so a
                            ' value carrying a minus sign is never accepted.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差１(+)が" & 0.0 & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("KOUSA_1_P").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        ' A blank 公差 stores 0 without the setting error. So a disabled 公差 setting
                        ' rejects only cells that hold a number.
                        PO_newRow("KOUSA_1_P") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差１(+)が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 公差1-
                    '--------------------
                Case "KOUSA_1_N"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("KOUSA_1_N") = CDec(PI_sImpCol.Trim)

                        '運用設定チェック
                        If gunyUSE_KOUSA = 0 Then
                            ' Each of the eight 公差 columns repeats the setting check. A row that
                            ' fills several of them with the setting off gets one identical
                            ' setting message per column.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "運用設定の「公差を使用する」が【しない】の設定になっているため公差を指定することはできません")
                            PO_blnErrFlg = True
                        End If

                        '最大値判定
                        If CDec(PO_newRow("KOUSA_1_N")) > 9.999 Then
                            ' 公差１(-) shares the 0 to 9.999 range of 公差１(+), and the two values are
                            ' not compared with each other.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差１(-)が" & 9.999 & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("KOUSA_1_N")) < 0.0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差１(-)が" & 0.0 & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("KOUSA_1_N").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("KOUSA_1_N") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差１(-)が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If
                    '
                    '
                    '--------------------
                    ' 公差2＋
                    '--------------------
                Case "KOUSA_2_P"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("KOUSA_2_P") = CDec(PI_sImpCol.Trim)

                        '運用設定チェック
                        If gunyUSE_KOUSA = 0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "運用設定の「公差を使用する」が【しない】の設定になっているため公差を指定することはできません")
                            PO_blnErrFlg = True
                        End If

                        '最大値判定
                        If CDec(PO_newRow("KOUSA_2_P")) > 9.999 Then
                            ' Example: "10" is above 9.999 and reported, and the jump skips the
                            ' decimal-place check.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差２(+)が" & 9.999 & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("KOUSA_2_P")) < 0.0 Then
                            ' Example: "-1" fails here, even when the setting message was already
                            ' added above for the same cell.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差２(+)が" & 0.0 & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("KOUSA_2_P").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("KOUSA_2_P") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差２(+)が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 公差2-
                    '--------------------
                Case "KOUSA_2_N"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("KOUSA_2_N") = CDec(PI_sImpCol.Trim)

                        '運用設定チェック
                        If gunyUSE_KOUSA = 0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "運用設定の「公差を使用する」が【しない】の設定になっているため公差を指定することはできません")
                            PO_blnErrFlg = True
                        End If

                        '最大値判定
                        If CDec(PO_newRow("KOUSA_2_N")) > 9.999 Then
                            ' Example: "12.5" exceeds 9.999 and adds only this range message, plus
                            ' the setting message if 公差 is disabled.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差２(-)が" & 9.999 & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("KOUSA_2_N")) < 0.0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差２(-)が" & 0.0 & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("KOUSA_2_N").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("KOUSA_2_N") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差２(-)が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If
                    '
                    '
                    '--------------------
                    ' 公差3+
                    '--------------------
                Case "KOUSA_3_P"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("KOUSA_3_P") = CDec(PI_sImpCol.Trim)

                        '運用設定チェック
                        If gunyUSE_KOUSA = 0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "運用設定の「公差を使用する」が【しない】の設定になっているため公差を指定することはできません")
                            PO_blnErrFlg = True
                        End If

                        '最大値判定
                        If CDec(PO_newRow("KOUSA_3_P")) > 9.999 Then
                            ' The 公差３ columns keep the same bounds as 公差１ and 公差２; only the label
                            ' in the messages changes.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差３(+)が" & 9.999 & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("KOUSA_3_P")) < 0.0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差３(+)が" & 0.0 & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("KOUSA_3_P").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("KOUSA_3_P") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差３(+)が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 公差3-
                    '--------------------
                Case "KOUSA_3_N"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("KOUSA_3_N") = CDec(PI_sImpCol.Trim)

                        '運用設定チェック
                        If gunyUSE_KOUSA = 0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "運用設定の「公差を使用する」が【しない】の設定になっているため公差を指定することはできません")
                            PO_blnErrFlg = True
                        End If

                        '最大値判定
                        If CDec(PO_newRow("KOUSA_3_N")) > 9.999 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差３(-)が" & 9.999 & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("KOUSA_3_N")) < 0.0 Then
                            ' Example: "-0.1" for 公差３(-) is reported here, and its decimal places
                            ' are never checked.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差３(-)が" & 0.0 & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("KOUSA_3_N").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("KOUSA_3_N") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差３(-)が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 公差4+
                    '--------------------
                Case "KOUSA_4_P"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("KOUSA_4_P") = CDec(PI_sImpCol.Trim)

                        '運用設定チェック
                        If gunyUSE_KOUSA = 0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "運用設定の「公差を使用する」が【しない】の設定になっているため公差を指定することはできません")
                            PO_blnErrFlg = True
                        End If

                        '最大値判定
                        If CDec(PO_newRow("KOUSA_4_P")) > 9.999 Then
                            ' Example: "9.999" for 公差４(+) is at the maximum and passes; it then
                            ' goes to CheckDecimalPointValue with the item ID.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差４(+)が" & 9.999 & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("KOUSA_4_P")) < 0.0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差４(+)が" & 0.0 & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("KOUSA_4_P").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("KOUSA_4_P") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差４(+)が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 公差4-
                    '--------------------
                Case "KOUSA_4_N"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("KOUSA_4_N") = CDec(PI_sImpCol.Trim)

                        '運用設定チェック
                        If gunyUSE_KOUSA = 0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "運用設定の「公差を使用する」が【しない】の設定になっているため公差を指定することはできません")
                            PO_blnErrFlg = True
                        End If

                        '最大値判定
                        If CDec(PO_newRow("KOUSA_4_N")) > 9.999 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差４(-)が" & 9.999 & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("KOUSA_4_N")) < 0.0 Then
                            ' Example: "-9.999" fails here, although its magnitude lies within the
                            ' range.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差４(-)が" & 0.0 & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("KOUSA_4_N").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("KOUSA_4_N") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差４(-)が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 延べ長さ
                    '--------------------
                Case "JYU_NAGASA", "URI_NAGASA", "HTU_NAGASA", "SIR_NAGASA", "MIT_NAGASA"
                    ' All five ID names store into the single column NOBE_NAGASA. If a layout maps
                    ' more than one of them, the column processed later overwrites the earlier
                    ' value.
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("NOBE_NAGASA") = CDec(PI_sImpCol.Trim)

                        '最大値判定
                        If CDec(PO_newRow("NOBE_NAGASA")) > 9999999D Then
                            ' 延べ長さ accepts -9999999 to 9999999, so unlike 寸法 it allows negative
                            ' values.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "延べ長さが" & 9999999D & "を超えているため、取込できません。")
                            ' Example: "10000000" is reported here, while "9999999" passes because
                            ' the test is strict.
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("NOBE_NAGASA")) < (-9999999D) Then
                            ' Example: "-10000000" fails here, while "-9999999" passes.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "延べ長さが" & -9999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("NOBE_NAGASA").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        ' A blank cell stores 0 in NOBE_NAGASA. With several 延べ長さ IDs mapped, a
                        ' later blank column therefore resets an earlier value to 0.
                        PO_newRow("NOBE_NAGASA") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "延べ長さが数値ではないため、インポートできません。")
                        ' Non-numeric text leaves NOBE_NAGASA unwritten by this call, so a value
                        ' from an earlier 延べ長さ column stays.
                        PO_blnErrFlg = True
                    End If

                    '--------------------
                    ' 員数
                    '--------------------
                Case "INSU"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("INSU") = CDec(PI_sImpCol.Trim)

                        '最大値判定
                        If CDec(PO_newRow("INSU")) > 9999999D Then
                            ' 員数 accepts -9999999 to 9999999, negatives included.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "員数が" & 9999999D & "を超えているため、取込できません。")
                            ' Example: "-5" is within both bounds and goes on to the decimal-place
                            ' check, since 員数 permits negatives.
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If
                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("INSU")) < (-9999999D) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "員数が" & -9999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("INSU").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("INSU") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "員数が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 数量単位名称
                    '--------------------
                Case "SUR_TANI_NM"
                    'タグデータ作成
                    PO_newRow("SUR_TANI_NM") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("SUR_TANI_NM"), 4, "L", False) = CStr(PO_newRow("SUR_TANI_NM")) Then

                    Else
                        ' 数量単位名称 is limited to 4 bytes and, like every detail column, is not added
                        ' to the key.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "数量単位名称が" & 4 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 重量
                    '--------------------
                Case "JUR"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("JUR") = CDec(PI_sImpCol.Trim)

                        '最大値判定
                        If CDec(PO_newRow("JUR")) > 9999999D Then
                            ' 重量 accepts -9999999 to 9999999.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "重量が" & 9999999D & "を超えているため、取込できません。")
                            ' Example: "-100" is within -9999999 to 9999999 and passes to the
                            ' decimal-place check.
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If
                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("JUR")) < (-9999999D) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "重量が" & -9999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("JUR").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("JUR") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "重量が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 単価
                    '--------------------
                Case "TANKA"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("TANKA") = CDec(PI_sImpCol.Trim)

                        '最大値判定
                        If CDec(PO_newRow("TANKA")) > 999999999D Then
                            ' 単価 accepts -999999999 to 999999999.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単価が" & 999999999D & "を超えているため、取込できません。")
                            ' Example: "1000000000" exceeds 999999999 by one and is reported.
                            ' "-999999999" passes the next test.
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If
                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("TANKA")) < (-999999999D) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単価が" & -999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("TANKA").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("TANKA") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単価が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' ○金額
                    '--------------------
                Case "KIN"
                    ' 金額 is taken from the cell as entered. No cross-check with 単価 or any quantity
                    ' happens in this function.
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("KIN") = CDec(PI_sImpCol.Trim)

                        '最大値判定
                        If CDec(PO_newRow("KIN")) > 9999999999D Then
                            ' 金額 accepts values from -999999999 up to 9999999999.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "金額が" & 9999999999D & "を超えているため、取込できません。")
                            ' Example: "5000000000" passes here, while "-1000000000" fails below.
                            ' The upper bound has ten nines and the lower bound only nine.
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If
                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("KIN")) < (-999999999D) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "金額が" & -999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("KIN").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("KIN") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "金額が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 内未払金
                    '--------------------
                Case "MIHA_KIN"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("MIHA_KIN") = CDec(PI_sImpCol.Trim)

                        '最大値判定
                        If CDec(PO_newRow("MIHA_KIN")) > 9999999999D Then
                            ' The bounds here are the same as for 金額: -999999999 up to 9999999999.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "金額が" & 9999999999D & "を超えているため、取込できません。")
                            ' The range messages name 金額, while the non-numeric message below
                            ' names 内未払金.
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If
                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("MIHA_KIN")) < (-999999999D) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "金額が" & -999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("MIHA_KIN").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("MIHA_KIN") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "内未払金が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 原単価
                    '--------------------
                Case "GENTANKA"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("GENTANKA") = CDec(PI_sImpCol.Trim)

                        '最大値判定
                        If CDec(PO_newRow("GENTANKA")) > 999999999D Then
                            ' 原単価 accepts -999999999 to 999999999.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原単価が" & 999999999D & "を超えているため、取込できません。")
                            ' 原単価 shares the ±999999999 range of 単価.
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If
                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("GENTANKA")) < (-999999999D) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原単価が" & -999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("GENTANKA").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("GENTANKA") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原単価が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 原価
                    '--------------------
                Case "GENKA"
                    If IsNumeric(PI_sImpCol) = True Then
                        'タグデータ作成
                        PO_newRow("GENKA") = CDec(PI_sImpCol.Trim)

                        '最大値判定
                        If CDec(PO_newRow("GENKA")) > 9999999999D Then
                            ' 原価 accepts values from -999999999 up to 9999999999.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原価が" & 9999999999D & "を超えているため、取込できません。")
                            ' 原価 uses the same uneven bounds as 金額: up to 9999999999 but down only
                            ' to -999999999.
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If
                        '最小値(負の値)かどうか
                        If CDec(PO_newRow("GENKA")) < (-999999999D) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原価が" & -999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            GoTo Label_NextLoop
                        End If

                        '小数点以下桁数チェック
                        intRetCD = CheckDecimalPointValue(PO_newRow("GENKA").ToString().Trim, PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            Select Case intRetCD
                                Case ERR_SYSTEM
                                    PO_blnErrFlg = True
                                    GoTo ExitFunction
                                Case Else
                                    PO_blnErrFlg = True
                                    GoTo Label_NextLoop
                            End Select
                        End If
                    ElseIf PI_sImpCol.Trim = "" Then
                        PO_newRow("GENKA") = 0
                    Else
                        '数値でない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原価が数値ではないため、インポートできません。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 明細用納期
                    '--------------------
                Case "MEI_NOUKI_YMD"
                    'タグデータ作成
                    PO_newRow("MEI_NOUKI_YMD") = PI_sImpCol.Trim

                    '
                    '--------------------
                    ' 備考（明細）
                    '--------------------
                Case "BIKOU"
                    'タグデータ作成
                    PO_newRow("BIKOU") = PI_sImpCol.Trim

                    '桁数チェック
                    Select Case m_taisyo
                        ' Nyk and Sha allow 20 bytes for 備考. Every other m_taisyo allows 40.
                        Case enmTaisyo.Nyk, enmTaisyo.Sha
                            ' Example: for Nyk a 30-byte 備考 is reported, while for Uri the same
                            ' value passes under the 40-byte limit.
                            If Com06_StrCut(PO_newRow("BIKOU"), 20, "L", False) <> CStr(PO_newRow("BIKOU")) Then
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "備考が" & 20 & "バイトを超えています。")
                                PO_blnErrFlg = True
                            End If
                        Case Else
                            If Com06_StrCut(PO_newRow("BIKOU"), 40, "L", False) <> CStr(PO_newRow("BIKOU")) Then
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "備考が" & 40 & "バイトを超えています。")
                                PO_blnErrFlg = True
                            End If

                    End Select

                    '
                    '--------------------
                    ' ﾐﾙｼｰﾄNo
                    '--------------------
                Case "MILL_NO"
                    'タグデータ作成
                    PO_newRow("MILL_NO") = PI_sImpCol.Trim

                    '桁数チェック
                    If Com06_StrCut(PO_newRow("MILL_NO"), 20, "L", False) = CStr(PO_newRow("MILL_NO")) Then

                    Else
                        ' The empty Then branch accepts values of up to 20 bytes. An overlong
                        ' ﾐﾙｼｰﾄNo is kept and only reported.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "ﾐﾙｼｰﾄNoが" & 20 & "バイトを超えています。")
                        PO_blnErrFlg = True
                    End If

                    '
                    '--------------------
                    ' 仕入先コード
                    '--------------------
                Case "MEI_SIRSK_CD"
                    'タグデータ作成
                    PO_newRow("MEI_SIRSK_CD") = PI_sImpCol.Trim
                    ' The detail 仕入先 is optional. Unlike the header code, it is cleared on every
                    ' failure of the list registration, including one that aborts the call.
                    If CStr(PO_newRow("MEI_SIRSK_CD")) <> "" Then

                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("MEI_SIRSK_CD"), PO_ImpErrLst, PI_Row, "仕入先", PO_ErrMsg)
                        ' A CheckCode failure only flags the row and keeps MEI_SIRSK_CD. Only the
                        ' list registration below clears it.
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("MEI_SIRSK_CD"), 14, "L", False) <> CStr(PO_newRow("MEI_SIRSK_CD")) Then
                            ' The message uses the same wording as the header 仕入先コード check, with
                            ' the same 14-byte limit.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "仕入先コードが" & 14 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' The detail 仕入先 registers in g_SirskLst and writes SirskLstIdx, the same
                        ' list and column as SIRSK_CD and SIHSK_CD.
                        intRetCD = AddToSirskLst(PO_newRow("MEI_SIRSK_CD"), g_SirskLst, intIdx, _
                                                    PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_newRow("MEI_SIRSK_CD") = ""
                                PO_blnErrFlg = True
                            Else
                                ' The code is cleared before leaving, so an aborted row never
                                ' keeps an unregistered code.
                                PO_newRow("MEI_SIRSK_CD") = ""
                                GoTo ExitFunction
                            End If
                        End If

                    End If
                    '名称検索結果取得
                    PO_newRow("SirskLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX
                    '
                    '
                    '--------------------
                    ' 得意先コード
                    '--------------------
                Case "MEI_TOKSK_CD"
                    'タグデータ作成
                    PO_newRow("MEI_TOKSK_CD") = PI_sImpCol.Trim
                    ' The detail 得意先 is optional and is cleared on any registration failure, as
                    ' with the detail 仕入先.
                    If CStr(PO_newRow("MEI_TOKSK_CD")) <> "" Then

                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("MEI_TOKSK_CD"), PO_ImpErrLst, PI_Row, "得意先", PO_ErrMsg)
                        ' CheckCode is given the label 得意先, the same label as for the header
                        ' 得意先コード.
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("MEI_TOKSK_CD"), 14, "L", False) <> CStr(PO_newRow("MEI_TOKSK_CD")) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先コードが" & 14 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' The detail 得意先 shares g_TokskLst and TokskLstIdx with the header 得意先 and
                        ' 請求先 codes.
                        intRetCD = AddToTokskLst(PO_newRow("MEI_TOKSK_CD"), g_TokskLst, intIdx, _
                                                    PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_newRow("MEI_TOKSK_CD") = ""
                                PO_blnErrFlg = True
                            Else
                                PO_newRow("MEI_TOKSK_CD") = ""
                                GoTo ExitFunction
                            End If
                        End If

                    End If
                    '名称検索結果取得
                    PO_newRow("TokskLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX
                    '
                    '--------------------
                    ' チェックマーク
                    '--------------------
                Case "CHECK_MK"
                    ' The Select compares the trimmed text, so " 1 " is accepted as "1".
                    Select Case PI_sImpCol.Trim
                        ' A blank cell defaults to 0 with no error. Invalid text is also reset to
                        ' 0 after it is reported, so the column only ever holds 0 or a listed
                        ' value.
                        Case ""
                            'デフォルトは0とする
                            PO_newRow("CHECK_MK") = 0
                        Case "0", "1"
                            ' The trimmed text, not the raw cell, is stored, so accepted values
                            ' carry no surrounding spaces.
                            PO_newRow("CHECK_MK") = PI_sImpCol.Trim
                        Case Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "チェックマークが不正です。")
                            ' Example: "2" is reported, and CHECK_MK becomes 0.
                            PO_newRow("CHECK_MK") = 0
                            PO_blnErrFlg = True
                    End Select

                    '
                    '--------------------
                    ' 切断区分
                    '--------------------
                Case "CUT_KBN"
                    ' Example: "3" adds 切断区分が不正です and stores 0, while "2" is stored as given.
                    Select Case PI_sImpCol.Trim
                        Case ""
                            PO_newRow("CUT_KBN") = 0
                        ' 切断区分 accepts three values, and blank or invalid input ends as 0.
                        Case "0", "1", "2"
                            PO_newRow("CUT_KBN") = PI_sImpCol.Trim
                        Case Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "切断区分が不正です。")
                            PO_newRow("CUT_KBN") = 0
                            PO_blnErrFlg = True
                    End Select

                    '
                    '--------------------
                    ' 直送区分
                    '--------------------
                Case "CHOKUSO_FL"
                    Select Case PI_sImpCol.Trim
                        Case ""
                            ' This follows the same rule as CHECK_MK: blank or invalid input ends
                            ' as 0.
                            PO_newRow("CHOKUSO_FL") = 0
                        Case "0", "1"
                            PO_newRow("CHOKUSO_FL") = PI_sImpCol.Trim
                        Case Else
                            ' Example: "Y" is reported, and CHOKUSO_FL is set to 0.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "直送区分が不正です。")
                            PO_newRow("CHOKUSO_FL") = 0
                            PO_blnErrFlg = True
                    End Select

                    '

                    '--------------------
                    ' 加工明細区分
                    '--------------------
                Case "KAKOU_MEI_FL"
                    ' The trimmed text is stored before the test, so an accepted "1" or blank
                    ' stays exactly as entered after trimming.
                    PO_newRow("KAKOU_MEI_FL") = PI_sImpCol.Trim

                    '
                    Select Case PO_newRow("KAKOU_MEI_FL").ToString
                        ' Blank is accepted and kept blank, not turned into 0. Invalid text is
                        ' cleared to blank.
                        Case "", "1"
                        ' NOP
                        Case Else
                            ' Example: "0" is not accepted here, unlike the other flag columns. It
                            ' is reported and replaced by a blank.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "加工明細区分が不正です。")
                            PO_newRow("KAKOU_MEI_FL") = ""
                            PO_blnErrFlg = True
                    End Select

                    '--------------------
                    ' 手形No.
                    '--------------------
                Case "TEG_NO"
                    'タグデータ作成
                    PO_newRow("TEG_NO") = PI_sImpCol.Trim
                    ' A blank 手形No skips both checks.
                    If PO_newRow("TEG_NO").ToString.Trim = "" Then
                        '何もしない
                    Else
                        '全体データチェック(6桁以下、数値以外)
                        intRetCD = CheckTegNo(PO_newRow("TEG_NO"), PO_ImpErrLst, PI_Row, "手形No", PO_ErrMsg)
                        ' CheckTegNo and the 10-byte check are independent, so one value can
                        ' report both.
                        If intRetCD = C_RET_NORMAL Then
                        Else
                            ' A CheckTegNo failure only flags the row. Any message for it comes
                            ' from that helper, which is given PO_ImpErrLst.
                            PO_blnErrFlg = True
                        End If

                        '全体データチェック(桁数)
                        If Com06_StrCut(PO_newRow("TEG_NO"), 10, "L", False) <> CStr(PO_newRow("TEG_NO")) Then
                            ' Example: an 11-byte 手形No is reported here, in addition to anything
                            ' CheckTegNo added.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "手形Noが" & 10 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                    End If


                    '--------------------
                    ' 振込日
                    '--------------------
                Case "FUR_YMD"
                    'タグデータ作成
                    PO_newRow("FUR_YMD") = PI_sImpCol.Trim

                    '--------------------
                    ' 手形期日
                    '--------------------
                Case "TEG_YMD"
                    ' 手形期日, 手形振込日 and 振込日 are stored as trimmed text, with no date check in this
                    ' function.
                    PO_newRow("TEG_YMD") = PI_sImpCol.Trim

                    '--------------------
                    ' 手形振込日
                    '--------------------
                Case "TEG_YMD_HEN"
                    ' No blank or format check applies, so an empty cell stores an empty string.
                    PO_newRow("TEG_YMD_HEN") = PI_sImpCol.Trim

                    '--------------------
                    ' 口座コード
                    '--------------------
                Case "KOZA_CD"
                    ' KOZA_CD is stored trimmed before any check, so a non-empty code stays in the
                    ' row unless the registration step clears it.
                    PO_newRow("KOZA_CD") = PI_sImpCol.Trim

                    ' 口座コード is optional, with a limit of 7 bytes. The code is cleared on any
                    ' registration failure, including one that aborts the call.
                    If CStr(PO_newRow("KOZA_CD")) <> "" Then

                        '全体データチェック
                        intRetCD = CheckCode(PO_newRow("KOZA_CD"), PO_ImpErrLst, PI_Row, "口座", PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            PO_blnErrFlg = True
                        End If

                        '桁数チェック
                        If Com06_StrCut(PO_newRow("KOZA_CD"), 7, "L", False) <> CStr(PO_newRow("KOZA_CD")) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "口座コードが" & 7 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' 口座 codes go to g_KozaLst, and the position goes to KozaLstIdx.
                        intRetCD = AddToKozaLst(PO_newRow("KOZA_CD"), g_KozaLst, intIdx, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If intRetCD <> C_RET_NORMAL Then
                            If intRetCD = ERR_OVERFLOW Then
                                PO_newRow("KOZA_CD") = ""
                                PO_blnErrFlg = True
                            Else
                                PO_newRow("KOZA_CD") = ""
                                GoTo ExitFunction
                            End If
                        End If

                    End If

                    '名称検索結果取得
                    PO_newRow("KozaLstIdx") = intIdx
                    intIdx = C_INT_NOTSET_INDEX

            End Select


' The numeric cases jump here with Label_NextLoop. It is the same label, because Visual Basic
' labels ignore case. Coming here after a row error skips the rest of that field's checks and
' still returns C_RET_NORMAL, since a bad cell is a row error and not a failure of the call.
LABEL_NEXTLOOP:

            ' This is the only line that sets the return to C_RET_NORMAL. Every GoTo ExitFunction
            ' and every caught exception keeps the ERR_SYSTEM set at the top. A caller must
            ' therefore treat any other return as a stop for the whole import and read PO_ErrMsg.
            ' Problems with the cell itself are reported only through PO_blnErrFlg and
            ' PO_ImpErrLst.
            ReadImportDataToNewRow = C_RET_NORMAL

        Catch ex As Exception

            ' Frame 0 of a stack trace taken here is this method itself. So the message carries
            ' this module's type and method name after the exception text.
            Dim frame As StackFrame = New StackTrace().GetFrame(0)

            ' This assignment overwrites any message a helper had already left in PO_ErrMsg. The
            ' return value stays ERR_SYSTEM.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                          frame.GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                          frame.GetMethod.Name

        End Try

' This is reached only by GoTo from inside the Try, which skips the success assignment, so the
' function returns ERR_SYSTEM. Whatever was already written to PO_newRow and PO_ImpErrLst before
' the jump stays there.
ExitFunction:


    End Function
End Module
