' Rebuilds the order detail list m_JyuNew.Bd from the grid spd1_Main, turning each block of
' m_SpdInfo.DanSuu grid rows into one detail record. A row whose detail SEQ is non-zero starts
' from the matching record in m_JyuOld.Bd, so fields the grid does not hold carry over, and
' m_JyuOld.Bd must already contain every SEQ shown in the grid. The grid values then overwrite
' that record, and its SEQ and delete checkbox decide whether it is added, updated, deleted or
' skipped. The function returns 0 on success, or -255 with a message in PO_ErrMsg on a missing SEQ
' or an exception.
Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "Spread→List"
    ''' <summary>
    ''' スプレッドの内容をリストに書き込む
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0=OK  -255=NG</returns>
    ''' <remarks></remarks>
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer

        ' The failure code is set first so that the early Exit Function and the Catch path both
        ' return -255. Only the assignment after the loop reports success.
        ReadSpdToList = -255

        Dim pP_Row As Integer
        Dim pP_RowMax As Integer        '読み込み対象の最終行
        Dim wStrDate As String          '納期
        Dim wLngSeq As Integer          '明細SEQ
        Dim pP_RowS As Integer          '元データのスプレッドに相当する行位置
        Dim wBd As New CLS_D06_Jyu.gtypJyuBd        '明細１行分

        Try

            PO_ErrMsg = ""

            ' The list is cleared first so that repeated calls do not append duplicates. If
            ' reading fails partway, the list holds only the details read before the failure.
            m_JyuNew.Bd.Clear()

            ' RowCount - 1 is the index of the last grid row.
            pP_RowMax = spd1_Main.RowCount - 1
            '空白行は対象外。
            If m_GamenKyoka.RowAdd Then
                ' When adding rows is allowed, the last DanSuu rows form the blank entry block, so
                ' they are dropped. For example, RowCount 10 with DanSuu 2 gives RowMax 9 - 2 = 7.
                pP_RowMax = pP_RowMax - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo

                ' pP_Row steps to the first row of each block, and the upper bound keeps a whole
                ' block inside RowMax. With RowMax 7 and DanSuu 2, the loop runs 0 to 6 step 2,
                ' reading rows 0, 2, 4 and 6 as four details. With an empty grid the bound is
                ' negative, the loop never runs, and the result is 0 with an empty list.
                For pP_Row = 0 To pP_RowMax - .DanSuu + 1 Step .DanSuu

                    '明細SEQの行は単数行
                    wLngSeq = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(41).Dan, .Fld(41).Retu)
                    '▼明細存在チェック
                    If wLngSeq = 0 Then
                        ' SEQ 0 marks a row entered on screen with no stored detail, so it starts
                        ' from an initialized record.
                        wBd.Initialize()
                    Else
                        '残っている明細SEQに該当する明細を探す
                        pP_RowS = -1
                        ' A linear search that stops at the first old detail with the same
                        ' JMEI_SEQ.
                        For Row As Integer = 0 To m_JyuOld.Bd.Count - 1
                            If m_JyuOld.Bd.Item(Row).JMEI_SEQ = wLngSeq Then
                                pP_RowS = Row
                                Exit For
                            End If
                        Next

                        '▼明細整合性チェック(リストには必ずある。なければシステムエラー）
                        If pP_RowS = -1 Then
                            ' A SEQ that is shown in the grid but missing from the old list is
                            ' treated as an inconsistency. The function stops here, returns -255,
                            ' and leaves m_JyuNew.Bd partly built.
                            PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & vbNewLine & _
                                        "明細SEQ＝" & wLngSeq & "のデータが読み込み時のリスト内に見つかりません。"
                            Exit Function
                        End If
                        ' Starting from the old record keeps every field that this method does not
                        ' read from the grid, such as JMEI_SEQ.
                        wBd = m_JyuOld.Bd.Item(pP_RowS)
                    End If

                    '削除チェック
                    wBd.DelChk = GetCellValue_Boolean(spd1_Main, pP_Row + .Fld(0).Dan, .Fld(0).Retu)

                    '行ヘッダー
                    With spd1_Main.RowHeader.Cells(pP_Row, 0)
                        ' The row header of the block's first row gives the line number. A
                        ' non-numeric header, such as a blank one, yields 0.
                        If IsNumeric(.Value) Then
                            wBd.LINE_NO = .Value
                        Else
                            wBd.LINE_NO = 0
                        End If
                    End With

                    '管理項目
                    wBd.MDATA_NO = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(42).Dan, .Fld(42).Retu)
                    ' Like every field here, the cell is located by adding the field's row offset
                    ' Dan to the block's first row and using its column Retu. For example, a block
                    ' starting at row 4 with Dan 1 reads row 5.
                    wBd.MIT_NO = GetCellValue_String(spd1_Main, pP_Row + .Fld(43).Dan, .Fld(43).Retu)
                    wBd.MMEI_SEQ_for_JyuSumiFlUpd = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(44).Dan, .Fld(44).Retu)
                    wBd.DENKU_CD = GetCellValue_String(spd1_Main, pP_Row + .Fld(47).Dan, .Fld(47).Retu)
                    wBd.DENKU_RM = GetCellValue_String(spd1_Main, pP_Row + .Fld(2).Dan, .Fld(2).Retu)
                    wBd.SYUKKA_FL = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(58).Dan, .Fld(58).Retu)     '出荷フラグ

                    '商品
                    wBd.HIN_CD = GetCellValue_String(spd1_Main, pP_Row + .Fld(4).Dan, .Fld(4).Retu)

                    wBd.SUNPOU_1 = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(7).Dan, .Fld(7).Retu)
                    wBd.SUNPOU_2 = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(10).Dan, .Fld(10).Retu)
                    wBd.SUNPOU_3 = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(13).Dan, .Fld(13).Retu)
                    wBd.SUNPOU_4 = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(16).Dan, .Fld(16).Retu)

                    wBd.KOUSA_1_P = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(8).Dan, .Fld(8).Retu)
                    wBd.KOUSA_1_N = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(9).Dan, .Fld(9).Retu)
                    wBd.KOUSA_2_P = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(11).Dan, .Fld(11).Retu)
                    wBd.KOUSA_2_N = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(12).Dan, .Fld(12).Retu)
                    wBd.KOUSA_3_P = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(14).Dan, .Fld(14).Retu)
                    wBd.KOUSA_3_N = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(15).Dan, .Fld(15).Retu)
                    wBd.KOUSA_4_P = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(17).Dan, .Fld(17).Retu)
                    wBd.KOUSA_4_N = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(18).Dan, .Fld(18).Retu)

                    wBd.HIN_NM1 = GetCellValue_String(spd1_Main, pP_Row + .Fld(5).Dan, .Fld(5).Retu)
                    wBd.KIKAKU = GetCellValue_String(spd1_Main, pP_Row + .Fld(6).Dan, .Fld(6).Retu)

                    '倉庫
                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        ' The warehouse cells are read only when warehouse use is enabled.
                        ' Otherwise SOUKO_CD and SOUKO_RM keep the initialized or old-record
                        ' values.
                        wBd.SOUKO_CD = GetCellValue_String(spd1_Main, pP_Row + .Fld(22).Dan, .Fld(22).Retu)
                        wBd.SOUKO_RM = GetCellValue_String(spd1_Main, pP_Row + .Fld(23).Dan, .Fld(23).Retu)
                    End If
                    '納期（明細） 有効時のみ
                    If gkinoJYU_USE_NOUKIMEISAI Then

                        ' The line delivery date is read only when per-line delivery dates are
                        ' enabled. Otherwise NOUKI_YMD keeps the initialized or old-record value.
                        wStrDate = GetCellValue_Date(spd1_Main, pP_Row + .Fld(24).Dan, .Fld(24).Retu)
                        wBd.NOUKI_YMD = wStrDate

                    End If
                    '数量関連
                    wBd.INSU = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(20).Dan, .Fld(20).Retu)
                    wBd.SUR_TANI_NM = GetCellValue_String(spd1_Main, pP_Row + .Fld(28).Dan, .Fld(28).Retu)
                    wBd.JUR = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(21).Dan, .Fld(21).Retu)
                    wBd.JYU_NAGASA = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(30).Dan, .Fld(30).Retu)
                    wBd.SUR = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(31).Dan, .Fld(31).Retu)

                    '単価関連
                    wBd.G_TANKA_KBN = GetCellValue_String(spd1_Main, pP_Row + .Fld(26).Dan, .Fld(26).Retu)
                    wBd.GENTANKA = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(32).Dan, .Fld(32).Retu)
                    wBd.GENKA = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(33).Dan, .Fld(33).Retu)
                    wBd.TANKA_KBN = GetCellValue_String(spd1_Main, pP_Row + .Fld(27).Dan, .Fld(27).Retu)
                    wBd.TANKA = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(34).Dan, .Fld(34).Retu)
                    wBd.KIN = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(35).Dan, .Fld(35).Retu)
                    wBd.BIKOU = GetCellValue_String(spd1_Main, pP_Row + .Fld(36).Dan, .Fld(36).Retu)

                    '仕入先
                    wBd.SIRSK_CD = GetCellValue_String(spd1_Main, pP_Row + .Fld(56).Dan, .Fld(56).Retu)
                    wBd.SIRSK_RM = GetCellValue_String(spd1_Main, pP_Row + .Fld(37).Dan, .Fld(37).Retu)

                    If GetCellValue_Boolean(spd1_Main, pP_Row + .Fld(38).Dan, .Fld(38).Retu) Then
                        ' The checkbox cell is stored as the integer flag 1 or 0 rather than as a
                        ' Boolean.
                        wBd.CHECK_MK = 1
                    Else
                        wBd.CHECK_MK = 0
                    End If
                    If GetCellValue_Boolean(spd1_Main, pP_Row + .Fld(29).Dan, .Fld(29).Retu) Then
                        ' The same checkbox-to-1/0 mapping is used for CHOKUSO_FL.
                        wBd.CHOKUSO_FL = 1
                    Else
                        wBd.CHOKUSO_FL = 0
                    End If
                    '品種
                    wBd.HIN_SYU_CD = GetCellValue_String(spd1_Main, pP_Row + .Fld(54).Dan, .Fld(54).Retu)
                    wBd.HIN_SYU_RM = GetCellValue_String(spd1_Main, pP_Row + .Fld(39).Dan, .Fld(39).Retu)
                    wBd.HIN_SYU_BNR = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(55).Dan, .Fld(55).Retu)
                    wBd.CUT_KBN = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(1).Dan, .Fld(1).Retu)

                    wBd.TANI_JUR = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(19).Dan, .Fld(19).Retu)
                    wBd.KAZEI_CD = GetCellValue_String(spd1_Main, pP_Row + .Fld(48).Dan, .Fld(48).Retu)
                    wBd.KAZEI_RM = GetCellValue_String(spd1_Main, pP_Row + .Fld(40).Dan, .Fld(40).Retu)
                    wBd.ZEIRIT = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(49).Dan, .Fld(49).Retu)
                    wBd.ZEIOFF = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(50).Dan, .Fld(50).Retu)
                    wBd.ZEI = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(51).Dan, .Fld(51).Retu)
                    '一括税率関連は階層１－２だけ操作で　ここでは触らない
                    wBd.IKKATUZEI = 0
                    ' The fields after the fixed IKKATUZEI assignment are read from the grid as
                    ' usual.
                    wBd.GEN_ZEIOFF = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(52).Dan, .Fld(52).Retu)
                    wBd.GEN_ZEI = GetCellValue_Decimal(spd1_Main, pP_Row + .Fld(53).Dan, .Fld(53).Retu)

                    wBd.SyukkaCnt = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(59).Dan, .Fld(59).Retu)
                    ' YUKO_ZAIKO_LISTINDEX is taken from a grid cell like the other values, so it
                    ' reflects whatever the grid row holds at the time of reading.
                    wBd.YUKO_ZAIKO_LISTINDEX = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(71).Dan, .Fld(71).Retu)

                    '商品
                    wBd.Hin_JIGYOU_CD = GetCellValue_String(spd1_Main, pP_Row + .Fld(60).Dan, .Fld(60).Retu)
                    wBd.Hin_JUR_HSU_FL = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(70).Dan, .Fld(70).Retu)
                    wBd.Hin_KOUSYU_CD = GetCellValue_String(spd1_Main, pP_Row + .Fld(72).Dan, .Fld(72).Retu)
                    wBd.Hin_KEIJOU_CD = GetCellValue_String(spd1_Main, pP_Row + .Fld(73).Dan, .Fld(73).Retu)
                    wBd.Hin_LOT_FL = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(69).Dan, .Fld(69).Retu)
                    wBd.Hin_ZAIKO_YOUHI = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(61).Dan, .Fld(61).Retu)
                    wBd.Hin_GENKA_HOU = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(62).Dan, .Fld(62).Retu)
                    wBd.Hin_SUR_KANRI_KBN = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(63).Dan, .Fld(63).Retu)
                    wBd.Hin_KNG_HSU_FL = GetCellValue_Integer(spd1_Main, pP_Row + .Fld(64).Dan, .Fld(64).Retu)

                    ' Every row, including unchanged ones, is stamped with the current input user
                    ' from gstrInpMan.
                    wBd.INPMAN = gstrInpMan
                    ' CNTER is set to -1 on every row, which overrides any value carried over from
                    ' the old record.
                    wBd.CNTER = -1
                    ' The update instruction comes from two inputs. SEQ 0 and deleted gives Skip,
                    ' since nothing was stored. SEQ 0 and kept gives Add. An existing SEQ that is
                    ' deleted gives Del, and an existing SEQ that is kept gives Upd.
                    If wLngSeq = 0 Then
                        If wBd.DelChk Then
                            wBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Skip
                        Else
                            wBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Add
                        End If
                    Else
                        If wBd.DelChk Then
                            wBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del
                        Else
                            wBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Upd
                        End If
                    End If
                    ' Details are appended in grid block order, so list order follows screen
                    ' order.
                    m_JyuNew.Bd.Add(wBd)

                Next

            End With

            ReadSpdToList = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message ends with this
            ' form's type and method name after the exception text. The return value stays -255.
            Dim st = New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        End Try

    End Function
#End Region

End Class
