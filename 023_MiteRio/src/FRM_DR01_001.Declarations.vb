' Declares the grid layout, the data shapes and the grid and history-navigation routines for a
' form that shows one snapshot at a time from a history list of header records (typHd), each
' carrying its detail lines in Bd. The shared state is m_Rireki, the snapshot list; m_nRirekiPos,
' the current index into it; and m_SpdInfo, which maps each fldId to a row offset (Dan) and column
' (Retu) and gives DanSuu, the number of grid rows per detail record. SubMoveBtnSyori moves
' m_nRirekiPos within the bounds of m_Rireki and then calls RefreshRireki. SetSpdFromList first
' calls SpdResizeRowCount, which sizes the grid from the current snapshot's Bd count, so the list
' passed in should be that same snapshot's Bd. The functions return 0 on success and -255
' otherwise, with the reason in PO_ErrMsg.
Partial Public Class FRM_DR01_001
    Inherits MiteRio.FRM_COM01_001

#Region "コントロール"

#End Region

#Region "定数・構造体定義"

    '-------------------------------------
    ' 構造体定義
    '-------------------------------------

#Region "SPREAD用構造体（見込）"

    ''' <summary>
    ''' Indexes into m_SpdInfo.Fld, so each member picks one cell's row offset and column inside a
    ''' record's block of grid rows. Counting from LOSS_FL = 0, the shown fields run to KAZEI_RM =
    ''' 34, which makes Count_Dsp equal to 35, the number of displayed fields.
    ''' </summary>
    Private Enum fldId As Integer
        LOSS_FL = 0         ' ロスフラグ
        CUT_KBN
        DENKU_RM
        JYU_SUMI_FL
        HIN_CD
        HIN_NM1
        KIKAKU
        SUNPOU_1
        KOUSA_1_P
        KOUSA_1_N
        SUNPOU_2
        KOUSA_2_P
        KOUSA_2_N
        SUNPOU_3
        KOUSA_3_P
        KOUSA_3_N
        SUNPOU_4
        KOUSA_4_P
        KOUSA_4_N
        TANI_JUR
        SOUKO_RM
        G_TANKA_KBN
        TANKA_KBN
        INSU
        SUR_TANI_NM
        JUR
        GENTANKA
        GENKA
        TANKA
        KIN
        BIKOU
        SIRSK_RM
        CHECK_MK
        HIN_SYU_RM
        KAZEI_RM
        '非表示　　　　　　↓
        '-----------------------
        Count_Dsp
        ''' <summary>
        ''' Dummy reuses the value of Count_Dsp (35), so Count_All becomes 36, and members placed
        ''' after Count_Dsp are counted as non-displayed fields.
        ''' </summary>
        Dummy = Count_Dsp
        '----------------------
        Count_All

    End Enum

#End Region

#Region "SPREADのデータ構造体"

    ''' <summary>
    ''' One detail line of a snapshot. SetSpdFromList writes only the display members to the grid.
    ''' The code members (DENKU_CD, SOUKO_CD, SIRSK_CD, HIN_SYU_CD) and SUR, MIT_NAGASA, ZEIOFF, ZEI
    ''' and IKKATUZEI are carried along but not shown by it.
    ''' </summary>
    Private Structure typBd
        Public LINE_NO As Integer
        Public LOSS_FL As FKDef.genmMitLossFl                   ' ロスフラグ（連番）
        Public CUT_KBN As FKDef.genmCutTnkKbn
        Public DENKU_CD As String
        Public DENKU_RM As String
        Public JYU_SUMI_FL As FKDef.genmJyuSumiFl
        Public HIN_CD As String
        Public HIN_NM1 As String
        Public KIKAKU As String
        Public SUNPOU_1 As Decimal
        Public SUNPOU_2 As Decimal
        Public SUNPOU_3 As Decimal
        Public SUNPOU_4 As Decimal
        Public KOUSA_1_P As Decimal
        Public KOUSA_1_N As Decimal
        Public KOUSA_2_P As Decimal
        Public KOUSA_2_N As Decimal
        Public KOUSA_3_P As Decimal
        Public KOUSA_3_N As Decimal
        Public KOUSA_4_P As Decimal
        Public KOUSA_4_N As Decimal
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public INSU As Decimal
        Public SUR_TANI_NM As String                            ' 数量単位
        Public JUR As Decimal
        Public MIT_NAGASA As Decimal                            ' 見込長さ（必要ならは温存）
        Public SUR As Decimal                                   ' 数量
        Public G_TANKA_KBN As String
        Public GENTANKA As Decimal
        Public GENKA As Decimal
        Public TANKA_KBN As String
        Public TANKA As Decimal
        Public KIN As Decimal
        Public BIKOU As String
        Public SIRSK_CD As String
        Public SIRSK_RM As String
        Public CHECK_MK As Integer
        Public HIN_SYU_CD As String
        Public HIN_SYU_RM As String
        Public TANI_JUR As Decimal
        Public ZEIOFF As Decimal
        Public ZEI As Decimal
        Public IKKATUZEI As Decimal
        Public KAZEI_RM As String
    End Structure

#End Region

#Region "SPREADと合わせて履歴を保存する構造体"

    ''' <summary>
    ''' One history snapshot of a header together with its detail list in Bd. m_Rireki holds these,
    ''' and m_nRirekiPos selects the one on screen.
    ''' </summary>
    Private Structure typHd
        Public KAISYA_CD As String
        Public MDATA_NO As Integer
        Public MIT_NO As String
        Public MIT_STATE As FKDef.genmMitState
        Public DEN_YMD As String
        Public JYU_KAKUDO As String
        Public JYU_RELAY_FL As FKDef.genmJyuRelayFl
        Public TIKU_CD As String
        Public TIKU_NM As String
        Public SHIHA_HOU As String
        Public NOUNYU_KIGEN As String
        Public YUKO_KIGEN As String
        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String
        Public GOTANTOU As String
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        Public TAN_CD As String
        Public TAN_RM As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public JIGYOU_RM As String
        Public KENMEI As String
        Public NOUNYU_CD As String
        Public NOUNYU_NM1 As String
        Public NOUNYU_NM2 As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public TELNO As String
        Public TEKI_CD As String
        Public TEKI_NM1 As String
        Public TEKI_NM2 As String
        Public MEMO As String
        Public DENHA_FL As Integer
        Public LOG_FL As FKDef.genmLogKbn
        Public MNT_PG_ID As String
        Public MNT_PC_NM As String
        Public MNT_YMD As String
        Public INPMAN As String
        Public INPMAN_RM As String
        Public CNTER As Integer
        Public ZEIOFF_Sum As Decimal
        Public ZEI_Sum As Decimal                               ' 明細の税額の和（見積の税額は丸めで調整する）
        Public IKKATUZEI_Sum As Decimal                         ' 一括税額計
        Public ZEI_Denpyo As Decimal                            ' 見出しの消費税：（明細の税額の和）or（見積の消費税拡張項目の値））
        Public KIN_Sum As Decimal
        Public GENKA_Sum As Decimal
        Public ArariGak As Decimal
        Public ArariRit As Integer
        Public GokeiKin As Decimal
        Public IMPORT_FL As Integer
        Public Bd As List(Of typBd)                             ' 明細
    End Structure

#End Region

#Region "多重起動状況の構造体"

    Private Enum bgKickResult As Integer
        Ok = 0
        Err = 1
    End Enum

    Private Enum bgKickType As Integer
        Empty = 0

    End Enum

    ''' <summary>
    ''' Describes one background launch request and its outcome.
    ''' </summary>
    Private Structure typBgKickInfo
        Public TaskType As bgKickType
        Public TargetPgId As String
        Public ExeFullPath As String
        Public ExeCmdLine As String
        Public DoujiHtuIdx As Integer   ' ...多重起動可能なキック．対象はPOINT行
        Public IsEntryOk As Boolean     ' DoujiHtuIdx="-1"なら無条件でTrue
        Public IsKickOk As Boolean      ' Kick結果
        Public ErrMsg As String         ' Kick失敗時

        ''' <summary>
        ''' Call this before filling the structure, because a default-constructed value has
        ''' DoujiHtuIdx at 0 rather than the -1 set here.
        ''' </summary>
        Public Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            DoujiHtuIdx = -1
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure

#End Region

#End Region

#Region "列挙体定義"

    '-------------------------------------
    ' 列挙体定義
    '-------------------------------------

#Region "フォームのモード"
    'フォームのモード
    Private Enum MyMode
        ''' <summary>
        ''' InitErr is 0, and the following modes take 1, 2 and 3 in order.
        ''' </summary>
        InitErr = 0
        KeyInp                      'キー入力
        RirekiDsp                   '履歴表示
        QuickDsp                    'クイック画面
    End Enum
#End Region

#End Region

#Region "変数定義"

    '-------------------------------------
    ' 変数定義
    '-------------------------------------

#Region "スプレッド"


#End Region

#Region "履歴"

#End Region

#End Region

#Region "イベント"

    '-------------------------------------
    ' イベント定義
    '-------------------------------------

    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)
#End Region

#Region "画面操作関連処理"



#Region "SPREAD関連"

#Region "InputData　→　Spread"

    ''' <summary>
    ''' InputData　→　Spread（明細部分）
    ''' </summary>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    Private Function SetSpdFromList(ByVal PI_Bd As List(Of typBd), ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless every row is written, so an early Exit Try or an exception both report
        ' failure.
        SetSpdFromList = -255
        Dim blnJyuSumiFl As Boolean = False
        Dim blnLossFl As Boolean = False

        Try
            PO_ErrMsg = ""
            '----------------------------------------------------------------------
            ' スプレッドの表示数をレコード数と合うように増減する
            If SpdResizeRowCount(PO_ErrMsg) <> 0 Then Exit Try

            '----------------------------------------------------------------------
            ' スプレッドに表示
            With m_SpdInfo  ' gtypSpdInfo

                ' The resize runs before this loop, so every record index below already has its
                ' block of DanSuu rows in the grid.
                Dim dndx As Integer
                For imax = 0 To PI_Bd.Count - 1
                    ' Converts a record index into the first grid row of its block; for example,
                    ' with DanSuu of 3, record 2 starts at grid row 6, and each field adds its own
                    ' Dan offset to that.
                    dndx = imax * .DanSuu
                    ' Only the first row of each block gets the line number in the row header.
                    spd1_Main.RowHeader.Cells(dndx, 0).Value = PI_Bd(imax).LINE_NO
                    SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, PI_Bd(imax).DENKU_RM)
                    ' Only the Sittyu value shows as a checked box; every other loss value shows
                    ' unchecked.
                    If PI_Bd(imax).LOSS_FL = FKDef.genmMitLossFl.Sittyu Then
                        blnLossFl = True
                    Else
                        blnLossFl = False
                    End If
                    SpdComm.SetCellValue_Boolean(spd1_Main, dndx + .Fld(fldId.LOSS_FL).Dan, .Fld(fldId.LOSS_FL).Retu, blnLossFl)
                    SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.CUT_KBN).Dan, .Fld(fldId.CUT_KBN).Retu, PI_Bd(imax).CUT_KBN)
                    ' Checked only for JyutyuZumi.
                    If PI_Bd(imax).JYU_SUMI_FL = FKDef.genmJyuSumiFl.JyutyuZumi Then
                        blnJyuSumiFl = True
                    Else
                        blnJyuSumiFl = False
                    End If
                    SpdComm.SetCellValue_Boolean(spd1_Main, dndx + .Fld(fldId.JYU_SUMI_FL).Dan, .Fld(fldId.JYU_SUMI_FL).Retu, blnJyuSumiFl)
                    SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, PI_Bd(imax).HIN_CD)
                    SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, PI_Bd(imax).HIN_NM1)
                    SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, PI_Bd(imax).KIKAKU)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.SUNPOU_1).Dan, .Fld(fldId.SUNPOU_1).Retu, PI_Bd(imax).SUNPOU_1)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.SUNPOU_2).Dan, .Fld(fldId.SUNPOU_2).Retu, PI_Bd(imax).SUNPOU_2)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.SUNPOU_3).Dan, .Fld(fldId.SUNPOU_3).Retu, PI_Bd(imax).SUNPOU_3)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.SUNPOU_4).Dan, .Fld(fldId.SUNPOU_4).Retu, PI_Bd(imax).SUNPOU_4)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.KOUSA_1_P).Dan, .Fld(fldId.KOUSA_1_P).Retu, PI_Bd(imax).KOUSA_1_P)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.KOUSA_1_N).Dan, .Fld(fldId.KOUSA_1_N).Retu, PI_Bd(imax).KOUSA_1_N)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.KOUSA_2_P).Dan, .Fld(fldId.KOUSA_2_P).Retu, PI_Bd(imax).KOUSA_2_P)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.KOUSA_2_N).Dan, .Fld(fldId.KOUSA_2_N).Retu, PI_Bd(imax).KOUSA_2_N)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.KOUSA_3_P).Dan, .Fld(fldId.KOUSA_3_P).Retu, PI_Bd(imax).KOUSA_3_P)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.KOUSA_3_N).Dan, .Fld(fldId.KOUSA_3_N).Retu, PI_Bd(imax).KOUSA_3_N)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.KOUSA_4_P).Dan, .Fld(fldId.KOUSA_4_P).Retu, PI_Bd(imax).KOUSA_4_P)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.KOUSA_4_N).Dan, .Fld(fldId.KOUSA_4_N).Retu, PI_Bd(imax).KOUSA_4_N)
                    ' The warehouse cell is written only when warehouse use is set to Ari;
                    ' otherwise the cell is left untouched by this method.
                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, PI_Bd(imax).SOUKO_RM)
                    End If
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.INSU).Dan, .Fld(fldId.INSU).Retu, PI_Bd(imax).INSU)
                    SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.SUR_TANI_NM).Dan, .Fld(fldId.SUR_TANI_NM).Retu, PI_Bd(imax).SUR_TANI_NM)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.JUR).Dan, .Fld(fldId.JUR).Retu, PI_Bd(imax).JUR)
                    SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.G_TANKA_KBN).Dan, .Fld(fldId.G_TANKA_KBN).Retu, PI_Bd(imax).G_TANKA_KBN)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, PI_Bd(imax).GENTANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, PI_Bd(imax).GENKA)
                    SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.TANKA_KBN).Dan, .Fld(fldId.TANKA_KBN).Retu, PI_Bd(imax).TANKA_KBN)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, PI_Bd(imax).TANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, PI_Bd(imax).KIN)
                    SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, PI_Bd(imax).BIKOU)
                    SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, PI_Bd(imax).SIRSK_RM)
                    ' CBool turns 0 into unchecked and any nonzero value into checked.
                    SpdComm.SetCellValue_Boolean(spd1_Main, dndx + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu, CBool(PI_Bd(imax).CHECK_MK))
                    SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, PI_Bd(imax).HIN_SYU_RM)
                    SpdComm.SetCellValue_Decimal(spd1_Main, dndx + .Fld(fldId.TANI_JUR).Dan, .Fld(fldId.TANI_JUR).Retu, PI_Bd(imax).TANI_JUR)
                    SpdComm.SetCellValue_String(spd1_Main, dndx + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, PI_Bd(imax).KAZEI_RM)
                Next imax


            End With


            ' Success is reported only after the last record has been written.
            SetSpdFromList = 0

        Catch ex As Exception
            ' The error text combines the exception message with the type and method names taken
            ' from the current stack frame.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        End Try

    End Function

#End Region

#Region "Spread行数のリサイズ"

    ''' <summary>
    ''' Spread行数のリサイズ
    ''' </summary>
    ''' <remarks>レコード数と表示数が合うように、スプレッドの行を増減する</remarks>
    Private Function SpdResizeRowCount(ByRef PO_ErrMsg As String) As Integer

        ' Keeps the failure value unless the resize finishes without an exception.
        SpdResizeRowCount = -255

        Dim SpdCurRowCnt As Integer
        Dim TargetRowCnt As Integer
        Dim I As Integer        ' For 行数指定

        Try
            PO_ErrMsg = ""

            SpdCurRowCnt = spd1_Main.RowCount
            ' The target comes from the current snapshot rather than from a parameter; for
            ' example, 4 detail records with DanSuu of 3 need 12 grid rows.
            TargetRowCnt = (m_Rireki(m_nRirekiPos).Bd.Count) * m_SpdInfo.DanSuu

            ' Shrinking just truncates the trailing rows, so rows kept at the top keep their
            ' existing contents and colors.
            If SpdCurRowCnt > TargetRowCnt Then
                '----------------------------------------------------------------------
                '行を減らす場合
                spd1_Main.RowCount = TargetRowCnt

            ElseIf SpdCurRowCnt < TargetRowCnt Then
                '----------------------------------------------------------------------
                '行を増やす場合
                I = SpdCurRowCnt
                ' Rows are added from the current end of the grid until the grid reaches the
                ' target count.
                Do Until I >= TargetRowCnt
                    SpdComm2.AddNewRow(m_SpdInfo, spd1_Main, I, SpdComm2.cellBorderType.Meisai_Top, Nothing)

                    ' Colors three rows starting at I, the first with the upper color and the next
                    ' two with the lower color, which fits a record block of three rows.
                    With spd1_Main
                        ' 1行目はm_SpdRowBackColor_Upper、2，3行目はm_SpdRowBackColor_Lowerの背景色
                        .Cells(I, 0, I, m_SpdInfo.ColCnt_Dsp - 1).BackColor = m_SpdRowBackColor_Upper
                        .Cells(I + 1, 0, I + 1, m_SpdInfo.ColCnt_Dsp - 1).BackColor = m_SpdRowBackColor_Lower
                        .Cells(I + 2, 0, I + 2, m_SpdInfo.ColCnt_Dsp - 1).BackColor = m_SpdRowBackColor_Lower
                    End With

                    I = spd1_Main.RowCount              ' AddNewRowで行数が増加するので、RowCountで制御
                Loop
            End If

            ' Set last, so any exception above leaves the return value at -255.
            SpdResizeRowCount = 0    ' 最後に戻り値を設定　2010.02.15

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        End Try

    End Function

#End Region

#End Region
#End Region

#Region "履歴関連処理"

    ''' <summary>
    ''' 履歴移動ボタンを押された時の移動処理
    ''' </summary>
    ''' <param name="PI_Button">押されたボタン</param>
    Private Sub SubMoveBtnSyori(ByVal PI_Button As Button)

        ' Empty means no error; any text left here at the end is shown to the user in the Finally
        ' block.
        Dim sErrMsg As String = ""

        Try

            ' The pressed button is identified by comparing its Name with the names of the four
            ' navigation buttons.
            Select Case PI_Button.Name
                Case btnMoveFirst.Name
                    ' When already at the first snapshot, the method beeps and exits before the
                    ' refresh, so the screen is not redrawn.
                    If m_nRirekiPos > 0 Then    '先頭移動可能なら
                        m_nRirekiPos = 0
                    Else
                        Beep()
                        Exit Try
                    End If
                Case btnMovePrevious.Name
                    ' The previous button uses the same lower bound of 0 as the first button.
                    If m_nRirekiPos > 0 Then    '前へ移動可能なら
                        m_nRirekiPos -= 1
                    Else
                        Beep()
                        Exit Try
                    End If
                Case btnMoveNext.Name
                    ' The upper bound is Count - 1; with an empty history list that bound is -1,
                    ' so both the next and the last buttons only beep.
                    If m_nRirekiPos < m_Rireki.Count - 1 Then       '次へ移動可能なら
                        m_nRirekiPos += 1
                    Else
                        Beep()
                        Exit Try
                    End If
                Case btnMoveLast.Name
                    ' When already at the last snapshot, the method beeps and exits before the
                    ' refresh, just as for the next button.
                    If m_nRirekiPos < m_Rireki.Count - 1 Then   '最後へ移動可能なら
                        m_nRirekiPos = m_Rireki.Count - 1
                    Else
                        Beep()
                        Exit Try
                    End If
                ' A button that is not one of the four leaves the position unchanged and skips the
                ' refresh without a beep.
                Case Else
                    Exit Try
            End Select

            '//201509 ↓
            '履歴の表示を更新
            RefreshRireki(sErrMsg)
            '//201509 ↑

        Catch ex As Exception
            ' Builds the same kind of error text as the grid routines, naming the type and method
            ' of the current frame.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message + vbCrLf + vbCrLf + _
                      st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        Finally
            ' Runs in Finally, so a message set by RefreshRireki and a message from a caught
            ' exception are shown the same way.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "見積更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region
End Class
