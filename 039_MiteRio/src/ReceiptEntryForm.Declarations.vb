' Declares the constants, structures and enums behind a form that pages through a list of history
' entries (m_Rireki) and shows the detail rows of the current entry in the multi-row spread
' spd1_Main. A navigation button moves m_nRirekiPos and then calls RefreshRireki. SetSpdFromList
' first has SpdResizeRowCount size the spread to DanSuu rows per detail of the current entry. It
' then writes each DetailRow into its own block of rows, looking up each field's row offset (Dan)
' and column (Retu) in m_SpdInfo.Fld, which is indexed by SpreadFieldId. Both functions start at
' -255, return ZZ_SUCCESS only when they finish, and pass failures out through a ByRef message
' string.
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors
Partial Public Class ReceiptEntryForm
    Inherits FRM_COM01_001

    '****************************************************************************
    '* メンバー定数定義
    '****************************************************************************
    Private Const ZZ_SUCCESS As Integer = 0             '正常終了
    Private Const ZZ_INT_ZERO As Integer = 0            '整数のゼロ
    Private Const ZZ_CRLF As String = vbCrLf            '改行

    ''' <summary>
    ''' Setup and outcome of one background launch; being a Structure, it is copied on assignment,
    ''' so setting fields on a copy leaves the original unchanged.
    ''' </summary>
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType
        Dim TargetPgId As String
        Dim ExeFullPath As String
        Dim ExeCmdLine As String
        Dim DoujiHtuIdx As Integer
        Dim IsEntryOk As Boolean
        Dim IsKickOk As Boolean
        Dim ErrMsg As String

        ''' <summary>
        ''' A new instance has Nothing in its String fields and 0 in DoujiHtuIdx; Initialize sets
        ''' the strings to empty so they can be compared with "" safely, and sets the index to -1 so
        ''' an unset index differs from a real index 0.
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

    ''' <summary>
    ''' sender is passed ByRef, so a handler can replace the reference held by the code that raised
    ''' the event.
    ''' </summary>
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)

    Private Enum MyMode
        InitErr = 0
        KeyInp = 1
        RirekiDsp = 2
        QuickDsp = 3
    End Enum

    Private Enum bgKickResult
        Ok = 0
        Err = 1
    End Enum

    ''' <summary>
    ''' Only Empty is defined, and Initialize assigns it as the default TaskType.
    ''' </summary>
    Private Enum bgKickType
        Empty = 0
    End Enum

    ''' <summary>
    ''' One detail line of the current history entry; LINE_NO goes to the row header, and the code
    ''' fields (DENKU_CD, SOUKO_CD, SIRSK_CD, HIN_SYU_CD), URI_NAGASA, SUR, ZEIOFF and ZEI have no
    ''' SpreadFieldId entry, so SetSpdFromList never writes them.
    ''' </summary>
    Private Structure DetailRow
        Dim CUT_KBN As FKDef.genmCutTnkKbn
        Dim JYU_NO As String
        Dim JLINE_NO As Integer
        Dim LINE_NO As Integer
        Dim DENKU_CD As String
        Dim DENKU_RM As String
        Dim HIN_CD As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim KOUSA_1_P As Decimal
        Dim KOUSA_1_N As Decimal
        Dim KOUSA_2_P As Decimal
        Dim KOUSA_2_N As Decimal
        Dim KOUSA_3_P As Decimal
        Dim KOUSA_3_N As Decimal
        Dim KOUSA_4_P As Decimal
        Dim KOUSA_4_N As Decimal
        Dim HIN_NM1 As String
        Dim KIKAKU As String
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim LOT_NO As String
        Dim LOT_RENBAN As Integer
        Dim INSU As Decimal
        Dim SUR_TANI_NM As String
        Dim CHOKUSO_FL As Integer
        Dim JUR As Decimal
        Dim URI_NAGASA As Decimal
        Dim SUR As Decimal
        Dim G_TANKA_KBN As String
        Dim GENTANKA As Decimal
        Dim GENKA As Decimal
        Dim TANKA_KBN As String
        Dim TANKA As Decimal
        Dim KIN As Decimal
        Dim BIKOU As String
        Dim SIRSK_CD As String
        Dim SIRSK_RM As String
        Dim CHECK_MK As Integer
        Dim HIN_SYU_CD As String
        Dim HIN_SYU_RM As String
        Dim TANI_JUR As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal
        Dim KAZEI_RM As String
    End Structure

    ''' <summary>
    ''' Each value is used as an index into m_SpdInfo.Fld, so inserting or reordering names shifts
    ''' which Fld entry every later name reads; the order here does not follow DetailRow.
    ''' </summary>
    Private Enum SpreadFieldId
        CUT_KBN         '0:抜板区
        JYU_NO          '1:受注№
        JLINE_NO        '2:受注行№
        DENKU_RM        '3:伝区メモ
        HIN_CD          '4:品番
        SUNPOU_1        '5:数-1
        KOUSA_1_P       '6:公差P-1
        KOUSA_1_N       '7:公差N-1
        SUNPOU_2        '8:数-2
        KOUSA_2_P       '9:公差P-2
        KOUSA_2_N       '10:公差N-2
        SUNPOU_3        '11:数-3
        KOUSA_3_P       '12:公差P-3
        KOUSA_3_N       '13:公差N-3
        SUNPOU_4        '14:数-4
        KOUSA_4_P       '15:公差P-4
        KOUSA_4_N       '16:公差N-4
        TANI_JUR        '17:単位重量
        HIN_NM1         '18:品名1
        KIKAKU          '19:規格
        SOUKO_RM        '20:倉庫メモ
        LOT_NO          '21:ロット№
        LOT_RENBAN      '22:連番
        G_TANKA_KBN     '23:在庫単価区分(G)
        TANKA_KBN       '24:単価区分
        INSU            '25:入数
        SUR_TANI_NM     '26:数量単位名
        CHOKUSO_FL      '27:直送
        JUR             '28:重量
        GENTANKA        '29:原単価
        GENKA           '30:原価
        TANKA           '31:単価
        KIN             '32:金額
        BIKOU           '33:備考
        SIRSK_RM        '34:仕入先
        CHECK_MK        '35:相済
        HIN_SYU_RM      '36:品種
        KAZEI_RM        '37:課税
        Count_Dsp       ' 表示数
        ''' <summary>
        ''' Count_Dsp follows KAZEI_RM (37) and so equals 38, the number of displayed fields; Dummy
        ''' takes the same 38, which makes Count_All 39, so any name added after Count_All counts
        ''' only toward Count_All and not toward Count_Dsp.
        ''' </summary>
        Dummy = Count_Dsp
        Count_All       ' 総数
    End Enum

    '****************************************************************************
    '* SetSpdFromList
    '* 表示更新
    '****************************************************************************
    Private Function SetSpdFromList(ByVal PI_Bd As List(Of DetailRow), ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 if the resize step fails or anything throws, so callers only see 0 after
        ' every row has been written.
        SetSpdFromList = -255
        Try
            PO_ErrMsg = ""

            ' 行数調整
            If SpdResizeRowCount(PO_ErrMsg) <> ZZ_SUCCESS Then
                Exit Try
            End If

            Dim nBaseRow As Integer

            With m_SpdInfo
                For ii As Integer = 0 To PI_Bd.Count - 1
                    ' Each detail owns DanSuu consecutive rows; with DanSuu = 3 and ii = 2, the
                    ' block starts at row 6, and a field whose Dan is 1 lands on row 7.
                    nBaseRow = ii * .DanSuu

                    ' The line number is written only to the row header of the block's first row.
                    spd1_Main.RowHeader.Cells(nBaseRow, 0).Value = PI_Bd(ii).LINE_NO
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.JYU_NO).Dan, .Fld(SpreadFieldId.JYU_NO).Retu, PI_Bd(ii).JYU_NO, False)
                    Dim JLineVal As String = ""
                    ' A zero JLINE_NO shows as a blank cell; any other value is converted
                    ' implicitly to its string form, so 12 becomes "12".
                    If PI_Bd(ii).JLINE_NO <> 0 Then
                        JLineVal = PI_Bd(ii).JLINE_NO
                    End If
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.JLINE_NO).Dan, .Fld(SpreadFieldId.JLINE_NO).Retu, JLineVal, False)
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.DENKU_RM).Dan, .Fld(SpreadFieldId.DENKU_RM).Retu, PI_Bd(ii).DENKU_RM, False)
                    ' The cut-price category enum is shown as its integer value through the string
                    ' setter.
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.CUT_KBN).Dan, .Fld(SpreadFieldId.CUT_KBN).Retu, CInt(PI_Bd(ii).CUT_KBN), False)
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.HIN_CD).Dan, .Fld(SpreadFieldId.HIN_CD).Retu, PI_Bd(ii).HIN_CD, False)
                    ' Any nonzero CHOKUSO_FL shows as a checked cell; zero shows as unchecked.
                    SpdComm.SetCellValue_Boolean(spd1_Main, nBaseRow + .Fld(SpreadFieldId.CHOKUSO_FL).Dan, .Fld(SpreadFieldId.CHOKUSO_FL).Retu, PI_Bd(ii).CHOKUSO_FL <> 0, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.SUNPOU_1).Dan, .Fld(SpreadFieldId.SUNPOU_1).Retu, PI_Bd(ii).SUNPOU_1, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.SUNPOU_2).Dan, .Fld(SpreadFieldId.SUNPOU_2).Retu, PI_Bd(ii).SUNPOU_2, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.SUNPOU_3).Dan, .Fld(SpreadFieldId.SUNPOU_3).Retu, PI_Bd(ii).SUNPOU_3, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.SUNPOU_4).Dan, .Fld(SpreadFieldId.SUNPOU_4).Retu, PI_Bd(ii).SUNPOU_4, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.KOUSA_1_P).Dan, .Fld(SpreadFieldId.KOUSA_1_P).Retu, PI_Bd(ii).KOUSA_1_P, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.KOUSA_1_N).Dan, .Fld(SpreadFieldId.KOUSA_1_N).Retu, PI_Bd(ii).KOUSA_1_N, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.KOUSA_2_P).Dan, .Fld(SpreadFieldId.KOUSA_2_P).Retu, PI_Bd(ii).KOUSA_2_P, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.KOUSA_2_N).Dan, .Fld(SpreadFieldId.KOUSA_2_N).Retu, PI_Bd(ii).KOUSA_2_N, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.KOUSA_3_P).Dan, .Fld(SpreadFieldId.KOUSA_3_P).Retu, PI_Bd(ii).KOUSA_3_P, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.KOUSA_3_N).Dan, .Fld(SpreadFieldId.KOUSA_3_N).Retu, PI_Bd(ii).KOUSA_3_N, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.KOUSA_4_P).Dan, .Fld(SpreadFieldId.KOUSA_4_P).Retu, PI_Bd(ii).KOUSA_4_P, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.KOUSA_4_N).Dan, .Fld(SpreadFieldId.KOUSA_4_N).Retu, PI_Bd(ii).KOUSA_4_N, False)
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.LOT_NO).Dan, .Fld(SpreadFieldId.LOT_NO).Retu, PI_Bd(ii).LOT_NO, False)
                    ' A zero LOT_RENBAN shows as blank, matching the treatment of JLINE_NO above.
                    If PI_Bd(ii).LOT_RENBAN = 0 Then
                        SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.LOT_RENBAN).Dan, .Fld(SpreadFieldId.LOT_RENBAN).Retu, "", False)
                    Else
                        SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.LOT_RENBAN).Dan, .Fld(SpreadFieldId.LOT_RENBAN).Retu, PI_Bd(ii).LOT_RENBAN, False)
                    End If
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.HIN_NM1).Dan, .Fld(SpreadFieldId.HIN_NM1).Retu, PI_Bd(ii).HIN_NM1, False)
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.KIKAKU).Dan, .Fld(SpreadFieldId.KIKAKU).Retu, PI_Bd(ii).KIKAKU, False)
                    ' The warehouse cell is written only when FK01.gunyUSE_SOUKO is Ari; otherwise
                    ' this method leaves the cell untouched, so it keeps whatever it already held.
                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.SOUKO_RM).Dan, .Fld(SpreadFieldId.SOUKO_RM).Retu, PI_Bd(ii).SOUKO_RM, False)
                    End If
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.INSU).Dan, .Fld(SpreadFieldId.INSU).Retu, PI_Bd(ii).INSU, False)
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.SUR_TANI_NM).Dan, .Fld(SpreadFieldId.SUR_TANI_NM).Retu, PI_Bd(ii).SUR_TANI_NM, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.JUR).Dan, .Fld(SpreadFieldId.JUR).Retu, PI_Bd(ii).JUR, False)
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.G_TANKA_KBN).Dan, .Fld(SpreadFieldId.G_TANKA_KBN).Retu, PI_Bd(ii).G_TANKA_KBN, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.GENTANKA).Dan, .Fld(SpreadFieldId.GENTANKA).Retu, PI_Bd(ii).GENTANKA, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.GENKA).Dan, .Fld(SpreadFieldId.GENKA).Retu, PI_Bd(ii).GENKA, False)
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.TANKA_KBN).Dan, .Fld(SpreadFieldId.TANKA_KBN).Retu, PI_Bd(ii).TANKA_KBN, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.TANKA).Dan, .Fld(SpreadFieldId.TANKA).Retu, PI_Bd(ii).TANKA, False)
                    ' The choice depends on the current history entry's DEN_NO and not on the row,
                    ' so every row of the list shows IKKATUZEI in the amount column when DEN_NO
                    ' equals this exact value, and KIN otherwise.
                    If m_Rireki(m_nRirekiPos).DEN_NO = 999999999 Then
                        SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.KIN).Dan, .Fld(SpreadFieldId.KIN).Retu, PI_Bd(ii).IKKATUZEI, False)
                    Else
                        SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.KIN).Dan, .Fld(SpreadFieldId.KIN).Retu, PI_Bd(ii).KIN, False)
                    End If
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.BIKOU).Dan, .Fld(SpreadFieldId.BIKOU).Retu, PI_Bd(ii).BIKOU, False)
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.SIRSK_RM).Dan, .Fld(SpreadFieldId.SIRSK_RM).Retu, PI_Bd(ii).SIRSK_RM, False)
                    ' Any nonzero CHECK_MK shows as a checked cell.
                    SpdComm.SetCellValue_Boolean(spd1_Main, nBaseRow + .Fld(SpreadFieldId.CHECK_MK).Dan, .Fld(SpreadFieldId.CHECK_MK).Retu, PI_Bd(ii).CHECK_MK <> 0, False)
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.HIN_SYU_RM).Dan, .Fld(SpreadFieldId.HIN_SYU_RM).Retu, PI_Bd(ii).HIN_SYU_RM, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, nBaseRow + .Fld(SpreadFieldId.TANI_JUR).Dan, .Fld(SpreadFieldId.TANI_JUR).Retu, PI_Bd(ii).TANI_JUR, False)
                    SpdComm.SetCellValue_String(spd1_Main, nBaseRow + .Fld(SpreadFieldId.KAZEI_RM).Dan, .Fld(SpreadFieldId.KAZEI_RM).Retu, PI_Bd(ii).KAZEI_RM, False)
                Next
            End With
            SetSpdFromList = ZZ_SUCCESS
        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is the current method, so the message holds the
            ' exception text, a blank line, then this class's type name and the method name.
            Dim st As StackTrace = New StackTrace(0)
            PO_ErrMsg = ex.Message & ZZ_CRLF & ZZ_CRLF & st.GetFrame(0).GetMethod.ReflectedType.ToString & ZZ_CRLF & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    '****************************************************************************
    '* SpdResizeRowCount
    '* SpreadRowCount調整
    '* 
    '* Parameter:
    '*      PO_ErrMsg :エラーメッセージ
    '* 
    '* Return:
    '*      =0:正常終了
    '*      　<0:エラー
    '*              
    '****************************************************************************
    Private Function SpdResizeRowCount(ByRef PO_ErrMsg As String) As Integer
        SpdResizeRowCount = -255
        Try
            PO_ErrMsg = ""

            ' Target size is detail count times DanSuu; with 4 details and DanSuu = 3 the target
            ' is 12, so a spread with 15 rows is cut to 12, and one with 6 rows grows until it
            ' reaches 12.
            Dim nRowCount As Integer = spd1_Main.RowCount
            Dim MaxRowCount As Integer = m_Rireki(m_nRirekiPos).Details.Count * m_SpdInfo.DanSuu
            If nRowCount > MaxRowCount Then
                ' Shrinking drops trailing rows, so stale rows from a longer previous entry do not
                ' remain on screen.
                spd1_Main.RowCount = MaxRowCount
            ElseIf nRowCount < MaxRowCount Then
                Do While nRowCount < MaxRowCount
                    ' Appends a new block starting at the current end of the spread, with a top
                    ' border for a detail row.
                    SpdComm2.AddNewRow(m_SpdInfo, spd1_Main, nRowCount, SpdComm2.cellBorderType.Meisai_Top, Nothing)

                    With spd1_Main
                        ' Colours the first row of the new block with the upper colour and the
                        ' next two rows with the lower colour.
                        .Cells(nRowCount, 0, nRowCount, m_SpdInfo.ColCnt_Dsp - 1).BackColor = m_SpdRowBackColor_Upper
                        .Cells(nRowCount + 1, 0, nRowCount + 1, m_SpdInfo.ColCnt_Dsp - 1).BackColor = m_SpdRowBackColor_Lower
                        .Cells(nRowCount + 2, 0, nRowCount + 2, m_SpdInfo.ColCnt_Dsp - 1).BackColor = m_SpdRowBackColor_Lower
                    End With
                    ' The loop advances by however many rows AddNewRow actually added, read back
                    ' from RowCount, rather than by a fixed step.
                    nRowCount = spd1_Main.RowCount
                Loop
            End If
            SpdResizeRowCount = ZZ_SUCCESS
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace(0)
            PO_ErrMsg = ex.Message & ZZ_CRLF & ZZ_CRLF & st.GetFrame(0).GetMethod.ReflectedType.ToString & ZZ_CRLF & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    '****************************************************************************
    '* SubMoveBtnSyori
    '* 移動ボタン押下時処理実体
    '* Parameter:
    '*      PI_Button  : ボタンオブジェクト
    '* Return:
    '*      none
    '*
    '****************************************************************************
    Private Sub SubMoveBtnSyori(ByVal PI_Button As Button)
        ' Stays empty on a normal move or a boundary beep, and in that case no dialog is shown.
        Dim ErrMsg As String = ""
        Try
            ' Matches the clicked button by its Name against the four navigation buttons; any
            ' other button falls to Case Else and returns without refreshing.
            Select Case PI_Button.Name
                Case btnMoveFirst.Name
                    ' With five entries at position 2, First goes to 0, Previous to 1, Next to 3
                    ' and Last to 4; a move that would not change the position beeps and skips the
                    ' refresh.
                    If m_nRirekiPos > ZZ_INT_ZERO Then
                        m_nRirekiPos = ZZ_INT_ZERO
                    Else
                        Beep()
                        Exit Try
                    End If
                Case btnMovePrevious.Name
                    If m_nRirekiPos > ZZ_INT_ZERO Then
                        m_nRirekiPos -= 1
                    Else
                        Beep()
                        Exit Try
                    End If
                Case btnMoveNext.Name
                    ' When m_Rireki is empty, Count - 1 is -1, so both Next and Last beep instead
                    ' of moving.
                    If m_nRirekiPos < (m_Rireki.Count - 1) Then
                        m_nRirekiPos += 1
                    Else
                        Beep()
                        Exit Try
                    End If
                Case btnMoveLast.Name
                    If m_nRirekiPos < (m_Rireki.Count - 1) Then
                        m_nRirekiPos = m_Rireki.Count - 1
                    Else
                        Beep()
                        Exit Try
                    End If
                Case Else
                    Exit Try
            End Select

            ' Reached only after the position has actually changed; RefreshRireki reports any
            ' problem through ErrMsg.
            RefreshRireki(ErrMsg)
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace(0)
            ErrMsg = ex.Message & ZZ_CRLF & ZZ_CRLF & st.GetFrame(0).GetMethod.ReflectedType.ToString & ZZ_CRLF & st.GetFrame(0).GetMethod.Name
        Finally
            ' Runs on every exit path, so an error from RefreshRireki or from an exception is
            ' shown here in one exclamation dialog.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "売上参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
