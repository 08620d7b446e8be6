' Rebuilds the in-memory record set m_MacNew from what the user entered on the form:
' ReadZaiControlsToStruct copies the stock entries in m_ZaiInfoLst into m_MacNew.StockLines, and
' ReadSpdToList reads the main spread, block by block, into m_MacNew.DetailLines. Each method
' clears its target list first and then rebuilds it completely, so calling it twice does not
' duplicate lines. For each line, each method chooses an EditAction (Add, Update2, Del or Skip) by
' comparing the line with the data captured before editing (m_MacOldZai or m_MacOld.DetailLines),
' so that data must be loaded before these run. Both methods return 0 on success and -255 on
' failure, with the reason in PO_ErrMsg.
Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "メンバー変数"

    '更新前後データ

    '1行読み込み時の在庫レコード処理用一覧 20130924 マルチ材料対応で追加
    '1行読み込み時の在庫レコード処理用 20130924 マルチ材料対応で追加
#End Region

#Region "実行結果（ENTER時）"

    ''' <summary>在庫画面の入力内容をgtypMacZai型へ戻す処理</summary>
    ''' <param name="PO_ErrMsg">（OUT)エラーメッセージ</param>
    ''' <returns>0:OK 0以外:（エラーコード)</returns>
    ''' <remarks>在庫マルチの複数行入力（最大５行）を想定して処理する必要が有る
    ''' フォーマットチェックはm_MacOldZaiを参照する事
    ''' 在庫レコード更新で使用するm_MacNew.StockLinesへは、m_MacNew.StockLinesをクリアしていれる事
    ''' 20130924 マルチ材料対応で追加</remarks>
    Private Function ReadZaiControlsToStruct(ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless the loop runs to the end, so any exception makes the caller
        ' see a failure.
        Dim rtn As Integer = -255

        Dim strZai As CLS_D65_Mac.gtypMacZai
        strZai = Nothing

        Try

            ' Cleared up front so the caller gets an empty message when the method succeeds.
            PO_ErrMsg = ""

            'm_MacNew中メモリ内明細をクリア
            m_MacNew.StockLines.Clear()

            ' MEI_SEQ and LINE_NO come from the position in m_ZaiInfoLst, not from stored values:
            ' the third entry always gets 3. An empty list leaves StockLines empty and still
            ' returns 0.
            For i As Integer = 0 To m_ZaiInfoLst.Count - 1
                ' Each entry is held in the _currentStockLine field while it is copied, and the
                ' field is left pointing at the last entry after the loop.
                _currentStockLine = m_ZaiInfoLst(i)

                '確定できる在庫マルチ情報をm_MacNewへ設定
                strZai.MEI_SEQ = i + 1
                strZai.GROUP_NO = _currentStockLine.GROUP_NO
                strZai.LINE_NO = i + 1
                strZai.LOT_RENBAN = _currentStockLine.LOT_RENBAN
                strZai.LOT_NO = _currentStockLine.LOT_NO
                strZai.HIN_CD = _currentStockLine.HIN_CD
                strZai.HIN_NM1 = _currentStockLine.HIN_NM1
                strZai.KIKAKU = _currentStockLine.KIKAKU
                strZai.SUNPOU_1 = _currentStockLine.SUNPOU_1
                strZai.SUNPOU_2 = _currentStockLine.SUNPOU_2
                strZai.SUNPOU_4 = _currentStockLine.SUNPOU_4
                strZai.INSU = _currentStockLine.INSU
                strZai.TANI_JUR = _currentStockLine.TANI_JUR
                strZai.JUR = _currentStockLine.JUR
                strZai.G_TANKA_KBN = _currentStockLine.G_TANKA_KBN
                strZai.GENTANKA = _currentStockLine.GENTANKA
                strZai.GENKA = _currentStockLine.GENKA
                strZai.BIKOU = _currentStockLine.BIKOU
                strZai.SOUKO_CD = _currentStockLine.SOUKO_CD
                strZai.Hin_GENKA_HOU = _currentStockLine.Hin_GENKA_HOU
                ' A line with an item code is Add by default and becomes Update2 when a pre-edit
                ' record has the same MEI_SEQ. For example, with old sequences 1 and 2 and three
                ' filled entries, entries 1 and 2 become Update2 and entry 3 becomes Add.
                If _currentStockLine.HIN_CD <> "" Then
                    '在庫マルチ明細情報
                    '新規・・・新規以外は見つかるはず！
                    strZai.KousinSiji = CLS_D65_Mac.EditAction.Add
                    '更新・・・既に在庫レコードが有る場合は更新！更新は呼出時レコード数と比較のため
                    For j As Integer = 0 To m_MacOldZai.Count - 1
                        ' The search does not stop at the first match, and a duplicate sequence in
                        ' m_MacOldZai gives the same result.
                        If strZai.MEI_SEQ = m_MacOldZai(j).MEI_SEQ Then
                            strZai.KousinSiji = CLS_D65_Mac.EditAction.Update2
                        End If
                    Next
                Else
                    'ヘッダー商品コードの入力クリアの場合は削除
                    strZai.KousinSiji = CLS_D65_Mac.EditAction.Skip
                    ' A line with a cleared item code is Skip unless a pre-edit record with that
                    ' sequence exists, in which case it becomes Del. For example, a cleared entry
                    ' 2 that existed before is deleted, while an empty entry 4 with no old record
                    ' is ignored.
                    For j As Integer = 0 To m_MacOldZai.Count - 1
                        '削除に追加で呼出時レコードが有る場合は削除
                        If strZai.MEI_SEQ = m_MacOldZai(j).MEI_SEQ Then
                            strZai.KousinSiji = CLS_D65_Mac.EditAction.Del
                        End If
                    Next
                End If

                '入力マン
                strZai.INPMAN = gstrInpMan

                '在庫レコードを登録
                m_MacNew.StockLines.Add(strZai)

            Next

            ' Reached only after every entry has been added to StockLines.
            rtn = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method itself, so the message names the class
            ' and method that caught the error, not where it was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & _
                     vbCrLf & st.GetMethod().Name
        End Try

        Return rtn

    End Function

    ''' <summary>スプレッドの表示内容をリストへセットする</summary>
    ''' <param name="PO_ErrMsg">（OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:（エラーコード)</returns>
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 on an exception, and also when a detail sequence cannot be found (see the
        ' Exit Try below).
        Dim rtn As Integer = -255

        ' Holds the detail sequence read from field 29 of the current block. A value of 0 marks a
        ' row added on screen.
        Dim intMoto_ZaiIdx As Integer
        Dim intZaiCNT As Integer

        Dim typMeisai As CLS_D65_Mac.gtypMacBd

        typMeisai = Nothing

        Try

            ' Cleared here so that a successful run reports no message.
            PO_ErrMsg = ""

            'm_MacNew中メモリ内明細をクリア
            m_MacNew.DetailLines.Clear()

            '使用しない行を除いた、有効行の終了行インデックスを設定します。(-1した後にさらに行数分減らす)
            intZaiCNT = spd1_Main.RowCount - 1

            ' Each record spans DanSuu spread rows. Fields are read at row i + Fld(n).Dan and
            ' column Fld(n).Retu. When rows may be added, the last block is left out. Example:
            ' RowCount 10, DanSuu 2 and RowAdd on gives intZaiCNT 7, and the loop then visits i =
            ' 0, 2, 4, 6 (four records, rows 8–9 skipped). With RowAdd off, intZaiCNT is 9 and the
            ' loop also reaches i = 8.
            If m_GamenKyoka.RowAdd Then

                '行追加可能区分を考慮して対象行を補正
                intZaiCNT = intZaiCNT - m_SpdInfo.DanSuu

            End If

            '各行の情報をgtypMacBd型にセットしていく
            For i As Integer = 0 To intZaiCNT - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu

                '明細SEQを取得
                intMoto_ZaiIdx = SpdComm.GetCellValue_Integer(spd1_Main, i + m_SpdInfo.Fld(29).Dan, m_SpdInfo.Fld(29).Retu)
                ' typMeisai is reused across blocks. A new row starts from Initialize(), so fields
                ' that are not read from the spread do not inherit the previous row's values.
                If intMoto_ZaiIdx = 0 Then
                    '在庫レコードの追加

                    '初期化
                    typMeisai.Initialize()

                Else
                    '在庫レコードの更新

                    '更新前の明細情報から対象データを取得
                    Dim irc As Integer = -1
                    ' Linear search of the pre-edit details by MEI_SEQ; the first match wins.
                    For k As Integer = 0 To m_MacOld.DetailLines.Count - 1

                        If m_MacOld.DetailLines(k).MEI_SEQ = intMoto_ZaiIdx Then
                            irc = k
                            Exit For
                        End If

                    Next

                    ' When no match is found, Exit Try skips rtn = 0 and the method returns -255.
                    ' DetailLines keeps the rows already added before the failing block.
                    If irc = -1 Then
                        '明細SEQをもとに検索したがリスト上に対象データが無かった場合
                        PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & vbCrLf & _
                                    "明細SEQ＝" & intMoto_ZaiIdx & "のデータが読み込み時のリスト内に見つかりません。"
                        Exit Try
                    End If

                    ' An existing row starts from its stored record, so fields not read from the
                    ' spread, such as Hin_KNG_HSU_FL used in rounding below, keep their saved
                    ' values.
                    typMeisai = m_MacOld.DetailLines(irc)

                End If

                '削除チェック
                typMeisai.DelChk = SpdComm.GetCellValue_Boolean(spd1_Main, i + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu)

                '行No
                Dim RowHead As FarPoint.Win.Spread.Cell = spd1_Main.RowHeader.Cells(i, 0)
                ' The header cell of the block's first row supplies the line number. A non-numeric
                ' header (for example, blank) gives 0.
                If IsNumeric(RowHead.Value) Then
                    typMeisai.LINE_NO = RowHead.Value
                Else
                    typMeisai.LINE_NO = 0
                End If
                RowHead = Nothing

                '電区コード
                typMeisai.DENKU_CD = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu)
                '電区略称
                typMeisai.DENKU_RM = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu)

                '電区コードのインデックスを取得
                FK07.FK07_GetDenkuIdx(m_DenkuMac, typMeisai.DENKU_CD)

                '群№
                typMeisai.GROUP_NO = SpdComm.GetCellValue_Integer(spd1_Main, i + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu)

                '品目コード
                typMeisai.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
                '寸法
                typMeisai.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu)
                typMeisai.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu)
                typMeisai.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu)
                '公差上下限
                typMeisai.KOUSA_1_P = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)
                typMeisai.KOUSA_1_N = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)
                typMeisai.KOUSA_2_P = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu)
                typMeisai.KOUSA_2_N = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu)
                typMeisai.KOUSA_4_P = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu)
                typMeisai.KOUSA_4_N = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu)
                '品名１
                typMeisai.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(6).Dan, m_SpdInfo.Fld(6).Retu)
                '規格
                typMeisai.KIKAKU = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
                '倉庫を使用する場合
                If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                    '倉庫コード
                    typMeisai.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu)
                    '倉庫略称
                    typMeisai.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu)
                End If
                'ロットNo
                typMeisai.LOT_NO = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu)
                'ロット連番
                Dim WkLotRen As String = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu)
                ' A lot serial that is not numeric, such as an empty cell, is stored as 0 instead
                ' of failing conversion.
                If IsNumeric(WkLotRen) Then
                    typMeisai.LOT_RENBAN = WkLotRen
                Else
                    typMeisai.LOT_RENBAN = 0
                End If

                '数量単位
                typMeisai.SUR_TANI_NM = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu)
                '入数
                typMeisai.INSU = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu)
                '重量
                typMeisai.JUR = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)
                '原単価区分
                typMeisai.G_TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu)
                '原単価
                typMeisai.GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu)
                '原価
                typMeisai.GENKA = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu)
                '備考
                typMeisai.BIKOU = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu)

                '実績データ№
                typMeisai.JDATA_NO = SpdComm.GetCellValue_Integer(spd1_Main, i + m_SpdInfo.Fld(49).Dan, m_SpdInfo.Fld(49).Retu)

                '受注№
                typMeisai.JYU_NO = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu)

                '明細SEQ（実績明細）
                typMeisai.JMEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, i + m_SpdInfo.Fld(50).Dan, m_SpdInfo.Fld(50).Retu)

                '行No（実績明細）
                typMeisai.JLINE_NO = SpdComm.GetCellValue_Integer(spd1_Main, i + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu)

                '単位重量
                typMeisai.TANI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(C_ZAIFIELD_COLS).Dan, m_SpdInfo.Fld(C_ZAIFIELD_COLS).Retu)
                '明細SEQ
                typMeisai.MEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, i + m_SpdInfo.Fld(29).Dan, m_SpdInfo.Fld(29).Retu)
                '事業所コード
                typMeisai.Hin_JIGYOU_CD = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu)
                'ロットフラグ
                typMeisai.Hin_LOT_FL = SpdComm.GetCellValue_Integer(spd1_Main, i + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu)
                '在庫操作
                typMeisai.Hin_ZAIKO_YOUHI = SpdComm.GetCellValue_Integer(spd1_Main, i + m_SpdInfo.Fld(32).Dan, m_SpdInfo.Fld(32).Retu)

                '球数量単価計算
                If typMeisai.G_TANKA_KBN = "K" Then

                    ' For price class "K", the per-quantity cost is GENKA / INSU and the
                    ' per-weight price is GENTANKA as entered. For example, GENKA 1000 and INSU 4
                    ' give 250. A zero INSU yields 0 instead of dividing by zero.
                    If typMeisai.INSU = 0 Then
                        typMeisai.SUR_GENTANKA = 0
                    Else
                        typMeisai.SUR_GENTANKA = typMeisai.GENKA / typMeisai.INSU
                    End If
                    ' Rounded by COM07_RoundDecimal with 8 and the line's Hin_KNG_HSU_FL as
                    ' arguments.
                    typMeisai.SUR_GENTANKA = CType(Com07.COM07_RoundDecimal(typMeisai.SUR_GENTANKA, 8, typMeisai.Hin_KNG_HSU_FL, False), Decimal)
                    typMeisai.JUR_GENTANKA = typMeisai.GENTANKA
                Else
                    ' In every other class, GENTANKA is the per-quantity price and the per-weight
                    ' price is derived as GENKA / JUR. For example, 1200 / 4.8 = 250. A zero
                    ' weight gives 0.
                    typMeisai.SUR_GENTANKA = typMeisai.GENTANKA
                    If typMeisai.JUR = 0 Then
                        typMeisai.JUR_GENTANKA = 0
                    Else
                        typMeisai.JUR_GENTANKA = typMeisai.GENKA / typMeisai.JUR
                    End If
                    typMeisai.JUR_GENTANKA = CType(Com07.COM07_RoundDecimal(typMeisai.JUR_GENTANKA, 8, typMeisai.Hin_KNG_HSU_FL, False), Decimal)

                End If
                '入力マン
                typMeisai.INPMAN = gstrInpMan
                'SEQ
                '此処を設定する必要は無いが念の為
                typMeisai.CNTER = -1

                '更新指示を設定
                If intMoto_ZaiIdx = 0 Then
                    '新規追加
                    If typMeisai.DelChk Then
                        '新規で行追加して、そのまま削除チェックONにしたら何もさせない
                        typMeisai.KousinSiji = CLS_D65_Mac.EditAction.Skip
                    Else
                        ' Decision for each row: a new row marked for deletion is Skip, so it is
                        ' never stored; any other new row is Add; an existing row marked for
                        ' deletion is Del; an existing row otherwise is Update2.
                        typMeisai.KousinSiji = CLS_D65_Mac.EditAction.Add
                    End If
                Else
                    If typMeisai.DelChk Then
                        typMeisai.KousinSiji = CLS_D65_Mac.EditAction.Del
                    Else
                        '更新
                        typMeisai.KousinSiji = CLS_D65_Mac.EditAction.Update2
                    End If
                End If


                '在庫レコードを追加
                m_MacNew.DetailLines.Add(typMeisai)

            Next

            ' Set only after every block has been read without a lookup failure or exception.
            rtn = 0

        Catch ex As Exception
            ' As in ReadZaiControlsToStruct, frame 0 names this method, so the message identifies
            ' the routine that was reading the spread.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & _
                     vbCrLf & st.GetMethod().Name
        End Try

        ' A caller should check for a non-zero result before using m_MacNew.DetailLines, since
        ' that list may then be partly filled.
        Return rtn

    End Function

#End Region

End Class
