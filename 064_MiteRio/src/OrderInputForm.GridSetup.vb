' Lays out the order-input grid and switches screen items on or off from configuration flags.
' SetSpdInfo fills m_SpdInfo.Fld. It places 41 visible fields by explicit column (Retu) and tier
' (Dan) in three-tier rows. It then packs 36 hidden fields three per column to the right of them,
' and totals the column counts along the way. DispSetting_By_Unyou and DispSetting_By_DenpyoKinou
' read each field's Dan/Retu to blank header cells on spd1_Main and to mark fields as not in use,
' so they depend on positions SetSpdInfo has already stored. Every function returns 0 on success
' and otherwise leaves -255 with a message in PO_ErrMsg.
Option Strict Off
Option Explicit On

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "定数定義"
#End Region


#Region "Form内変数定義"

#End Region

#Region "コントロール定義"
#End Region

#Region "SpreadSheet初期設定処理"
    ''' <summary>
    ''' SpreadSheetの初期設定を行う
    ''' </summary>
    ''' <param name="PO_ErrMsg">[  OUT] エラー時メッセージ</param>
    ''' <returns>0   :正常終了
    '''         -255 :例外エラー</returns>
    ''' <remarks>不具合発覚時：
    '''          スプレッド項目IDの列挙体と
    '''          スプレッド項目情報の設定処理との間に不整合が生じている</remarks>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        ' Presetting the result to -255 means the Catch path and each Exit Function on a layout
        ' mismatch report failure; only the final Return 0 reports success.
        SetSpdInfo = -255
        Try

            PO_ErrMsg = ""

            'スプレッド情報構造体の初期化
            With m_SpdInfo
                ' Each record occupies three stacked grid rows (Dan 0 to 2). The two field counts
                ' must match the hard-coded loop bounds below: 41 visible fields are indexes 0 to
                ' 40, and 77 fields in all are indexes 0 to 76. The column counts start at 0 and
                ' only grow as fields are placed.
                .DanSuu = 3
                .ColCnt_Dsp = 0
                .ColCnt_All = 0
                .FldCnt_Dsp = 41
                .FldCnt_All = 77
                ' Sizing to FldCnt_All - 1 gives indexes 0 to 76, exactly what the two loops
                ' address; changing a count without changing the loop bounds leaves entries unset
                ' or overruns the array.
                ReDim .Fld(.FldCnt_All - 1)
                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""
            End With

            ' Indexes 0 to 40 must be the SpreadFieldId members that are shown on screen, because
            ' each one is matched against its own Case below.
            For LM_Index As Integer = 0 To 40
                With m_SpdInfo.Fld(LM_Index)
                    ' Each entry is reset before use, so any property a Case does not set, such as
                    ' ColSpan or RowSpan for most fields, keeps the value Initialize gives it.
                    .Initialize()

                    ' The field's name is taken from the enum member with the same value, so the
                    ' enum order and these indexes must stay in step.
                    .Nm = CType(LM_Index, SpreadFieldId).ToString
                    .IsDisp = True
                    .IsSkip = False
                    ' New-row editing starts off and is switched on only for CUT_KBN, DENKU_RM,
                    ' HIN_CD, BIKOU and CHECK_MK below.
                    .CanEditAsNewRow = False

                    ' Fields sharing a Retu stack in one column on different tiers. For example,
                    ' HIN_CD sits at column 3 tier 0 and KIKAKU at column 3 tier 1.
                    Select Case LM_Index
                        Case SpreadFieldId.DelChk
                            ' The delete check box takes column 0 across all three tiers (RowSpan
                            ' 3) and is marked as a skip field.
                            .Retu = 0 : .Dan = 0 : .RowSpan = 3
                            .IsSkip = True
                            .CellStyleNm = C_STYLENAME_CHK : .ValueAsNewRow = False
                        Case SpreadFieldId.CUT_KBN
                            .Retu = 1 : .Dan = 0 : .RowSpan = 3
                            .CellStyleNm = C_STYLENAME_INTEGER_MID : .ValueAsNewRow = 0
                            .CanEditAsNewRow = True
                        Case SpreadFieldId.DENKU_RM
                            .Retu = 2 : .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case SpreadFieldId.SYUKKA_RM
                            .Retu = 2 : .Dan = 1 : .IsSkip = True
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = "未納"
                        Case SpreadFieldId.HIN_CD
                            .Retu = 3 : .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case SpreadFieldId.KIKAKU
                            .Retu = 3 : .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.HIN_NM1
                            .Retu = 4 : .Dan = 0
                            ' The product name spans the dimension columns beneath it. With
                            ' gunyUSE_SUNPOU_3 = 0 it covers columns 4 to 7 (4 + 4 = 8), leaving
                            ' out SUNPOU_3 at column 8, which DispSetting_By_Unyou hides.
                            ' Otherwise it covers columns 4 to 9 (4 + 6 = 10), ending where
                            ' TANI_JUR begins.
                            If gunyUSE_SUNPOU_3 = 0 Then
                                .ColSpan = 4
                            Else
                                .ColSpan = 6
                            End If
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.SUNPOU_1
                            ' Each SUNPOU_n spans two columns on tier 1, and its KOUSA_n_P and
                            ' KOUSA_n_N pair splits those same two columns on tier 2. For example,
                            ' SUNPOU_1 covers columns 4 and 5, with KOUSA_1_P at 4 and KOUSA_1_N
                            ' at 5.
                            .Retu = 4 : .Dan = 1 : .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.KOUSA_1_P
                            .Retu = 4 : .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA : .ValueAsNewRow = 0
                        Case SpreadFieldId.KOUSA_1_N
                            .Retu = 5 : .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA : .ValueAsNewRow = 0
                        Case SpreadFieldId.SUNPOU_2
                            .Retu = 6 : .Dan = 1 : .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.KOUSA_2_P
                            .Retu = 6 : .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA : .ValueAsNewRow = 0
                        Case SpreadFieldId.KOUSA_2_N
                            .Retu = 7 : .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA : .ValueAsNewRow = 0
                        Case SpreadFieldId.SUNPOU_3
                            .Retu = 8 : .Dan = 1 : .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.KOUSA_3_P
                            .Retu = 8 : .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA : .ValueAsNewRow = 0
                        Case SpreadFieldId.KOUSA_3_N
                            .Retu = 9 : .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA : .ValueAsNewRow = 0
                        ' TANI_JUR and SUNPOU_4 both start at column 10 with a span of 2, so
                        ' column 10 holds tiers 0 and 1 as two-column cells and tier 2 as the
                        ' fourth tolerance pair.
                        Case SpreadFieldId.TANI_JUR
                            .Retu = 10 : .Dan = 0 : .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_TANIJUR : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.SUNPOU_4
                            .Retu = 10 : .Dan = 1 : .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.KOUSA_4_P
                            .Retu = 10 : .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA : .ValueAsNewRow = 0
                        Case SpreadFieldId.KOUSA_4_N
                            .Retu = 11 : .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA : .ValueAsNewRow = 0
                        Case SpreadFieldId.INSU
                            .Retu = 12 : .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUR : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.JUR
                            .Retu = 12 : .Dan = 1
                            .CellStyleNm = C_STYLENAME_JUR : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.SOUKO_CD
                            .Retu = 13 : .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.SOUKO_RM
                            .Retu = 13 : .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.NOUKI_YMD
                            .Retu = 14 : .Dan = 1
                            .CellStyleNm = C_STYLENAME_YMD : .ValueAsNewRow = ""
                        Case SpreadFieldId.JYU_HIKIATE_FL
                            .Retu = 15 : .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID : .ValueAsNewRow = ""
                        Case SpreadFieldId.G_TANKA_KBN
                            .Retu = 16 : .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID : .ValueAsNewRow = ""
                        Case SpreadFieldId.TANKA_KBN
                            .Retu = 16 : .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_MID : .ValueAsNewRow = ""
                        Case SpreadFieldId.SUR_TANI_NM
                            .Retu = 17 : .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.CHOKUSO_FL
                            .Retu = 17 : .Dan = 1
                            .CellStyleNm = C_STYLENAME_CHK : .ValueAsNewRow = False
                            .CanEditAsNewRow = False
                        Case SpreadFieldId.JYU_NAGASA
                            .Retu = 18 : .Dan = 0
                            .CellStyleNm = C_STYLENAME_NAGASA : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.SUR
                            .Retu = 18 : .Dan = 1
                            .CellStyleNm = C_STYLENAME_JYU_SUR : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.GENTANKA
                            .Retu = 19 : .Dan = 0
                            .CellStyleNm = C_STYLENAME_TANKA : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.TANKA
                            .Retu = 19 : .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANKA : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.GENKA
                            .Retu = 20 : .Dan = 0
                            .CellStyleNm = C_STYLENAME_KIN : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.KIN
                            .Retu = 20 : .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.BIKOU
                            .Retu = 21 : .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case SpreadFieldId.SIRSK_RM
                            .Retu = 21 : .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.CHECK_MK
                            .Retu = 22 : .Dan = 0
                            .CellStyleNm = C_STYLENAME_CHK : .ValueAsNewRow = False
                            .CanEditAsNewRow = True
                        Case SpreadFieldId.HIN_SYU_RM
                            .Retu = 22 : .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.KAZEI_RM
                            .Retu = 23 : .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        ' Reached for any index from 0 to 40 that has no Case of its own. When
                        ' gunyUSE_KOUSA = 0, an index that is one of the KOUSA ids is let through
                        ' without settings. Every other unmatched index sets the mismatch message
                        ' and leaves the function with -255.
                        Case Else
                            If gunyUSE_KOUSA = 0 Then
                                If LM_Index = SpreadFieldId.KOUSA_1_P OrElse
                                   LM_Index = SpreadFieldId.KOUSA_1_N OrElse
                                   LM_Index = SpreadFieldId.KOUSA_2_P OrElse
                                   LM_Index = SpreadFieldId.KOUSA_2_N OrElse
                                   LM_Index = SpreadFieldId.KOUSA_3_P OrElse
                                   LM_Index = SpreadFieldId.KOUSA_3_N OrElse
                                   LM_Index = SpreadFieldId.KOUSA_4_P OrElse
                                   LM_Index = SpreadFieldId.KOUSA_4_N Then
                                    'Skip (無処理)
                                Else
                                    PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbNewLine &
                                                "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                                    Exit Function
                                End If
                            Else
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbNewLine &
                                            "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                                Exit Function
                            End If
                    End Select

                    ' ColCnt_Dsp tracks the right edge of the visible area as Retu + ColSpan. For
                    ' example, HIN_NM1 with span 6 gives 10, and TANI_JUR at 10 with span 2 gives
                    ' 12. ColCnt_All is kept equal here because no hidden field has been placed
                    ' yet.
                    If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                        m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                    End If

                End With
            Next

            ' Hidden fields start in the first column past the visible area. LM_Dan starts at -1
            ' so the first increment puts index 41 on tier 0.
            Dim LM_Retu As Integer = m_SpdInfo.ColCnt_Dsp
            Dim LM_Dan As Integer = -1
            For LM_Index As Integer = 41 To 76
                ' The tier counts 0, 1, 2 and then wraps to 0 while moving one column right,
                ' giving three hidden fields per column. For 36 fields starting at column C, index
                ' 43 is at (C, 2), index 44 at (C + 1, 0), and index 76 at (C + 11, 2), since 76 -
                ' 41 = 35 = 11 × 3 + 2.
                LM_Dan += 1
                If LM_Dan > 2 Then
                    LM_Dan = 0
                    LM_Retu += 1
                End If

                With m_SpdInfo.Fld(LM_Index)
                    .Initialize()

                    .Nm = CType(LM_Index, SpreadFieldId).ToString
                    .Retu = LM_Retu : .Dan = LM_Dan
                    ' Every hidden field is not displayed, is a skip field and is not editable on
                    ' a new row; only the cell style and the new-row default differ between the
                    ' Cases below.
                    .IsDisp = False : .IsSkip = True : .CanEditAsNewRow = False

                    Select Case LM_Index
                        Case SpreadFieldId.JMEI_SEQ
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = 0
                        Case SpreadFieldId.MDATA_NO
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = 0
                        Case SpreadFieldId.MIT_NO
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.MMEI_SEQ_for_JyuSumiFlUpd
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = 0
                        Case SpreadFieldId.RelayCutMeiCnt
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = 0
                        Case SpreadFieldId.RelayPrdMeiCnt
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = 0
                        Case SpreadFieldId.DENKU_CD
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.KAZEI_CD
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.ZEIRIT
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = 0
                        Case SpreadFieldId.ZEIOFF
                            .CellStyleNm = C_STYLENAME_KIN : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.ZEI
                            .CellStyleNm = C_STYLENAME_KIN : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.GEN_ZEIOFF
                            .CellStyleNm = C_STYLENAME_KIN : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.GEN_ZEI
                            .CellStyleNm = C_STYLENAME_KIN : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.HIN_SYU_CD
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.HIN_SYU_BNR
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.SIRSK_CD
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.HDATA_NO
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = 0
                        Case SpreadFieldId.SYUKKA_FL
                            ' The new-row defaults for these fields are members of FKDef
                            ' enumerations rather than literal numbers, so the starting value
                            ' follows those definitions.
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = FKDef.genmSyukkaFl.Mi
                        Case SpreadFieldId.SyukkaCnt
                            .CellStyleNm = C_STYLENAME_SUR : .ValueAsNewRow = 0
                        Case SpreadFieldId.Hin_JIGYOU_CD
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.Hin_ZAIKO_YOUHI
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = FKDef.genmZaikoYouhi.NotNeed
                        Case SpreadFieldId.Hin_GENKA_HOU
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = FKDef.genmGenkaHou.StandardCost
                        Case SpreadFieldId.Hin_SUR_KANRI_KBN
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = FKDef.genmSurKanriKbn.KanriSur
                        Case SpreadFieldId.Hin_KNG_HSU_FL
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = FKDef.genmKngHsuFl.Down
                        Case SpreadFieldId.SurGenTnk_Standard
                            .CellStyleNm = C_STYLENAME_TANKA : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.JurGenTnk_Standard
                            .CellStyleNm = C_STYLENAME_TANKA : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.SurZaikoTnk
                            .CellStyleNm = C_STYLENAME_TANKA : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.JurZaikoTnk
                            .CellStyleNm = C_STYLENAME_TANKA : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.Kou_HIJYU
                            .CellStyleNm = C_STYLENAME_HIJYU : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.Hyo_METUKE
                            .CellStyleNm = C_STYLENAME_METUKE : .ValueAsNewRow = Decimal.Zero
                        Case SpreadFieldId.Hin_LOT_FL
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = FKDef.genmLotFl.Normal
                        Case SpreadFieldId.Hin_JUR_HSU_FL
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = FKDef.genmJurHsuFl.MarumeJis
                        Case SpreadFieldId.Hin_KOUSYU_CD
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.Hin_KEIJOU_CD
                            .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                        Case SpreadFieldId.Kei_JUR_KEI_FL
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = 0
                        Case SpreadFieldId.YukoZaikoListIndex
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = -1
                        ' An index from 41 to 76 with no Case fails the same way as in the visible
                        ' loop and returns -255.
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbNewLine &
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Function
                    End Select

                    ' Each hidden field takes one column, so ColCnt_All becomes the last hidden
                    ' column + 1. With the visible area ending at C, that gives C + 12 after index
                    ' 76.
                    If .Retu + 1 > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = .Retu + 1
                    End If

                End With
            Next

            ' Reached only after all 77 entries were set without a mismatch.
            Return 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace built in the Catch block is this method, so the message ends
            ' with its declaring type and its name; the return value stays -255.
            Dim st = New StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & st.GetFrame(0).GetMethod().Name
        End Try

    End Function

#End Region

#Region "共通利用FunctionのオーバーライドFunction定義)"

    ''' <summary>
    ''' ファンクションキー等のショートカットを設定する
    ''' </summary>
    ''' <param name="PO_ErrMsg">[  OUT] エラー時メッセージ</param>
    ''' <returns>0   :正常終了
    '''         -255 :例外エラー</returns>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        ' Same -255 preset as the other functions; only Return 0 reports success.
        SetShortcutsAll = -255
        Dim LM_FncBtnText = New List(Of String)

        Try

            PO_ErrMsg = ""

            ' The list is cleared and nothing is added to it, so SetShortcuts receives a
            ' zero-length array of function-button captions.
            LM_FncBtnText.Clear()

            'ショートカットキーの設定
            Call CtlDef.SetShortcuts(Me, GcShortcut1, LM_FncBtnText.ToArray, False)

            Return 0

        Catch ex As Exception
            Dim st = New StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & st.GetFrame(0).GetMethod().Name
        End Try

    End Function

#End Region

#Region "クラス個別Function定義"
    ''' <summary>
    ''' 運用№により初期表示制御を行う
    ''' </summary>
    ''' <param name="PO_ErrMsg">[  OUT] エラー時メッセージ</param>
    ''' <returns>0 :正常終了(常に正常終了となる)
    '''          -255 :例外エラー</returns>
    ''' <remarks>
    ''' <para>作 成 日 : 20161028</para>
    ''' </remarks>
    Private Function DispSetting_By_Unyou(ByRef PO_ErrMsg As String) As Integer

        ' Same -255 preset; an exception leaves this value and fills PO_ErrMsg.
        DispSetting_By_Unyou = -255
        Try

            PO_ErrMsg = ""

            ' When gunyUSE_SUNPOU_3 = 0, the third dimension and its two tolerances are taken out
            ' of use. This matches the four-column span SetSpdInfo gave HIN_NM1 in the same case.
            If gunyUSE_SUNPOU_3 = 0 Then
                With m_SpdInfo.Fld(SpreadFieldId.SUNPOU_3)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True

                    ' Header cells are addressed as (tier, column) with the same Dan/Retu as the
                    ' data layout. For example, SUNPOU_3 blanks header row 1 column 8, which is
                    ' why SetSpdInfo must have run first.
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                ' KOUSA_3_P and KOUSA_3_N sit on tier 2 at columns 8 and 9, under SUNPOU_3, so all
                ' three header cells of that block are cleared together.
                With m_SpdInfo.Fld(SpreadFieldId.KOUSA_3_P)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True

                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(SpreadFieldId.KOUSA_3_N)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True

                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            ' The flag only decides whether these fields are turned off; nothing here turns them
            ' back on, so a field already disabled stays that way.
            Return 0

        Catch ex As Exception
            Dim st = New StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & st.GetFrame(0).GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' 伝票機能により初期表示制御を行う
    ''' </summary>
    ''' <param name="PO_ErrMsg">[  OUT] エラー時メッセージ</param>
    ''' <returns>0 :正常終了(常に正常終了となる)
    '''          -255 :例外エラー</returns>
    ''' <remarks>
    ''' <para>作 成 日 : 20161028</para>
    ''' </remarks>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        ' Same -255 preset as the other functions.
        DispSetting_By_DenpyoKinou = -255
        Try

            PO_ErrMsg = ""

            With m_SpdInfo.Fld(SpreadFieldId.KIKAKU)
                ' The KIKAKU header at tier 1 column 3 takes its caption from gstrKIKAKU_TITLE
                ' rather than a fixed label.
                spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = gstrKIKAKU_TITLE
            End With

            ' The warehouse code is taken out of use unless gunyUSE_SOUKO equals genmKyokaKbn.Ari.
            ' Only its own header cell at tier 0 column 13 is blanked; SOUKO_RM below it is not
            ' changed here.
            If gunyUSE_SOUKO <> genmKyokaKbn.Ari Then
                With m_SpdInfo.Fld(SpreadFieldId.SOUKO_CD)
                    .IsYuko = False : .IsDisp = False : .IsSkip = True

                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            '-----<現場名>-----
            If gunyUSE_KENMEI <> genmKyokaKbn.Ari Then
                ' These controls are hidden and disabled only when gunyUSE_KENMEI is not Ari;
                ' otherwise they keep their current state. The sections that follow assign their
                ' flag directly, so they work in both directions.
                Me.lblKenmei_Title.Visible = False
                Me.txtKenmei.Enabled = False
                Me.txtKenmei.Visible = False
            End If

            '-----<御担当>-----
            Me.lblGotantou_Title.Visible = gkinoJYU_USE_GOTANTOU
            ' The Boolean flag is assigned directly, so the title, text box and suffix label are
            ' shown and enabled together when it is True and hidden and disabled together when it
            ' is False.
            Me.txtGotantou.Enabled = gkinoJYU_USE_GOTANTOU
            Me.txtGotantou.Visible = gkinoJYU_USE_GOTANTOU
            Me.lblGotantou_Sama.Visible = gkinoJYU_USE_GOTANTOU

            '-----<納入先>-----
            Me.lblNounyu_Title.Visible = gkinoJYU_USE_NOUNYUSAKI
            ' The delivery code and both delivery name boxes follow one flag, so they cannot be
            ' enabled separately.
            Me.txtNounyuCd.Enabled = gkinoJYU_USE_NOUNYUSAKI
            Me.txtNounyuCd.Visible = gkinoJYU_USE_NOUNYUSAKI
            Me.txtNounyuNm1.Enabled = gkinoJYU_USE_NOUNYUSAKI
            Me.txtNounyuNm1.Visible = gkinoJYU_USE_NOUNYUSAKI
            Me.txtNounyuNm2.Enabled = gkinoJYU_USE_NOUNYUSAKI
            Me.txtNounyuNm2.Visible = gkinoJYU_USE_NOUNYUSAKI

            '-----<納入先住所>---
            Me.lblAdr_Title.Visible = gkinoJYU_USE_NOUNYUSAKIADR
            ' The postal code, the two address lines and the phone number share the address flag,
            ' including the phone title label.
            Me.txtPostNo.Enabled = gkinoJYU_USE_NOUNYUSAKIADR
            Me.txtPostNo.Visible = gkinoJYU_USE_NOUNYUSAKIADR
            Me.txtAdr1.Enabled = gkinoJYU_USE_NOUNYUSAKIADR
            Me.txtAdr1.Visible = gkinoJYU_USE_NOUNYUSAKIADR
            Me.txtAdr2.Enabled = gkinoJYU_USE_NOUNYUSAKIADR
            Me.txtAdr2.Visible = gkinoJYU_USE_NOUNYUSAKIADR
            Me.lblTelNo_Title.Visible = gkinoJYU_USE_NOUNYUSAKIADR
            Me.txtTelNo.Enabled = gkinoJYU_USE_NOUNYUSAKIADR
            Me.txtTelNo.Visible = gkinoJYU_USE_NOUNYUSAKIADR

            '-----<地区>---------
            Me.lblTiku_Title.Visible = gkinoJYU_USE_TIKU
            ' The area name label follows the same flag as the area code box, so a hidden code
            ' never leaves its name showing.
            Me.txtTikuCd.Enabled = gkinoJYU_USE_TIKU
            Me.txtTikuCd.Visible = gkinoJYU_USE_TIKU
            Me.lblTikuNm.Visible = gkinoJYU_USE_TIKU

            '-----<督促手配№>-----
            Me.lblTokskTno_Title.Visible = gkinoJYU_USE_TOKSKTNO
            ' The reminder-arrangement number box and its title share one flag.
            Me.txtTokskTno.Enabled = gkinoJYU_USE_TOKSKTNO
            Me.txtTokskTno.Visible = gkinoJYU_USE_TOKSKTNO

            '-----<適用>---------
            Me.lblTekiyou_Title.Visible = gkinoJYU_USE_TEKIYOU
            ' The code box and both name boxes follow the same flag.
            Me.txtTekiCd.Enabled = gkinoJYU_USE_TEKIYOU
            Me.txtTekiCd.Visible = gkinoJYU_USE_TEKIYOU
            Me.txtTekiNm1.Enabled = gkinoJYU_USE_TEKIYOU
            Me.txtTekiNm1.Visible = gkinoJYU_USE_TEKIYOU
            Me.txtTekiNm2.Enabled = gkinoJYU_USE_TEKIYOU
            Me.txtTekiNm2.Visible = gkinoJYU_USE_TEKIYOU

            '-----<メモ>---------
            Me.btnMemo.Enabled = gkinoJYU_USE_MEMO
            ' The memo button's Enabled and Visible follow the flag together with its label.
            Me.btnMemo.Visible = gkinoJYU_USE_MEMO
            Me.lblMemo.Visible = gkinoJYU_USE_MEMO

            '-----<納期明細>-----
            If gkinoJYU_USE_NOUKIMEISAI = False Then
                ' When the delivery-date detail is off, NOUKI_YMD is taken out of use and its
                ' header at tier 1 column 14 is blanked, in the same way as the warehouse code
                ' above.
                With m_SpdInfo.Fld(SpreadFieldId.NOUKI_YMD)
                    .IsYuko = False : .IsDisp = False : .IsSkip = True

                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            '-----<粗利>---------
            Me.lblArariGak_Title.Visible = gkinoJYU_DISP_ARARI
            ' The gross-profit amount and rate labels only change visibility; they have no Enabled
            ' setting because they are labels.
            Me.lblArariGak.Visible = gkinoJYU_DISP_ARARI
            Me.lblArariRitu_Title.Visible = gkinoJYU_DISP_ARARI
            Me.lblArariRitu.Visible = gkinoJYU_DISP_ARARI

            ' No step here reports a failure of its own, so the function ends with 0 unless an
            ' exception occurs.
            Return 0

        Catch ex As Exception
            Dim st = New StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & st.GetFrame(0).GetMethod().Name
        End Try

    End Function

#End Region

End Class
