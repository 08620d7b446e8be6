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

        ' The failure code is preset. Every Exit Try and every exception leaves -255; only
        ' reaching the final assignment returns 0.
        SpdMakeNamedStyle = -255    'Return code for DEBUG

        Try

            'エラーメッセージ引数の初期化
            PO_ErrMsg = ""

            'チェックボックス
            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, False,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center) _
                    <> C_RTN_OK Then
                ' Any style call that fails stops the sequence here. Later styles are not
                ' registered, and PO_ErrMsg keeps the text set by the failing call.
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
                Exit Try
            End If
            '整数
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0,
                                              -999999999.0, 999999999.0, False,
                                              PO_ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> C_RTN_OK Then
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

            ' This is reached only if all ten style registrations returned 0.
            SpdMakeNamedStyle = C_RTN_OK    'SUCCESS
        Catch ex As Exception
            ' A StackTrace built inside this method has this method as frame 0, so the message
            ' names this class and method.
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
        ' WK_Dan is the row cursor used when placing the hidden fields.
        Dim WK_Dan As Integer

        'Return code
        '0:SUCCESS / Else:Fault
        '  0 ... 正常終了
        Const C_RTN_OK As Integer = 0

        ' The failure code stays -255 unless both loops finish.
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
                .FldCnt_Dsp = fldId.JIKO_NO

                '全項目数
                .FldCnt_All = fldId.JIKO_NO + 1

                '項目数分の配列を確保
                ReDim .Fld(.FldCnt_All - 1)

                ' Cells with no field are given the plain text style and an empty value.
                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""

                ' Every fldId value from 0 through SYANAI_SEIBI3 must have a branch below. A value
                ' with no branch hits the Else branch, which stops the setup and returns -255.
                For i = 0 To fldId.SYANAI_SEIBI3
                    With .Fld(i)
                        'Nm:別のメソッドからの参照を容易とするため、
                        '項目列挙体と同一の値を設定しておく。
                        .Initialize()
                        ' i must be a defined fldId member. For an undefined value, Enum.ToString
                        ' returns the number as text instead of a name.
                        .Nm = CType(i, FRM_D53_001.fldId).ToString

                        '表示フラグ
                        .IsDisp = True

                        'スキップフラグ
                        .IsSkip = False

                        '新規編集可否
                        .CanEditAsNewRow = False

                        '列、段、スタイル****************************

                        '次データからコピーボタン
                        If i = fldId.NEXT_COPY Then
                            .Retu = 0
                            .Dan = 0
                            ' The checkbox covers both rows of column 0, so no other field may use
                            ' Retu 0.
                            .RowSpan = 2
                            ' This is the only displayed field marked IsSkip. JIKO_NO below is
                            ' also skip, but it is not displayed.
                            .IsSkip = True
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False

                            '整理№
                        ElseIf i = fldId.SEIRI_NO Then
                            ' SEIRI_NO is the only field here with CanEditAsNewRow set to True.
                            ' All others keep the False set above.
                            .Retu = 1
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True

                            '依頼日時
                        ElseIf i = fldId.IRAI_DATE_TIME Then
                            .Retu = 1
                            .Dan = 1
                            ' This field spans columns 1-3 of row 1. That is why KIKAKU (column 2)
                            ' and HIN (column 3) have nothing beneath them on row 1.
                            .ColSpan = 3
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                            '規格
                        ElseIf i = fldId.KIKAKU Then
                            .Retu = 2
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                            '品番
                        ElseIf i = fldId.HIN Then
                            .Retu = 3
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                            '品名
                        ElseIf i = fldId.HIN_NM Then
                            .Retu = 4
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            .ValueAsNewRow = ""

                        ElseIf i = fldId.HIN_NM2 Then
                            ' HIN_NM2 shares column 4 with HIN_NM, on the second row.
                            .Retu = 4
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            .ValueAsNewRow = ""

                            '予備
                        ElseIf i = fldId.YOBI Then
                            .Retu = 5
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_YMD
                            .ValueAsNewRow = ""

                        ElseIf i = fldId.YOBI_SUR Then
                            .Retu = 5
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUR
                            ' Numeric fields default to a Decimal zero on a new row, and text
                            ' fields default to an empty string.
                            .ValueAsNewRow = 0D

                        ElseIf i = fldId.YUDO_KANSEI_KEIKA_CHK Then
                            .Retu = 6
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = 0D

                        ElseIf i = fldId.YUDO_KANSEI_KEIKA_SUR Then
                            .Retu = 6
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        ElseIf i = fldId.HAN_NM Then
                            ' Each Retu/Dan pair is used by only one field. Columns 7 and 10 have
                            ' a field on row 1 only, so row 0 of those columns stays empty.
                            .Retu = 7
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                            '作成担当者
                        ElseIf i = fldId.SAKUSEI_TANTO Then
                            .Retu = 8
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        ElseIf i = fldId.SAKUSEI_TANTO_SUR Then
                            .Retu = 8
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        ElseIf i = fldId.ZUMEN_KANA_KAKUNIN_TANTO Then
                            .Retu = 9
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        ElseIf i = fldId.ZUMEN_KANA_KAKUNIN_TANTO_SUR Then
                            .Retu = 9
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                            '梱包数
                        ElseIf i = fldId.KONPO_SUR Then
                            .Retu = 10
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        ElseIf i = fldId.GenkanNM Then
                            .Retu = 11
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        ElseIf i = fldId.HIN_RM Then
                            .Retu = 11
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        ElseIf i = fldId.KijikiNM Then
                            .Retu = 12
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        ElseIf i = fldId.SYANAI_SEIBI1 Then
                            .Retu = 12
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        ElseIf i = fldId.KosyaTracerNM Then
                            .Retu = 13
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        ElseIf i = fldId.SYANAI_SEIBI2 Then
                            .Retu = 13
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        ElseIf i = fldId.KansheiNM Then
                            .Retu = 14
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        ElseIf i = fldId.SYANAI_SEIBI3 Then
                            .Retu = 14
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D


                        Else
                            ' Exit Try leaves this and all later Fld entries unset, and the method
                            ' returns -255 with this message.
                            PO_ErrMsg _
                            = "スプレッド項目情報の設定ロジックに不具合がありました。" _
                            & "（→ SetSpdFldInfo）" & vbNewLine _
                            & "fldId列挙体の定義内容とSetSpdFldInfo関数の内部" _
                            & "ロジックとの間で不整合が生じています。"
                            Exit Try
                        End If

                        ' The display column count is the largest Retu + ColSpan seen so far. For
                        ' example, IRAI_DATE_TIME gives 1 + 3 = 4. ColCnt_All is kept equal here
                        ' and only the hidden fields below widen it further.
                        If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                            m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                            m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                        End If

                    End With
                Next
                ' Hidden fields are placed in the columns after the last displayed one. WK_Dan
                ' starts at -1 so that the first increment puts the first hidden field on row 0.
                WK_Retu = m_SpdInfo.ColCnt_Dsp
                WK_Dan = -1
                ' Only JIKO_NO is hidden. To add hidden fields, widen this range and add a
                ' matching branch below, or the Else branch aborts the whole setup.
                For i = fldId.JIKO_NO To fldId.JIKO_NO
                    WK_Dan = WK_Dan + 1
                    ' Only rows 0 and 1 exist (DanSuu = 2). A third hidden field wraps to row 0 of
                    ' the next column, so hidden fields fill two per column.
                    If WK_Dan > 1 Then
                        WK_Dan = 0
                        WK_Retu = WK_Retu + 1
                    End If
                    With .Fld(i)
                        'Nm:別のメソッドからの参照を容易とするため、
                        '項目列挙体と同一の値を設定しておく。
                        .Initialize()
                        .Nm = CType(i, FRM_D53_001.fldId).ToString
                        .Retu = WK_Retu
                        ' The position comes from the wrapping cursor above, not from a fixed
                        ' value per field.
                        .Dan = WK_Dan
                        '表示フラグ
                        .IsDisp = False

                        'スキップフラグ
                        .IsSkip = True

                        '新規編集可否
                        .CanEditAsNewRow = False

                        '事故NO
                        If i = fldId.JIKO_NO Then
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Else
                            PO_ErrMsg _
                                = "スプレッド項目情報の設定ロジックに不具合がありました。" _
                                & "（→ SetSpdFldInfo）" & vbNewLine _
                                & "fldId列挙体の定義内容とSetSpdFldInfo関数の内部" _
                                & "ロジックとの間で不整合が生じています。"
                            Exit Try
                        End If

                        ' The hidden column is counted by index + 1. For example, with ColCnt_Dsp
                        ' = 15, JIKO_NO lands at column 15 row 0 and ColCnt_All becomes 16.
                        If .Retu + 1 > m_SpdInfo.ColCnt_All Then
                            m_SpdInfo.ColCnt_All = .Retu + 1
                        End If

                    End With
                Next

                SetSpdInfo = C_RTN_OK    'SUCCESS

            End With

        Catch ex As Exception
            ' Frame 0 is SetSpdInfo itself, so the message identifies where the exception was
            ' caught, not where it was thrown.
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

        ' This stays -255 if SetShortcuts throws.
        SetShortcutsAll = -255    'Return code for DEBUG

        ' The list is cleared and passed empty, so SetShortcuts receives a zero-length array.
        Try

            'エラーメッセージ引数の初期化
            PO_ErrMsg = ""

            'ショートカットキーとメソッドの関連づけリストの初期化
            objShortcuts.Clear()

            'すべてのショートカットを定義
            CtlDef.SetShortcuts(Me, GcShortcut1, objShortcuts.ToArray, False)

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

        ' Header positions come from m_SpdInfo.Fld, so SetSpdInfo must have run and succeeded
        ' first. Otherwise the Retu/Dan values read here are not the layout that SetSpdInfo
        ' builds.
        With m_SpdInfo
            DispSetting_By_DenpyoKinou = -255    'Return code for DEBUG

            Try

                'エラーメッセージ引数の初期化
                PO_ErrMsg = ""

                '規格
                Me.spd1_Main.ColumnHeader.Cells(.Fld(fldId.KIKAKU).Dan,
                                            .Fld(fldId.KIKAKU).Retu _
                                       ).Value = FK01.gstrKIKAKU_TITLE

                ' The row index is fixed at 0, not the field's Dan (1). The title goes in the top
                ' header row of HIN_RM's column, the same header cell that sits over the Dan 0
                ' field in that column. The three SYANAI_SEIBI titles below follow the same rule.
                Me.spd1_Main.ColumnHeader.Cells(0,
                                            .Fld(fldId.HIN_RM).Retu _
                                       ).Value = g_Seibi1Hin.HIN_RM

                '社内整備1
                Me.spd1_Main.ColumnHeader.Cells(0,
                                            .Fld(fldId.SYANAI_SEIBI1).Retu _
                                       ).Value = FK01.gstrSYANAI_SEIBI1_TITLE

                '社内整備2
                Me.spd1_Main.ColumnHeader.Cells(0,
                                            .Fld(fldId.SYANAI_SEIBI2).Retu _
                                       ).Value = FK01.gstrSYANAI_SEIBI2_TITLE
                '社内整備3
                Me.spd1_Main.ColumnHeader.Cells(0,
                                            .Fld(fldId.SYANAI_SEIBI3).Retu _
                                       ).Value = FK01.gstrSYANAI_SEIBI3_TITLE

                ' This is reached only if all five header assignments complete without an
                ' exception.
                DispSetting_By_DenpyoKinou = 0    'SUCCESS

            Catch ex As Exception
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
