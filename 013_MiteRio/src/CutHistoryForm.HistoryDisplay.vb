' Shows a stored history of cut slips one version at a time: m_Rireki holds the versions, each a
' CutHeader with its list of CutBody rows, and m_nRirekiPos picks the one on screen.
' SubMoveBtnSyori moves that position from one of four navigation buttons, then calls
' RefreshRireki, which fills the header labels from the first body row and calls SetSpdFromList.
' SetSpdFromList first calls SpdResizeRowCount so the grid has the right number of rows, then
' writes each field into the cell given by m_SpdInfo. The three functions return 0 on success and
' -255 on failure with the text in PO_ErrMsg, and only the button handler shows that text in a
' message box. The class also declares the screen modes, the grid column ids and the structures
' for background kicks.
Partial Public Class CutHistoryForm
    Inherits FRM_COM01_001

#Region "画面コントロール"

#End Region

#Region "画面状態"

    ''' <summary>
    ''' 画面状態
    ''' </summary>
    Private Enum MyMode As Integer
        ''' <summary>
        ''' InitErr is pinned to 0, so the other modes follow in declaration order as 1, 2 and 3.
        ''' </summary>
        InitErr = 0    '初期化失敗
        KeyInp         'キー入力中
        RirekiDsp      '履歴表示中
        QuickDsp       '即時表示中
    End Enum
#End Region

#Region "画面情報構造体・privateメンバ変数"

#End Region

#Region "画面⇔データソース項目対応定義"

    ''' <summary>
    ''' 画面レイアウト項目定義(行ベース）
    ''' </summary>
    Private Enum fldId As Integer
        ''' <summary>
        ''' These values are indexes into m_SpdInfo.Fld in SetSpdFromList, so their order sets each
        ''' value: JLINE_NO is 0 and LOT_RENBAN is 16.
        ''' </summary>
        JLINE_NO                'No
        DENKU_RM                '伝区
        HIN_CD                  '商品CD
        SUNPOU_1                '寸法１
        SUNPOU_2                '寸法２
        SUNPOU_3                '寸法３
        SUNPOU_4                '寸法４
        TAN_JUR                 '単位重量
        SOUKO_RM                '倉庫
        LOT_NO                  'ロット番号
        INSU                    '入数
        JUR                     '重量
        G_TANKA_KBN             'G単価区分
        GEN_TANKA               '原単価
        GENKA                   '原価
        BIKOU                   '備考
        LOT_RENBAN              '連番
        ''' <summary>
        ''' Count_Dsp takes the next value, 17, which is the number of displayed fields above it.
        ''' </summary>
        Count_Dsp
        ''' <summary>
        ''' Dummy reuses 17, so Count_All becomes 18 rather than 19.
        ''' </summary>
        Dummy = Count_Dsp
        Count_All
    End Enum

#End Region

#Region "データソース定義"

    ''' <summary>
    ''' 切断 明細部 行分構造体
    ''' </summary>
    Private Structure CutBody
        ''' <summary>
        ''' One body row of one history version, holding the fields shown in the grid plus the
        ''' slip-level fields; RefreshRireki reads the header area and the footer from row 0 of a
        ''' version.
        ''' </summary>
        Public KAISYA_CD As String                      '会社コード
        Public DATA_NO As Integer                       'データ番号
        Public DEN_NO As String                         '伝票番号
        Public LINE_NO As Integer                       '行番号
        Public TAN_CD As String                         '担当者コード
        Public TAN_RM As String                         '担当者名
        Public JDATA_NO As Integer                      '受注№
        Public JYU_NO As String                         '受注伝票番号
        Public JMEI_SEQ As Integer                      '受注明細SEQ
        ''' <summary>
        ''' SetSpdFromList shows 0 here as a blank cell instead of "0".
        ''' </summary>
        Public JLINE_NO As Integer                      '受注行番号
        Public DEN_YMD As String                        '伝票日付
        Public DENKU_CD As String                       '伝票区分
        Public DENKU_RM As String                       '伝票区分名
        Public HIN_CD As String                         '品種コード
        Public HIN_NM1 As String                        '品名１
        Public HIN_NM2 As String                        '品名２
        Public SUNPOU_1 As Decimal                      '寸法１
        Public SUNPOU_2 As Decimal                      '寸法２
        Public SUNPOU_3 As Decimal                      '寸法３
        Public SUNPOU_4 As Decimal                      '寸法４
        Public TANI_JUR As Decimal                      '単位重量
        Public SOUKO_CD As String                       '倉庫コード
        Public SOUKO_RM As String                       '倉庫名
        ''' <summary>
        ''' As with JLINE_NO, 0 is shown as a blank cell.
        ''' </summary>
        Public LOT_RENBAN As Integer
        Public LOT_NO As String                         'ロットNO
        Public INSU As Decimal                          '員数
        Public JUR As Decimal                           '重量
        Public G_TANKA_KBN As String                    '単価区分
        Public GENTANKA As Decimal                      '原単価
        Public GENKA As Decimal                         '原価
        Public BIKOU As String                          '備考
        ''' <summary>
        ''' Each row carries its own history kind, but the label on screen uses CutHeader.LOG_FL
        ''' instead.
        ''' </summary>
        Public LOG_FL As FKDef.genmLogKbn               '履歴区分
        Public MNT_YMD As String                        '更新日付
        Public INPMAN As String                         '入力者
        Public INPMAN_RM As String                      '入力者名
        Public CNTER As Integer                         '更新回数
    End Structure

    ''' <summary>
    ''' 切断 ヘッダ部+明細部 伝票１件あたりの構造体
    ''' </summary>
    '==========================================================================================================================================
    Private Structure CutHeader
        ''' <summary>
        ''' One history version of a slip: the history kind that colours lblLogFl, and the body rows
        ''' that go into the grid.
        ''' </summary>
        Public DATA_NO As Integer                           'データ番号
        Public LOG_FL As FKDef.genmLogKbn                   '履歴区分
        Public MNT_YMD As String                            '更新日付
        ''' <summary>
        ''' RefreshRireki and SpdResizeRowCount read this list for the current version; if it is
        ''' empty, Bd(0) throws, and RefreshRireki catches the error and returns -255.
        ''' </summary>
        Public Bd As List(Of CutBody)                       '伝票一件あたりに含む明細行全体
    End Structure
#End Region

#Region "バックグラウンド処理連携関連"

    ''' <summary>
    ''' The sender is passed ByRef, so a handler can replace the caller's reference.
    ''' </summary>
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)

    ''' <summary>
    ''' Empty is the only kick type, and it is the value that Initialize sets.
    ''' </summary>
    Private Enum bgKickType As Integer
        Empty
    End Enum
    Private Enum bgKickResult As Integer
        Ok
        Err
    End Enum

    ''' <summary>
    ''' Holds the settings and outcome of one background kick: the target id, the exe path and
    ''' command line, two success flags and an error text.
    ''' </summary>
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType
        Dim TargetPgId As String
        Dim ExeFullPath As String
        Dim ExeCmdLine As String
        Dim IsEntryOk As Boolean
        Dim IsKickOk As Boolean
        Dim ErrMsg As String
        ''' <summary>
        ''' Strings in a new structure start as Nothing; this sets them to empty strings and both
        ''' flags to False.
        ''' </summary>
        Public Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure

#End Region

#Region "履歴表示"

    ''' <summary>
    ''' 表示対象の履歴を画面に表示
    ''' </summary>
    '==========================================================================================================================================
    Private Function RefreshRireki(ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless every step succeeds and ret = 0 is reached, so any early jump returns
        ' failure.
        Dim ret As Integer = -255

        Try
            '最初に共通エラー処理変数を初期化 =============================================================================================
            PO_ErrMsg = ""

            '-------------------------------------------------------------------------
            'ヘッダ部情報
            '-------------------------------------------------------------------------
            With m_Rireki(m_nRirekiPos).Bd(0)
                ' Every row of a version is taken to share these slip-level values, so only row 0
                ' is read.
                Me.OrderNumberLabel.Text = .JYU_NO
                ' The stored slip date string is shown in slash year-month-day format.
                Me.SlipDateLabel.Text = ToYMDFormat(.DEN_YMD, FORMAT_DATE_TYPE.SLASH_YMD)
                Me.lblTanCd.Text = .TAN_CD
                Me.lblTanRm.Text = .TAN_RM
            End With

            '-------------------------------------------------------------------------
            '明細部情報
            '-------------------------------------------------------------------------
            If Me.SetSpdFromList(m_Rireki(m_nRirekiPos).Bd, PO_ErrMsg) <> 0 Then
                ' The grid fill has already set PO_ErrMsg, so the jump passes that message back
                ' unchanged and returns -255.
                GoTo Err_Section
            End If

            '-------------------------------------------------------------------------
            '下部情報
            '-------------------------------------------------------------------------
            Me.lblRirekiPos.Text = m_nRirekiPos + 1
            Me.InputPersonRemarkLabel.Text = m_Rireki(m_nRirekiPos).Bd(0).INPMAN_RM
            ' The update date is shown as stored, without the formatting used for the slip date.
            Me.MaintenanceDateLabel.Text = m_Rireki(m_nRirekiPos).Bd(0).MNT_YMD
            With Me.lblLogFl
                ' Maps the version's history kind to a label and colour: new in green, after
                ' update in blue, before delete in red, current in black; any other value shows
                ' "(不明)".
                Select Case m_Rireki(m_nRirekiPos).LOG_FL
                    Case FKDef.genmLogKbn.Insert
                        .Text = "新規"
                        .ForeColor = Color.Green
                    Case FKDef.genmLogKbn.Update
                        .Text = "修正後"
                        .ForeColor = Color.Blue
                    Case FKDef.genmLogKbn.Delete
                        .Text = "削除前"
                        .ForeColor = Color.Red
                    Case FKDef.genmLogKbn.Current
                        .Text = "現在"
                        .ForeColor = Color.Black
                    Case Else
                        .Text = "(不明)"
                        .ForeColor = Color.Black
                End Select
            End With

            '-------------------------------------------------------------------------
            '履歴移動用ボタンのフォントを変化
            '-------------------------------------------------------------------------
            If m_nRirekiPos > 0 Then
                ' Bold marks a direction that can still move; at position 0 the first and previous
                ' buttons go plain, matching the checks in SubMoveBtnSyori that beep there.
                Me.btnMoveFirst.Font = m_fntBold
                Me.btnMovePrevious.Font = m_fntBold
            Else
                Me.btnMoveFirst.Font = m_fntUnBold
                Me.btnMovePrevious.Font = m_fntUnBold
            End If
            ' With 3 versions, positions 0 and 1 bold the next and last buttons, and position 2
            ' makes them plain; with only one version, all four buttons are plain.
            If m_nRirekiPos < m_Rireki.Count - 1 Then
                Me.btnMoveLast.Font = m_fntBold
                Me.btnMoveNext.Font = m_fntBold
            Else
                Me.btnMoveLast.Font = m_fntUnBold
                Me.btnMoveNext.Font = m_fntUnBold
            End If

            ' These two labels get fixed text on every refresh, whatever version is shown.
            Me.MaintenanceProgramLabel.Text = "D63"
            Me.MaintenancePcLabel.Text = "切断入力"


            ret = 0
        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message ends with the class name
            ' and the method name.
            Dim stError As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stError.GetMethod.ReflectedType.ToString & vbCrLf & stError.GetMethod.Name
            GoTo Err_Section
        End Try
        ' Both exits return ret: 0 when the Try block finished, -255 after a jump to Err_Section.
        Return ret
Err_Section:
        Return ret
    End Function

    ''' <summary>
    ''' DB取得結果から明細部スプレッド表示
    ''' </summary>
    '==========================================================================================================================================
    Private Function SetSpdFromList(ByVal PI_Bd As List(Of CutBody), ByRef PO_ErrMsg As String) As Integer
        ' Same convention as RefreshRireki: -255 until the whole grid is written.
        Dim ret As Integer = -255
        Dim intSpdRow As Integer

        Try
            PO_ErrMsg = ""

            'スプレッドの行数を表示データ行数に合わせる
            If Me.SpdResizeRowCount(PO_ErrMsg) <> 0 Then
                ' Returns -255 with the resize message, before any cell is written.
                GoTo Err_Section
            End If

            ' The row count was set from m_Rireki(m_nRirekiPos).Bd, not from PI_Bd, so PI_Bd must
            ' be that same list or rows may be missing or left over.
            With m_SpdInfo
                '各行の項目にデータをセット
                For intDataRow = 0 To PI_Bd.Count - 1
                    ' Each record takes DanSuu grid rows, and a field sits at its record's first
                    ' row plus .Dan, in column .Retu; for example, with DanSuu 2, record 3 starts
                    ' at grid row 6, and a field with Dan 1 lands on row 7.
                    intSpdRow = intDataRow * .DanSuu
                    ' The row header of the record's first grid row shows the body line number,
                    ' not the loop index.
                    Me.spd1_Main.RowHeader.Cells(intSpdRow, 0).Value = PI_Bd(intDataRow).LINE_NO
                    '--------------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.JLINE_NO)
                        'No
                        SpdComm.SetCellValue_String(Me.spd1_Main, intSpdRow + .Dan, .Retu, If(PI_Bd(intDataRow).JLINE_NO = 0, "", CStr(PI_Bd(intDataRow).JLINE_NO)), False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.DENKU_RM)
                        '伝区
                        SpdComm.SetCellValue_String(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).DENKU_RM, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.HIN_CD)
                        '品種
                        SpdComm.SetCellValue_String(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).HIN_CD, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.SUNPOU_1)
                        '寸法１
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).SUNPOU_1, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.SUNPOU_2)
                        '寸法２
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).SUNPOU_2, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.SUNPOU_3)
                        '寸法３
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).SUNPOU_3, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.SUNPOU_4)
                        '寸法４
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).SUNPOU_4, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.TAN_JUR)
                        '単位重量
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).TANI_JUR, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.SOUKO_RM)
                        '倉庫
                        SpdComm.SetCellValue_String(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).SOUKO_RM, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.LOT_NO)
                        'ロットNO
                        SpdComm.SetCellValue_String(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).LOT_NO, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.INSU)
                        '入数
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).INSU, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.JUR)
                        '重量
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).JUR, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.G_TANKA_KBN)
                        'G単価区分
                        SpdComm.SetCellValue_String(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).G_TANKA_KBN, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.GEN_TANKA)
                        '原単価
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).GENTANKA, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.GENKA)
                        '原価
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).GENKA, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.BIKOU)
                        '備考
                        SpdComm.SetCellValue_String(Me.spd1_Main, intSpdRow + .Dan, .Retu, PI_Bd(intDataRow).BIKOU, False)
                    End With
                    '----------------------------------------------------------------------------------------------------------------
                    With .Fld(fldId.LOT_RENBAN)
                        '連番
                        SpdComm.SetCellValue_String(Me.spd1_Main, intSpdRow + .Dan, .Retu, If(PI_Bd(intDataRow).LOT_RENBAN = 0, "", CStr(PI_Bd(intDataRow).LOT_RENBAN)), False)
                    End With
                Next 'データ行

            End With

            ' Reached only after every record has been written.
            ret = 0
        Catch ex As Exception
            ' Reports this method's class and name with the exception text, in the same format as
            ' the other functions.
            Dim stError As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stError.GetMethod.ReflectedType.ToString & vbCrLf & stError.GetMethod.Name
            GoTo Err_Section
        End Try
        Return ret
Err_Section:
        Return ret
    End Function

    ''' <summary>
    ''' スプレッド行数調整
    ''' (スプレッド行数を表示データ行数に合わせる)
    ''' </summary>
    '==========================================================================================================================================
    Private Function SpdResizeRowCount(ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 when the grid already matches or has been resized, and -255 if the resize
        ' throws.
        Dim ret As Integer = -255

        Dim intSpdActiveRows As Integer
        Dim intNewActiveRows As Integer
        Dim intSpdRowCnt As Integer

        Try
            '最初に共通エラー処理変数を初期化 =============================================================================================
            PO_ErrMsg = ""

            'アクティブローは 表示データのサイズに合わせる
            intSpdActiveRows = spd1_Main.RowCount
            ' Target size is records times rows per record; for example, 5 records with DanSuu 2
            ' need 10 grid rows.
            intNewActiveRows = m_Rireki(m_nRirekiPos).Bd.Count * m_SpdInfo.DanSuu
            ' Shrinking just cuts RowCount, which drops the trailing rows; if the counts are
            ' equal, neither branch runs.
            If intSpdActiveRows > intNewActiveRows Then
                'スプレッドの行数を縮小する
                spd1_Main.RowCount = intNewActiveRows
            ElseIf intSpdActiveRows < intNewActiveRows Then
                'スプレッドの行数を拡張する
                intSpdRowCnt = intSpdActiveRows
                ' The counter is reloaded from RowCount after each call instead of being
                ' incremented, so the loop moves on by however many rows AddNewRow adds and ends
                ' only if each call adds at least one row.
                Do While intSpdRowCnt < intNewActiveRows
                    ' New rows are added at the current end of the grid, with the meisai-top
                    ' border type.
                    SpdComm2.AddNewRow(m_SpdInfo, Me.spd1_Main, intSpdRowCnt, SpdComm2.cellBorderType.Meisai_Top, Nothing)
                    ' Colours the displayed columns, 0 to ColCnt_Dsp - 1, of the first row just
                    ' added.
                    Me.spd1_Main.Cells(intSpdRowCnt, 0, intSpdRowCnt, m_SpdInfo.ColCnt_Dsp - 1).BackColor = m_SpdRowBackColor
                    intSpdRowCnt = Me.spd1_Main.RowCount
                Loop
            End If

            ret = 0
        Catch ex As Exception
            Dim stError As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stError.GetMethod.ReflectedType.ToString & vbCrLf & stError.GetMethod.Name
            GoTo Err_Section
        End Try
        Return ret
Err_Section:
        Return ret
    End Function
#End Region

#Region "ボタンクリックイベント"

    ''' <summary>
    ''' 履歴移動ボタン処理
    ''' </summary>
    Private Sub SubMoveBtnSyori(ByVal PI_Button As System.Windows.Forms.Button)
        ' Stays empty on success, on a beep and on an unknown button, so the Finally block shows a
        ' box only when something failed.
        Dim strErrMsg As String = ""

        Try
            ' The clicked button is identified by comparing its Name with the four navigation
            ' buttons.
            Select Case PI_Button.Name
                Case Me.btnMoveFirst.Name
                    ' Already at the first version: beep and leave without redrawing; Finally
                    ' still runs but shows nothing.
                    If m_nRirekiPos >= 1 Then
                        m_nRirekiPos = 0
                    Else
                        Beep()
                        Exit Try
                    End If
                Case Me.btnMovePrevious.Name
                    ' Steps back one version only if one exists before the current position.
                    If m_nRirekiPos >= 1 Then
                        m_nRirekiPos -= 1
                    Else
                        Beep()
                        Exit Try
                    End If
                Case Me.btnMoveNext.Name
                    ' Steps forward only while the position is below the last index,
                    ' m_Rireki.Count - 1.
                    If m_nRirekiPos < m_Rireki.Count - 1 Then
                        m_nRirekiPos += 1
                    Else
                        Beep()
                        Exit Try
                    End If
                Case Me.btnMoveLast.Name
                    ' Jumps to the last index; if already there, it beeps instead.
                    If m_nRirekiPos < m_Rireki.Count - 1 Then
                        m_nRirekiPos = m_Rireki.Count - 1
                    Else
                        Beep()
                        Exit Try
                    End If
                ' Any other button leaves without moving or redrawing.
                Case Else
                    Exit Try
            End Select

            ' The position has already changed here, so if the redraw fails, m_nRirekiPos keeps
            ' the new value while the screen may still show part of the old version.
            If RefreshRireki(strErrMsg) <> 0 Then
                GoTo Err_Section
            End If

        Catch ex As Exception
            Dim stError As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stError.GetMethod.ReflectedType.ToString & vbCrLf & stError.GetMethod.Name
            GoTo Err_Section
        Finally
            ' Finally runs after Exit Try, normal completion and the jump out of Catch, so any
            ' failure message is shown exactly once.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Both exits simply end the sub; errors have already been shown in Finally.
        Exit Sub
Err_Section:
        Exit Sub
    End Sub

#End Region

End Class
