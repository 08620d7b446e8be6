' Fills the detail spread from a list of records and keeps each record's derived cells in step as
' counted values are entered. SetSpdFromList writes one block of DanSuu sheet rows per record,
' fills the unit-weight cell through AutoCalc_TaniJur and sets each block's cell states with
' SpdSetCellState_OneLine. It then locks the sheet on read-only screens and moves the cursor to
' the first editable cell. The SpdInput_On_* handlers take a block's first row, read its cells
' back from the sheet and rewrite the gap cells; the quantity handler also recomputes counted
' weight from m_Meisai with the same unit-weight routine. The helpers show failures in a
' MessageBox rather than throwing, and the calculation helpers return 0 on overflow.
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Public Class FRM_D51_001
    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

    '画面項目値の格納先

    ''' <summary>リストのデータをスプレッドに設定します。</summary>
    ''' <param name="PI_Bd">設定するデータ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=設定終了(結果は問わない) / -255=不明なエラー</returns>
    ''' <remarks></remarks>
    Private Function SetSpdFromList(PI_Bd As List(Of typMeisai), _
                    ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless every step completes; an exception leaves the sheet partly filled and
        ' puts the text in PO_ErrMsg.
        Dim Ret As Integer = -255
        Try
            PO_ErrMsg = ""

            'まずは全クリア
            spd1_Main.RowCount = 0

            Dim i As Integer
            Dim j As Integer

            With m_SpdInfo
                ' For an empty list no rows are added, and the locking and cursor steps below are
                ' skipped because RowCount stays 0.
                For i = 0 To PI_Bd.Count - 1

                    '行追加
                    AddNewRow(m_SpdInfo, spd1_Main, spd1_Main.RowCount, cellBorderType.Meisai_Top, CStr(i + 1))
                    ' j is the first sheet row of record i's block: with DanSuu = 2, record 3
                    ' starts at row 6, and each field goes to row j plus Fld(n).Dan in column
                    ' Fld(n).Retu. The layout relies on AddNewRow appending DanSuu rows per call.
                    j = i * .DanSuu

                    'データの値を列毎セット
                    With .Fld(0)
                        SetCellValue_String(spd1_Main, j + .Dan, .Retu, PI_Bd(i).HIN_CD)        '品目コード
                    End With
                    With .Fld(1)
                        SetCellValue_String(spd1_Main, j + .Dan, .Retu, PI_Bd(i).HIN_NM1)       '品目名
                    End With
                    With .Fld(2)
                        SetCellValue_String(spd1_Main, j + .Dan, .Retu, PI_Bd(i).KIKAKU)        '規格
                    End With
                    With .Fld(3)
                        SetCellValue_Decimal(spd1_Main, j + .Dan, .Retu, PI_Bd(i).SUNPOU_1)     '寸法1
                    End With
                    With .Fld(4)
                        SetCellValue_Decimal(spd1_Main, j + .Dan, .Retu, PI_Bd(i).SUNPOU_2)     '寸法2
                    End With
                    With .Fld(5)
                        SetCellValue_Decimal(spd1_Main, j + .Dan, .Retu, PI_Bd(i).SUNPOU_3)     '寸法3
                    End With
                    With .Fld(6)
                        SetCellValue_Decimal(spd1_Main, j + .Dan, .Retu, PI_Bd(i).SUNPOU_4)     '寸法4
                    End With
                    With .Fld(7)
                        SetCellValue_String(spd1_Main, j + .Dan, .Retu, PI_Bd(i).LOT_NO)        'LOT№
                    End With
                    With .Fld(8)
                        SetCellValue_Decimal(spd1_Main, j + .Dan, .Retu, CDec(PI_Bd(i).LOT_RENBAN))        'LOT連番
                    End With
                    With .Fld(10)
                        SetCellValue_Decimal(spd1_Main, j + .Dan, .Retu, PI_Bd(i).TYOUBO_SUR)   '帳簿数量
                    End With
                    With .Fld(11)
                        SetCellValue_Decimal(spd1_Main, j + .Dan, .Retu, PI_Bd(i).TYOUBO_JUR)   '帳簿重量
                    End With
                    With .Fld(12)
                        SetCellValue_Decimal(spd1_Main, j + .Dan, .Retu, PI_Bd(i).TANA_SUR)     '棚卸数量
                    End With
                    With .Fld(13)
                        SetCellValue_Decimal(spd1_Main, j + .Dan, .Retu, PI_Bd(i).TANA_JUR)     '棚卸重量
                    End With
                    With .Fld(14)
                        SetCellValue_Decimal(spd1_Main, j + .Dan, .Retu, PI_Bd(i).GAP_SUR)      '差異数量
                    End With
                    With .Fld(15)
                        SetCellValue_Decimal(spd1_Main, j + .Dan, .Retu, PI_Bd(i).GAP_JUR)      '差異重量
                    End With
                    With .Fld(16)
                        SetCellValue_String(spd1_Main, j + .Dan, .Retu, PI_Bd(i).TANA_HOU_NM)       '棚卸方法
                    End With
                    With .Fld(17)
                        SetCellValue_String(spd1_Main, j + .Dan, .Retu, PI_Bd(i).BIKOU)             '備考
                    End With

                    '単位あたり重量
                    Dim wTaniJur As Decimal = PI_Bd(i).TANI_JUR
                    ' wTaniJur is seeded with the stored TANI_JUR because AutoCalc_TaniJur hands
                    ' that incoming value back for the JurSur and JurNagasaSur kinds, under
                    ' non-Jis rounding and for a coil with no computed result; it gives 0 on
                    ' overflow or for an unset kind.
                    AutoCalc_TaniJur(PI_Bd(i).SUNPOU_1, PI_Bd(i).SUNPOU_2, PI_Bd(i).SUNPOU_3, PI_Bd(i).SUNPOU_4, _
                                          PI_Bd(i).Kou_HIJYU, PI_Bd(i).Hyo_METUKE, _
                                          PI_Bd(i).LOT_RENBAN, PI_Bd(i).Kei_JUR_KEI_FL, PI_Bd(i).Hin_LOT_FL, wTaniJur)
                    With .Fld(9)
                        SetCellValue_Decimal(spd1_Main, j + .Dan, .Retu, wTaniJur)     '単位あたり重量
                    End With

                    'スプレッドの状態をセット
                    SpdSetCellState_OneLine(j)

                Next

                ' On a read-only screen every display column of every row is locked and set to
                ' skip, overriding the per-row states set above.
                If Not m_GamenKyoka.EditValue Then
                    '画面の編集が不可の場合、一覧を選択のみに設定
                    With spd1_Main
                        If .RowCount > 0 Then
                            .Cells(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                            SetCellState(spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, genmCellState.UnEditable_Skip)       ' スキップ
                        End If
                    End With
                End If

                If spd1_Main.RowCount > 0 Then
                    '固定行・固定列を避けて先頭セルを選択
                    With spd1
                        ' The active cell starts past any frozen rows and columns so it can be
                        ' scrolled into view before the search.
                        Dim wRow As Integer = 0
                        Dim wCol As Integer = 0
                        With .ActiveSheet
                            If .FrozenRowCount > 0 Then
                                wRow = .FrozenRowCount
                            End If
                            If .FrozenColumnCount > 0 Then
                                wCol = .FrozenColumnCount
                            End If
                            .SetActiveCell(wRow, wCol)
                        End With
                        .ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                    End With

                    With spd1
                        ' SearchNextCell scans from (0,0) for the first editable, non-skip cell
                        ' and stores it in m_curRow and m_curCol, where the cursor and editor are
                        ' then placed.
                        SearchNextCell(m_SpdInfo, .ActiveSheet, 0, 0, SearchDirection.NextEditableNoSkip, _
                                            m_curRow, m_curCol)
                        .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                        .ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                    End With

                    ShowEditor(m_curRow, m_curCol, False, False)
                End If

            End With
            Ret = 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message names this
            ' class and method rather than where the exception arose.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
        End Try

        Return Ret

    End Function

    ''' <summary>数量を入力した場合に再計算して再表示</summary>
    ''' <param name="PI_FirstRow">変更した行の先頭行番号</param>
    ''' <remarks>数量を入力した場合に再計算して再表示</remarks>
    Private Sub SpdInput_On_TanaSur(PI_FirstRow As Integer)

        Dim wErrMsg As String = ""
        Dim wChanged As Boolean = False
        Dim wTanaSur As Decimal
        Dim wTyouboSur As Decimal
        Dim wTyouboJur As Decimal
        Dim wTaniJur As Decimal
        Dim wGapJur As Decimal
        Dim wTyouboGensanka As Decimal
        Dim wIdx As Integer
        Dim wTaniSur As Decimal
        Dim wTanaHou_Nm As Integer

        Try
            'インデックス取得
            wIdx = PI_FirstRow \ m_SpdInfo.DanSuu

            ' PI_FirstRow must be a block's first row; integer division maps it to the m_Meisai
            ' index, so with DanSuu = 3 row 9 gives index 3.
            With m_SpdInfo

                'スプレッドから値を取得
                wTyouboSur = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)           '帳簿数量
                wTyouboJur = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu)           '帳簿重量

                wTanaSur = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu)             '棚卸数量
                wTanaHou_Nm = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu)          '棚卸方法

                ' The sheet's unit weight is only a fallback seed; for kinds other than JurSur it
                ' is recomputed below from the record's stored dimensions.
                wTaniJur = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu)               '単位重量

                '差異数量計算
                wGapJur = wTyouboSur - wTanaSur

                ' wGapJur holds the quantity gap, book minus counted: book 10 and counted 7 give
                ' 3, which is written to field 14 for every kind.
                With m_Meisai(wIdx)
                    '計量単位の場合は再度、単位あたり重量の自動計算
                    If .Kei_JUR_KEI_FL <> genmJurKeiFl.JurSur Then
                        AutoCalc_TaniJur(.SUNPOU_1, .SUNPOU_2, .SUNPOU_3, .SUNPOU_4, .Kou_HIJYU, .Hyo_METUKE, _
                                         .LOT_RENBAN, .Kei_JUR_KEI_FL, .Hin_LOT_FL, wTaniJur)
                    End If
                    '差異数量から重量を計算し、帳簿重量から減算
                    If .Kei_JUR_KEI_FL <> genmJurKeiFl.JurSur Then
                        ' AutoCalc_Jur turns the quantity gap into a weight in wTyouboGensanka,
                        ' and book weight minus that weight becomes the counted weight. If it
                        ' yields 7.5 for the 3-unit gap and book weight is 25, counted weight
                        ' becomes 17.5.
                        AutoCalc_Jur(.Kei_JUR_KEI_FL, wTaniJur, .SUNPOU_4, _
                                     wGapJur, .Hin_JUR_HSU_FL, wTyouboGensanka)
                        wTaniSur = wTyouboJur - wTyouboGensanka
                    End If

                End With

                '差異数量
                With .Fld(14)
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wGapJur)
                End With

                ' For JurSur rows only the quantity gap changes; counted weight and weight gap
                ' stay as entered.
                With m_Meisai(wIdx)
                    '計量単位以外の場合は、重量を数量ベースで再表示
                    If .Kei_JUR_KEI_FL <> genmJurKeiFl.JurSur Then
                        With m_SpdInfo.Fld(13)
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wTaniSur, wChanged)
                        End With
                        ' wChanged reports whether the counted-weight cell actually took a new
                        ' value; the weight gap is overwritten with wTyouboGensanka only then.
                        If wChanged Then
                            With m_SpdInfo.Fld(15)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wTyouboGensanka)
                            End With
                        End If
                    End If
                End With

            End With

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally

            ' Errors are shown here instead of returned, so the caller carries on after a failure.
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    ''' <summary>重量を入力した場合に差異重量を再計算して再表示</summary>
    ''' <param name="PI_FirstRow">変更した行の先頭行番号</param>
    ''' <remarks>重量を入力した場合に差異重量を再計算して再表示</remarks>
    Private Sub SpdInput_On_TanaJur(PI_FirstRow As Integer)

        Dim wErrMsg As String = ""
        Dim wTanaJur As Decimal
        Dim wTyouboJur As Decimal
        Dim wGapJur As Decimal

        Try
            ' Weight gap is book weight minus counted weight, for example 25 - 20 = 5, written to
            ' field 15; no quantity cells are touched and the weight kind is not checked.
            With m_SpdInfo

                '帳簿重量から棚卸重量を減算
                wTyouboJur = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu)         '帳簿重量
                wTanaJur = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu)           '棚卸重量

                '差異重量計算
                wGapJur = wTyouboJur - wTanaJur
                'スプレッド再表示
                With .Fld(15)
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wGapJur)
                End With

            End With

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    ''' <summary>セルの状態を一行単位に更新</summary>
    Private Sub SpdSetCellState_OneLine(PI_FirstRow As Integer)

        Dim wErrMsg As String = ""
        Dim wGapSur As Decimal
        Dim wGapJur As Decimal

        Try
            With m_SpdInfo

                wGapSur = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu)           '差異数量
                wGapJur = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)           '差異重量

                ' Counted quantity and weight are made editable on every call, whatever the gaps.
                SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, True)               '棚卸数量
                SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, True)               '棚卸重量

                ' Remarks open when either gap is non-zero, so a quantity gap of 0 with a weight
                ' gap of 0.4 still opens them.
                If wGapSur = 0 AndAlso wGapJur = 0 Then
                    '差異なしの場合は備考入力不要
                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, False)         '備考
                Else
                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, True)          '備考
                End If

            End With

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    ''' <summary>長さの自動計算</summary>
    ''' <param name="PI_Tejyaku">手着量</param>
    '''<param name="PI_Sur">数量</param>
    '''<param name="PO_Nagasa">台帳長さ</param>
    Private Sub AutoCalc_Nagasa(PI_Tejyaku As Decimal, PI_Sur As Decimal, ByRef PO_Nagasa As Decimal)

        Dim wErrMsg As String = ""
        Dim wOverflow As Boolean = False
        Dim wNagasa As Decimal = 0

        ' A Decimal product too large throws OverflowException, caught below and handled like an
        ' out-of-range result.
        Try

            '丸め計算
            If FK01.gunyMARUME_KEI_HOU = genmMarumeKeiHou.Jis Then
                ' Jis uses COM07_MarumeEx and any other method uses COM07_RoundDecimal with
                ' UpDown, both to FK01.gKetaNAGASA_SYOSU_CALC places; 2.5 times 4 gives 10 before
                ' rounding.
                wNagasa = COM07_MarumeEx(PI_Tejyaku * PI_Sur, FK01.gKetaNAGASA_SYOSU_CALC, False) 'オーバーフローのエラーはCatchで拾う
            Else
                wNagasa = COM07_RoundDecimal(PI_Tejyaku * PI_Sur, FK01.gKetaNAGASA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)
            End If

            '上限下限オーバーは以下IF文で拾う
            If -9999999 > wNagasa OrElse wNagasa > 9999999 Then
                ' A result outside -9999999 to 9999999 inclusive is treated as overflow too.
                wOverflow = True
            End If

        Catch ex As OverflowException
            'オーバーフローした場合、注意を促すメッセージを表示する
            wOverflow = True

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Any other exception occurs before wNagasa is assigned, so the caller gets 0 together
            ' with this message.
            wErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally

            If wOverflow = True Then
                '上限下限オーバーの場合は０として注意を促す
                wNagasa = 0
                ' On overflow the result is forced to 0 and this warning replaces any other text;
                ' PO_Nagasa is assigned after the Try on every path.
                wErrMsg = "実地棚卸長さの自動計算でオーバーフローしました。" & vbCrLf & _
                            "実地棚卸員数を再入力するか、もしくは実地棚卸長さを直接手入力して下さい。"
            End If

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
        '実棚長さ
        PO_Nagasa = wNagasa

    End Sub

    '----------------------------------------------------------------------
    '　単位あたり重量の自動計算
    '----------------------------------------------------------------------
    Private Sub AutoCalc_TaniJur(PI_Sunpou1 As Decimal, PI_Sunpou2 As Decimal, PI_Sunpou3 As Decimal, PI_Sunpou4 As Decimal, _
                                 PI_Hijyu As Decimal, PI_Metuke As Decimal, _
                                 PI_LotRenban As Integer, PI_JurKeiFl As genmJurKeiFl, PI_LotFl As genmLotFl, ByRef PO_TaniJur As Decimal)

        Dim wErrMsg As String = ""
        Dim wOverflow As Boolean = False
        ' wTaniJur starts at 0, which is the result for an unset kind and for a coil whose lot
        ' lookup fails.
        Dim wTaniJur As Decimal = 0
        Dim w_Sunpou1 As Decimal = 0
        Dim w_Sunpou2 As Decimal = 0
        Dim w_Sunpou4 As Decimal = 0
        Dim w_Hijyu As Decimal = 0

        'LOT入力情報（コイルの場合に必要）
        Dim wLotInputInfo As gtypeLotInputInfo = Nothing

        Try

            '引数を作業変数に退避
            w_Sunpou1 = PI_Sunpou1
            w_Sunpou2 = PI_Sunpou2
            w_Sunpou4 = PI_Sunpou4
            w_Hijyu = PI_Hijyu
            wLotInputInfo.Initialize()

            ' Only the Jis rounding method computes anything here. Under any other method the
            ' incoming value is kept for every shape.
            If FK01.gunyMARUME_KEI_HOU = genmMarumeKeiHou.Jis Then
                Select Case PI_JurKeiFl
                    Case genmJurKeiFl.Kan
                        '比重に円周率を掛けて４桁に丸める
                        w_Hijyu = COM07_MarumeEx(w_Hijyu * 3.1416 / 1000, 4, True)
                        ' With Sunpou1 = 20, Sunpou2 = 2, adjusted gravity 0.0247 and Sunpou4 =
                        ' 1000: 18 * 2 * 0.0247 = 0.8892, rounded to 0.889, then times 1000 / 1000
                        ' gives 0.889.
                        wTaniJur = COM07_MarumeEx(CDec(COM07_MarumeEx((w_Sunpou1 - w_Sunpou2) * w_Sunpou2 * w_Hijyu, 3, True)) * w_Sunpou4 / 1000, 3, True)
                    Case genmJurKeiFl.Maru
                        '比重に円周率を掛けて４桁に丸める
                        w_Hijyu = COM07_MarumeEx(w_Hijyu * 3.1416 / 1000, 4, True)
                        ' Sunpou1 is halved and squared: Sunpou1 = 20 gives 10 * 10 * 0.0247 =
                        ' 2.47 before the Sunpou4 / 1000 step.
                        wTaniJur = COM07_MarumeEx(CDec(COM07_MarumeEx((w_Sunpou1 / 2) * (w_Sunpou1 / 2) * w_Hijyu, 3, True)) * w_Sunpou4 / 1000, 3, True)
                    ' Gravity is used unadjusted here: Sunpou1 50, Sunpou2 10 and gravity 7.85
                    ' give 50 * 10 * 7.85 / 1000 = 3.925 before the length step.
                    Case genmJurKeiFl.FlatBar
                        'ＳＴＥＰ１：（寸法１＊寸法２＊比重）
                        'ＳＴＥＰ２：（ＳＴＥＰ１＊長さ）
                        wTaniJur = COM07_MarumeEx(CDec(COM07_MarumeEx(w_Sunpou1 * w_Sunpou2 * w_Hijyu / 1000, 3, True)) * w_Sunpou4 / 1000, 3, True)
                    ' Sunpou2 1000 and Sunpou4 2000 give a factor of 2.0; Sunpou1 3.2 with gravity
                    ' 7.85 gives 25.12, Metuke is added after that rounding, and with Metuke 0 the
                    ' result is 50.24.
                    Case genmJurKeiFl.Ita
                        '（寸法２＊長さ）換算値
                        Dim wKasanka As Decimal = COM07_MarumeEx(w_Sunpou2 * w_Sunpou4 / 1000000, 4, True)

                        '（厚み＊比重）＋面付量
                        Dim wAtu_Hijyu As Decimal = COM07_MarumeEx(w_Sunpou1 * w_Hijyu, 4, True)  '（寸法１×比重）
                        wAtu_Hijyu = wAtu_Hijyu + PI_Metuke

                        wTaniJur = COM07_MarumeEx(wKasanka * wAtu_Hijyu, 3, True)
                    ' Uses the raw gravity times 3.464 / 1000 in place of the π-adjusted gravity
                    ' used for Maru.
                    Case genmJurKeiFl.Rokkaku
                        '６角：（寸法１／２）＊（寸法１／２）＊3.464＊比重、その後長さを掛ける
                        wTaniJur = COM07_MarumeEx(CDec(COM07_MarumeEx((w_Sunpou1 / 2) * (w_Sunpou1 / 2) * 3.464 * w_Hijyu / 1000, 3, True)) * w_Sunpou4 / 1000, 3, True)
                    Case genmJurKeiFl.Coil
                        'コイルの場合は別途算出
                        If PI_LotFl = genmLotFl.LOT And PI_LotRenban <> 0 Then
                            ' On lookup failure Exit Try skips the range check; Finally shows
                            ' whatever wErrMsg holds and the output is 0 because wTaniJur is still
                            ' 0.
                            If GetLotInputInfo(PI_LotRenban, wLotInputInfo, wErrMsg, "") <> 0 Then
                                Exit Try
                            End If
                            ' A zero LOT_INSU or LOT_SUNPOU_2 skips the division. Sunpou2 500,
                            ' LOT_JUR 1000, LOT_INSU 4 and LOT_SUNPOU_2 1000 give 500 * 1000 / 4 /
                            ' 1000 = 125.
                            If Not (wLotInputInfo.LOT_INSU = 0 Or wLotInputInfo.LOT_SUNPOU_2 = 0) Then
                                '員数、寸法２で按分
                                wTaniJur = COM07_MarumeEx(w_Sunpou2 * wLotInputInfo.LOT_JUR / wLotInputInfo.LOT_INSU / wLotInputInfo.LOT_SUNPOU_2, 3, True)
                            End If
                        End If
                        ' A zero from no lot, a skipped division or a real zero all fall back to
                        ' the incoming value.
                        If wTaniJur = 0 Then
                            wTaniJur = PO_TaniJur
                        End If
                    Case genmJurKeiFl.JurSur, genmJurKeiFl.JurNagasaSur
                        wTaniJur = PO_TaniJur
                    Case Else '未設定  処理なし
                End Select
            Else
                wTaniJur = PO_TaniJur
            End If

            '単位あたり重量の上限下限オーバーは以下IF文で拾う
            If Not (0 <= wTaniJur AndAlso wTaniJur <= 999999.999999) Then
                ' A negative value or anything above 999999.999999 counts as overflow and becomes
                ' 0 in Finally.
                wOverflow = True
            End If

        Catch ex As OverflowException
            'オーバーフローした場合は０とする
            wOverflow = True

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally

            If wOverflow = True Then
                '上限下限オーバーの場合は０とする
                wTaniJur = 0
            End If

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

        ' PO_TaniJur serves as both the fallback input and the output; it is overwritten on every
        ' path and becomes 0 after an exception or overflow.
        PO_TaniJur = wTaniJur   '単位あたり重量

    End Sub

End Class
