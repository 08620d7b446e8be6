' Prepares the form's input controls and its multi-row grid before use. SpdMakeNamedStyle
' registers the named cell styles on spd1, and SetSpdInfo refers to those same style names when it
' fills m_SpdInfo with each field's column, row, span, style and new-row default. Each record uses
' four grid rows: 48 displayed fields take columns 0 through 17, and 22 hidden fields are packed
' into the columns after them. SetNrmCtlProperty sets lengths, formats and ranges on the header
' text boxes, and SetShortcutsAll registers shortcuts. The functions return 0 on success or -255
' with a message in PO_ErrMsg.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.SpreadJp
Imports GrapeCity.Win.Editors


Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001


    ''' <summary>
    ''' Registers every named style that SetSpdInfo assigns, plus a few more, one SpdComm call at a
    ''' time. The first call that returns nonzero ends the sequence. The function then returns -255
    ''' and keeps whatever message that helper wrote into PO_ErrMsg, and no later style is
    ''' registered.
    ''' </summary>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "SpdMakeNamedStyle"

        ' Starts as failure so that every Exit Try and every exception returns -255. Only a run
        ' that reaches the end of the Try block sets 0.
        SpdMakeNamedStyle = -255

        ' Exit Try jumps straight to End Try and skips the success assignment below. A failed
        ' helper call is therefore reported through the return value, not as an exception.
        Try

            '** 処理 **

            PO_ErrMsg = ""

            ' The check box style is centred both ways. SetSpdInfo uses it for DelChk and
            ' CHECK_MK.
            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try

            ' The three text styles pass the same arguments and differ only in horizontal
            ' alignment: left, centre and right.
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then Exit Try

            If SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate, True, _
                                              CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try

            ' Amounts have no decimal places and accept -999,999,999 to 9,999,999,999. Apart from
            ' the range, the boolean right after the maximum is True here but False for the two
            ' integer styles below.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0, -999999999.0, 9999999999.0, True, PO_ErrMsg, True, True, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Try

            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, -999999999.0, 999999999.0, False, PO_ErrMsg, True, True, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Try
            ' This style differs from C_STYLENAME_INTEGER only in the first boolean after
            ' PO_ErrMsg (False here) and in LeadingZero.Yes.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999.0, 999999999.0, False, PO_ErrMsg, False, True, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then Exit Try
            ' Quantity, weight, length and unit price take their decimal places from the
            ' gKeta…_SYOSU_DISP globals. txtInsu and txtJur in SetNrmCtlProperty read the same
            ' globals, so the grid and the header boxes show the same number of decimals.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_NAGASA, gKetaNAGASA_SYOSU_DISP, -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Try
            ' Dimension allows 2 decimals from 0 to 999,999.99, the same range set on txtSunpou_1
            ' to txtSunpou_4. The fixed-precision styles that follow work the same way: HIJYU
            ' allows 6 decimals up to 9,999.999999, METUKE 3 decimals up to 9.999, and TANIJUR 6
            ' decimals up to 999,999.999999, which matches txtTaniJur.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUNPOU, 2, 0.0, 999999.99, True, PO_ErrMsg, True, True, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_HIJYU, 6, 0.0, 9999.999999, True, PO_ErrMsg, True, True, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_METUKE, 3, 0.0, 9.999, True, PO_ErrMsg, True, True, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANIJUR, 6, 0.0, 999999.999999, True, PO_ErrMsg, True, True, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0, True, PO_ErrMsg, True, True, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Try

            '** 戻り値 **

            SpdMakeNamedStyle = 0

        Catch ex As Exception

            '** エラー処理 **

            Dim T_STACK As New System.Diagnostics.StackTrace
            ' The StackTrace is built inside the handler, so frame 0 is this method itself. The
            ' message therefore names this function and its class, not the place deeper in the
            ' call where the exception arose.
            Dim CRR_FRAME As System.Diagnostics.StackFrame = T_STACK.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        CRR_FRAME.GetMethod.ReflectedType.ToString & vbNewLine & _
                        CRR_FRAME.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' Configures the header input boxes. It has no error return and no handler, so any exception
    ''' raised while setting a property goes to the caller.
    ''' </summary>
    Private Sub SetNrmCtlProperty()

        ' The order-number box copies its Format and ImeMode from the shared
        ' gusrEditerCharSet_DenNo setting and allows at most 9 characters.
        With txtJyuNo
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With

        ' The product-code box copies the master-code character set and allows up to 20
        ' characters.
        With txtKanseihinCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 20
        End With

        With txtDenYmd
            ' All four date boxes get the same accepted range, 1901/01/01 through 2999/12/31,
            ' given as strings.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtYoteiYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtStartYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtEndYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        ' Only the maximum length is set on the two 4-character code boxes. Their format and IME
        ' mode stay as they were.
        With txtTanCd
            .MaxLength = 4
        End With
        With txtSoukoCd
            .MaxLength = 4
        End With

        ' The four dimension boxes get identical settings. The maximum 999999.99 has six digits
        ' before the point and two after, which lines up with the 6 and 2 passed to SetInputFields
        ' and the 2 passed to SetDisplayFields.
        With txtSunpou_1
            .orgMaxValue = 999999.99D
            .orgMinValue = 0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou_2
            .orgMaxValue = 999999.99D
            .orgMinValue = 0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou_3
            .orgMaxValue = 999999.99D
            .orgMinValue = 0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
        End With

        With txtSunpou_4
            .orgMaxValue = 999999.99D
            .orgMinValue = 0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
        End With

        ' The maximum of 9999999 has seven digits, matching the 7 passed to SetInputFields. The
        ' decimal places come from gKetaSUR_SYOSU_DISP, the same setting used by the grid's
        ' quantity style.
        With txtInsu
            .orgMinValue = 0D
            .orgMaxValue = 9999999D
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
        End With

        ' This box allows six digits before the point and six after, matching the range 0 to
        ' 999999.999999 and the grid style C_STYLENAME_TANIJUR.
        With txtTaniJur
            .orgMaxValue = 999999.999999D
            .orgMinValue = 0D
            .SetDisplayFields(6, ",")
            .SetInputFields(6, 6, "")
        End With

        ' The weight box follows the same pattern as txtInsu, but its decimal places come from
        ' gKetaJUR_SYOSU_DISP.
        With txtJur
            .orgMinValue = 0D
            .orgMaxValue = 9999999D
            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
        End With

        ' The lot number keeps the master-code Format but sets ImeMode to Disable itself instead
        ' of copying it. It also forbids spaces and is limited to 12 characters.
        With txtLotNo
            .MaxLength = 12
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .AllowSpace = AllowSpace.None
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = ImeMode.Disable
        End With

        ' Each group is passed to InitChildCtrlAllowDrop in its own call, once for grpKey and once
        ' for grpHd.
        Call InitChildCtrlAllowDrop(New Control() {grpKey})
        Call InitChildCtrlAllowDrop(New Control() {grpHd})

    End Sub

    ''' <summary>
    ''' Fills m_SpdInfo, the description of the grid's fields. Each Fld entry is indexed by its
    ''' fldId value and receives a name, a column (Retu), a row within the record (Dan), spans, a
    ''' style name, a new-row value and flags. The column counts are grown as fields are placed. Any
    ''' field value without a matching case aborts the build and returns -255.
    ''' </summary>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "SetSpdFldInfo"

        ' Stays -255 unless both loops finish. A Case Else exit or an exception keeps the failure
        ' value.
        SetSpdInfo = -255

        Try

            '** セット **

            PO_ErrMsg = ""

            '括り出し
            With m_SpdInfo

                ' DanSuu is 4 because Dan values 0 to 3 are used below. Both column counts start
                ' at 0 and are raised field by field.
                .DanSuu = 4
                .ColCnt_Dsp = 0
                .ColCnt_All = 0

                ' 48 is the number of cases in the displayed loop and 22 the number in the hidden
                ' loop, which add up to 70. Adding a fldId member to either range means raising
                ' these counts as well, because Fld is sized from FldCnt_All.
                .FldCnt_Dsp = 48
                .FldCnt_All = 70

                ' Fld is sized 0 to 69 and indexed directly by fldId value. A member value of 70
                ' or more would throw inside the Try and return -255.
                ReDim .Fld(.FldCnt_All - 1)

                ' Cells with no field assigned, such as rows 1 and 2 of columns 1, 2 and 10, are
                ' shown with the left-aligned text style and an empty string.
                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""

            End With

            '列項目属性

            Dim I As Integer = 0

            ' Places the displayed fields on the four-row grid. Related Z_, K_ and N_ fields share
            ' one column and take rows 0, 1 and 2, while row 3 holds the single fields. For
            ' example, Z_SUNPOU_2, K_SUNPOU_2 and N_SUNPOU_2 sit at column 6 in rows 0, 1 and 2.
            For I = 0 To fldId.CHECK_MK ' 行ヘッダー部項目


                With m_SpdInfo.Fld(I)
                    .Initialize()

                    ' The field name is the enum member's name, so renaming a fldId member also
                    ' changes the Nm stored here.
                    .Nm = CType(I, fldId).ToString
                    .IsDisp = True
                    .IsSkip = False
                    ' New rows are locked by default. Only LOT_NO, HIN_CD, BIKOU
                    ' and CHECK_MK turn editing back on.
                    .CanEditAsNewRow = False

                    Select Case I

                        ' The delete check box takes column 0 in all four rows through RowSpan 4,
                        ' and the cursor skips it.
                        Case fldId.DelChk
                            .Retu = 0
                            .Dan = 0
                            .RowSpan = 4
                            .IsSkip = True
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False

                        Case fldId.LOT_NO
                            .Retu = 1
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True

                        ' Column 1 has LOT_NO in row 0 and LOT_RENBAN in row 3. Column 2 likewise
                        ' has HIN_CD in row 0 and KIKAKU in row 3.
                        Case fldId.LOT_RENBAN
                            .Retu = 1
                            .Dan = 3
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            .ValueAsNewRow = ""

                        Case fldId.HIN_CD
                            .Retu = 2
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True

                        ' Row 3 of columns 3 and 4 is free, because the warehouse code and name
                        ' fields there use only rows 0 to 2. HIN_NM1 spans both of those cells.
                        Case fldId.HIN_NM1
                            .Retu = 3
                            .Dan = 3
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.KIKAKU
                            .Retu = 2
                            .Dan = 3
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.Z_SOUKO_CD
                            .Retu = 3
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.K_SOUKO_CD
                            .Retu = 3
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.N_SOUKO_CD
                            .Retu = 3
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.Z_SOUKO_RM
                            .Retu = 4
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.K_SOUKO_RM
                            .Retu = 4
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.N_SOUKO_RM
                            .Retu = 4
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.Z_SUNPOU_1
                            .Retu = 5
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.K_SUNPOU_1
                            .Retu = 5
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.N_SUNPOU_1
                            .Retu = 5
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.Z_SUNPOU_2
                            .Retu = 6
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.K_SUNPOU_2
                            .Retu = 6
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.N_SUNPOU_2
                            .Retu = 6
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.Z_SUNPOU_3
                            .Retu = 7
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.K_SUNPOU_3
                            .Retu = 7
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.N_SUNPOU_3
                            .Retu = 7
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.Z_SUNPOU_4
                            .Retu = 8
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.K_SUNPOU_4
                            .Retu = 8
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.N_SUNPOU_4
                            .Retu = 8
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.Z_TANI_JUR
                            .Retu = 9
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TANIJUR
                            .ValueAsNewRow = 0D

                        Case fldId.K_TANI_JUR
                            .Retu = 9
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANIJUR
                            .ValueAsNewRow = 0D

                        Case fldId.N_TANI_JUR
                            .Retu = 9
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_TANIJUR
                            .ValueAsNewRow = 0D

                        ' Column 10 has a field only in row 0. Rows 1 and 2 there get no field,
                        ' and row 3 starts TANI_NM, which spans columns 10–11.
                        Case fldId.K_KOUSEI_INSU
                            .Retu = 10
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        Case fldId.Z_INSU
                            .Retu = 11
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        Case fldId.K_INSU
                            .Retu = 11
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        Case fldId.N_INSU
                            .Retu = 11
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        ' The three weight fields span columns 12–14 in rows 0–2. Row 3 of those
                        ' columns holds HIN_SYU_RM (12) and CHECK_MK (14).
                        Case fldId.Z_JUR
                            .Retu = 12
                            .Dan = 0
                            .ColSpan = 3
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0D

                        Case fldId.K_JUR
                            .Retu = 12
                            .Dan = 1
                            .ColSpan = 3
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0D

                        Case fldId.N_JUR
                            .Retu = 12
                            .Dan = 2
                            .ColSpan = 3
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0D

                        ' The G_TANKA_KBN fields are centred text. The other numeric columns, 16
                        ' and 17, use the price and amount styles.
                        Case fldId.Z_G_TANKA_KBN
                            .Retu = 15
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        Case fldId.K_G_TANKA_KBN
                            .Retu = 15
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        Case fldId.N_G_TANKA_KBN
                            .Retu = 15
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        Case fldId.Z_TANKA
                            .Retu = 16
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D

                        Case fldId.K_TANKA
                            .Retu = 16
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D

                        Case fldId.N_TANKA
                            .Retu = 16
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D

                        Case fldId.Z_KIN
                            .Retu = 17
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D

                        Case fldId.K_KIN
                            .Retu = 17
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D

                        Case fldId.N_KIN
                            .Retu = 17
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D

                        Case fldId.BIKOU
                            .Retu = 5
                            .Dan = 3
                            ' The row-3 field at column 5 covers columns 5–6 when gunyUSE_SUNPOU_3
                            ' is Ari, otherwise columns 5–7. SIRSK_RM starts at column 8, so
                            ' even the wider span ends just before it.
                            If gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Ari Then
                                .ColSpan = 2
                            Else
                                .ColSpan = 3
                            End If

                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True

                        ' The field starts at column 8 and spans 2, so it covers columns 8 and 9
                        ' of row 3 and ends just before TANI_NM at column 10.
                        Case fldId.SIRSK_RM
                            .Retu = 8
                            .Dan = 3
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.TANI_NM
                            .Retu = 10
                            .Dan = 3
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.HIN_SYU_RM
                            .Retu = 12
                            .Dan = 3
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        ' The check mark is the last displayed field and sits at column 14 of row
                        ' 3, below the wide weight cells.
                        Case fldId.CHECK_MK
                            .Retu = 14
                            .Dan = 3
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                            .CanEditAsNewRow = True


                        ' Any value from 0 to CHECK_MK without its own case stops the layout here.
                        ' The function then returns -255 with this message, so a fldId member
                        ' added in this range needs a matching case.
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ " & THIS_FUNCTION_NAME & "）" & vbNewLine & _
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Try

                    End Select

                    '列数再設定
                    If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                        m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                    End If

                End With

            Next


            ' 部品納期一覧
            Dim cntRetu As Integer = m_SpdInfo.ColCnt_Dsp
            Dim cntDan As Integer = -1
            ' Hidden delivery-detail fields are stacked four to a column, starting at the first
            ' column past the displayed area. cntDan starts at -1, so the first field lands in row
            ' 0. The fifth field wraps to row 0 of the next column. With ColCnt_Dsp = 18, fields
            ' 1–4 go to column 18 and fields 5–8 to column 19. The loop walks every fldId value
            ' from MEI_SEQ to Kei_JUR_KEI_FL, so those members must stay
            ' contiguous and each needs a case below.
            For I = fldId.MEI_SEQ To fldId.Kei_JUR_KEI_FL
                cntDan = cntDan + 1
                If cntDan > 3 Then
                    cntDan = 0
                    cntRetu = cntRetu + 1
                End If

                ' Every hidden field is invisible and skipped, and it can't be edited on a new
                ' row. Only its style and starting value differ from case to case.
                With m_SpdInfo.Fld(I)
                    .Initialize()

                    .Nm = CType(I, fldId).ToString
                    .Retu = cntRetu
                    .Dan = cntDan
                    .IsDisp = False
                    .IsSkip = True
                    .CanEditAsNewRow = False

                    Select Case I

                        Case fldId.MEI_SEQ
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0

                        Case fldId.HIN_SYU_CD
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.HIN_SYU_BNR
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.SIRSK_CD
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.Hin_JIGYOU_CD
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        ' The coded attributes use the integer style, and each new row starts with
                        ' the FKDef member shown.
                        Case fldId.Hin_ZAIKO_YOUHI
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmZaikoYouhi.NotNeed

                        Case fldId.Hin_GENKA_HOU
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmGenkaHou.StandardCost

                        Case fldId.Hin_SUR_KANRI_KBN
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmSurKanriKbn.KanriSur

                        Case fldId.Hin_KNG_HSU_FL
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmKngHsuFl.Down

                        Case fldId.Hin_YOTEI_SUR_YOUHI
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmYoteiSurYouhi.NotNeed

                        ' The quantity and unit-price values use the same decimal-place styles as
                        ' the displayed quantity and price columns.
                        Case fldId.Hin_YOTEI_SUR
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        Case fldId.SurGenTnk_Standard
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D

                        Case fldId.JurGenTnk_Standard
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D

                        Case fldId.SurZaikoTnk
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D

                        Case fldId.JurZaikoTnk
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D

                        Case fldId.Hin_LOT_FL
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmLotFl.Normal

                        Case fldId.Kou_HIJYU
                            .CellStyleNm = C_STYLENAME_HIJYU
                            .ValueAsNewRow = 0D

                        Case fldId.Hyo_METUKE
                            .CellStyleNm = C_STYLENAME_METUKE
                            .ValueAsNewRow = 0D

                        Case fldId.Hin_JUR_HSU_FL
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmJurHsuFl.MarumeJis

                        Case fldId.Hin_KOUSYU_CD
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.Hin_KEIJOU_CD
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.Kei_JUR_KEI_FL
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0

                        ' Same rule for the hidden range: a member between MEI_SEQ and
                        ' Kei_JUR_KEI_FL with no case aborts the layout.
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ " & THIS_FUNCTION_NAME & "）" & vbNewLine & _
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Try
                    End Select

                    '列数再設定
                    If .Retu + 1 > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = .Retu + 1
                    End If

                End With

            Next


            '** 戻り値 **

            SetSpdInfo = 0

        Catch ex As Exception

            '** エラー処理 **

            Dim T_STACK As New System.Diagnostics.StackTrace
            ' As in SpdMakeNamedStyle, frame 0 names this method and not the place where the
            ' exception arose.
            Dim CRR_FRAME As System.Diagnostics.StackFrame = T_STACK.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        CRR_FRAME.GetMethod.ReflectedType.ToString & vbNewLine & _
                        CRR_FRAME.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' Registers the form's shortcuts on GcShortcut1 through SetShortcuts. It returns -255 only if
    ''' that call throws an exception.
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "SetShortcutsAll"

        SetShortcutsAll = -255

        Dim T_LIST As New List(Of String)

        Try

            '** ショートカットの初期化処理 **

            PO_ErrMsg = ""

            ' The list is created empty and cleared again, so SetShortcuts receives a zero-length
            ' array together with False.
            T_LIST.Clear()

            Call SetShortcuts(Me, GcShortcut1, T_LIST.ToArray, False)

            '** 戻り値 **

            SetShortcutsAll = 0

        Catch ex As Exception

            '** エラー処理 **

            Dim T_STACK As New System.Diagnostics.StackTrace
            Dim CRR_FRAME As System.Diagnostics.StackFrame = T_STACK.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        CRR_FRAME.GetMethod.ReflectedType.ToString & vbNewLine & _
                        CRR_FRAME.GetMethod.Name

        End Try

    End Function

End Class
