' Prepares the grid on this form in three stages. First it registers named cell styles on spd1:
' check box, three text alignments, long date, and numeric styles for money, integers, quantity,
' weight and unit price. Next it fills m_SpdInfo with one entry per fldId member, giving each
' field its column (Retu), tier (Dan), spans, style and new-row value, and it derives the column
' counts from these. Finally it writes header titles by looking up those entries' columns, so
' SetSpdInfo has to run before DispSetting_By_DenpyoKinou. Every function returns 0 on success,
' leaves -255 on failure and puts the reason in PO_ErrMsg.
Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

    '
    '定数定義
    '

    '---------------------------------------------------------------------------------------
    ' Method   : SpdMakeNamedStyle
    ' Content  : スプレッドで用いるスタイルの名前付きスタイル定義を行います。
    ' Argument : PO_ErrMsg ... ByRef 引数。エラー発生時のエラーメッセージが返ります。
    ' Return   : 0:正常 / 0以外:エラー
    ' Create   : 2018/12/27
    ' Update   :
    ' Note     :
    '---------------------------------------------------------------------------------------
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        'RtnCd：戻り値
        '   0    ：正常終了
        Const C_RTN_OK As Integer = 0

        ' -255 remains the result when a registration exits early or throws, because only the last
        ' line of the Try sets 0. Callers therefore have to treat any nonzero value as a failure.
        SpdMakeNamedStyle = -255    'Return code for DEBUG

        Try

            'エラーメッセージ引数の初期化
            PO_ErrMsg = ""

            'チェックボックス
            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, False,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center) _
                    <> C_RTN_OK Then
                ' Exit Try skips the remaining registrations and the success assignment. PO_ErrMsg
                ' keeps whatever the failing SpdComm call left in it.
                Exit Try
            End If
            '文字列
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True,
                                          FarPoint.Win.Spread.CellHorizontalAlignment.Left,
                                          FarPoint.Win.Spread.CellVerticalAlignment.Center, "") _
                    <> C_RTN_OK Then
                Exit Try
            End If
            '文字列(中央)
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True,
                                          FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                          FarPoint.Win.Spread.CellVerticalAlignment.Center, "") _
                    <> C_RTN_OK Then
                Exit Try
            End If
            '文字列(右)
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True,
                                          FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                          FarPoint.Win.Spread.CellVerticalAlignment.Center, "") _
                    <> C_RTN_OK Then
                Exit Try
            End If
            '年月日
            If SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg,
                                              FarPoint.Win.Spread.CellType.DateTimeFormat.LongDate, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center) _
                    <> C_RTN_OK Then
                ' Registers a centred long-date style, which SetSpdInfo gives to LEASE_END_YMD.
                Exit Try
            End If
            '金額
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0,
                                              -99999999999.0, 99999999999.0, True,
                                              PO_ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) _
                    <> C_RTN_OK Then
                ' Money uses 0 decimal places and a range of ±99,999,999,999.
                Exit Try
            End If
            '整数
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0,
                                              -999999999.0, 999999999.0, False,
                                              PO_ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> C_RTN_OK Then
                ' The integer style has the same shape as money but a range of ±999,999,999.
                ' SetSpdInfo gives it to SpdHideFldLstIdx.
                Exit Try
            End If
            '数量
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR,
                                              FK01.gKetaSUR_SYOSU_DISP,
                                              -9999999.0, 9999999.0, True,
                                              PO_ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> C_RTN_OK Then
                ' The decimal places come from FK01.gKetaSUR_SYOSU_DISP, so that global must hold
                ' its value before this runs. The weight and unit-price styles below depend on
                ' their FK01 digit settings in the same way.
                Exit Try
            End If
            '重量
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR,
                                              FK01.gKetaJUR_SYOSU_DISP,
                                              -9999999.0, 9999999.0, True,
                                              PO_ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> C_RTN_OK Then
                Exit Try
            End If
            '単価
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA,
                                              FK01.gKetaTANKA_SYOSU_DISP,
                                              -999999999.0, 999999999.0, True,
                                              PO_ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> C_RTN_OK Then _
                Exit Try

            ' This line is reached only when every registration above returned 0.
            SpdMakeNamedStyle = C_RTN_OK    'SUCCESS
        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method's own frame. The message
            ' therefore reads: exception text, a blank line, the declaring type, then the method
            ' name. The return value stays -255.
            Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine _
                        & objFrame.GetMethod.ReflectedType.ToString _
                        & vbNewLine _
                        & objFrame.GetMethod.Name
        End Try

    End Function

    '---------------------------------------------------------------------------------------
    ' Method   : SetSpdInfo
    ' Content  : スプレッドの項目情報を設定する
    ' Argument : PO_ErrMsg ... ByRef 引数。エラー発生時のエラーメッセージが返ります。
    ' Return   : 0:正常 / 0以外:エラー
    ' Create   : 2018/12/27
    ' Update   :
    ' Note     :
    '---------------------------------------------------------------------------------------
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        'Local variable
        Dim i As Integer
        'Retu,Dan：スプレッドの列、段
        Dim WK_Retu As Integer
        Dim WK_Dan As Integer

        'Return code
        '0:SUCCESS / Else:Fault
        '  0 ... 正常終了
        Const C_RTN_OK As Integer = 0

        ' Same -255 failure sentinel as SpdMakeNamedStyle; only the line after the field loop
        ' replaces it with 0.
        SetSpdInfo = -255    'Return code for DEBUG

        Try

            'エラーメッセージ引数の初期化
            PO_ErrMsg = ""

            '-- スプレッドの項目情報の定義
            With m_SpdInfo
                '段数
                .DanSuu = 2

                '表示列数
                .ColCnt_Dsp = 0

                '全列数
                .ColCnt_All = 0

                '表示項目数
                .FldCnt_Dsp = fldId.Count_Dsp

                '全項目数
                .FldCnt_All = fldId.Count_All

                '項目数分の配列を確保
                ReDim .Fld(.FldCnt_All - 1)

                ' Names the text style registered in SpdMakeNamedStyle, paired with an empty value
                ' below.
                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""

                ' Layout of the designer's column headers: column 0 削除, 1 商品ｺｰﾄﾞ/品名 (品名 spans
                ' columns 1-3 on row 1), 2 管理番号, 3 仕入先略名, 4 受注No/受注行No, 5 リース止日/返却残,
                ' 6 赤伝対象/今回返却数, 7 備考 (row 1), 8 滅失, 9 全損, 10 整備済数, 11 整備,
                ' 12-14 社内整備1-3; the hidden index into m_SpdHideFldLst follows in column 15.
                For i = 0 To fldId.Count_All - 1
                    ' The inner With shadows the outer one, so the column counts further down must
                    ' name m_SpdInfo explicitly.
                    With .Fld(i)
                        ' Initialize runs first so that members a Case does not set keep
                        ' Initialize's values rather than leftovers. On most fields these are
                        ' ColSpan and RowSpan.
                        .Initialize()
                        ' Nm takes the enum member's name. An index with no matching member would
                        ' give its digits instead.
                        .Nm = CType(i, FRM_D53_001.fldId).ToString
                        ' A field is displayed only when its enum index is below Count_Dsp, so
                        ' every displayed field must come before the hidden ones in fldId order.
                        .IsDisp = (i < fldId.Count_Dsp)
                        ' The defaults are skipped, text style and empty new-row value. The Select
                        ' below overrides them per field.
                        .IsSkip = True
                        .CanEditAsNewRow = False
                        .CellStyleNm = C_STYLENAME_TEXT
                        .ValueAsNewRow = ""
                        Select Case i
                            ' The delete check box spans both tiers of column 0 and starts
                            ' unchecked on a new row.
                            Case fldId.DelChk : .Retu = 0 : .Dan = 0 : .RowSpan = 2 : .CellStyleNm = C_STYLENAME_CHK : .ValueAsNewRow = False : .IsSkip = False
                            Case fldId.HIN_CD : .Retu = 1 : .Dan = 0
                            ' HIN_NM1 sits on the second tier and spans three columns from column
                            ' 1, so it covers columns 1 to 3.
                            Case fldId.HIN_NM1 : .Retu = 1 : .Dan = 1 : .ColSpan = 3
                            Case fldId.KIKAKU : .Retu = 2 : .Dan = 0
                            Case fldId.SIRSK_RM : .Retu = 3 : .Dan = 0
                            Case fldId.JYU_NO : .Retu = 4 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            Case fldId.LINE_NO : .Retu = 4 : .Dan = 1 : .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            Case fldId.LEASE_END_YMD : .Retu = 5 : .Dan = 0 : .CellStyleNm = C_STYLENAME_YMD : .IsSkip = False
                            ' Numeric fields start new rows with 0D, so the new-row value is a
                            ' Decimal rather than the empty string.
                            Case fldId.HenkZanSur : .Retu = 5 : .Dan = 1 : .CellStyleNm = C_STYLENAME_SUR : .ValueAsNewRow = 0D
                            Case fldId.LEASE_END_AKA_FL : .Retu = 6 : .Dan = 0 : .CellStyleNm = C_STYLENAME_CHK : .ValueAsNewRow = False : .IsSkip = False
                            Case fldId.SUR : .Retu = 6 : .Dan = 1 : .CellStyleNm = C_STYLENAME_SUR : .ValueAsNewRow = 0D : .IsSkip = False
                            Case fldId.BIKOU : .Retu = 7 : .Dan = 1 : .IsSkip = False
                            Case fldId.MESSON_Btn : .Retu = 8 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            Case fldId.MESSON_SUR : .Retu = 8 : .Dan = 1 : .CellStyleNm = C_STYLENAME_SUR : .ValueAsNewRow = 0D
                            Case fldId.ZENSON_Btn : .Retu = 9 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            Case fldId.ZENSON_SUR : .Retu = 9 : .Dan = 1 : .CellStyleNm = C_STYLENAME_SUR : .ValueAsNewRow = 0D
                            Case fldId.SEIBI_SUMI_SUR : .Retu = 10 : .Dan = 0 : .RowSpan = 2 : .CellStyleNm = C_STYLENAME_SUR : .ValueAsNewRow = 0D : .IsSkip = False
                            Case fldId.SEIBI_Btn, fldId.SYANAI_SEIBI_1_Btn, fldId.SYANAI_SEIBI_2_Btn, fldId.SYANAI_SEIBI_3_Btn
                                ' The column is 11 plus half the enum offset from SEIBI_Btn, using
                                ' integer division. This needs Btn and SUR members to alternate in
                                ' fldId. For example, an offset of 2 gives 11 + 2 \ 2 = 12, and an
                                ' offset of 6 gives 14.
                                .Retu = 11 + (i - fldId.SEIBI_Btn) \ 2 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TEXT_MID
                            Case fldId.SEIBI_SUR, fldId.SYANAI_SEIBI_1_SUR, fldId.SYANAI_SEIBI_2_SUR, fldId.SYANAI_SEIBI_3_SUR
                                ' The same formula, counted from SEIBI_SUR, puts each quantity on
                                ' the second tier below its button.
                                .Retu = 11 + (i - fldId.SEIBI_SUR) \ 2 : .Dan = 1 : .CellStyleNm = C_STYLENAME_SUR : .ValueAsNewRow = 0D
                                ' Only SEIBI_SUR stays skipped; the three SYANAI_SEIBI quantities
                                ' get IsSkip False.
                                .IsSkip = (i = fldId.SEIBI_SUR)
                            ' The hidden list index uses the integer style, and its new-row value
                            ' is the Integer 0, not a Decimal.
                            Case fldId.SpdHideFldLstIdx : .Retu = 15 : .Dan = 0 : .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = 0
                        End Select

                        ' ColCnt_All becomes the largest Retu + ColSpan across all fields.
                        ' HIN_NM1, for example, reaches 1 + 3 = 4.
                        If .Retu + .ColSpan > m_SpdInfo.ColCnt_All Then m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                        ' Only displayed fields raise ColCnt_Dsp. A hidden field at column 15
                        ' widens ColCnt_All but never the displayed count.
                        If .IsDisp AndAlso .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                    End With
                Next

                ' Success is set after every field has been placed. An exception in the loop
                ' leaves -255.
                SetSpdInfo = C_RTN_OK    'SUCCESS

            End With

        Catch ex As Exception
            ' Builds the same error message as in SpdMakeNamedStyle: exception text, type and
            ' method name.
            Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine _
                        & objFrame.GetMethod.ReflectedType.ToString _
                        & vbNewLine _
                        & objFrame.GetMethod.Name
        End Try

    End Function

    '---------------------------------------------------------------------------------------
    ' Method   : SetShortcutsAll
    ' Content  : すべてのショートカットを設定します。
    ' Argument : PO_ErrMsg ... ByRef 引数。エラー発生時のエラーメッセージが返ります。
    ' Return   : 0:正常 / 0以外:エラー
    ' Create   : 2018/12/27
    ' Update   :
    ' Note     :
    '---------------------------------------------------------------------------------------
    Private Function SetShortcutsAll( _
                            ByRef PO_ErrMsg As String) As Integer

        'ショートカットキーとメソッドの関連づけリスト
        Dim objShortcuts As New List(Of String)

        ' -255 is returned if CtlDef.SetShortcuts throws.
        SetShortcutsAll = -255    'Return code for DEBUG

        Try

            'エラーメッセージ引数の初期化
            PO_ErrMsg = ""

            'ショートカットキーとメソッドの関連づけリストの初期化
            objShortcuts.Clear()

            'すべてのショートカットを定義
            CtlDef.SetShortcuts(Me, GcShortcut1, objShortcuts.ToArray, False)

            ' objShortcuts is never filled, so CtlDef.SetShortcuts receives an empty array of
            ' key-to-method entries.
            SetShortcutsAll = 0    'SUCCESS

        Catch ex As Exception
            Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine _
                        & objFrame.GetMethod.ReflectedType.ToString _
                        & vbNewLine _
                        & objFrame.GetMethod.Name
        End Try

    End Function

    '---------------------------------------------------------------------------------------
    ' Method   : DispSetting_By_DenpyoKinou
    ' Content  : 伝票機能の値に応じて表示制御を行います。
    ' Argument : PO_ErrMsg ... ByRef 引数。エラー発生時のエラーメッセージが返ります。
    ' Return   : 0:正常 / 0以外:エラー
    ' Create   : 2018/12/27
    ' Update   :
    ' Note     :
    '---------------------------------------------------------------------------------------
    Private Function DispSetting_By_DenpyoKinou( _
                            ByRef PO_ErrMsg As String) As Integer

        ' The With spans the whole Try, so every .Fld lookup below reads the entries that
        ' SetSpdInfo built.
        With m_SpdInfo
            DispSetting_By_DenpyoKinou = -255    'Return code for DEBUG

            ' If SetSpdInfo has not filled Fld, the first lookup throws and the Catch reports it.
            ' KIKAKU's title goes in the header cell at its own tier and column, which is tier 0,
            ' column 2.
            Try

                'エラーメッセージ引数の初期化
                PO_ErrMsg = ""

                '規格
                Me.spd1_Main.ColumnHeader.Cells(.Fld(fldId.KIKAKU).Dan,
                                            .Fld(fldId.KIKAKU).Retu _
                                       ).Value = FK01.gstrKIKAKU_TITLE

                ' The row index is fixed at 0, not the field's Dan (1). The title goes in the top
                ' header row of SEIBI_Btn's column, the same header cell that sits over the Dan 0
                ' field in that column. The three SYANAI_SEIBI titles below follow the same rule.
                Me.spd1_Main.ColumnHeader.Cells(0,
                                            .Fld(fldId.SEIBI_Btn).Retu _
                                       ).Value = g_Seibi1Hin.HIN_RM

                '社内整備1
                Me.spd1_Main.ColumnHeader.Cells(0,
                                            .Fld(fldId.SYANAI_SEIBI_1_Btn).Retu _
                                       ).Value = FK01.gstrSYANAI_SEIBI1_TITLE

                '社内整備2
                Me.spd1_Main.ColumnHeader.Cells(0,
                                            .Fld(fldId.SYANAI_SEIBI_2_Btn).Retu _
                                       ).Value = FK01.gstrSYANAI_SEIBI2_TITLE
                '社内整備3
                Me.spd1_Main.ColumnHeader.Cells(0,
                                            .Fld(fldId.SYANAI_SEIBI_3_Btn).Retu _
                                       ).Value = FK01.gstrSYANAI_SEIBI3_TITLE

                ' Success is reached only after all five header titles are written.
                DispSetting_By_DenpyoKinou = 0    'SUCCESS

            Catch ex As Exception
                ' Reports the failure the same way as the other functions, and the result stays
                ' -255.
                Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message _
                            & vbNewLine & vbNewLine _
                            & objFrame.GetMethod.ReflectedType.ToString _
                            & vbNewLine _
                            & objFrame.GetMethod.Name
            End Try
        End With

    End Function


End Class
