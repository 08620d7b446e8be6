' Rebuilds the detail list m_PrdNew.Bd from the grid spd1_Main, one record for each block of
' m_SpdInfo.DanSuu grid rows. In each block the sequence cell decides where the record starts:
' zero means a new blank record, and any other value means a copy of the matching record in
' m_PrdOld.Bd, which must already hold the loaded details. The grid-backed fields are then
' overwritten from the cells, and the optional groups are read only when their feature flags are
' set. Each record gets an update instruction from its sequence and delete checkbox. The function
' returns 0 on success, or -255 with PO_ErrMsg filled.
Option Strict Off
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

    '---------------------------------------------
    'スプレッドの内容を読み込む
    '---------------------------------------------
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer
        ' -255 stays as the result unless every block is read; both Exit Try and the Catch branch
        ' leave it in place.
        ReadSpdToList = -255
        Dim il As Integer           ' Loop Index
        Dim lWk_MeiSEQ As Integer

        Dim Hin As CLS_D61_Prd.gtypPrdBd

        Try
            PO_ErrMsg = ""
            ' The list is cleared first, so after a failure it holds only the blocks read before
            ' the failing one.
            m_PrdNew.Bd.Clear()
            Dim maxrow As Integer, zrow As Integer

            maxrow = spd1_Main.RowCount - 1

            ' When row adding is allowed, the last block is the blank entry block and is left out
            ' of the read.
            If m_GamenKyoka.RowAdd = True Then
                maxrow = maxrow - m_SpdInfo.DanSuu
            End If
            ' il is the first grid row of a block, .Fld(n).Dan is the row offset inside the block
            ' and .Fld(n).Retu is the column. Example: DanSuu=2 and RowCount=10 with RowAdd gives
            ' maxrow=7, so il runs 0,2,4,6 up to 7-2+1=6, and rows 8-9 are skipped.
            For il = 0 To maxrow - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu
                With m_SpdInfo
                    '２段目 -------------------------------------
                    lWk_MeiSEQ = SpdComm.GetCellValue_Integer(spd1_Main, il + .Fld(48).Dan, .Fld(48).Retu)
                    ' A zero sequence marks a detail with no loaded record, so Hin is initialized
                    ' instead of being looked up in m_PrdOld.Bd.
                    If lWk_MeiSEQ = 0 Then
                        Hin.Initialize()
                    Else
                        zrow = -1
                        Dim i As Integer
                        ' Linear search; the first record with an equal MEI_SEQ wins.
                        For i = 0 To m_PrdOld.Bd.Count - 1
                            If m_PrdOld.Bd(i).MEI_SEQ = lWk_MeiSEQ Then
                                zrow = i
                                Exit For
                            End If

                        Next

                        ' A non-zero sequence missing from the loaded list stops the whole read
                        ' with a message naming that sequence.
                        If zrow = -1 Then
                            PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & vbCrLf &
                                        "明細SEQ＝" & lWk_MeiSEQ & "のデータが読み込み時のリスト内に見つかりません。"
                            Exit Try
                        End If

                        ' Fields that the grid does not supply come from the loaded record.
                        Hin = m_PrdOld.Bd(zrow)
                    End If

                    Hin.DelChk = SpdComm.GetCellValue_Boolean(spd1_Main, il + .Fld(0).Dan, .Fld(0).Retu)

                    ' The line number is taken from the row header of the block's first row, and
                    ' non-numeric text becomes 0.
                    With spd1_Main.RowHeader.Cells(il, 0)
                        If IsNumeric(.Value) Then
                            Hin.LINE_NO = CInt(.Value)
                        Else
                            Hin.LINE_NO = 0
                        End If
                    End With

                    ' This group and the one at gkinoPRD_INPUT_NYU_ROW are read only when their
                    ' flags are on. Otherwise those fields keep their initialized or loaded
                    ' values.
                    If gkinoPRD_INPUT_KOU_ROW Then
                        Hin.K_SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(20).Dan, .Fld(20).Retu)
                        Hin.K_SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(21).Dan, .Fld(21).Retu)
                        Hin.K_SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(22).Dan, .Fld(22).Retu)
                        Hin.K_SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(23).Dan, .Fld(23).Retu)
                        ' Warehouse code and name are read only when warehouse use is enabled, for
                        ' this group and for the N and Z groups alike.
                        If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                            Hin.K_SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(18).Dan, .Fld(18).Retu)
                            Hin.K_SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(19).Dan, .Fld(19).Retu)
                        End If
                        Hin.K_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(25).Dan, .Fld(25).Retu)
                        Hin.K_TANI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(24).Dan, .Fld(24).Retu)
                        Hin.K_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(26).Dan, .Fld(26).Retu)
                        Hin.K_G_TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(27).Dan, .Fld(27).Retu)
                        Hin.K_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(28).Dan, .Fld(28).Retu)
                        Hin.K_KIN = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(29).Dan, .Fld(29).Retu)
                    End If

                    If gkinoPRD_INPUT_NYU_ROW Then
                        Hin.N_SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(32).Dan, .Fld(32).Retu)
                        Hin.N_SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(33).Dan, .Fld(33).Retu)
                        Hin.N_SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(34).Dan, .Fld(34).Retu)
                        Hin.N_SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(35).Dan, .Fld(35).Retu)
                        If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                            Hin.N_SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(30).Dan, .Fld(30).Retu)
                            Hin.N_SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(31).Dan, .Fld(31).Retu)
                        End If
                        Hin.N_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(37).Dan, .Fld(37).Retu)
                        Hin.N_TANI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(36).Dan, .Fld(36).Retu)
                        Hin.N_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(38).Dan, .Fld(38).Retu)
                        Hin.N_G_TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(39).Dan, .Fld(39).Retu)
                        Hin.N_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(40).Dan, .Fld(40).Retu)
                        Hin.N_KIN = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(41).Dan, .Fld(41).Retu)
                    End If

                    ' These fields are read for every block, whatever the flags are.
                    Hin.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(3).Dan, .Fld(3).Retu)
                    Hin.Z_SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(7).Dan, .Fld(7).Retu)
                    Hin.Z_SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(8).Dan, .Fld(8).Retu)
                    Hin.Z_SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(9).Dan, .Fld(9).Retu)
                    Hin.Z_SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(10).Dan, .Fld(10).Retu)
                    Hin.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(4).Dan, .Fld(4).Retu)
                    Hin.KIKAKU = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(42).Dan, .Fld(42).Retu)
                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        Hin.Z_SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(5).Dan, .Fld(5).Retu)
                        Hin.Z_SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(6).Dan, .Fld(6).Retu)
                    End If
                    Hin.LOT_NO = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(1).Dan, .Fld(1).Retu)
                    ' Lot serial is read as text and checked with IsNumeric, so that a blank cell
                    ' does not fail the conversion.
                    Dim strWk_LotRenban As String = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(2).Dan, .Fld(2).Retu)
                    If IsNumeric(strWk_LotRenban) Then
                        Hin.LOT_RENBAN = CInt(strWk_LotRenban)
                    Else
                        Hin.LOT_RENBAN = 0  '空または数値以外だった場合 0にする
                    End If

                    Hin.TANI_NM = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(45).Dan, .Fld(45).Retu)

                    Hin.K_KOUSEI_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(12).Dan, .Fld(12).Retu)
                    Hin.Z_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(13).Dan, .Fld(13).Retu)
                    Hin.Z_TANI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(11).Dan, .Fld(11).Retu)
                    Hin.Z_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(14).Dan, .Fld(14).Retu)
                    Hin.Z_G_TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(15).Dan, .Fld(15).Retu)
                    Hin.Z_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(16).Dan, .Fld(16).Retu)
                    Hin.Z_KIN = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(17).Dan, .Fld(17).Retu)
                    Hin.BIKOU = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(43).Dan, .Fld(43).Retu)
                    Hin.SIRSK_CD = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(51).Dan, .Fld(51).Retu)
                    Hin.SIRSK_RM = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(44).Dan, .Fld(44).Retu)

                    ' The checkbox state is stored as 1 or 0 in CHECK_MK.
                    If SpdComm.GetCellValue_Boolean(spd1_Main, il + .Fld(47).Dan, .Fld(47).Retu) = True Then
                        Hin.CHECK_MK = 1
                    Else
                        Hin.CHECK_MK = 0
                    End If

                    Hin.HIN_SYU_CD = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(49).Dan, .Fld(49).Retu)
                    Hin.HIN_SYU_RM = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(46).Dan, .Fld(46).Retu)
                    Hin.HIN_SYU_BNR = SpdComm.GetCellValue_Integer(spd1_Main, il + .Fld(50).Dan, .Fld(50).Retu)
                    ' This reads the same cell as lWk_MeiSEQ, so MEI_SEQ stays 0 for new rows.
                    Hin.MEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, il + .Fld(48).Dan, .Fld(48).Retu)
                    Hin.Kou_HIJYU = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(67).Dan, .Fld(67).Retu)   '2012.03.08
                    Hin.Hyo_METUKE = SpdComm.GetCellValue_Decimal(spd1_Main, il + .Fld(68).Dan, .Fld(68).Retu)   '2012.03.08
                    Hin.Hin_JIGYOU_CD = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(52).Dan, .Fld(52).Retu)

                    Hin.Hin_JUR_HSU_FL = SpdComm.GetCellValue_Integer(spd1_Main, il + .Fld(64).Dan, .Fld(64).Retu)
                    Hin.Hin_KOUSYU_CD = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(65).Dan, .Fld(65).Retu)
                    Hin.Hin_KEIJOU_CD = SpdComm.GetCellValue_String(spd1_Main, il + .Fld(66).Dan, .Fld(66).Retu)

                    'ロットNO使用フラグ
                    Hin.Hin_LOT_FL = SpdComm.GetCellValue_Integer(spd1_Main, il + .Fld(63).Dan, .Fld(63).Retu)

                    '在庫要否
                    Hin.Hin_ZAIKO_YOUHI = SpdComm.GetCellValue_Integer(spd1_Main, il + .Fld(53).Dan, .Fld(53).Retu)

                    '原価方法
                    Hin.Hin_GENKA_HOU = SpdComm.GetCellValue_Integer(spd1_Main, il + .Fld(54).Dan, .Fld(54).Retu)

                    '数量管理区分
                    Hin.Hin_SUR_KANRI_KBN = SpdComm.GetCellValue_Integer(spd1_Main, il + .Fld(55).Dan, .Fld(55).Retu)

                    ' Every record is stamped with the current input operator, and CNTER is set to
                    ' -1.
                    Hin.INPMAN = gstrInpMan
                    Hin.CNTER = -1
                    ' Zero sequence with delete ticked gives Skip and without it Add; a non-zero
                    ' sequence with delete ticked gives Del and without it Upd.
                    If lWk_MeiSEQ = 0 Then
                        If Hin.DelChk = True Then
                            Hin.KousinSiji = CLS_D61_Prd.enmKouSiji.Skip
                        Else
                            Hin.KousinSiji = CLS_D61_Prd.enmKouSiji.Add
                        End If
                    Else
                        If Hin.DelChk = True Then
                            Hin.KousinSiji = CLS_D61_Prd.enmKouSiji.Del
                        Else
                            Hin.KousinSiji = CLS_D61_Prd.enmKouSiji.Upd
                        End If
                    End If
                    ' Records are appended in grid order, one per block, including the Skip ones.
                    m_PrdNew.Bd.Add(Hin)
                End With

            Next
            ' This is reached only after every block has been added.
            ReadSpdToList = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message carries the exception text plus this class
            ' and method name; the result stays -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try

    End Function


End Class
