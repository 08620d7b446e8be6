' Sets up the spreadsheet grid and header area of FRM_D51_001. Named cell styles are registered on
' spd1, and a field layout of two sheet rows per record is recorded in m_SpdInfo. SpdInitialize
' then sizes the sheet and hides columns from that layout. DispSetting_By_DenpyoKinou and
' SkipSetting_By_C11_KOUMOKU adjust titles, visibility, tab stops and skip flags from global
' settings and the C11_KOUMOKU table, and ShrinkHeaderPanel collapses header panels with nothing
' visible. Each method that reads Fld, DanSuu or the column counts depends on SetSpdInfo having
' filled m_SpdInfo first. Every function returns 0 on success and -255 otherwise, with the reason
' in PO_ErrMsg.
Option Explicit On

Partial Public Class FRM_D51_001
    Inherits MiteRio.FRM_COM01_001

#Region "定数定義"

#End Region

#Region "変数定義"

    '--- スプレッド関連（初期値設定の対象） ---

    '--- その他内部変数 ---

#End Region

#Region "自動生成"
    '''-----------------------------------------------------------------------
    ''' <summary>
    '''     スプレッドの書式設定を作成する</summary>
    ''' <remarks>
    '''     
    ''' </remarks>
    '''-----------------------------------------------------------------------
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        Const cFNCNAME As String = "SpdMakeNamedStyle"      '関数名（エラー出力用）

        Dim intRtn As Integer

        ' The result starts at -255 and becomes 0 only after every style has been added. Any
        ' helper that returns non-zero exits at once, so the caller sees -255 together with
        ' whatever the helper wrote into PO_ErrMsg, which is passed ByRef to each helper.
        SpdMakeNamedStyle = -255
        Try

            ' Cleared first so that a message left over from an earlier call is not read as a
            ' failure of this one.
            PO_ErrMsg = ""

            'ﾁｪｯｸ
            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, False, FarPoint.Win.Spread.CellHorizontalAlignment.Center, _
                FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' Reached when the check-box style cannot be added. Returning here keeps -255 and
                ' skips every later style, so the first failure's message is the one kept.
                Exit Function
            End If

            '文字列
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Function
            End If

            '文字列（中央寄せ）
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Function
            End If

            '文字列（右寄せ）
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' The three text styles differ only in horizontal alignment (left, center, right),
                ' and all of them pass the same 255 and True arguments.
                Exit Function
            End If

            '年月日
            If SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate, True, _
                FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' The date style uses the ShortDate format and centres the value both ways.
                Exit Function
            End If


            '金額
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0, -999999999, 9999999999, True, _
                PO_ErrMsg, _
                True, True, True, _
                FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' In the currency-style calls, the first numeric argument after the style name
                ' matches the decimal digits of the upper bound elsewhere (2 with 999999.99, 6
                ' with 9999.999999, 3 with 9.999). C_STYLENAME_KIN passes 0 with the range
                ' -999999999 to 9999999999, so its upper bound has one more digit than its lower
                ' bound.
                Exit Function
            End If
            '数値
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, -999999999, 999999999, False, _
                PO_ErrMsg, _
                True, True, True, _
                FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' C_STYLENAME_INTEGER has the same magnitude on both sides, -999999999 to
                ' 999999999. It is the only currency style here that passes False in the position
                ' after the upper bound.
                Exit Function
            End If
            '数量
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, _
                PO_ErrMsg, _
                True, True, True, _
                FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' The quantity, weight and length styles take their first numeric argument from
                ' gKetaSUR_SYOSU_DISP, gKetaJUR_SYOSU_DISP and gKetaNAGASA_SYOSU_DISP. These
                ' globals must therefore hold their final values before this function runs, or the
                ' styles keep stale settings.
                Exit Function
            End If
            '重量
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, _
                PO_ErrMsg, _
                True, True, True, _
                FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Function
            End If
            ' 長さ
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_NAGASA, gKetaNAGASA_SYOSU_DISP, -9999999, 9999999, True, _
                PO_ErrMsg, _
                True, True, True, _
                FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' Quantity, weight and length share the range -9999999 to 9999999, so a value of
                ' eight digits falls outside any of the three.
                Exit Function
            End If
            '単価
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, _
                PO_ErrMsg, _
                True, True, True, _
                FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' C_STYLENAME_TANKA takes its first numeric argument from gKetaTANKA_SYOSU_DISP
                ' and allows -999999999 to 999999999.
                Exit Function
            End If
            ' 課税対象額
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_ZEIOFF, 8, -999999999, 9999999999, True, _
                PO_ErrMsg, _
                True, True, True, _
                FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' C_STYLENAME_ZEIOFF uses a fixed 8 and the same wide upper bound, 9999999999, as
                ' the amount style.
                Exit Function
            End If
            ' ＧＣ 最大値修正
            ' 寸法
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUNPOU, 2, 0.0, 999999.99, True, _
                PO_ErrMsg, _
                True, True, True, _
                FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' From here on, every style has a lower bound of 0, so these sizes and ratios
                ' accept no negative values.
                Exit Function
            End If
            ' 比重
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_HIJYU, 6, 0.0, 9999.999999, True, _
                PO_ErrMsg, _
                True, True, True, _
                FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Function
            End If
            ' 歩留
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_METUKE, 3, 0, 9.999, True, _
                PO_ErrMsg, _
                True, True, True, _
                FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' C_STYLENAME_METUKE passes 3 with an upper bound of 9.999, so one integer digit
                ' is the largest value it allows.
                Exit Function
            End If
            ' 単位重量
            ' ＧＣ 最大値修正
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANIJUR, 6, 0.0, 999999.999999, True, _
                PO_ErrMsg, _
                True, True, True, _
                FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Function
            End If

            ' Reached only when all sixteen named styles have been registered: one check box,
            ' three text, one date and eleven currency styles.
            SpdMakeNamedStyle = 0

        Catch ex As Exception
            ' A StackTrace built here has this method as frame 0, so the message gives the
            ' exception text followed by this class and this method name. The result stays -255.
            Dim objStack As New System.Diagnostics.StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.Name

        End Try

        Exit Function

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''     シート情報の初期設定を行う</summary>
    ''' <returns>
    '''     0：正常終了、0以外：エラー有り</returns>
    ''' <remarks>
    '''     
    ''' </remarks>
    '''-----------------------------------------------------------------------
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        Const cFNCNAME As String = "SetSpdInfo"                                     '関数名（エラー出力用）

        '取得情報格納用
        Dim intRtn As Integer

        SetSpdInfo = -255
        Try

            PO_ErrMsg = ""

            ' m_SpdInfo is filled here and later read by SpdInitialize,
            ' DispSetting_By_DenpyoKinou, SkipSetting_By_C11_KOUMOKU and ChangeMenuEnabled, so
            ' this function has to run before them.
            With m_SpdInfo
                '--- データ行数・列数 ---

                .DanSuu = 2                             'データ行数
                ' DanSuu = 2 means that one record takes two sheet rows, and each field below sits
                ' in Dan 0 or 1 of that pair. Both column counts start at 0, and the loops below
                ' grow them to the rightmost column any field reaches.
                .ColCnt_Dsp = 0                         'データ列数（表示上でのみカウント）
                .ColCnt_All = 0                         'データ列数（実体レベルでのカウント）

                '--- 項目・列対応 ---

                .FldCnt_Dsp = 18                         '項目数（表示上でのみカウント）
                ' FldCnt_All counts the 18 shown fields (indexes 0 to 17) plus one hidden field at
                ' index 18. The array is sized from it, so indexes 0 to 18 are valid.
                .FldCnt_All = 19                       '項目数（実体レベルでのカウント）
                ReDim .Fld(0 To .FldCnt_All - 1)        '項目情報格納用に領域を確保

                'シート上すべてのセルは以下の書式を初期値とする（シート表示後一括適用）
                .BlankCellStyleNm = C_STYLENAME_TEXT      '書式設定名
                .BlankCellValue = ""                    '値

                '項目別に内容を定義
                Dim intI As Integer
                ' The bound 17 is a fixed number, not taken from FldCnt_Dsp. Each index is cast to
                ' fldId and must match a case below, so adding or reordering fldId members means
                ' changing both this bound and the Select Case.
                For intI = 0 To 17

                    With m_SpdInfo.Fld(intI)

                        '--- 全項目初期化 ---

                        .Initialize()   'データ格納領域も初期化

                        ' The name stored for each field is the text of its fldId member, found by
                        ' casting the index back to the enum.
                        .Nm = CType(intI, FRM_D51_001.fldId).ToString   '項目名：数値から列挙体の項目名称を逆引きにて取得
                        ' These are the defaults for every field: shown, not skipped, and not
                        ' editable on a new row. The cases below set IsSkip True for every field
                        ' except TANA_SUR, TANA_JUR and BIKOU, and only TANA_SUR and TANA_JUR turn
                        ' CanEditAsNewRow on.
                        .IsDisp = True                  '表示・非表示：表示
                        .IsSkip = False                 ' ＧＣ 追加
                        .CanEditAsNewRow = False        '新規行に対する編集可否：不可

                        '--- 表示項目のみ対応(表示・非表示：表示) ---
                        Select Case CType(intI, FRM_D51_001.fldId)
                            ' The layout by (Retu, Dan) is as follows. Column 0 holds HIN_CD over
                            ' HIN_NM1. KIKAKU spans columns 1 and 2 in row 0, above SUNPOU_1,
                            ' SUNPOU_2 and SUNPOU_3 in row 1. Column 4 holds TANA_HOU_NM over
                            ' SUNPOU_4, and column 5 holds LOT_NO over LOT_RENBAN. Column 6 holds
                            ' only TANI_JUR, in row 1. Columns 7 and 8 hold TYOUBO over TANA.
                            ' GAP_SUR and GAP_JUR sit in columns 9 and 10, over BIKOU, which spans
                            ' both.
                            Case fldId.HIN_CD
                                .Retu = 0                       '列位置（表示上）
                                .Dan = 0                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_TEXT   'シートの初期表示時のセル書式
                                .ValueAsNewRow = ""             '新規入力時のセルの初期表示値
                                .IsSkip = True

                            Case fldId.HIN_NM1
                                .Retu = 0                       '列位置（表示上）
                                .Dan = 1                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_TEXT   'シートの初期表示時のセル書式
                                .ValueAsNewRow = ""             '新規入力時のセルの初期表示値
                                .IsSkip = True

                            Case fldId.KIKAKU
                                .Retu = 1                       '列位置（表示上）
                                .Dan = 0                        '段位置（表示上）
                                ' Only KIKAKU and BIKOU set ColSpan. Every other field keeps the
                                ' value Initialize gave it.
                                .ColSpan = 2                    '列幅
                                .CellStyleNm = C_STYLENAME_TEXT   'シートの初期表示時のセル書式
                                .ValueAsNewRow = ""             '新規入力時のセルの初期表示値
                                .IsSkip = True

                            Case fldId.SUNPOU_1
                                .Retu = 1                       '列位置（表示上）
                                .Dan = 1                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_SUNPOU '数値（整数2-4,8桁） ' ＧＣ 修正
                                ' Numeric fields use a Decimal zero (0D) as their value on a new
                                ' row, while the text fields above use an empty string.
                                .ValueAsNewRow = 0D
                                .IsSkip = True

                            Case fldId.SUNPOU_2
                                .Retu = 2                       '列位置（表示上）
                                .Dan = 1                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_SUNPOU '数値（整数2-4,8桁） ' ＧＣ 修正
                                .ValueAsNewRow = 0D
                                .IsSkip = True

                            Case fldId.SUNPOU_3
                                .Retu = 3                       '列位置（表示上）
                                .Dan = 1                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_SUNPOU '数値（整数2-4,8桁） ' ＧＣ 修正
                                .ValueAsNewRow = 0D
                                .IsSkip = True

                            Case fldId.SUNPOU_4
                                .Retu = 4                       '列位置（表示上）
                                .Dan = 1                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_SUNPOU '数値（整数2-4,8桁） ' ＧＣ 修正
                                .ValueAsNewRow = 0D
                                .IsSkip = True

                            Case fldId.LOT_NO
                                .Retu = 5                       '列位置（表示上）
                                .Dan = 0                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_TEXT   '文字列
                                .ValueAsNewRow = 0D
                                .IsSkip = True

                            Case fldId.LOT_RENBAN
                                .Retu = 5                       '列位置（表示上）
                                .Dan = 1                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_INTEGER   '摘要
                                .ValueAsNewRow = 0D
                                .IsSkip = True

                            Case fldId.TANI_JUR
                                .Retu = 6                       '列位置（表示上）
                                .Dan = 1                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_TANIJUR   '単位重量
                                .ValueAsNewRow = 0D
                                .IsSkip = True

                            Case fldId.TYOUBO_SUR
                                .Retu = 7                       '列位置（表示上）
                                .Dan = 0                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_SUR    '数量
                                .ValueAsNewRow = 0D
                                .IsSkip = True

                            Case fldId.TYOUBO_JUR
                                .Retu = 8                       '列位置（表示上）
                                .Dan = 0                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_JUR    '重量
                                .ValueAsNewRow = 0D
                                .IsSkip = True

                            Case fldId.TANA_SUR
                                .Retu = 7                       '列位置（表示上）
                                .Dan = 1                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_SUR    '数量値
                                .ValueAsNewRow = 0D
                                ' TANA_SUR and TANA_JUR are the only fields that are both left
                                ' unskipped and editable on a new row.
                                .CanEditAsNewRow = True

                            Case fldId.TANA_JUR
                                .Retu = 8                       '列位置（表示上）
                                .Dan = 1                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_JUR    '重量値
                                .ValueAsNewRow = 0D
                                .CanEditAsNewRow = True

                            Case fldId.GAP_SUR
                                .Retu = 9                        '列位置（表示上）
                                .Dan = 0                         '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_SUR   '品名１
                                .ValueAsNewRow = 0D
                                .IsSkip = True

                            Case fldId.GAP_JUR
                                .Retu = 10                       '列位置（表示上）
                                .Dan = 0                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_JUR    '品名２
                                .ValueAsNewRow = 0D
                                .IsSkip = True

                            Case fldId.TANA_HOU_NM
                                .Retu = 4                       '列位置（表示上）
                                .Dan = 0                        '段位置（表示上）
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                                .IsSkip = True

                            Case fldId.BIKOU
                                .Retu = 9                        '列位置（表示上）
                                .Dan = 1                         '段位置（表示上）
                                .ColSpan = 2                     '列幅
                                .CellStyleNm = C_STYLENAME_TEXT  '摘要
                                ' BIKOU keeps IsSkip False from the defaults, but
                                ' SkipSetting_By_C11_KOUMOKU can later set it True.
                                .ValueAsNewRow = ""

                            Case Else
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                            "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                                ' Reached if an index from 0 to 17 maps to a fldId value with no
                                ' case here. The result stays -255, and the fields after it are
                                ' left unset.
                                Exit Function

                        End Select

                        'スプレッド内で列が占有する最大幅を算出
                        If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                            ' Both counts grow to the furthest right edge of any field. For
                            ' example, BIKOU at Retu 9 with ColSpan 2 gives 11. The counts move
                            ' together here; only the hidden-field loop below lets ColCnt_All go
                            ' past ColCnt_Dsp.
                            m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                            m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                        End If
                    End With
                Next

                'ＩＤ（非表示）を追加する
                Dim intIDCol As Integer     'ＩＤが設定される列（カウンタ）
                Dim intIDDan As Integer     'ＩＤが設定される段（カウンタ）

                ' Hidden fields start in the first column after the shown ones. intIDDan begins at
                ' -1, so the first pass lands in row 0; a next field would take row 1 and then
                ' wrap to row 0 of the next column. With ColCnt_Dsp = 11, index 18 goes to (11,
                ' 0).
                intIDCol = m_SpdInfo.ColCnt_Dsp
                intIDDan = -1
                ' Only index 18, fldId.DUMMY, is handled, but the row and column stepping would
                ' carry on in the same way if the upper bound were raised.
                For intI = 18 To 18
                    '設定場所を算出（横に２件、下は段数分回転する）
                    intIDDan = intIDDan + 1
                    ' The wrap after two rows matches DanSuu = 2, but the check uses the literal 1
                    ' rather than DanSuu, so a change to DanSuu needs a change here too.
                    If intIDDan > 1 Then
                        intIDDan = 0
                        intIDCol = intIDCol + 1
                    End If

                    '決定した場所にＩＤを設定
                    With m_SpdInfo.Fld(intI)

                        '--- 全項目初期化 ---

                        .Initialize()
                        .Nm = CType(intI, FRM_D51_001.fldId).ToString   '項目名：数値から列挙体の項目名称を逆引きにて取得
                        .Retu = intIDCol        '列位置（表示上）
                        .Dan = intIDDan         '段位置（表示上）
                        ' With IsDisp False, and with its index outside SpdInitialize's 0-to-17
                        ' loop, this field never marks a column as shown.
                        .IsDisp = False         '表示・非表示（ＩＤであるため非表示）
                        .IsSkip = True          'スキップ設定（不要）
                        .CanEditAsNewRow = False   '新規行の編集（使用しない）

                        Select Case CType(intI, FRM_D51_001.fldId)
                            Case fldId.DUMMY
                                .CellStyleNm = C_STYLENAME_TEXT   'シートの初期表示時のセル書式
                                .ValueAsNewRow = ""             '新規入力時のセルの初期表示値

                            Case Else
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                            "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                                ' As in the first loop, an index that is not DUMMY stops the setup
                                ' and leaves -255.
                                Exit Function

                        End Select
                    End With

                    'スプレッド内で列が占有する最大幅を算出(表示・非表示に関わらず最大点を求める)
                    If m_SpdInfo.Fld(intI).Retu + 1 > m_SpdInfo.ColCnt_All Then
                        ' Only ColCnt_All is widened here, so the hidden fields lie in the columns
                        ' from ColCnt_Dsp to ColCnt_All - 1. With DUMMY at column 11, ColCnt_All
                        ' becomes 12.
                        m_SpdInfo.ColCnt_All = m_SpdInfo.Fld(intI).Retu + 1
                    End If
                Next
            End With

            SetSpdInfo = 0

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.Name

        End Try

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''     画面ショートカットキー設定用関数(すべて)</summary>
    ''' <param name="PO_ErrMsg">
    '''     OUT：エラー時、エラーメッセージ</param>
    ''' <remarks>
    '''     
    ''' </remarks>
    '''-----------------------------------------------------------------------
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        Const cFNCNAME As String = "SetShortcutsAll"                                  '自関数名（エラー出力用）

        SetShortcutsAll = -255

        '関数内変数の初期化
        Dim lstShortcuts As New List(Of String)

        Try
            ' lstShortcuts stays empty, so CtlDef.SetShortcuts receives a zero-length array along
            ' with GcShortcut1 and False. The form passes no menu entries of its own.
            PO_ErrMsg = ""

            'ショートカットキーを設定するメニューの指定
            lstShortcuts.Clear()

            '共通部のショートカットキー設定を行う
            CtlDef.SetShortcuts(Me, GcShortcut1, lstShortcuts.ToArray(), False)

            SetShortcutsAll = 0

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.Name

        End Try

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''     項目の使用設定を【伝票機能】の設定により行う関数</summary>
    ''' <returns>
    '''     0:正常　0以外：エラー</returns>
    ''' <remarks>
    '''     
    ''' </remarks>
    '''-----------------------------------------------------------------------
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        Const cFNCNAME As String = "DispSetting_By_DenpyoKinou"                 '自関数名（エラー出力用）

        DispSetting_By_DenpyoKinou = -255
        Try
            PO_ErrMsg = ""

            '------ 摘要の設定による使用設定の実施 ------
            With m_SpdInfo.Fld(fldId.KIKAKU)
                ' The KIKAKU field's Dan and Retu select the column-header cell, here row 0,
                ' column 1, which receives gstrKIKAKU_TITLE. SetSpdInfo and the column setup must
                ' have run before this.
                spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = gstrKIKAKU_TITLE        '規格　タイトル設定
            End With
            ' One flag, gkinoNYUSYUKO_USE_TEKIYOU, sets the title label's visibility and both
            ' Enabled and Visible of the three text boxes, so within this method they appear or
            ' disappear together.
            lblTekiyou_Title.Visible = gkinoNYUSYUKO_USE_TEKIYOU          '摘要　タイトル設定
            txtTekiCd.Enabled = gkinoNYUSYUKO_USE_TEKIYOU          '摘要コード使用
            txtTekiCd.Visible = gkinoNYUSYUKO_USE_TEKIYOU          '摘要コード使用
            txtTekiNm1.Enabled = gkinoNYUSYUKO_USE_TEKIYOU          '漢字摘要名
            txtTekiNm1.Visible = gkinoNYUSYUKO_USE_TEKIYOU          '漢字摘要名
            txtTekiNm2.Enabled = gkinoNYUSYUKO_USE_TEKIYOU          '英数摘要名
            txtTekiNm2.Visible = gkinoNYUSYUKO_USE_TEKIYOU          '英数摘要名

            DispSetting_By_DenpyoKinou = 0

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.Name

        End Try

    End Function
    '''-----------------------------------------------------------------------
    ''' <summary>
    '''     項目の使用設定を【項目スキップステータス】の設定により行う関数</summary>
    ''' <returns>
    '''     0:正常　0以外：エラー</returns>
    ''' <remarks>
    '''     
    ''' </remarks>
    '''-----------------------------------------------------------------------
    Private Function SkipSetting_By_C11_KOUMOKU(ByRef PO_ErrMsg As String) As Integer

        Const cFNCNAME As String = "SkipSetting_By_C11_KOUMOKU"                 '自関数名（エラー出力用）

        '------ 項目スキップテーブルの読込 ------

        Dim strSQL As String                                        'SQL文格納用
        Dim reccom As Com01Def.Com01Err                             'サブルーチンからの返り値
        Dim dstKoumoku As DataSet = Nothing                         '項目情報格納用データセット

        SkipSetting_By_C11_KOUMOKU = -255
        Try
            PO_ErrMsg = ""

            '------ データ取得用ＳＱＬの作成 ------
            strSQL = ""
            ' Reads the C11_KOUMOKU rows where DEN_BNR_CD is '7' and both CHECK_FL and SIYO_KBN
            ' are 1, for the current company.
            strSQL = strSQL & "SELECT"
            strSQL = strSQL & " A.* "
            strSQL = strSQL & "FROM"
            strSQL = strSQL & " C11_KOUMOKU AS A "
            strSQL = strSQL & "WHERE"
            strSQL = strSQL & " A.DEN_BNR_CD = '7' AND"
            strSQL = strSQL & " A.CHECK_FL = 1 AND"
            strSQL = strSQL & " A.SIYO_KBN = 1 AND"
            ' Single quotes in gstrKaiCd are doubled so that the value stays inside its SQL string
            ' literal.
            strSQL = strSQL & " A.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            '------ ＳＱＬの実行 ------
            dstKoumoku = New DataSet
            ' ExecuteAdapter fills dstKoumoku, and its return code decides which branch runs
            ' below.
            reccom = gcnnMain.ExecuteAdapter(strSQL, dstKoumoku, "")
            Select Case reccom
                ' The Ok branch is empty, so it falls through to the row loop.
                Case Com01Def.Com01Err.Ok                  '読込成功
                ' Inv counts as success, not failure. It returns 0 and leaves every tab stop and
                ' skip flag as it was. Any other code returns -255 with a fixed message.
                Case Com01Def.Com01Err.Inv                  '該当なし
                    SkipSetting_By_C11_KOUMOKU = 0
                    Exit Function

                Case Else                                   '読込失敗
                    PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。"
                    Exit Function

            End Select

            '------ 処理の実施 ------
            With dstKoumoku

                '--- キー項目ごとの使用・不使用を設定 ---

                Dim intI As Integer
                ' Each row's KOUMOKU value, trimmed, selects one control or field. Values not
                ' listed are ignored, and duplicate rows only set the same property again.
                For intI = 0 To .Tables(0).Rows.Count - 1
                    Select Case Trim(.Tables(0).Rows(intI).Item("KOUMOKU"))
                        Case "TAN_CD"
                            ' The header text boxes are taken out of the tab order. BIKOU is a
                            ' sheet field, so it is marked in m_SpdInfo instead, which requires
                            ' SetSpdInfo to have run first.
                            txtTanCd.TabStop = False
                        Case "TEK_CD"
                            txtTekiCd.TabStop = False
                        Case "TEK1"
                            txtTekiNm1.TabStop = False
                        Case "TEK2"
                            txtTekiNm2.TabStop = False
                        Case "BIKOU"
                            m_SpdInfo.Fld(fldId.BIKOU).IsSkip = True

                    End Select

                Next
            End With

            SkipSetting_By_C11_KOUMOKU = 0

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.Name

        Finally
            ' The dataset is disposed on every path, including the Inv early exit and exceptions.
            ' An error while disposing is swallowed, so it cannot replace the result or the
            ' message set above.
            Try
                If Not dstKoumoku Is Nothing Then
                    dstKoumoku.Dispose()
                    dstKoumoku = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

    ''' <summary>
    ''' Collapses header panels with nothing visible, shrinks grpHd to the lowest panel, and moves
    ''' lblDummy so that its bottom-right corner meets the furthest visible control. Only direct
    ''' children of pnlHd whose runtime type name is exactly "Panel" take part.
    ''' </summary>
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer

        Const cFNCNAME As String = "ShrinkHeaderPanel"                 '自関数名（エラー出力用）

        Dim ctlTemp As New Control                  '操作中のコントロール
        Dim ctlTemp2 As New Control                 '操作中のコントロール内のコントロール
        Dim blnDisp As Boolean                      '内部表示（同一フレーム内での表示制御用）
        Dim bytLastTop As Integer = 0               '開始位置（上辺）からの相対長さ

        Dim bytWork4Top As Integer = 0              '開始位置（上辺）からの相対長さ（中間処理用）
        Dim bytWork4Left As Integer = 0              '開始位置（左辺）からの相対長さ（中間処理用）

        ShrinkHeaderPanel = -255
        Try
            PO_ErrMsg = ""

            'ヘッダー

            '非表示コントロールを事前に処理
            For Each ctlTemp In pnlHd.Controls
                ' First pass: a Panel whose children are all hidden, or which has no children, is
                ' disabled and set to height 0. Its Top is left unchanged.
                If ctlTemp.GetType().Name = "Panel" Then
                    blnDisp = False
                    '内部表示がひとつでもあればパネル自体を表示扱いとする
                    For Each ctlTemp2 In ctlTemp.Controls
                        If ctlTemp2.Visible = True Then
                            blnDisp = True
                            Exit For
                        End If
                    Next
                    '表示コントロールが無ければ表示対象外とする
                    If blnDisp = False Then
                        ctlTemp.Enabled = False
                        ctlTemp.Height = 0
                    End If
                End If
            Next
            '表示パネルを調査
            For Each ctlTemp In pnlHd.Controls
                ' Second pass: finds the lowest panel bottom, Top + Height. A collapsed panel
                ' still counts through its Top. grpHd then gets 37 more than that, so a lowest
                ' panel at Top 40 with Height 30 gives 70 and a group height of 107.
                If ctlTemp.GetType().Name = "Panel" Then
                    With ctlTemp
                        If .Top + .Height > bytWork4Top Then
                            bytWork4Top = .Top + .Height
                        End If
                    End With
                End If
            Next
            'ヘッダーパネルはフレームに余白１個分を取っておく
            grpHd.Height = bytWork4Top + 37
            '出現位置算出
            For Each ctlTemp In pnlHd.Controls
                ' Third pass: only panels that still have a height above 0 are checked. Each
                ' visible child's edges are moved into pnlHd coordinates by adding the panel's
                ' Left or Top, so a panel at Left 10 with a child at Left 200 and Width 100 gives
                ' a right edge of 310.
                If ctlTemp.GetType().Name = "Panel" AndAlso ctlTemp.Height > 0 Then
                    For Each ctlTemp2 In ctlTemp.Controls
                        If ctlTemp2.Visible = True Then
                            '出現範囲の最後尾を取得
                            If ctlTemp.Left + ctlTemp2.Left + ctlTemp2.Width > bytWork4Left Then
                                bytWork4Left = ctlTemp.Left + ctlTemp2.Left + ctlTemp2.Width
                            End If
                            If ctlTemp.Top + ctlTemp2.Top + ctlTemp2.Height > bytLastTop Then
                                bytLastTop = ctlTemp.Top + ctlTemp2.Top + ctlTemp2.Height
                            End If
                        End If
                        ctlTemp2 = Nothing
                    Next
                End If
            Next
            ' lblDummy's right and bottom edges are set to the extremes found above. With a right
            ' edge of 310 and a Width of 20, its Left becomes 290. If no visible child was found,
            ' both extremes stay 0 and the label ends at minus its own width and height.
            With Me.lblDummy
                .Left = bytWork4Left - .Width
                .Top = bytLastTop - .Height
                .SendToBack()
            End With

            ShrinkHeaderPanel = 0

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.Name

        End Try

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''     スプレッドの初期設定を行う</summary>
    ''' <returns>
    '''     0：正常終了、0以外：エラー有り</returns>
    ''' <remarks>
    '''     
    ''' </remarks>
    '''-----------------------------------------------------------------------
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer

        Const cFNCNAME As String = "SpdInitialize"                              '関数名（エラー出力用）

        Dim strColDisp() As Boolean                                             '列表示・非表示判定用配列
        Dim intI As Integer                                                     '処理カウンタ（コントロール内を回るときに使用）

        SpdInitialize = -255
        Try
            PO_ErrMsg = ""

            '--- データ表スプレッド（spd1） ---

            'タブストリップを常に表示
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

            'サイズ変更時に自動拡大設定
            spd1.Dock = System.Windows.Forms.DockStyle.Fill

            'フォーカスインジケータ指定
            SpdComm.SetFocusIndicator(spd1)

            '日本語入力対応
            SpdComm.ChangeInputmap(spd1)

            '選択範囲対応
            spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            ' The column count below comes from m_SpdInfo, so SetSpdInfo must have succeeded
            ' before this runs.
            With spd1_Main

                'その他スプレッド設定
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1                 '行列形式
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single             '単一選択
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell                  '選択ユニットをセル単位に
                .OperationMode = FarPoint.Win.Spread.OperationMode.Normal                       '蓄積なし


                '見出し行について
                .RowHeader.Columns(-1).Resizable = False                                        '見出し縦幅を固定に
                ' Every sheet row is 20 high. The row-header column, the data rows and the
                ' column-header rows are all locked against resizing.
                .Rows.Default.Height = 20                                                        '基本行の設定
                .Rows(-1).Resizable = False                                                     'データ部上端を固定に
                .ColumnHeader.Rows(-1).Resizable = False

                '列数を設定後（項目名の表示等）列の選択の後非表示にする（Visible = Falseの場合列選択は出来ないため）
                .ColumnCount = m_SpdInfo.ColCnt_All
                ' The columns from ColCnt_Dsp to ColCnt_All - 1 hold the hidden fields such as
                ' DUMMY. With counts of 11 and 12, only column 11 is hidden.
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False        '乱雑表示範囲を非表示

                '--- 項目の表示・非表示設定を行う ---

                '以下を基本としてチェック・設定を行う
                ReDim strColDisp(0 To m_SpdInfo.ColCnt_Dsp - 1)                                 '列表示・非表示用配列
                ' strColDisp has one entry per shown column and starts with every entry False.
                For intI = 0 To strColDisp.Length - 1                                           '全て非表示として初期化
                    strColDisp(intI) = False
                Next

                'フィールド数を走査し対象項目を表示に設定
                Dim intFldI As Integer
                ' The fixed bound 17 covers the shown fields from SetSpdInfo. Index 18 is left out
                ' because its column was already hidden above.
                For intFldI = 0 To 17

                    '内部情報を参照し使用しない項目は対象としない
                    With m_SpdInfo.Fld(intFldI)

                        If .IsDisp = True Then                                                  '項目が表示設定の場合
                            ' Marks every column a field spans, so KIKAKU at Retu 1 with ColSpan 2
                            ' marks columns 1 and 2. Because SetSpdInfo computed ColCnt_Dsp as the
                            ' largest Retu + ColSpan, the index stays within the array.
                            For intI = .Retu To .Retu + .ColSpan - 1                            '対象列を表示に変更
                                strColDisp(intI) = True
                            Next
                        End If

                    End With

                Next

                'いずれの項目名も設定されなかった場合、非表示として設定
                For intI = 0 To strColDisp.Length - 1
                    ' A column in the shown range is hidden only if no field with IsDisp True
                    ' covers it.
                    If strColDisp(intI) = False Then
                        spd1_Main.Columns(intI).Visible = False
                    End If
                Next

            End With

            SpdInitialize = 0

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.Name

        End Try

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''     メニューの使用可否を設定する</summary>
    ''' <param name="PI_Row">
    '''     IN :移動先操作位置（行）</param>
    ''' <param name="PO_ErrMsg">
    '''     OUT：エラー時、エラーメッセージ</param>
    ''' <returns>
    '''     0正常、0以外：異常</returns>
    ''' <remarks>
    '''     
    ''' </remarks>
    '''-----------------------------------------------------------------------
    Private Function ChangeMenuEnabled(ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer

        Const cFNCNAME As String = "ChangeMenuEnabled"      '関数名（エラー出力用）

        Dim intPreRetu As Integer           '前回選択されていた列情報
        Dim intNowRetu As Integer           '今回選択されている列情報

        ChangeMenuEnabled = -255
        Try

            ' Subtracting row Mod DanSuu gives the first sheet row of the record that holds that
            ' row. With DanSuu 2, m_curRow 5 gives 4 and PI_Row 8 gives 8, so after HideEditor the
            ' editor is shown again at row 5 + (8 - 4) = 9 in column m_curCol. That keeps the old
            ' row within the record and uses PI_Row only to pick the record.
            PO_ErrMsg = ""

            '前回選択されていた行の先頭段を取得
            intPreRetu = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            '今回選択された行の先頭段を取得
            intNowRetu = PI_Row - PI_Row Mod m_SpdInfo.DanSuu

            'とりあえず全非表示（列は出力対象であっても消える）
            HideEditor(True)

            '移動量を加味して入力欄を再表示する
            ShowEditor(m_curRow + (intNowRetu - intPreRetu), m_curCol, True, False)

            ' m_curRow and m_curCol are only read here; this function does not update them.
            ChangeMenuEnabled = 0

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStack.GetFrame(0).GetMethod.Name

        End Try

    End Function

#End Region

End Class
