' Decides, for one detail record of the main spread, which cells the user may edit, using values
' already in that record plus form-level state. It first reads the record's control values through
' the m_SpdInfo field map, where each Fld(n) gives a row offset (Dan) that is added to PI_FirstRow
' and a column (Retu), so one record can span several sheet rows. It then follows one of three
' paths: m_SirNew.DEN_NO equal to 999999999, a SirNo of zero, or any other SirNo. Within each
' path, CmpCd, HMNO, Hald and the FK01 switches set each cell's editability through
' SpdComm.SetCellState_Editable. Any error becomes a message box in the Finally block and is not
' raised to the caller.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region " スプレッド制御(明細)"

    ''' <summary>
    ''' スプレッドのセル状態制御
    ''' </summary>
    ''' <param name="PI_FirstRow">処理開始行</param>
    ''' <remarks></remarks>
    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)

        ' RtnMsg stays empty unless the Catch block fills it, and the Finally block shows a
        ' message only when it is non-empty, so a successful run shows nothing.
        Dim RtnMsg As String = ""

        ' Every cell update below runs inside this Try, so a failure part-way leaves the cells set
        ' so far in their new state and the rest unchanged; nothing is rolled back.
        Try

            '-------------------------------------------------------
            '項目取得(制御用)
            '-------------------------------------------------------
            Dim Hald As Integer                     'hald
            ' When DEN_NO is not 999999999, SirNo picks the path: zero takes the branch that
            ' depends on HMNO, and any other value takes the last branch.
            Dim SirNo As Integer                    'SirNo
            ' CmpCd is matched by exact string comparison in every Select Case below, so a value
            ' such as " 110" or "0110" matches none of the listed codes and falls to Case Else, or
            ' to no case where none exists.
            Dim CmpCd As String                     'ｺﾝﾊﾟﾆｰｺｰﾄﾞ
            ' ZaikoYouhi is only consulted for field 22, and only when FK01.gunyUSE_SOUKO equals
            ' Ari, because every test on it sits inside that switch.
            Dim ZaikoYouhi As FKDef.genmZaikoYouhi  '在庫有
            ' HMNO is only used in the SirNo = 0 path to tell a blank record from a filled one; it
            ' is trimmed before the test, so a value of spaces counts as blank.
            Dim HMNO As String                      'HMNO
            ' Tanaban is read from field 22, the same cell whose editability is set further down,
            ' so the value tested here is the one present before this method changes anything.
            Dim Tanaban As String                   '棚番
            ' A LotFl of LOT is one of the conditions that open field 24, and a LotFl of Normal
            ' can open field 22 on its own in the code-specific rules below.
            Dim LotFl As FKDef.genmLotFl            'LOTﾌﾗｸﾞ
            Dim Kubun As Integer                    '区分
            ' The five KnrKan integers are only ever used as one sum. The rules below treat a sum
            ' of zero as "no management change": for example 0+0+0+0+0 = 0 lets the dependent
            ' cells open, while 0+2+0+0+0 = 2 keeps them locked.
            Dim KnrKanGenZairyou As Integer         '管理変更元材料
            Dim KnrKanSakiZairyou As Integer        '管理変更先材料
            Dim KnrKanGenKouteiSIR As Integer       '管理変更元工程SIR
            Dim KnrKanSakiKouteiSIR As Integer      '管理変更先工程SIR
            Dim KnrKanKouteiNo As Integer           '管理変更工程No
            ' KnrKanKensa is read from field 28, which this method also locks or unlocks. In the
            ' SirNo = 0 path a True value keeps field 24 closed and blocks the Normal-lot route to
            ' field 22.
            Dim KnrKanKensa As Boolean              '管理変更検査

            ' Every read and write adds the field's Dan offset to PI_FirstRow, so PI_FirstRow must
            ' be the first sheet row of the record; passing any other row of the record moves all
            ' reads and writes onto the wrong rows.
            With m_SpdInfo

                'Hald
                Hald = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(40).Dan, .Fld(40).Retu)
                '区分
                Kubun = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(41).Dan, .Fld(41).Retu)
                'SirNo
                SirNo = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(43).Dan, .Fld(43).Retu)
                'CMP
                CmpCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu)
                'HSTK
                HMNO = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu)
                '在庫有ﾌﾗｸﾞ
                ZaikoYouhi = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(67).Dan, .Fld(67).Retu), FKDef.genmZaikoYouhi)
                '棚番
                Tanaban = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu)
                'LOTﾌﾗｸﾞ
                LotFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(69).Dan, .Fld(69).Retu), FKDef.genmLotFl)
                '管理変更元材料
                KnrKanGenZairyou = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(70).Dan, .Fld(70).Retu)
                '管理変更先材料
                KnrKanSakiZairyou = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(73).Dan, .Fld(73).Retu)
                '管理変更元工程SIR
                KnrKanGenKouteiSIR = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(74).Dan, .Fld(74).Retu)
                '管理変更先工程SIR
                KnrKanSakiKouteiSIR = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(71).Dan, .Fld(71).Retu)
                '管理変更工程No
                KnrKanKouteiNo = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(72).Dan, .Fld(72).Retu)
                '管理変更検査
                KnrKanKensa = SpdComm.GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu)

            End With

            '-------------------------------------------------------
            'セルロック
            '-------------------------------------------------------
            If m_SirNew.DEN_NO = 999999999 Then

                ' When DEN_NO equals 999999999, the row values read above are not consulted.
                ' Fields 5, 6, 32, 33 and 37 are opened, and every other field set here is locked,
                ' including field 2, which no other path touches.
                With m_SpdInfo

                    'データ削除
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False, Nothing)
                    ' These calls run in a straight line, and each field is set once in this path,
                    ' so their order does not change the final state.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, False, Nothing)
                    ' Fields 5 and 6 are opened in the middle of the locked run. Because no later
                    ' call in this path sets them again, they stay open.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, True, Nothing)
                    ' Field 22 is only changed when gunyUSE_SOUKO equals Ari; otherwise it keeps
                    ' whatever state it had before this call. The same guard is used for field 22
                    ' in every branch below.
                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, False, Nothing)
                    End If
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, False, Nothing)

                    ' Fields 19, 20, 21, 26, 27, 29 and 31 are locked here, while some of them
                    ' open in the other paths depending on CmpCd.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, False, Nothing)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, False, Nothing)
                    ' Fields 32 and 33 are the only fields in the 31–35 group that this path
                    ' opens.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, False, Nothing)

                    ' Field 37 has its Locked property cleared directly and is then also passed to
                    ' the helper. Every path repeats this pair for fields 37 and 28, so a change
                    ' to how these cells are opened should update both steps together.
                    spd1_Main.Cells(PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu).Locked = False
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, False, Nothing)

                    ' Field 28 gets the reverse pair: Locked is set to True directly, and the
                    ' helper is called with False.
                    spd1_Main.Cells(PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu).Locked = True
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, False, Nothing)

                End With

            Else

                ' A SirNo of zero leads to two sets of rules, chosen by whether HMNO is blank
                ' after trimming.
                If SirNo = 0 Then

                    With m_SpdInfo

                        ' Fields 33 and 37 are opened before the HMNO test, so they are editable
                        ' for both blank and filled records on this path.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, True, Nothing)

                        spd1_Main.Cells(PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, True, Nothing)

                        ' For a blank HMNO, only field 1 (conditionally) and either field 4 or
                        ' fields 5 and 6 can open; every other field set in this branch is locked.
                        If Trim(HMNO) = "" Then

                            ' Field 1 opens only when Hald is zero, gkinoSIR_USE_HTUNOMEISAI is
                            ' True and m_Target.HDATA_NO is non-zero. For example, Hald 0 with the
                            ' switch True but HDATA_NO 0 still leaves it locked, and any non-zero
                            ' Hald locks it.
                            If Hald = 0 Then

                                If FK01.gkinoSIR_USE_HTUNOMEISAI = True And m_Target.HDATA_NO <> 0 Then
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, True, Nothing)
                                Else
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False, Nothing)
                                End If

                            Else

                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False, Nothing)

                            End If

                            ' For the nine listed codes, field 4 opens and fields 5 and 6 lock.
                            ' Any other code, including an empty string, gets the opposite: field
                            ' 4 locked and fields 5 and 6 open.
                            Select Case CmpCd
                                Case "110", "120", "111", "121", "112", "122", "113", "123", "114"

                                    '部品
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, False, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, False, Nothing)

                                Case Else

                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, False, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, True, Nothing)
                            End Select

                            ' From here to the end of the blank-HMNO branch, every call passes
                            ' False, so fields 7–29, 31, 32, 34, 35, 38 and 39 all end locked
                            ' apart from those that are left untouched.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, False, Nothing)

                            'データ削除
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, False, Nothing)
                            ' Fields 7, 10, 13 and 16 are locked together with fields 8, 9, 11,
                            ' 12, 14, 15, 17 and 18, the same group the filled-HMNO branch may
                            ' reopen by code.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, False, Nothing)
                            If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, False, Nothing)
                            End If
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, False, Nothing)

                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, False, Nothing)

                            ' Field 32 is locked on blank records here even though the DEN_NO path
                            ' opens it, because each path sets its own value and ignores the
                            ' others.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, False, Nothing)

                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, False, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, False, Nothing)

                            ' Field 28 is locked by both the property and the helper, matching the
                            ' DEN_NO path.
                            spd1_Main.Cells(PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu).Locked = True
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, False, Nothing)

                        Else

                            'データ削除
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False, Nothing)

                            ' For a filled HMNO, field 1 locks, and a fixed set opens whatever the
                            ' code is: fields 5, 6, 19, 20, 21, 26, 27, 28, 29, 31, 32, 34, 38 and
                            ' 39.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, True, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, True, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, True, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, True, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, True, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, True, Nothing)

                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, True, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, True, Nothing)

                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, True, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, True, Nothing)

                            ' Field 35 only opens when gkinoSIR_USE_JYUNO is True. When it is
                            ' False, the call is skipped and field 35 keeps its earlier state
                            ' rather than being locked.
                            If FK01.gkinoSIR_USE_JYUNO = True Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, True, Nothing)
                            End If
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, True, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, True, Nothing)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, True, Nothing)

                            ' Field 28 is opened by the same two steps that field 37 uses, with
                            ' Locked cleared first and the helper called with True.
                            spd1_Main.Cells(PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu).Locked = False
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, True, Nothing)

                            ' Fields 3, 4, 7–18, 22 and 24 depend on the code here. There is no
                            ' Case Else, so for a code outside the listed ones these cells keep
                            ' their previous state.
                            Select Case CmpCd
                                Case "110", "120"
                                    ' For "110" and "120", fields 4, 7, 10, 13, 16 and 3 open only
                                    ' when the KnrKan sum is zero. Fields 8, 9, 11, 12, 14, 15, 17
                                    ' and 18 below open unconditionally.
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, (KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo) = 0, Nothing)

                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, (KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo) = 0, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, (KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo) = 0, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, (KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo) = 0, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, (KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo) = 0, Nothing)

                                    '2012/03/30 特殊対応
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, True, Nothing)
                                    ' These six fields and fields 17 and 18 open without any
                                    ' KnrKan check, unlike fields 4, 7, 10, 13 and 16 above.
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, True, Nothing)

                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, True, Nothing)

                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, (KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo) = 0, Nothing)
                                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                        ' Field 22 opens when either side of the Or holds. The
                                        ' first side needs ZaikoYouhi Need, a zero KnrKan sum and
                                        ' m_Target.KAKOU_FL equal to Sir; the second needs LotFl
                                        ' Normal with KnrKanKensa False. Example: LotFl Normal,
                                        ' KnrKanKensa False and a sum of 5 still open it through
                                        ' the second side.
                                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, ((ZaikoYouhi = FKDef.genmZaikoYouhi.Need) AndAlso KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo = 0 AndAlso m_Target.KAKOU_FL = FKDef.genmKakouFl.Sir) Or (LotFl = FKDef.genmLotFl.Normal AndAlso KnrKanKensa = False), Nothing)
                                    End If
                                    ' Field 24 needs all five conditions: LotFl LOT, a non-blank
                                    ' trimmed Tanaban, KAKOU_FL not equal to Kakou, a zero KnrKan
                                    ' sum and KnrKanKensa False. A Tanaban of "   " trims to empty
                                    ' and keeps the cell locked.
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, ((LotFl = FKDef.genmLotFl.LOT) AndAlso (Tanaban.Trim <> "") AndAlso (m_Target.KAKOU_FL <> FKDef.genmKakouFl.Kakou) AndAlso (KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo = 0) AndAlso Not KnrKanKensa), Nothing)

                                ' "111" and "121" open fields 3, 4 and 7–18 without looking at the
                                ' KnrKan sum; only fields 22 and 24 follow the same rules as "110"
                                ' and "120".
                                Case "111", "121"
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, True, Nothing)

                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, True, Nothing)

                                    '2012/03/30 特殊対応
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, True, Nothing)

                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, True, Nothing)
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, True, Nothing)

                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, True, Nothing)
                                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                        ' This field 22 rule is the same as for "110" and "120" on
                                        ' this path.
                                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, ((ZaikoYouhi = FKDef.genmZaikoYouhi.Need) AndAlso KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo = 0 AndAlso m_Target.KAKOU_FL = FKDef.genmKakouFl.Sir) Or (LotFl = FKDef.genmLotFl.Normal AndAlso KnrKanKensa = False), Nothing)
                                    End If
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, ((LotFl = FKDef.genmLotFl.LOT) AndAlso (Tanaban.Trim <> "") AndAlso (m_Target.KAKOU_FL <> FKDef.genmKakouFl.Kakou) AndAlso (KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo = 0) AndAlso Not KnrKanKensa), Nothing)

                                ' "112" and "122" leave fields 3, 4 and 7–18 as they were. They
                                ' open field 22 from the stock flag alone, with no KnrKan,
                                ' KAKOU_FL or lot test, and they lock field 24.
                                Case "112", "122"
                                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, ZaikoYouhi = FKDef.genmZaikoYouhi.Need, Nothing)
                                    End If
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, False, Nothing)

                                ' These three codes only lock field 22 (when the switch allows it)
                                ' and field 24, leaving fields 3, 4 and 7–18 untouched.
                                Case "113", "123", "114"
                                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, False, Nothing)
                                    End If
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, False, Nothing)
                            End Select

                        End If

                    End With

                Else

                    ' A non-zero SirNo takes this path. HMNO is not consulted here, and most of
                    ' the code-specific choice collapses into the Editable flag and the Select
                    ' below.
                    With m_SpdInfo

                        ' Editable is True for every CmpCd except "190". It controls fields 19,
                        ' 20, 21, 27, 29, 31, 32 and 38, so a "190" record locks those while the
                        ' remaining fields get fixed values.
                        Dim Editable As Boolean

                        ' On this path, field 1 opens when Hald is zero and
                        ' gkinoSIR_USE_HTUNOMEISAI is True. Unlike the SirNo = 0 path,
                        ' m_Target.HDATA_NO is not checked.
                        If Hald = 0 Then

                            If FK01.gkinoSIR_USE_HTUNOMEISAI = True Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, True, Nothing)
                            Else
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False, Nothing)
                            End If

                        Else

                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False, Nothing)

                        End If

                        Editable = CmpCd <> "190"

                        ' Fields 4 and 7–18 are always locked on this path, and fields 5 and 6 are
                        ' always open, whatever the code.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, True, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, True, Nothing)

                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, Editable, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, Editable, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, Editable, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, Editable, Nothing)
                        ' Fields 26, 33 and 34 open here even for "190", because they are passed
                        ' True rather than Editable.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, True, Nothing)

                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, Editable, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, Editable, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, True, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, True, Nothing)

                        ' The same gkinoSIR_USE_JYUNO rule as above applies: when the switch is
                        ' False, field 35 keeps its previous state.
                        If FK01.gkinoSIR_USE_JYUNO = True Then
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, True, Nothing)
                        End If

                        spd1_Main.Cells(PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, True, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, Editable, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, Editable, Nothing)
                        ' Field 39 is opened here, but the Case Else below locks it again. Since
                        ' the later call wins, any code outside the listed ones ends with field 39
                        ' locked.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, True, Nothing)

                        spd1_Main.Cells(PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, True, Nothing)

                        ' This Select only decides fields 3, 22 and 24, plus field 39 in Case
                        ' Else. Unlike the filled-HMNO branch it has a Case Else, so every code
                        ' gets fields 3 and 24 set.
                        Select Case CmpCd
                            Case "110", "120"
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, (KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo) = 0, Nothing)
                                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    ' Compared with the SirNo = 0 rule, the first side here also
                                    ' needs gunyUSE_RELAY_SOUKO_HENKO equal to Ari. The second
                                    ' side needs only LotFl Normal, and KnrKanKensa is not
                                    ' checked.
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, ((ZaikoYouhi = FKDef.genmZaikoYouhi.Need) AndAlso FK01.gunyUSE_RELAY_SOUKO_HENKO = FKDef.genmKyokaKbn.Ari AndAlso KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo = 0 AndAlso m_Target.KAKOU_FL = FKDef.genmKakouFl.Sir) Or (LotFl = FKDef.genmLotFl.Normal), Nothing)
                                End If
                                ' This is the same field 24 rule as in the SirNo = 0 path, except
                                ' that KnrKanKensa is not tested.
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, ((LotFl = FKDef.genmLotFl.LOT) AndAlso (Tanaban.Trim <> "") AndAlso (m_Target.KAKOU_FL <> FKDef.genmKakouFl.Kakou) AndAlso (KnrKanGenZairyou + KnrKanSakiZairyou + KnrKanGenKouteiSIR + KnrKanSakiKouteiSIR + KnrKanKouteiNo = 0)), Nothing)

                            Case "111", "121"
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, True, Nothing)
                                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    ' On this path, "111" and "121" open field 22 from the stock
                                    ' flag alone and lock field 24, which differs from the SirNo =
                                    ' 0 rules for the same codes.
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, ZaikoYouhi = FKDef.genmZaikoYouhi.Need, Nothing)
                                End If
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, False, Nothing)

                            Case "112", "122"
                                ' "112" and "122" lock field 3 here, while "111" and "121" open
                                ' it.
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, False, Nothing)
                                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, ZaikoYouhi = FKDef.genmZaikoYouhi.Need, Nothing)
                                End If
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, False, Nothing)

                            Case "113", "123", "114"
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, False, Nothing)
                                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, False, Nothing)
                                End If
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, False, Nothing)

                            ' Any code not listed, "190" included, locks fields 3, 24 and 39, and
                            ' also locks field 22 when the warehouse switch allows it.
                            Case Else
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, False, Nothing)
                                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, False, Nothing)
                                End If
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, False, Nothing)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, False, Nothing)
                        End Select

                    End With

                End If

            End If

        Catch ex As System.Exception

            ' GetFrame(0) of a new StackTrace is the current method, so the message names this
            ' class's type and SpdSetCellState_OneLine as the place where the error was caught.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The exception text comes first, then a blank line, then the type and method names on
            ' separate lines.
            RtnMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally

            'エラーメッセージ表示
            If RtnMsg <> "" Then

                ' The error is shown with C_GAMEN_NAME as the title and is not rethrown, so the
                ' caller carries on as if the call had succeeded, with the cells only partly
                ' updated.
                MessageBox.Show(RtnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

    End Sub

#End Region


End Class
