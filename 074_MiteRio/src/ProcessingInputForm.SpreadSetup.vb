' Prepares the detail grid of ProcessingInputForm: it registers named cell styles through SpdComm,
' builds a field table in m_SpdInfo that puts each FieldId on a column and one of two tiers, sets
' the form's shortcut keys, and then adjusts fields and labels from operating settings held in
' FK01. Every method returns 0 on success and -255 on failure, with the reason in PO_ErrMsg. That
' reason is either left by a helper or built from the caught exception and the current method's
' name. SetSpdInfo refers to styles only by name, so each name it stores has to be registered by
' SpdMakeNamedStyle. The two DispSetting methods read Dan and Retu from m_SpdInfo.Fld to find
' header cells, so they rely on SetSpdInfo having filled the table first.
Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    Private Function SetStaticCombo(ByRef PO_ErrMsg As String) As Integer
        ' The result starts at -255 and becomes 0 only as the last step of the Try block, so a
        ' caught exception leaves the caller with -255 and a message.
        SetStaticCombo = -255
        Try
            PO_ErrMsg = ""

            '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
            'スプレッド以外の固定コンボを設定。

            '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<

            SetStaticCombo = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method that creates it, so the message holds the
            ' exception text, a blank line, this class's type name and this method's name; every
            ' catch block in this class builds its message the same way.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine +
                sf.GetMethod().ReflectedType.ToString() + vbNewLine +
                sf.GetMethod().Name
        End Try
    End Function

    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer
        ' Each SpdComm call returns 0 on success. The first nonzero result leaves at once with
        ' -255, keeping whatever message the helper wrote into the ByRef PO_ErrMsg, and the styles
        ' after it are never registered.
        SpdMakeNamedStyle = -255
        Try
            PO_ErrMsg = ""

            ' These three locals are used only to build the SIR_SUR style further down.
            Dim LC_DECIMAL_INT As Integer
            Dim LC_DECIMAL_MIN As Decimal
            Dim LC_DECIMAL_MAX As Decimal

            With DetailSpread

                Dim LC_Rtn As Integer
                ' The checkbox style is centred both ways and is the style the DelChk field uses.
                LC_Rtn = SpdComm.AddNamedStyle_CheckBox(DetailSpread, C_STYLENAME_CHK, PO_ErrMsg, False,
                                                          FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If

                ' The three text styles differ only in horizontal alignment: left for TEXT, centre
                ' for TEXT_MID and right for TEXT_RIGHT. They pass 255 and True in the same
                ' places.
                LC_Rtn = SpdComm.AddNamedStyle_Text(DetailSpread, C_STYLENAME_TEXT, PO_ErrMsg, 255, True,
                                                        FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If

                LC_Rtn = SpdComm.AddNamedStyle_Text(DetailSpread, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True,
                                                        FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If

                LC_Rtn = SpdComm.AddNamedStyle_Text(DetailSpread, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True,
                                                        FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If

                ' The date style uses the LongDate format, centred.
                LC_Rtn = SpdComm.AddNamedStyle_DateTime(DetailSpread, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.LongDate, True,
                                                            FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If

                ' The arguments after the name match the bounds set on each style. KIN takes 0 for
                ' the third argument and the range -999999999 to 9999999999. KIN and INTEGER
                ' differ in the sixth argument and in the upper bound.
                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_KIN, 0, -999999999, 9999999999,
                                                True, PO_ErrMsg, True, True, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If

                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_INTEGER, 0, -999999999, 999999999,
                                                False, PO_ErrMsg, True, True, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If

                ' This style differs from INTEGER only in the eighth argument, False, and
                ' LeadingZero.No. JLINE_NO uses it.
                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999, 999999999,
                                                False, PO_ErrMsg, False, True, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If

                ' SUR and JUR read their third argument from FK01 settings instead of a fixed
                ' number and allow -9999999 to 9999999. INSU uses SUR and JUR uses JUR.
                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999,
                                                True, PO_ErrMsg, True, True, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If
                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999, 9999999,
                                                True, PO_ErrMsg, True, True, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If
                ' In each fixed case the third argument equals the decimal digits of the maximum:
                ' 6 with 999999.999999 here, 3 with 9.999 and 2 with 999999.99. The minimum of 0
                ' puts negative values outside this style's range.
                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_TANIJUR, 6, 0, 999999.999999,
                                                True, PO_ErrMsg, True, True, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If
                ' HIJYU and METUKE are used only by the hidden fields Kou_HIJYU and Hyo_METUKE.
                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_HIJYU, 6, 0, 9999.999999,
                                                True, PO_ErrMsg, True, True, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If
                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_METUKE, 3, 0, 9.999,
                                                True, PO_ErrMsg, True, True, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If
                ' SUNPOU_1, SUNPOU_2 and SUNPOU_4 use this style.
                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_SUNPOU, 2, 0, 999999.99,
                                                True, PO_ErrMsg, True, True, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If
                ' The tolerance fields KOUSA_1_P to KOUSA_4_N all use this style.
                ' Values in them are therefore limited to 0 to 9.999.
                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_KOUSA, 3, 0, 9.999,
                                                True, PO_ErrMsg, True, True, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If
                ' Like SUR and JUR, NAGASA takes its third argument from an FK01 setting.
                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_NAGASA, FK01.gKetaNAGASA_SYOSU_DISP, -9999999, 9999999,
                                                True, PO_ErrMsg, True, True, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If


                ' The combined style takes the larger of the SUR and JUR settings. SUR 2 and JUR 3
                ' give 3, and equal settings give SUR's value.
                LC_DECIMAL_INT = FK01.gKetaSUR_SYOSU_DISP
                If FK01.gKetaJUR_SYOSU_DISP > FK01.gKetaSUR_SYOSU_DISP Then LC_DECIMAL_INT = FK01.gKetaJUR_SYOSU_DISP
                ' The bounds are held as Decimal and converted with CDbl for the call.
                LC_DECIMAL_MIN = -9999999
                LC_DECIMAL_MAX = 9999999
                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_SIR_SUR, LC_DECIMAL_INT, CDbl(LC_DECIMAL_MIN), CDbl(LC_DECIMAL_MAX), True,
                                                            PO_ErrMsg, True, True, True,
                                                            FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)


                If LC_Rtn <> 0 Then
                    Exit Function
                End If


                ' TANKA serves GENTANKA and the four hidden unit-price fields, with decimals from
                ' FK01 and the range -999999999 to 999999999.
                LC_Rtn = SpdComm.AddNamedStyle_Currency(DetailSpread, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999,
                                                True, PO_ErrMsg, True, True, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
                If LC_Rtn <> 0 Then
                    Exit Function
                End If

            End With

            ' This is reached only when every registration above returned 0.
            SpdMakeNamedStyle = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine +
                sf.GetMethod().ReflectedType.ToString() + vbNewLine +
                sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' Builds the field table that places each field on a two-tier row: Retu is the column and Dan
    ''' the tier. It returns 0 when every FieldId from 0 to JMEI_SEQ has been set, and -255
    ''' with PO_ErrMsg otherwise.
    ''' </summary>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer
        SetSpdInfo = -255
        Try
            PO_ErrMsg = ""

            With m_SpdInfo
                ' DanSuu 2 matches the tiers 0 and 1 used below. The hidden-field loop wraps after
                ' tier 1 on its own and does not read DanSuu.
                .DanSuu = 2
                .ColCnt_Dsp = 0             '列数は、セットするData見て決まる
                .ColCnt_All = 0             '列数は、セットするData見て決まる
                ' The field counts come from FieldId's Count_Dsp and Count_All members. The column
                ' counts start at 0 and grow in the two loops.
                .FldCnt_Dsp = FieldId.Count_Dsp
                .FldCnt_All = FieldId.Count_All
                ' Fld is indexed directly by FieldId value. The array therefore has to reach
                ' JMEI_SEQ, the last hidden field.
                ReDim .Fld(.FldCnt_All - 1)

                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""

                Dim I As Integer
                I = 0
                Dim LC_RowCnt As Integer, LC_FldCnt As Integer

                ' The loop walks every FieldId value from 0 up to JLINE_NO and uses each value
                ' as the index into Fld. Every value in that range needs its own Case. A value
                ' left out stops the method through Case Else with -255, and the later fields stay
                ' unset.
                Do
                    With m_SpdInfo.Fld(I)
                        ' Each header field is reset and given defaults that a Case may override:
                        ' shown, not skipped, not editable on a new row. Only DENKU_RM, LOT_NO and
                        ' HIN_CD switch CanEditAsNewRow to True.
                        .Initialize()
                        .Nm = CType(I, FieldId).ToString
                        .IsDisp = True    'CanEditAsNewRowと同義
                        .IsSkip = False
                        .CanEditAsNewRow = False

                        Select Case I
                            'ここからヘッダ
                            '行数と列数を入れる
                            Case FieldId.DelChk
                                ' The check column sits at column 0 with RowSpan 2, so it fills
                                ' both tiers. It is skipped, and its new-row value False suits the
                                ' checkbox style.
                                .Retu = 0
                                .Dan = 0
                                .RowSpan = 2
                                .IsSkip = True
                                .CellStyleNm = C_STYLENAME_CHK
                                .ValueAsNewRow = False
                            ' ValueAsNewRow follows the style: "" for text styles, 0 for integer
                            ' styles and 0D for decimal styles.
                            Case FieldId.DENKU_RM
                                .Retu = 1
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                                .CanEditAsNewRow = True
                            Case FieldId.LOT_NO
                                .Retu = 2
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                                .CanEditAsNewRow = True
                            Case FieldId.LOT_RENBAN
                                .Retu = 2
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                                .ValueAsNewRow = ""
                            ' HIN_CD spans columns 3 and 4 on tier 0, and GNO sits under column 3
                            ' on tier 1.
                            Case FieldId.HIN_CD
                                .Retu = 3
                                .ColSpan = 2
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                                .CanEditAsNewRow = True
                            Case FieldId.GNO
                                .Retu = 3
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case FieldId.HIN_NM1
                                .Retu = 5
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case FieldId.KIKAKU
                                .Retu = 5
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            ' Each dimension spans two columns on tier 0, with its plus and minus
                            ' tolerances side by side beneath it. SUNPOU_1 covers columns 6 and 7,
                            ' with KOUSA_1_P at (6,1) and KOUSA_1_N at (7,1). SUNPOU_2 and
                            ' SUNPOU_4 repeat this at columns 8 and 10.
                            Case FieldId.SUNPOU_1
                                .Retu = 6
                                .ColSpan = 2
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_SUNPOU
                                .ValueAsNewRow = 0
                            Case FieldId.KOUSA_1_P
                                .Retu = 6
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case FieldId.KOUSA_1_N
                                .Retu = 7
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case FieldId.SUNPOU_2
                                .Retu = 8
                                .ColSpan = 2
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_SUNPOU
                                .ValueAsNewRow = 0
                            Case FieldId.KOUSA_2_P
                                .Retu = 8
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case FieldId.KOUSA_2_N
                                .Retu = 9
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case FieldId.SUNPOU_4
                                .Retu = 10
                                .ColSpan = 2
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_SUNPOU
                                .ValueAsNewRow = 0
                            Case FieldId.KOUSA_4_P
                                .Retu = 10
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case FieldId.KOUSA_4_N
                                .Retu = 11
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case FieldId.TANI_JUR
                                .Retu = 12
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TANIJUR
                                .ValueAsNewRow = 0D
                            ' Most of the remaining header fields stack in pairs, one field per
                            ' tier in the same column, such as SOUKO_CD over SOUKO_RM in column 13
                            ' and INSU over JUR in column 14.
                            Case FieldId.SOUKO_CD
                                .Retu = 13
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case FieldId.SOUKO_RM
                                .Retu = 13
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case FieldId.INSU
                                .Retu = 14
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_SUR
                                .ValueAsNewRow = 0D
                            Case FieldId.JUR
                                .Retu = 14
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_JUR
                                .ValueAsNewRow = 0D
                            Case FieldId.G_TANKA_KBN
                                .Retu = 15
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT_MID
                                .ValueAsNewRow = ""
                            Case FieldId.TANI_NM
                                .Retu = 15
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case FieldId.GENTANKA
                                .Retu = 16
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = 0D
                            Case FieldId.GENKA
                                .Retu = 16
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = 0D
                            Case FieldId.BIKOU
                                ' BIKOU and JYU_NO share column C_ZAIFIELD_COLS, and BIKOU spans
                                ' two columns. JLINE_NO is placed at the fixed column 18 on tier
                                ' 1.
                                .Retu = C_ZAIFIELD_COLS
                                .Dan = 0
                                .ColSpan = 2
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case FieldId.JYU_NO
                                .Retu = C_ZAIFIELD_COLS
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                                .ValueAsNewRow = ""
                            Case FieldId.JLINE_NO
                                .Retu = 18
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO
                                .ValueAsNewRow = 0
                            Case Else
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" + vbNewLine +
                                            "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                                Exit Function
                        End Select

                        ' ColCnt_Dsp and ColCnt_All end up as the largest Retu + ColSpan of any
                        ' header field. BIKOU at column 17 with ColSpan 2 gives at least
                        ' 19. ColCnt_All is kept equal here and is widened only by the hidden loop
                        ' below.
                        If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                            ' HIN_CD, for example, raises the count to 3 + 2 = 5 if nothing
                            ' earlier reached further.
                            m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                            m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                        End If
                    End With

                    I = I + 1
                Loop While I <= FieldId.JLINE_NO

                ' Hidden fields start in the first column after the displayed ones and fill two
                ' tiers per column. LC_RowCnt holds that column index despite its name.
                LC_RowCnt = m_SpdInfo.ColCnt_Dsp
                ' LC_FldCnt starts at -1, so the first pass turns it into tier 0.
                LC_FldCnt = -1
                ' The loop walks every value from MEI_SEQ to JMEI_SEQ. Any value in
                ' that range without a Case below ends the method with -255.
                I = FieldId.MEI_SEQ
                Do
                    LC_FldCnt = LC_FldCnt + 1
                    ' After tier 1 the tier wraps to 0 and the column moves one to the right. With
                    ' ColCnt_Dsp = N, five hidden values land at (N,0), (N,1), (N+1,0), (N+1,1)
                    ' and (N+2,0).
                    If LC_FldCnt > 1 Then
                        LC_FldCnt = 0
                        LC_RowCnt = LC_RowCnt + 1
                    End If

                    With m_SpdInfo.Fld(I)
                        ' Each hidden field starts not shown, skipped and not editable on a new
                        ' row. The Cases below set only the style and the new-row value.
                        .Initialize()
                        .Nm = CType(I, ProcessingInputForm.FieldId).ToString
                        .Retu = LC_RowCnt
                        .Dan = LC_FldCnt
                        .IsDisp = False    'カレント行への入力可で使用。隠し項目なので最初は""。カレント行登録時の内容が入る
                        .IsSkip = True
                        .CanEditAsNewRow = False

                        Select Case I
                            Case FieldId.MEI_SEQ
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case FieldId.DENKU_CD
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case FieldId.Hin_JIGYOU_CD
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case FieldId.Hin_ZAIKO_YOUHI
                                .CellStyleNm = C_STYLENAME_INTEGER
                                ' The flag fields start from FKDef enum members and use the
                                ' INTEGER style.
                                .ValueAsNewRow = FKDef.genmZaikoYouhi.NotNeed
                            Case FieldId.Hin_LOT_FL
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = FKDef.genmLotFl.Normal
                            Case FieldId.Hin_JUR_HSU_FL
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = FKDef.genmJurHsuFl.MarumeJis
                            Case FieldId.Kou_HIJYU
                                .CellStyleNm = C_STYLENAME_HIJYU
                                .ValueAsNewRow = 0D
                            Case FieldId.Hyo_METUKE
                                .CellStyleNm = C_STYLENAME_METUKE
                                .ValueAsNewRow = 0D
                            Case FieldId.Kei_JUR_KEI_FL
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = FKDef.genmJurKeiFl.NotNeed
                            Case FieldId.Hin_GENKA_HOU
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = FKDef.genmGenkaHou.StandardCost
                            Case FieldId.Hin_KNG_HSU_FL
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = FKDef.genmKngHsuFl.Down
                            ' The four unit-price fields use the TANKA style.
                            Case FieldId.SurGenTnk_Standard
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = 0D
                            Case FieldId.JurGenTnk_Standard
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = 0D
                            Case FieldId.SurZaikoTnk
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = 0D
                            Case FieldId.JurZaikoTnk
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = 0

                            Case FieldId.LotCutCnt
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case FieldId.LotUriCnt
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case FieldId.LotPrdCnt
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case FieldId.LotNskCnt
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case FieldId.LotMacCnt
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case FieldId.JDATA_NO
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case FieldId.JMEI_SEQ
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case Else
                                ' This message is the same one the header loop uses, and it leaves
                                ' the later hidden fields unset.
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" + vbNewLine +
                                            "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                                Exit Function
                        End Select

                        ' ColCnt_All becomes the last used column index plus one. A last hidden
                        ' field at column N+2 gives N+3.
                        If .Retu + 1 > m_SpdInfo.ColCnt_All Then m_SpdInfo.ColCnt_All = .Retu + 1

                    End With
                    I = I + 1
                Loop While I <= FieldId.JMEI_SEQ
            End With

            ' This is reached only when both loops passed through every value without hitting Case
            ' Else.
            SetSpdInfo = 0

        Catch ex As Exception
            ' An exception during either loop leaves m_SpdInfo partly rebuilt, with the column
            ' counts covering only the fields processed so far.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine +
                sf.GetMethod().ReflectedType.ToString() + vbNewLine +
                sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 画面ごとに異なるScutの設定
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' KeyNms stays empty here, so SetShortcuts receives a zero-length array of extra key
        ' names.
        Dim KeyNms As New List(Of String)          '他にキーサポート使用時に、画面で設定していたShortcutに加えたいキーがある場合

        SetShortcutsAll = -255
        Try
            PO_ErrMsg = ""

            KeyNms.Clear()

            ' The call passes the form, GcShortcut1, the key-name array and False.
            CtlDef.SetShortcuts(Me, GcShortcut1, KeyNms.ToArray, False)

            SetShortcutsAll = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine +
                sf.GetMethod().ReflectedType.ToString() + vbNewLine +
                sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 運用設定による画面表示内容指定
    ''' </summary>
    Private Function DispSetting_By_Unyou(ByRef PO_ErrMsg As String) As Integer
        DispSetting_By_Unyou = -255
        Try
            PO_ErrMsg = ""

            ' Any lot setting other than Need hides both lot fields. LOT_NO at (2,0) and
            ' LOT_RENBAN at (2,1) share column 2, so both header captions of that column become
            ' empty.
            If FK01.gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need Then
                With m_SpdInfo.Fld(FieldId.LOT_NO)
                    ' IsYuko is cleared only for these lot fields; the order-number fields in
                    ' DispSetting_By_DenpyoKinou keep theirs.
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    ' The header cell is addressed as (Dan, Retu), tier then column, taken from
                    ' m_SpdInfo. That makes this method depend on SetSpdInfo having placed the
                    ' field.
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
                With m_SpdInfo.Fld(FieldId.LOT_RENBAN)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If
            DispSetting_By_Unyou = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine +
                sf.GetMethod().ReflectedType.ToString() + vbNewLine +
                sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 伝票処理機能による画面表示内容指定
    ''' </summary>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        DispSetting_By_DenpyoKinou = -255
        Try
            PO_ErrMsg = ""

            With m_SpdInfo.Fld(FieldId.KIKAKU)
                ' KIKAKU sits at column 5 on tier 1, and its header caption is replaced with the
                ' title text from FK01.
                spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = FK01.gstrKIKAKU_TITLE
            End With

            ' The six order-related labels and controls are shown or hidden together, following
            ' the single FK01 flag.
            If FK01.gkinoMAC_USE_JYUNO Then
                lblJyuTitle.Visible = True
                OrderNoTextBox.Visible = True
                lblJyuNoukiTitle.Visible = True
                DeliveryDateLabel.Visible = True
                lblJyuTokskTitle.Visible = True
                CustomerNameLabel.Visible = True
            Else
                lblJyuTitle.Visible = False
                OrderNoTextBox.Visible = False
                lblJyuNoukiTitle.Visible = False
                DeliveryDateLabel.Visible = False
                lblJyuTokskTitle.Visible = False
                CustomerNameLabel.Visible = False
            End If

            ' With order numbers off, JYU_NO and JLINE_NO are also hidden and skipped, and
            ' their captions are blanked.
            If Not FK01.gkinoMAC_USE_JYUNO Then
                ' Only this branch changes grid fields. With the flag on, JYU_NO and JLINE_NO keep
                ' SetSpdInfo's settings of shown and not skipped.
                With m_SpdInfo.Fld(FieldId.JYU_NO)
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
                With m_SpdInfo.Fld(FieldId.JLINE_NO)
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            DispSetting_By_DenpyoKinou = 0
        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine +
                sf.GetMethod().ReflectedType.ToString() + vbNewLine +
                sf.GetMethod().Name
        End Try
    End Function
End Class
