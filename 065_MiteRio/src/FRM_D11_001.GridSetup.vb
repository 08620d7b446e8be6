' Builds the layout of the detail grid spd1. SpdMakeNamedStyle registers named cell styles on spd1
' through SpdComm, each with its own alignment, numeric range and decimal places. SetSpdInfo fills
' m_SpdInfo with one entry per fldId member, giving each a column (Retu), a row within the line
' (Dan), spans, a style name, a default value for new rows and edit and skip flags. Visible fields
' come first, then hidden fields are packed into columns to their right, and both loops keep the
' column counts current. SetShortcutsAll hands the form's shortcut list to CtlDef. Every function
' reports through the same pattern: C_NORMAL on success, C_FATALERROR otherwise, with the reason
' in PO_ErrMsg.
Imports FarPoint.Win.Spread

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    'スプレッドシート

    ''' <summary>
    ''' スタイル情報（共通）を設定する
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:Sucess, -1:Fail, -255:Exception</returns>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        ' The result starts as failure, and only the last step of the Try block sets success. Any
        ' Exit Try or exception therefore returns C_FATALERROR to the caller.
        Dim wRtn As Integer = C_FATALERROR

        Try

            ' Clearing the message first means a successful run hands back an empty PO_ErrMsg. A
            ' failing SpdComm call leaves its own text here.
            PO_ErrMsg = System.String.Empty

            '-------------------------------------------------------------
            '入力可能チェックボックス（中央寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, False,
                        CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> C_NORMAL Then
                ' The method stops at the first style that fails to register, so the styles after
                ' it are not attempted. The message written by the helper is returned unchanged.
                Exit Try
            End If
            '入力可能テキスト（左寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True,
                        CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> C_NORMAL Then
                ' The three text styles share a 255 length and the same flags, and differ only in
                ' horizontal alignment: left, centre and right.
                Exit Try
            End If

            '入力可能テキスト（中央・縦中央寄せ） '50360 DB障害対応2
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True,
                        CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> C_NORMAL Then '50360 DB障害対応2
                Exit Try
            End If

            '入力可能テキスト（右寄せ・縦中央寄せ） '50360 DB障害対応2
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True,
                        CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> C_NORMAL Then '50360 DB障害対応2
                Exit Try
            End If

            '入力可能YMD（中央寄せ・縦中央寄せ、日付表示）
            If SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg,
                        CellType.DateTimeFormat.ShortDate, True,
                        CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> C_NORMAL Then
                ' The date style shows values with the ShortDate format and centres them both
                ' ways.
                Exit Try
            End If

            '入力可能数値（右寄せ・縦中央寄せ、負数処理括弧付け）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0, -999999999, 9999999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                ' The third argument matches the decimal places of the upper bound in these calls.
                ' For example, the size style passes 2 with 999999.99 and the specific gravity
                ' style passes 6 with 9999.999999. This amount style uses 0 decimals and a range
                ' of -999999999 to 9999999999.
                Exit Try
            End If
            '入力可能数値（右寄せ・縦中央寄せ、負数処理括弧付け）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, -999999999, 999999999, False,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                ' This style has the same layout as the amount style, but its upper bound is
                ' 999999999 and its fourth argument is False.
                Exit Try
            End If
            '入力可能数値（右寄せ・縦中央寄せ、負数処理括弧付け）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999, 999999999, False,
                        PO_ErrMsg, False, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.No) <> C_NORMAL Then '50360 DB障害対応2
                ' This style differs from C_STYLENAME_INTEGER only in the first of the three
                ' Boolean flags, which is False here, and in LeadingZero.No.
                Exit Try
            End If
            '入力可能数量（右寄せ・縦中央寄せ、負数処理括弧付け）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                ' The decimal places for quantity, weight and length come from the global settings
                ' gKetaSUR_SYOSU_DISP, gKetaJUR_SYOSU_DISP and gKetaNAGASA_SYOSU_DISP. The grid's
                ' display precision therefore follows those settings rather than a fixed number.
                ' The range is -9999999 to 9999999.
                Exit Try
            End If
            '数量（純重量）（右寄せ・縦中央寄せ、負数処理括弧付け）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999, 9999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '長さ（右寄せ・縦中央寄せ、負数処理括弧付け）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_NAGASA, gKetaNAGASA_SYOSU_DISP, -9999999, 9999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '入力可能尺法（右寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                ' The size, specific gravity, unit weight and fabric weight styles use a fixed
                ' number of decimals and a lower bound of 0, so negative values are outside their
                ' range.
                Exit Try
            End If
            '入力可能被重（右寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_HIJYU, 6, 0, 9999.999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '入力可能単位重量（右寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANIJUR, 6, 0, 999999.999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '入力可能目付（右寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_METUKE, 3, 0, 9.999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If
            '入力可能数量（右寄せ・縦中央寄せ、負数処理括弧付け、全ての数量のうちより大きい小数点以下有効桁位置に合わせる）
            Dim wKetaSyosu As Integer
            Dim wMin As Decimal
            Dim wMax As Decimal

            ' The style takes whichever decimal setting is larger. For example, with
            ' gKetaSUR_SYOSU_DISP at 2 and gKetaJUR_SYOSU_DISP at 3, wKetaSyosu becomes 3; with 4
            ' and 3 it stays 4. This lets one style show either kind of quantity at full
            ' precision.
            wKetaSyosu = gKetaSUR_SYOSU_DISP

            If gKetaJUR_SYOSU_DISP > gKetaSUR_SYOSU_DISP Then
                wKetaSyosu = gKetaJUR_SYOSU_DISP
            End If

            ' These are the same bounds as the quantity and weight styles, so only the decimal
            ' places differ between them.
            wMin = -9999999
            wMax = 9999999

            ' The SUR field in SetSpdInfo uses this combined style, rather than C_STYLENAME_SUR.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_URI_SUR, wKetaSyosu,
                                                    wMin, wMax, True,
                                                    PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                                    CellType.LeadingZero.Yes) <> C_NORMAL Then
                Exit Try
            End If

            '入力可能単価（右寄せ・縦中央寄せ）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                ' The unit price decimals follow gKetaTANKA_SYOSU_DISP, and the range is symmetric
                ' at nine digits each side.
                Exit Try
            End If

            '入力可能公差（右寄せ・縦中央寄せ） '50360 DB障害対応2
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KOUSA, 3, 0, 9.999, True,
                        PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                        CellType.LeadingZero.Yes) <> C_NORMAL Then
                ' The tolerance style repeats the fabric weight settings: 3 decimals and a range
                ' of 0 to 9.999.
                Exit Try
            End If

            ' This line is reached only when every style above registered with C_NORMAL.
            wRtn = C_NORMAL

        Catch ex As Exception

            ' StackTrace frame 0 is the method running the Catch block. The message therefore ends
            ' with this class's type name and this function's name, after the exception text.
            Dim wST As New StackTrace()
            Dim wSF As StackFrame = wST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & wSF.GetMethod.ReflectedType.ToString & vbCrLf & wSF.GetMethod.Name
        End Try

        Return wRtn

    End Function

    ''' <summary>
    ''' SpdInfoへ情報を追加する
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:Sucess, -1:Fail, -255:Exception</returns>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        ' The same pattern applies as in the style setup: an early Exit Try leaves C_FATALERROR,
        ' and only a complete pass over both loops sets C_NORMAL.
        Dim wRtn As Integer = C_FATALERROR

        Try

            PO_ErrMsg = System.String.Empty

            'スプレッドに関する情報取得
            With m_SpdInfo

                ' The line uses the one-line row depth C_SPD_DANSUU_ONELINE. The hidden-field
                ' packing below wraps its Dan index at this same constant.
                .DanSuu = C_SPD_DANSUU_ONELINE '段数（段構成の時の最大段数）

                ' Both column counts start at zero and are raised as each field's right edge is
                ' seen. Their final values come only from the loops below.
                .ColCnt_Dsp = 0
                .ColCnt_All = 0
                ' (Count_Dsp - 1) + 1 is simply Count_Dsp. Members before Count_Dsp are the
                ' visible fields and members from Count_Dsp up to Count_All - 1 are the hidden
                ' ones, which matches the ranges of the two loops.
                .FldCnt_Dsp = (fldId.Count_Dsp - 1) + 1
                .FldCnt_All = (fldId.Count_All - 1) + 1

                'スプレッド項目の数だけメモリ再割り当て
                ReDim .Fld(.FldCnt_All - 1)

                'ブランクセルのデフォルトスタイル名（残りは、各項目の設定値）
                .BlankCellStyleNm = C_STYLENAME_TEXT
                ' Blank cells get the left-aligned text style and an empty string. Fields set
                ' their own styles in the loops.
                .BlankCellValue = System.String.Empty

            End With

            'スプレッド
            For ii As Integer = 0 To (fldId.Count_Dsp - 1)

                ' The loop index doubles as the fldId value, so Fld(ii) is the entry for the
                ' member whose numeric value is ii.
                With m_SpdInfo.Fld(ii)

                    ' Each entry goes through Initialize before the fields are set. Members not
                    ' assigned in its case, such as ColSpan for most fields, keep whatever
                    ' Initialize leaves.
                    .Initialize()

                    ' The field name is the enum member's text, for example "HIN_CD". Other code
                    ' can therefore match an entry by the member name.
                    .Nm = CType(ii, fldId).ToString()

                    .IsDisp = True        '表示対象
                    .IsSkip = False       '前後の行・列へ移動する時に通過可能なセル
                    .CanEditAsNewRow = False  '新しい行を追加する時に編集可

                    ' Retu is the starting column and Dan the row within the line. For example,
                    ' HIN_NM1 starts at column 7, row 0. Below it, SUNPOU_1 covers columns 7 and 8
                    ' on row 1, and KOUSA_1_P and KOUSA_1_N sit at columns 7 and 8 on row 2. The
                    ' same pattern repeats at columns 9, 11 and 13.
                    Select Case ii
                        Case fldId.DelChk
                            .Retu = 0
                            .Dan = 0
                            ' The delete checkbox spans three rows at column 0. IsSkip is True
                            ' here, so it is passed over when moving between cells.
                            .RowSpan = 3
                            .IsSkip = True
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                        Case fldId.CUT_KBN
                            .Retu = 1
                            .Dan = 0
                            .RowSpan = 3
                            .CellStyleNm = C_STYLENAME_INTEGER_MID  '50360 DB障害対応2
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                            .CanEditAsNewRow = True
                        Case fldId.JYU_NO
                            .Retu = 2
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT '50360 DB障害対応2
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.JLINE_NO
                            .Retu = 2
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO '50360 DB障害対応2
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.DENKU_RM
                            .Retu = 3
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                            .CanEditAsNewRow = True
                        Case fldId.LOT_NO
                            .Retu = 4
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                            .CanEditAsNewRow = True
                        Case fldId.LOT_RENBAN
                            .Retu = 4
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT '50360 DB障害対応2
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.HIN_CD
                            .Retu = 5
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                            .CanEditAsNewRow = True
                        Case fldId.KIKAKU
                            .Retu = 5
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.SOUKO_CD
                            .Retu = 6
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.SOUKO_RM
                            .Retu = 6
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.HIN_NM1
                            .Retu = 7
                            .Dan = 0
                            ' The span decides how many size columns the name covers. When
                            ' gunyUSE_SUNPOU_3 is 0, the span is 4, covering columns 7 to 10 over
                            ' SUNPOU_1 and SUNPOU_2. Otherwise it is 6, covering columns 7 to 12
                            ' and also reaching over SUNPOU_3.
                            If gunyUSE_SUNPOU_3 = 0 Then
                                .ColSpan = 4
                            Else
                                .ColSpan = 6
                            End If

                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.SUNPOU_1
                            .Retu = 7
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.KOUSA_1_P
                            .Retu = 7
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.KOUSA_1_N
                            .Retu = 8
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_2
                            .Retu = 9
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.KOUSA_2_P
                            .Retu = 9
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.KOUSA_2_N
                            .Retu = 10
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_3
                            .Retu = 11
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.KOUSA_3_P
                            .Retu = 11
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.KOUSA_3_N
                            .Retu = 12
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.SUNPOU_4
                            .Retu = 13
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.KOUSA_4_P
                            .Retu = 13
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.KOUSA_4_N
                            .Retu = 14
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0 '50360 DB障害対応2
                        Case fldId.TANI_JUR
                            .Retu = 13
                            .Dan = 0
                            ' TANI_JUR occupies row 0 of columns 13 and 14, directly above
                            ' SUNPOU_4 and its tolerances.
                            .ColSpan = 2

                            .CellStyleNm = C_STYLENAME_TANIJUR
                            ' Numeric grid fields get the Decimal 0D as their new-row value. Codes
                            ' and names get an empty string, and checkboxes get False.
                            .ValueAsNewRow = 0D
                        Case fldId.INSU
                            .Retu = 15
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D
                        Case fldId.JUR
                            .Retu = 15
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0D
                        Case fldId.G_TANKA_KBN
                            .Retu = 16
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.TANKA_KBN
                            .Retu = 16
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.SUR_TANI_NM
                            .Retu = 17
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.CHOKUSO_FL
                            .Retu = 17
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                            .CanEditAsNewRow = False
                        Case fldId.URI_NAGASA
                            .Retu = 18
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_NAGASA
                            .ValueAsNewRow = 0D
                        Case fldId.SUR
                            .Retu = 18
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_URI_SUR
                            .ValueAsNewRow = 0D
                        Case fldId.GENTANKA
                            .Retu = 19
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.GENKA
                            .Retu = 20
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.TANKA
                            .Retu = 19
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.KIN
                            .Retu = 20
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.BIKOU
                            .Retu = 21
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                            .CanEditAsNewRow = True
                        Case fldId.SIRSK_RM
                            .Retu = 21
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.CHECK_MK
                            .Retu = 22
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                            .CanEditAsNewRow = True
                        Case fldId.HIN_SYU_RM
                            .Retu = 22
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case fldId.KAZEI_RM
                            .Retu = 23
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = "" '50360 DB障害対応2
                        Case Else
                            '改修元営業部は抹消表示、改修先では非表示にするロジック
                            If gunyUSE_KOUSA = 0 Then
                                ' When gunyUSE_KOUSA is 0, these tolerance ids jump straight to
                                ' the column-count update instead of reaching the error below. The
                                ' SUNPOU ids fall through to the error.
                                If ii = fldId.KOUSA_1_P Then
                                    GoTo continue_1
                                ElseIf ii = fldId.KOUSA_1_N Then
                                    GoTo continue_1
                                ElseIf ii = fldId.SUNPOU_2 Then
                                    'Nothing to do.
                                ElseIf ii = fldId.KOUSA_2_P Then
                                    GoTo continue_1
                                ElseIf ii = fldId.KOUSA_2_N Then
                                    GoTo continue_1
                                ElseIf ii = fldId.SUNPOU_3 Then
                                    'Nothing to do.
                                ElseIf ii = fldId.KOUSA_3_P Then
                                    GoTo continue_1
                                ElseIf ii = fldId.KOUSA_3_N Then
                                    GoTo continue_1
                                ElseIf ii = fldId.SUNPOU_4 Then
                                    'Nothing to do.
                                ElseIf ii = fldId.KOUSA_4_P Then
                                    GoTo continue_1
                                ElseIf ii = fldId.KOUSA_4_N Then
                                    GoTo continue_1
                                End If
                            End If
                            ' Any visible id with no case of its own, and not passed over above,
                            ' ends the setup with C_FATALERROR and this message. A member added to
                            ' fldId before Count_Dsp therefore needs a case here.
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                                "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Try
                    End Select

continue_1:

                    ' ColCnt_Dsp becomes the furthest right edge found so far. For example,
                    ' SUNPOU_4 at column 13 with ColSpan 2 gives 15. ColCnt_All is kept equal to
                    ' it here because no hidden field has been placed yet.
                    If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                        m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                    End If

                End With

            Next

            ' Hidden fields start in the first column after the visible grid, so they never
            ' overlap a visible cell.
            Dim wColTmp As Integer = m_SpdInfo.ColCnt_Dsp
            ' Hidden fields are packed to the right of the visible grid, filling Dan 0 up to
            ' C_SPD_DANSUU_ONELINE - 1 in one column before moving to the next. Starting at -1 makes the
            ' first hidden field land on Dan 0 of column ColCnt_Dsp. If C_SPD_DANSUU_ONELINE were 3 and
            ' ColCnt_Dsp 24, the first five hidden fields would sit at (24,0), (24,1), (24,2),
            ' (25,0), (25,1).
            Dim wDanTmp As Integer = -1

            'スプレッド（非表示項目）
            For ii As Integer = (fldId.Count_Dsp - 1) + 1 To (fldId.Count_All - 1)

                wDanTmp += 1
                ' This wraps to a new column once the Dan index passes the last allowed row, so no
                ' hidden cell ever gets a Dan outside 0 to C_SPD_DANSUU_ONELINE - 1.
                If wDanTmp > (C_SPD_DANSUU_ONELINE - 1) Then
                    wDanTmp = 0
                    wColTmp += 1
                End If

                With m_SpdInfo.Fld(ii)

                    ' The hidden entries are reset the same way as the visible ones, before their
                    ' position and flags are set.
                    .Initialize()

                    .Nm = CType(ii, fldId).ToString()

                    ' A hidden field's position comes only from the packing counters, so its place
                    ' in fldId order decides its cell.
                    .Retu = wColTmp
                    .Dan = wDanTmp
                    ' Hidden fields are not displayed, are passed over when moving between cells,
                    ' and are never editable on a new row. Only the style and default value vary
                    ' below.
                    .IsDisp = False
                    .IsSkip = True
                    .CanEditAsNewRow = False

                    ' Hidden fields are grouped by the kind of value they hold, and each group
                    ' shares one named style and one default. The integer group gets the Integer
                    ' 0, while the amount, quantity, weight, length and price groups get the
                    ' Decimal 0D.
                    Select Case ii
                        Case fldId.MEI_SEQ, fldId.JDATA_NO, fldId.JCNTER, fldId.JMEI_SEQ, _
                             fldId.ZEIRIT, fldId.HIN_SYU_BNR, fldId.SIR_DATA_NO, fldId.SyukkaCnt_Other, _
                             fldId.Hin_GENKA_HOU, fldId.Hin_SUR_KANRI_KBN, fldId.Hin_KNG_HSU_FL, fldId.Hin_YOTEI_SUR_YOUHI, _
                             fldId.Hin_ZAIKO_YOUHI, fldId.Hin_LOT_FL, fldId.Hin_JUR_HSU_FL, fldId.Kei_JUR_KEI_FL, _
                             fldId.SYUKKA_FL, fldId.URI_DATA_NO, fldId.URI_KEIJYOU_KBN, fldId.ROW_NO, _
                             fldId.LOT_GENNYU_FL, fldId.BUSYO_TANTOU_CD, fldId.SAISYU_BANGOU, fldId.SAISYU_GYOU, _
                             fldId.WORK_DEN_GYO
                            ' Row numbers, sequence numbers and flags held as numbers use the
                            ' zero-decimal integer style.
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case fldId.DENKU_CD, fldId.KAZEI_CD, fldId.HIN_SYU_CD, fldId.SIRSK_CD, _
                             fldId.Hin_JIGYOU_CD, fldId.Hin_KOUSYU_CD, fldId.Hin_KEIJOU_CD, fldId.ROSU, _
                             fldId.HASU
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.ZEIOFF, fldId.ZEI, fldId.GEN_ZEIOFF, fldId.GEN_ZEI, _
                             fldId.SyukkaKin_Other, fldId.JyuKin, fldId.TNK_KIRISAGE_GAK, fldId.KAZEI_TAISYO_GAK, _
                             fldId.HIKAZEI_GAK, fldId.SIKIN_AMOUNT, fldId.TESURYO_AMOUNT
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.SyukkaInsu_Other, fldId.JyuInsu, fldId.JyuSur, fldId.Hin_YOTEI_SUR, _
                             fldId.JITU_BUNRYO, fldId.HYOJUN_BUNRYO
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D
                        ' Weight-type fields share the weight style, so they display with
                        ' gKetaJUR_SYOSU_DISP decimals.
                        Case fldId.SyukkaJur_Other, fldId.JyuJur, fldId.LOT_JUR_HTIJTANI, fldId.LOT_JUR_LTI
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0D
                        Case fldId.SyukkaNagasa_Other, fldId.JyuNagasa
                            .CellStyleNm = C_STYLENAME_NAGASA
                            .ValueAsNewRow = 0D
                        Case fldId.SurGenTnk_Standard, fldId.JurGenTnk_Standard, fldId.SurZaikoTnk, fldId.JurZaikoTnk, _
                             fldId.KTNK, fldId.OROSI_TNK, fldId.SUR_GENKA_TNK, fldId.JUR_GENKA_TNK, _
                             fldId.ZAIKO_TNK, fldId.SYUKKA_TNK, fldId.JIKA_TNK
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.Kou_HIJYU
                            .CellStyleNm = C_STYLENAME_HIJYU
                            .ValueAsNewRow = 0D
                        Case fldId.Hyo_METUKE
                            .CellStyleNm = C_STYLENAME_METUKE
                            .ValueAsNewRow = 0D
                        ' These two hidden flags use the checkbox style with False as their
                        ' new-row value, like the visible checkboxes.
                        Case fldId.TEKIYO_FL, fldId.GENKAKE_FL
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                        Case Else
                            ' A hidden id with no case stops the setup in the same way as in the
                            ' visible loop. A member added after Count_Dsp needs to join one of
                            ' the groups above.
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                                "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Try
                    End Select

                    ' Hidden cells have no span, so only their own column counts. For example, if
                    ' the last hidden field lands in column 25, ColCnt_All ends at 26 while
                    ' ColCnt_Dsp keeps the visible width.
                    If .Retu + 1 > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = .Retu + 1
                    End If

                End With

            Next


            ' Success is set only after both loops have placed every field from 0 to Count_All -
            ' 1.
            wRtn = C_NORMAL

        Catch ex As Exception

            Dim wST As New StackTrace()
            Dim wSF As StackFrame = wST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & wSF.GetMethod.ReflectedType.ToString & vbCrLf & wSF.GetMethod.Name
        End Try

        Return wRtn

    End Function

    ''' <summary>
    ''' ショートカットキーの動作を設定する
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:Sucess, -1:Fail, -255:Exception</returns>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        ' The same pattern applies here: success is set only if the CtlDef call returns without an
        ' exception.
        Dim wRtn As Integer = C_FATALERROR
        Dim w_shortcuts As New List(Of String)

        Try

            PO_ErrMsg = System.String.Empty


            'ショートカットキーの動作を設定する
            w_shortcuts.Clear()

            ' The list is cleared and nothing is added to it, so SetShortcuts receives an empty
            ' array with the form, GcShortcut1 and False. Any shortcut keys for this form would go
            ' into w_shortcuts before this call.
            CtlDef.SetShortcuts(Me, GcShortcut1, w_shortcuts.ToArray, False)

            wRtn = C_NORMAL

        Catch ex As Exception

            Dim wST As New StackTrace()
            Dim wSF As StackFrame = wST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & wSF.GetMethod.ReflectedType.ToString & vbCrLf & wSF.GetMethod.Name
        End Try

        Return wRtn

    End Function

End Class
