' Copies the detail grid spd1_Main into the record list m_UriNew.Bd, one record per block of
' m_SpdInfo.DanSuu grid rows. Each field's cell is found as block start row plus
' m_SpdInfo.Fld(n).Dan, in column Fld(n).Retu. A block whose detail SEQ is non-zero starts from
' the matching record in m_UriOld.Bd; a block with SEQ 0 starts from an initialized record. After
' the cells are copied, tax-excluded cost unit prices are derived and an update instruction is
' set. m_UriOld, m_DenkuUri and m_Target must be loaded before the call; the result is 0 on
' success and -255 with PO_ErrMsg set otherwise.
Option Explicit On
Option Strict On

Imports FarPoint.Win.SpreadJ
Imports ZenmeRex.Excel
Imports FarPoint.Win
Imports GrapeCity.Win.Editors.ComboEditor

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '''============================================================================
    '''<summary>
    '''　処理名　： 画面から スプレッド→明細データへ取り込み</summary>
    '''<param name="PO_ErrMsg"></param>
    '''<returns>0=OK 0以外=NG</returns>
    '''<remarks></remarks>
    '''============================================================================
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer
        ' The result starts as -255, so every early Exit Function and every caught exception
        ' returns non-zero. Only the assignment after the loop returns 0.
        ReadSpdToList = -255
        Dim intBlock As Integer
        Dim Uri As CLS_D11_Uri.gtypUriBd
        ' This record is reused on each pass. It is reset by Initialize for new rows or replaced
        ' by an m_UriOld entry for existing ones before any field is filled.
        Uri = New CLS_D11_Uri.gtypUriBd

        Try
            ' The message is cleared before any work, so a caller that receives 0 also sees an
            ' empty message.
            PO_ErrMsg = ""

            'リストから内容を読み込み
            Call m_UriNew.Bd.Clear()

            Dim i As Integer
            Dim intBdSeq As Integer
            Dim intBdIdx As Integer
            Dim intDenkuIdx As Integer
            With m_SpdInfo

                Dim intEnd As Integer
                ' intEnd is the index of the last grid row to read.
                intEnd = spd1_Main.RowCount - 1
                ' When row adding is allowed, the last DanSuu rows are an empty entry block and
                ' are left out. Example: RowCount 12 and DanSuu 3 give intEnd 8, so the blocks
                ' start at rows 0, 3 and 6.
                If m_GamenKyoka.RowAdd = True Then
                    intEnd = intEnd - m_SpdInfo.DanSuu
                End If

                ' intBlock is the first grid row of the current block. The upper bound intEnd -
                ' DanSuu + 1 is the start of the last full block, so a partial block at the end is
                ' never read. If no full block exists, the bound is negative, the loop body never
                ' runs, and the empty list is returned with 0.
                For intBlock = 0 To (intEnd - m_SpdInfo.DanSuu + 1) Step m_SpdInfo.DanSuu

                    '明細SEQ
                    intBdSeq = SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(42).Dan, .Fld(42).Retu)
                    ' A detail SEQ of 0 marks a block added on screen that has no loaded record.
                    ' Any other value must match a record read earlier.
                    If intBdSeq = 0 Then
                        '追加行なので更新前データを作ってから、変更内容を反映
                        Uri.Initialize()
                    Else
                        '更新前データのINDEX
                        intBdIdx = -1
                        ' This is a linear search for the first m_UriOld.Bd entry with the same
                        ' MEI_SEQ. If SEQs repeat, only the earliest entry is used.
                        For i = 0 To m_UriOld.Bd.Count - 1
                            If m_UriOld.Bd(i).MEI_SEQ = intBdSeq Then
                                intBdIdx = i
                                Exit For
                            End If
                        Next
                        ' An unmatched SEQ stops the whole read with -255. Records already added
                        ' to m_UriNew.Bd stay in the list.
                        If intBdIdx = -1 Then
                            'エラー 更新前のデータに無い明細SEQです
                            PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & vbCrLf & _
                                        "明細SEQ＝" & CStr(intBdSeq) & "のデータが読み込み時のリスト内に見つかりません。"
                            Exit Function
                        End If
                        ' Starting from the loaded record keeps every field that the grid does not
                        ' supply, such as the warehouse codes when warehouses are off.
                        Uri = m_UriOld.Bd(intBdIdx)
                    End If

                    ' The delete checkbox is copied here and later decides between Skip/Add and
                    ' Del/Upd.
                    Uri.DelChk = SpdComm.GetCellValue_Boolean(spd1_Main, intBlock + .Fld(0).Dan, .Fld(0).Retu)

                    ' The line number comes from the row header of the block's first row, not from
                    ' a cell. A non-numeric header gives 0.
                    With spd1_Main.RowHeader.Cells(intBlock, 0)
                        If IsNumeric(.Value) Then
                            Uri.LINE_NO = CInt(.Value)
                        Else
                            Uri.LINE_NO = 0
                        End If
                    End With

                    Uri.JDATA_NO = SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(43).Dan, .Fld(43).Retu)
                    Uri.JYU_NO = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(2).Dan, .Fld(2).Retu)
                    Uri.CNTER_Jyu = SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(44).Dan, .Fld(44).Retu)
                    Uri.JMEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(45).Dan, .Fld(45).Retu)
                    Uri.JLINE_NO = SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(3).Dan, .Fld(3).Retu)
                    Uri.DENKU_CD = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(46).Dan, .Fld(46).Retu)
                    Uri.DENKU_RM = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(4).Dan, .Fld(4).Retu)
                    ' TANKA_UPD_FL is not a grid cell. It is copied from the m_DenkuUri entry
                    ' whose index FK07_GetDenkuIdx returns for the DENKU_CD just read.
                    intDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, Uri.DENKU_CD)
                    Uri.TANKA_UPD_FL = m_DenkuUri(intDenkuIdx).TANKA_UPD_FL

                    Uri.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(7).Dan, .Fld(7).Retu)
                    Uri.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(12).Dan, .Fld(12).Retu)
                    Uri.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(15).Dan, .Fld(15).Retu)
                    Uri.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(18).Dan, .Fld(18).Retu)
                    Uri.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(21).Dan, .Fld(21).Retu)
                    Uri.KOUSA_1_P = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(13).Dan, .Fld(13).Retu)
                    Uri.KOUSA_1_N = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(14).Dan, .Fld(14).Retu)
                    Uri.KOUSA_2_P = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(16).Dan, .Fld(16).Retu)
                    Uri.KOUSA_2_N = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(17).Dan, .Fld(17).Retu)
                    Uri.KOUSA_3_P = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(19).Dan, .Fld(19).Retu)
                    Uri.KOUSA_3_N = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(20).Dan, .Fld(20).Retu)
                    Uri.KOUSA_4_P = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(22).Dan, .Fld(22).Retu)
                    Uri.KOUSA_4_N = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(23).Dan, .Fld(23).Retu)
                    Uri.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(11).Dan, .Fld(11).Retu)
                    Uri.KIKAKU = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(8).Dan, .Fld(8).Retu)
                    ' The warehouse code and name are read only when the warehouse setting is Ari.
                    ' Otherwise they keep the loaded or initialized values.
                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        Uri.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(9).Dan, .Fld(9).Retu)
                        Uri.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(10).Dan, .Fld(10).Retu)
                    End If
                    Uri.LOT_NO = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(5).Dan, .Fld(5).Retu)
                    Dim strRenban As String = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(6).Dan, .Fld(6).Retu)
                    ' The lot serial cell is read as a string. Any non-numeric content, including
                    ' an empty cell, becomes 0 instead of failing the conversion.
                    If IsNumeric(strRenban) Then
                        Uri.LOT_RENBAN = CInt(strRenban)
                    Else
                        Uri.LOT_RENBAN = 0
                    End If
                    Uri.INSU = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(25).Dan, .Fld(25).Retu)
                    Uri.SUR_TANI_NM = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(29).Dan, .Fld(29).Retu)
                    Uri.JUR = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(26).Dan, .Fld(26).Retu)
                    Uri.URI_NAGASA = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(31).Dan, .Fld(31).Retu)
                    Uri.SUR = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(32).Dan, .Fld(32).Retu)
                    Uri.G_TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(27).Dan, .Fld(27).Retu)
                    Uri.GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(33).Dan, .Fld(33).Retu)
                    Uri.GENKA = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(34).Dan, .Fld(34).Retu)
                    Uri.TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(28).Dan, .Fld(28).Retu)
                    Uri.TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(35).Dan, .Fld(35).Retu)
                    Uri.KIN = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(36).Dan, .Fld(36).Retu)
                    Uri.BIKOU = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(37).Dan, .Fld(37).Retu)
                    Uri.SIRSK_CD = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(55).Dan, .Fld(55).Retu)
                    Uri.SIRSK_RM = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(38).Dan, .Fld(38).Retu)
                    'チェックマーク
                    If SpdComm.GetCellValue_Boolean(spd1_Main, intBlock + .Fld(39).Dan, .Fld(39).Retu) = True Then
                        Uri.CHECK_MK = 1
                    Else
                        Uri.CHECK_MK = 0
                    End If
                    If SpdComm.GetCellValue_Boolean(spd1_Main, intBlock + .Fld(30).Dan, .Fld(30).Retu) = True Then
                        Uri.CHOKUSO_FL = 1
                    Else
                        Uri.CHOKUSO_FL = 0
                    End If
                    Uri.HIN_SYU_CD = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(53).Dan, .Fld(53).Retu)
                    Uri.HIN_SYU_RM = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(40).Dan, .Fld(40).Retu)
                    ' Integer cell values are cast straight into the FKDef enumerations. The cast
                    ' does not check the value, so an integer outside the enum's members is stored
                    ' as it is.
                    Uri.HIN_SYU_BNR = CType(SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(54).Dan, .Fld(54).Retu), FKDef.genmHinSyuBnr)
                    Uri.CUT_KBN = CType(SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(1).Dan, .Fld(1).Retu), FKDef.genmCutTnkKbn)

                    Uri.TANI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(24).Dan, .Fld(24).Retu)

                    ' This reads the same cell as intBdSeq, so MEI_SEQ equals the SEQ used for the
                    ' lookup, and it is 0 for added rows.
                    Uri.MEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(42).Dan, .Fld(42).Retu)

                    Uri.KAZEI_CD = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(47).Dan, .Fld(47).Retu)
                    Uri.KAZEI_RM = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(41).Dan, .Fld(41).Retu)
                    Uri.ZEIRIT = SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(48).Dan, .Fld(48).Retu)
                    Uri.ZEIOFF = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(49).Dan, .Fld(49).Retu)
                    Uri.ZEI = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(50).Dan, .Fld(50).Retu)
                    ' IKKATUZEI is reset to 0 on every record, overwriting any loaded value.
                    Uri.IKKATUZEI = 0
                    Uri.GEN_ZEIOFF = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(51).Dan, .Fld(51).Retu)
                    Uri.GEN_ZEI = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(52).Dan, .Fld(52).Retu)

                    Uri.SyukkaCnt_Other = SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(57).Dan, .Fld(57).Retu)
                    Uri.SyukkaInsu_Other = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(58).Dan, .Fld(58).Retu)
                    Uri.SyukkaJur_Other = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(59).Dan, .Fld(59).Retu)
                    Uri.SyukkaNagasa_Other = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(60).Dan, .Fld(60).Retu)
                    Uri.SyukkaKin_Other = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(61).Dan, .Fld(61).Retu)
                    Uri.JyuInsu = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(62).Dan, .Fld(62).Retu)
                    Uri.JyuJur = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(63).Dan, .Fld(63).Retu)
                    Uri.JyuNagasa = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(64).Dan, .Fld(64).Retu)
                    Uri.JyuKin = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(65).Dan, .Fld(65).Retu)

                    Uri.Kou_HIJYU = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(81).Dan, .Fld(81).Retu)
                    Uri.Hyo_METUKE = SpdComm.GetCellValue_Decimal(spd1_Main, intBlock + .Fld(82).Dan, .Fld(82).Retu)
                    Uri.Hin_JIGYOU_CD = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(66).Dan, .Fld(66).Retu)
                    Uri.Hin_JUR_HSU_FL = CType(SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(78).Dan, .Fld(78).Retu), FKDef.genmJurHsuFl)
                    Uri.Hin_KOUSYU_CD = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(79).Dan, .Fld(79).Retu)
                    Uri.Hin_KEIJOU_CD = SpdComm.GetCellValue_String(spd1_Main, intBlock + .Fld(80).Dan, .Fld(80).Retu)
                    Uri.Hin_LOT_FL = CType(SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(77).Dan, .Fld(77).Retu), FKDef.genmLotFl)
                    Uri.Hin_ZAIKO_YOUHI = CType(SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(67).Dan, .Fld(67).Retu), FKDef.genmZaikoYouhi)
                    Uri.Hin_GENKA_HOU = CType(SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(68).Dan, .Fld(68).Retu), FKDef.genmGenkaHou)
                    Uri.Hin_SUR_KANRI_KBN = CType(SpdComm.GetCellValue_Integer(spd1_Main, intBlock + .Fld(69).Dan, .Fld(69).Retu), FKDef.genmSurKanriKbn)

                    '数量原単価
                    If Uri.G_TANKA_KBN = "K" Then
                        '税抜入力なのか税込入力なのか
                        If Uri.INSU = 0 Then
                            ' With INSU 0, the per-INSU price is set to 0 to avoid dividing by
                            ' zero.
                            Uri.SUR_GENTANKA_ZEIOFF = 0
                        Else
                            ' The tax-excluded cost total is spread over INSU. Example: GEN_ZEIOFF
                            ' 1000 and INSU 3 give 333.333…, which is then rounded by
                            ' COM07_RoundDecimal with 8 digits and mode UpDown.
                            Uri.SUR_GENTANKA_ZEIOFF = Uri.GEN_ZEIOFF / Uri.INSU
                        End If
                        Uri.SUR_GENTANKA_ZEIOFF = CDec(COM07_RoundDecimal(CDbl(Uri.SUR_GENTANKA_ZEIOFF), 8, Com07_RoundKbn.UpDown, False))
                        ' For kind "K", the per-JUR price comes from GEN_ZEIOFF / JUR when no unit
                        ' cost was entered, and is 0 when JUR is 0.
                        If Uri.GENTANKA = 0 Then
                            If Uri.JUR <> 0 Then
                                Uri.JUR_GENTANKA_ZEIOFF = Uri.GEN_ZEIOFF / Uri.JUR
                                Uri.JUR_GENTANKA_ZEIOFF = CDec(COM07_RoundDecimal(CDbl(Uri.JUR_GENTANKA_ZEIOFF), 8, Com07_RoundKbn.UpDown, False))
                            Else
                                Uri.JUR_GENTANKA_ZEIOFF = 0
                            End If
                        ElseIf m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                            Uri.JUR_GENTANKA_ZEIOFF = (Uri.GENTANKA * 100) / (100 + Uri.ZEIRIT)
                            Uri.JUR_GENTANKA_ZEIOFF = CDec(COM07_RoundDecimal(CDbl(Uri.JUR_GENTANKA_ZEIOFF), 8, Com07_RoundKbn.UpDown, False))
                        Else
                            ' Under any other tax handling, the entered unit cost is used as
                            ' already tax-excluded, with no rounding.
                            Uri.JUR_GENTANKA_ZEIOFF = Uri.GENTANKA
                        End If

                    Else
                        ' For kinds other than "K" the roles are swapped. The per-INSU price is
                        ' taken from the entered unit cost, or derived from GEN_ZEIOFF / INSU when
                        ' no unit cost was entered.
                        If Uri.GENTANKA = 0 Then
                            If Uri.INSU <> 0 Then
                                Uri.SUR_GENTANKA_ZEIOFF = Uri.GEN_ZEIOFF / Uri.INSU
                                Uri.SUR_GENTANKA_ZEIOFF = CDec(COM07_RoundDecimal(CDbl(Uri.SUR_GENTANKA_ZEIOFF), 8, Com07_RoundKbn.UpDown, False))
                            Else
                                Uri.SUR_GENTANKA_ZEIOFF = 0
                            End If
                        ElseIf m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                            ' This is the same tax removal as the "K" branch. Example: GENTANKA
                            ' 220 with ZEIRIT 10 gives 22000/110 = 200.
                            Uri.SUR_GENTANKA_ZEIOFF = (Uri.GENTANKA * 100) / (100 + Uri.ZEIRIT)
                            Uri.SUR_GENTANKA_ZEIOFF = CDec(COM07_RoundDecimal(CDbl(Uri.SUR_GENTANKA_ZEIOFF), 8, Com07_RoundKbn.UpDown, False))
                        Else
                            Uri.SUR_GENTANKA_ZEIOFF = Uri.GENTANKA
                        End If

                        ' In this branch the per-JUR price always comes from the cost total,
                        ' whatever GENTANKA holds, and a JUR of 0 yields 0.
                        If Uri.JUR = 0 Then
                            Uri.JUR_GENTANKA_ZEIOFF = 0
                        Else
                            Uri.JUR_GENTANKA_ZEIOFF = Uri.GEN_ZEIOFF / Uri.JUR
                        End If
                        ' Rounding is applied after both cases, so the zero case passes through it
                        ' too.
                        Uri.JUR_GENTANKA_ZEIOFF = CDec(COM07_RoundDecimal(CDbl(Uri.JUR_GENTANKA_ZEIOFF), 8, Com07_RoundKbn.UpDown, False))
                    End If

                    ' The input user is taken from the global setting on every record, replacing
                    ' the loaded value.
                    Uri.INPMAN = FK01.gstrInpMan
                    ' CNTER is set to -1 on every record, both added and existing.
                    Uri.CNTER = -1
                    ' The update instruction follows from SEQ and the delete check. SEQ 0 with
                    ' delete gives Skip, SEQ 0 without delete gives Add, a non-zero SEQ with
                    ' delete gives Del, and a non-zero SEQ without delete gives Upd.
                    If intBdSeq = 0 Then
                        If Uri.DelChk = True Then
                            Uri.KousinSiji = CLS_D11_Uri.enmKouSiji.Skip
                        Else
                            Uri.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                        End If
                    Else
                        If Uri.DelChk = True Then
                            Uri.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                        Else
                            Uri.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                        End If
                    End If
                    ' Records are appended in grid order, one per block, including blocks marked
                    ' Skip or Del.
                    m_UriNew.Bd.Add(Uri)
                Next
            End With
            ReadSpdToList = 0

        Catch ex As Exception
            ' A StackTrace created here has the current method at frame 0. The message therefore
            ' names this class and method after the exception text, and the result stays -255.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try
    End Function

End Class
