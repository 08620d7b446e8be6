' Handles row-level input on the order-entry spread grid: inserting a new detail row with default
' values and lock states, and reacting to changes in the direct-shipment, delete and shipment-flag
' cells. Each detail occupies DanSuu physical rows, and a cell's position is the detail's first
' row plus the field's Dan offset, with Retu as the column, both taken from m_SpdInfo.Fld.
' Inventory allocation data for a detail lives in m_ZaikoHikiateInfo_Denpyo, at the index stored
' in field 71 of that detail, where -1 means the detail has no entry. Every method catches its own
' exceptions, builds a message from the exception text and the current method's type and name, and
' shows it in Finally instead of rethrowing. After a change, the handlers call
' SpdSetCellState_OneLine, SpdReNumber or RefreshTotal to bring the grid back in line.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Misc

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

    '固定値

#Region "変数定義"

    '********************************
    'SPREAD定義
    '********************************

#End Region

#Region "スプレッド共通処理"
    'スプレッドに新規行を挿入する
    'PI_RowPos：挿入行位置
    '********************************************************************************
    '機　能：スプレッドに新規行を挿入する
    '引　数：PI_RowPos      (I )明細挿入位置
    '********************************************************************************
    Private Sub SpdAddNewRow(ByVal PI_RowPos As Integer)
        ' wMSG stays empty unless the Catch fills it, and Finally treats a non-empty value as the
        ' signal to show a message box, so errors reach the user and never the caller.
        Dim wMSG As String = ""

        Try
            ' Adds the new detail block at PI_RowPos using the layout in m_SpdInfo, with the
            ' top-border style; all later field positions are offsets from PI_RowPos.
            Call SpdComm2.AddNewRow(m_SpdInfo, spd1_Main, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "*")

            ' When gunyUSE_KOUSA is 0, the detail's third physical row (offset 2) is hidden; for
            ' example, a detail inserted at row 9 hides row 11.
            If FK01.gunyUSE_KOUSA = 0 Then
                spd1_Main.Rows(PI_RowPos + 2).Visible = False
            End If

            ' Fills field 47 with the code and field 2 with the remark, both taken from the
            ' m_DenkuJyu entry at m_nInitDenkuIdx.
            With m_SpdInfo
                '★電区
                Call SetCellValue_String(spd1_Main,
                                                        PI_RowPos + .Fld(47).Dan, .Fld(47).Retu,
                                                        m_DenkuJyu(m_nInitDenkuIdx).DENKU_CD, False)
                '★電区備考
                Call SetCellValue_String(spd1_Main,
                                                        PI_RowPos + .Fld(2).Dan, .Fld(2).Retu,
                                                        m_DenkuJyu(m_nInitDenkuIdx).DENKU_RM, False)

                ' The delete checkbox (field 0) becomes usable only when row deletion is permitted
                ' and the block is not the last one; for example, with RowCount 12 and DanSuu 3, a
                ' block at row 9 gives 9 < 9, which is false, so it stays locked.
                If m_GamenKyoka.RowDel = True AndAlso PI_RowPos < spd1_Main.RowCount - .DanSuu Then
                    '行削除可の場合、「削除」チェックOK
                    '最終明細行の場合はチェックNG

                    spd1_Main.Cells(PI_RowPos + .Fld(0).Dan, .Fld(0).Retu).Locked = False
                    ' Both branches set the cell's Locked property and call SetCellState_Editable,
                    ' so the two settings never disagree for the delete cell.
                    SetCellState_Editable(spd1_Main,
                                                            PI_RowPos + .Fld(0).Dan, .Fld(0).Retu,
                                                            True, Nothing)
                Else
                    '行削除不可の場合、「削除」チェックNG
                    spd1_Main.Cells(PI_RowPos + .Fld(0).Dan, .Fld(0).Retu).Locked = True
                    SetCellState_Editable(spd1_Main,
                                                            PI_RowPos + .Fld(0).Dan, .Fld(0).Retu,
                                                            False, Nothing)
                End If

                '送り状発行をロック
                '   直送明細にチェックが入ったら入力可にする
                spd1_Main.Cells(PI_RowPos + .Fld(29).Dan, .Fld(29).Retu).Locked = True
                ' Field 29 is locked on every new row whatever the permissions are, so a fresh
                ' detail starts with it not enterable.
                SetCellState_Editable(spd1_Main,
                                                        PI_RowPos + .Fld(29).Dan, .Fld(29).Retu,
                                                        False, Nothing)

            End With

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            wMSG = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            If wMSG <> "" Then
                MessageBox.Show(wMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Runs when the field-29 checkbox of the detail starting at PI_FirstRow changes. When it is
    ''' checked, fields 22 and 23 are blanked if warehouse use is Ari, and the detail's allocation
    ''' entry is reset.
    ''' </summary>
    Private Sub SpdInput_On_ChokusoChk(ByVal PI_FirstRow As Integer)
        Dim wMSG As String = ""

        Try
            With m_SpdInfo
                If GetCellValue_Boolean(spd1_Main,
                                                        PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu) = True Then
                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        Call SetCellValue_String(spd1_Main,
                                                    PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu,
                                                    "", False)
                        Call SetCellValue_String(spd1_Main,
                                                   PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu,
                                                   "", False)
                    End If

                    '引当情報
                    Dim nZaikoHikiateInfo_Idx As Integer = 0

                    ' Reads the allocation index from field 71; -1 means there is no entry to
                    ' reset.
                    nZaikoHikiateInfo_Idx = GetCellValue_Integer(spd1_Main,
                                                        PI_FirstRow + .Fld(71).Dan, .Fld(71).Retu)
                    ' The shared module-level MDL_Main.m_ListHikiateZaiko_Meisai is initialized
                    ' and then assigned into the detail's slot, so the detail's existing
                    ' allocation data is replaced.
                    With MDL_Main.m_ListHikiateZaiko_Meisai
                        .Initialize()
                    End With

                    If nZaikoHikiateInfo_Idx <> -1 Then
                        m_ZaikoHikiateInfo_Denpyo(nZaikoHikiateInfo_Idx) = MDL_Main.m_ListHikiateZaiko_Meisai
                    End If

                End If

                ' This runs whether or not the box is checked, so unchecking it also re-applies
                ' the detail's cell states.
                Call SpdSetCellState_OneLine(PI_FirstRow)
            End With

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            wMSG = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            If wMSG <> "" Then
                MessageBox.Show(wMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    'スプレッド入力（削除）
    '********************************************************************************
    '機　能：スプレッド入力（削除）
    '引　数：PI_FirstRow    (I )実際の行
    '********************************************************************************
    Private Sub SpdInput_On_DelChk(ByVal PI_FirstRow As Integer)
        Dim wMSG As String = ""

        Try
            With m_SpdInfo
                ' When checked, every cell to the right of the delete column is locked across all
                ' DanSuu rows; for example, with first row 4, DanSuu 2 and delete column 0, that
                ' is rows 4–5 and columns 1 through ColCnt_Dsp-1.
                If GetCellValue_Boolean(spd1_Main,
                                                              PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu) = True Then
                    '全項目ロック
                    For nRow As Integer = PI_FirstRow To PI_FirstRow + m_SpdInfo.DanSuu - 1
                        For nColl As Integer = .Fld(0).Retu + 1 To .ColCnt_Dsp - 1
                            SetCellState_Editable(spd1_Main,
                                                                    nRow, nColl,
                                                                    False, Nothing)
                        Next
                    Next

                    '送り状発行をロック
                    '   直送明細に削除チェックを入れたら入力不可にする
                    '           ※直送明細に行削除チェックを入れる→直送明細をロック→送り状発行をロック となる為
                    spd1_Main.Cells(PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu).Locked() = True
                    ' Fields 38 and 29 also get their Locked property set directly, on top of the
                    ' editable-state loop above.
                    spd1_Main.Cells(PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu).Locked() = True

                    '背景色を薄くする
                    spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + m_SpdInfo.DanSuu - 1, .ColCnt_Dsp - 1).BackColor = spdDeathRowBackColor

                Else
                    '背景色が薄い場合、元に戻す
                    spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + m_SpdInfo.DanSuu - 1, .ColCnt_Dsp - 1).BackColor = lockedBackColor

                    ' The block's background is first reset to lockedBackColor and only then are
                    ' per-line states re-applied, so SpdSetCellState_OneLine's settings are the
                    ' ones that stay.
                    Call SpdSetCellState_OneLine(PI_FirstRow)
                End If

                '戻し
                Call SpdReNumber()

                ' Renumbering and total recalculation run on both paths, so checking or clearing a
                ' deletion is always reflected in numbering and totals.
                Call RefreshTotal(PI_FirstRow)
            End With

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            wMSG = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            If wMSG <> "" Then
                MessageBox.Show(wMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    'スプレッド入力（出荷）
    '********************************************************************************
    '機　能：スプレッド入力（出荷）
    '引　数：PI_FirstRow    (I )実際の行
    '********************************************************************************
    Private Sub SpdInput_On_Syukka(ByVal PI_FirstRow As Integer, Optional PI_RefreshTotal As Boolean = True)
        ' Updates YUKO_FL on the detail's allocation entries from its shipment flag, then
        ' optionally refreshes totals.
        Dim wMSG As String = ""
        Dim nZaikoHikiateInfo_Idx As Integer = 0
        Dim typZaikoHikiateInfo_Meisai As MDL_Main.typZaikoHikiateInfo_Meisai = Nothing
        Dim typZaikoHikiateInfo_OneZaiko As MDL_Main.typZaikoHikiateInfo_OneZaiko = Nothing

        Try
            With m_SpdInfo
                '引当情報
                nZaikoHikiateInfo_Idx = GetCellValue_Integer(spd1_Main,
                                                        PI_FirstRow + .Fld(71).Dan, .Fld(71).Retu)

                ' The integer in field 58 is taken as a genmSyukkaFl value and compared with All
                ' below.
                Dim eSYUKKA_FL As FKDef.genmSyukkaFl = GetCellValue_Integer(spd1_Main,
                                                                   PI_FirstRow + .Fld(58).Dan, .Fld(58).Retu)

                If nZaikoHikiateInfo_Idx <> -1 Then
                    'スプレッド明細部の情報を取得
                    typZaikoHikiateInfo_Meisai.Initialize()
                    ' The Initialize call above is followed at once by this assignment, so the
                    ' detail's data comes entirely from the stored entry.
                    typZaikoHikiateInfo_Meisai = m_ZaikoHikiateInfo_Denpyo(nZaikoHikiateInfo_Idx)

                    '引当済み情報を取得
                    For i = 0 To typZaikoHikiateInfo_Meisai.OneMeisaiYukozaikoHikiateInfo.Count - 1
                        typZaikoHikiateInfo_OneZaiko.Initialize()
                        ' Each entry is changed in a local variable, written back to index i, and
                        ' after the loop the whole detail is stored back at its index; the changes
                        ' reach m_ZaikoHikiateInfo_Denpyo through those assignments.
                        typZaikoHikiateInfo_OneZaiko = typZaikoHikiateInfo_Meisai.OneMeisaiYukozaikoHikiateInfo(i)

                        ' Only entries with SETUDAN_FL 0 are changed: a flag of All sets YUKO_FL
                        ' to 0, and any other flag (unshipped or partly shipped) sets it to 1.
                        ' Other entries are written back as they were.
                        If typZaikoHikiateInfo_OneZaiko.SETUDAN_FL = 0 Then
                            If eSYUKKA_FL = FKDef.genmSyukkaFl.All Then
                                '全出荷
                                typZaikoHikiateInfo_OneZaiko.YUKO_FL = 0
                            Else
                                '未出荷(+一部出荷)
                                typZaikoHikiateInfo_OneZaiko.YUKO_FL = 1
                            End If
                        End If

                        'セット
                        typZaikoHikiateInfo_Meisai.OneMeisaiYukozaikoHikiateInfo(i) = typZaikoHikiateInfo_OneZaiko
                    Next

                    'データ更新
                    m_ZaikoHikiateInfo_Denpyo(nZaikoHikiateInfo_Idx) = typZaikoHikiateInfo_Meisai

                End If

                ' Callers can pass False to leave RefreshTotal to a later call.
                If PI_RefreshTotal = True Then
                    Call RefreshTotal(PI_FirstRow)
                End If
            End With

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            wMSG = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            If wMSG <> "" Then
                MessageBox.Show(wMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

End Class
