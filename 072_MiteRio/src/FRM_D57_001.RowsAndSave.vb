' Manages the detail records of the spd1_Main grid and runs the screen's insert and update
' commands. Each record spans .DanSuu grid rows. The Fld(9) cell of a record holds an index into
' m_SpdHideFldLst, which keeps per-record data such as MEISAI_KBN, KENSYU_MEI_SEQ, SUR, SyoriFl
' and SeqFl, so every routine here first reads that index and then works on the list entry. The
' Fld(0) and Fld(1) checkbox handlers store those flags and recolor the record; for Seibi records,
' a Fld(1) change also spreads to following records with the same KENSYU_MEI_SEQ.
' SpdSetCellState_OneLine decides which cells of a record may be edited. SubDataInsert and
' SubDataUpdate read the grid and header into structures and run checks, then either start
' bgwKousin with the request in m_BgKousin or fill m_BgKousin with an error result and call
' SubAfterKousinBtn.
Option Explicit On

Imports FK01.Com_Fnc
Imports FK01.Xls_Fnc
Imports FK01.Com_SpdCommon
Imports FK01.Spd_Comm2
Imports SpdComm = FK01.Com_SpdCommon
Imports SpdComm2 = FK01.Spd_Comm2
Imports Ctl = FK01.Com_Ctrl
Imports CtlDef = FK01.Com_CtrlDef
Imports ERR = FK01.Err_Manager
Imports SPR = FK01.Spd_Reader

Partial Public Class FRM_D57_001
    Inherits FRM_COM01_001

#Region "定数"
#End Region

#Region "コントロール"
#End Region

#Region "Spdインフォ"
#End Region

#Region "作業用構造体"
    ''' <summary>
    ''' Seibi sales header. Both SubDataInsert and SubDataUpdate reset it with Initialize before
    ''' reading anything, so values from an earlier save do not carry into the next one.
    ''' </summary>
    Dim m_SeibiUriNew As CLS_D57_SeibiUri.gtypSeibiUriHd

    ''' <summary>
    ''' Set False at the start of every insert or update run and tested after
    ''' ReadHdControlsToStruct; when True, the run builds the Seibi sales list with
    ''' UriListMake_Seibi before the background update starts.
    ''' </summary>
    Dim m_BgSeibiUri As Boolean
    ''' <summary>
    ''' Cleared together with m_BgSeibiUri at the start of every insert or update run.
    ''' </summary>
    Dim m_BgUnchinHanbaiUri As Boolean

    ' バックグラウンド更新
    Dim m_BgKousin As typBgKousinInfo
    ''' <summary>
    ''' Reset with Initialize just before bgwKousin.RunWorkerAsync in both save paths, so each
    ''' background run starts from a cleared state; a save that stops before the worker starts
    ''' leaves it untouched.
    ''' </summary>
    Dim m_BgKick_WithWait As typBgKickInfo

#End Region

#Region "共通処理"

    ''' <summary>
    ''' SPREAD 行追加
    ''' </summary>
    ''' <paramINPUT NAME="PI_RowPos">挿入する個所</paramINPUT>
    ''' <remarks>
    ''' NEW画面表示時
    ''' </remarks>
    Private Sub SpdAddNewRow(ByVal PI_RowPos As Integer)

        ' Inserts a blank record at PI_RowPos and gives it its own hidden entry. The new
        ' typSpdHideFld is appended to m_SpdHideFldLst, and its index is written into the record's
        ' Fld(9) cell; the other routines here use that cell to find the hidden data for a grid
        ' record.
        Dim L_MSG As String = ""

        Dim L_HideFld As typSpdHideFld = Nothing

        Try

            ' PI_RowPos is the first grid row of the record; each field's row is that value plus
            ' its Fld(n).Dan. The record is drawn with the Meisai_Top border and "*" as its
            ' marker.
            AddNewRow(m_SpdInfo, spd1_Main, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "*")

            ''-----------------------------------------------------------------------------
            '' 隠し情報の 追加・更新
            ''-----------------------------------------------------------------------------
            L_HideFld.Initialize()
            ' Because the entry is appended, its index is Count - 1 just after the Add. With three
            ' entries already in the list, the new record gets index 3.
            m_SpdHideFldLst.Add(L_HideFld)

            With m_SpdInfo.Fld(9)
                ' Stores the list index, not a grid row number, in the hidden-data cell of the new
                ' record.
                SetCellValue_Integer(spd1_Main, PI_RowPos + .Dan, .Retu, m_SpdHideFldLst.Count - 1, False)
            End With

        Catch ex As Exception
            ' Builds the message from the exception text plus the declaring type and name of this
            ' method, taken from the current stack frame, so the user can see where the failure
            ' happened.
            L_MSG = ex.Message & vbCrLf & vbCrLf & New StackFrame(0).GetMethod.ReflectedType.ToString _
                   & vbCrLf & New StackFrame(0).GetMethod.Name

        Finally
            ' The box appears only when the Catch filled L_MSG, so a successful run shows nothing;
            ' the routines below follow the same pattern.
            If L_MSG <> "" Then MessageBox.Show(L_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub



    ''' <summary>
    ''' SPREAD行のチェックボタンをON更新時（自動）
    ''' </summary>
    ''' <paramINPUT NAME="PI_FirstRow">処理対象行</paramINPUT>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_SyoriSumiChk(ByVal PI_FirstRow As Integer)

        ' Handles a change of the Fld(0) checkbox of the record at PI_FirstRow. It keeps Fld(0)
        ' itself open, opens or closes the Fld(1) checkbox to match, and recolors the Fld(1)
        ' column. It then stores the state as SyoriFl, which SpdSetCellState_OneLine reads for
        ' Seibi rows that are not the first of their group.
        Dim L_MSG As String = ""

        Dim L_Bolean As Boolean
        Dim L_Ptn As Integer

        Dim L_HideFld As typSpdHideFld = Nothing

        '   SPREAD上のデータを取得
        Try
            With m_SpdInfo
                ' Reads the hidden-entry index first. An index outside m_SpdHideFldLst throws here
                ' and ends in the error box before any cell has changed.
                L_Ptn = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu)
                L_HideFld = m_SpdHideFldLst(L_Ptn)
                With .Fld(0)
                    ' Fld(0) is unlocked before its value is read, so the checkbox the user just
                    ' changed stays usable whichever way it was set.
                    spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                End With

                With .Fld(0)
                    L_Bolean = GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                If L_Bolean = True Then

                    ' The range covers the Fld(1) column over all .DanSuu rows of the record. With
                    ' PI_FirstRow 10 and DanSuu 2, it paints rows 10 and 11.
                    spd1_Main.Cells(PI_FirstRow, .Fld(1).Retu, PI_FirstRow + .DanSuu - 1, .Fld(1).Retu).BackColor = CtlDef.lockedBackColor
                    With .Fld(1)
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                        SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                    End With

                Else

                    With .Fld(1)
                        ' An unchecked Fld(0) closes Fld(1) both ways, through Locked and through
                        ' the editable state, so Fld(1) cannot be ticked until Fld(0) is ticked
                        ' again.
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = True
                        SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                    End With

                    spd1_Main.Cells(PI_FirstRow, .Fld(1).Retu, PI_FirstRow + .DanSuu - 1, .Fld(1).Retu).BackColor = SpdComm.spdDeathRowBackColor

                End If

                ' Writes the updated entry back to the same list index so the list holds the new
                ' SyoriFl.
                L_HideFld.SyoriFl = L_Bolean
                m_SpdHideFldLst(L_Ptn) = L_HideFld
            End With

        Catch ex As Exception
            L_MSG = ex.Message & vbCrLf & vbCrLf & New StackFrame(0).GetMethod.ReflectedType.ToString _
                   & vbCrLf & New StackFrame(0).GetMethod.Name

        Finally
            If L_MSG <> "" Then MessageBox.Show(L_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' SPREAD行の操作可をON更新時（自動）
    ''' </summary>
    ''' <paramINPUT NAME="PI_FirstRow">処理対象行</paramINPUT>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_SeqChk(ByVal PI_FirstRow As Integer)

        ' Handles a change of the Fld(1) checkbox of the record at PI_FirstRow. Checked reopens
        ' the record and restores its Fld(4) quantity from the hidden SUR. Unchecked locks the
        ' record from the Fld(3) column onward, keeps Fld(0) open and sets Fld(4) to 0. For Seibi
        ' records, the same change is copied to the records that follow while they share
        ' KENSYU_MEI_SEQ, and SeqFl is stored for each record touched.
        Dim L_MSG As String = ""

        '-----------------------------------------------------------------------------
        ' 各行の退避
        '-----------------------------------------------------------------------------
        Dim L_Bolean As Boolean = False
        Dim L_Ptn As Integer
        Dim L_HideFld As typSpdHideFld = Nothing
        Dim L_PtnTmp As Integer
        Dim L_HideFldTmp As typSpdHideFld = Nothing
        Dim L_I As Integer
        Dim L_II As Integer
        Dim L_III As Integer

        '   SPREAD上のデータを取得
        Try
            With m_SpdInfo
                L_Ptn = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu)
                L_HideFld = m_SpdHideFldLst(L_Ptn)

                '--------------------------------------------------------------------------------------------
                ' 処理概要：操作可
                ' <操作フラグの更新>
                ' ・連番フラグの値を更新
                ' ・画面の登録内容は既に保存されているものとする。
                '--------------------------------------------------------------------------------------------
                With .Fld(1)
                    ' The new state comes from the grid cell, because this record's hidden SeqFl
                    ' is only updated at the end of this method.
                    L_Bolean = GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                If L_Bolean = True Then
                    '--------------------------------------------------------------------------------------------
                    ' <セル状態>
                    ' ○修正モードの場合
                    '--------------------------------------------------------------------------------------------
                    spd1_Main.Cells(PI_FirstRow, .Fld(3).Retu, (PI_FirstRow + .DanSuu - 1), .ColCnt_Dsp - 1).BackColor = CtlDef.lockedBackColor
                    ' Recomputes which cells of this record open; the first Seibi row of a group
                    ' reads its checkboxes from the grid, and other rows use the hidden flags.
                    Call SpdSetCellState_OneLine(PI_FirstRow)

                    '--------------------------------------------------------------------------------------------
                    ' <ロック解除時操作>
                    ' ・売上数量：編集可にして初期化する。
                    '--------------------------------------------------------------------------------------------
                    With .Fld(4)
                        ' Puts back the quantity saved in the hidden SUR, replacing the 0 that the
                        ' unchecked branch writes, so clearing and re-ticking the box returns the
                        ' saved value.
                        SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, L_HideFld.SUR, False)
                    End With

                    '--------------------------------------------------------------------------------------------
                    ' <データを元に戻す>
                    '-------------------------------------------------------------------------------------------
                    If L_HideFld.MEISAI_KBN = enmMeisaiKbn.Seibi Then
                        ' 同じデータは、データを元に戻す
                        For L_I = PI_FirstRow + .DanSuu To (spd1_Main.RowCount - 1) Step .DanSuu

                            ' Walks forward one record (.DanSuu rows) at a time, starting with the
                            ' next record. With PI_FirstRow 4 and DanSuu 2, it visits rows 6, 8
                            ' and so on up to RowCount - 1. It stops at the first record whose
                            ' KENSYU_MEI_SEQ differs, so only the adjacent run of the same group
                            ' changes.
                            With m_SpdInfo.Fld(9)
                                L_PtnTmp = GetCellValue_Integer(spd1_Main, L_I + .Dan, .Retu)
                            End With

                            L_HideFldTmp = m_SpdHideFldLst(L_PtnTmp)

                            If L_HideFldTmp.KENSYU_MEI_SEQ <> L_HideFld.KENSYU_MEI_SEQ Then
                                Exit For
                            End If

                            spd1_Main.Cells(L_I, .Fld(3).Retu, (L_I + .DanSuu - 1), .ColCnt_Dsp - 1).BackColor = CtlDef.lockedBackColor
                            ' SeqFl is stored before SpdSetCellState_OneLine runs for this row.
                            ' For Seibi rows that are not a group's first, that routine takes the
                            ' Fld(1) state from the hidden SeqFl rather than from the grid, so the
                            ' order matters.
                            L_HideFldTmp.SeqFl = L_Bolean
                            m_SpdHideFldLst(L_PtnTmp) = L_HideFldTmp

                            ' セルの編集状態を設定
                            Call SpdSetCellState_OneLine(L_I)

                            '--------------------------------------------------------------------------------------------
                            ' <ロック解除時操作>
                            ' ・売上数量：編集可にして初期化する。
                            '--------------------------------------------------------------------------------------------
                            With .Fld(4)
                                SetCellValue_Decimal(spd1_Main, L_I + .Dan, .Retu, L_HideFldTmp.SUR, False)
                            End With
                        Next

                    Else
                        ' データを元に戻さない
                    End If

                Else
                    '--------------------------------------------------------------------------------------------
                    ' <セル状態>
                    ' ○参照モードの場合
                    '   操作可を編集可にし、それ以外の項目はロック可にする。
                    '--------------------------------------------------------------------------------------------
                    For L_I = PI_FirstRow To PI_FirstRow + .DanSuu - 1
                        ' Every cell from the Fld(3) column through the last displayed column, on
                        ' every row of the record, is made non-editable.
                        For L_II = .Fld(3).Retu To .ColCnt_Dsp - 1
                            SetCellState_Editable(spd1_Main, L_I, L_II, False)
                        Next
                    Next

                    ' Paints the same block that was just closed, from the Fld(3) column to the
                    ' last displayed column across all rows of the record.
                    spd1_Main.Cells(PI_FirstRow, .Fld(3).Retu, (PI_FirstRow + .DanSuu - 1), .ColCnt_Dsp - 1).BackColor = SpdComm.spdDeathRowBackColor

                    With .Fld(0)
                        ' Fld(0) is reopened so its checkbox stays usable while the data cells of
                        ' the record are closed.
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                        SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                    End With

                    '--------------------------------------------------------------------------------------------
                    ' <ロック時操作>
                    ' ・売上数量：初期化する。
                    '--------------------------------------------------------------------------------------------
                    With .Fld(4)
                        ' Unchecking clears the quantity to 0 on screen. The saved value stays in
                        ' the hidden SUR and is restored if the box is ticked again.
                        SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                    End With

                    '-------------------------------------------------------------------------------------------
                    ' <連番に紐づく他の行の操作>
                    '   処理概要：修正モードに入り、データを未登録の状態にする。
                    '-------------------------------------------------------------------------------------------
                    If L_HideFld.MEISAI_KBN = enmMeisaiKbn.Seibi Then
                        ' Same forward walk as in the checked branch. Each following record of the
                        ' group is closed, painted, has its Fld(4) set to 0 and gets SeqFl False;
                        ' SpdSetCellState_OneLine is not called on this path.
                        For L_I = PI_FirstRow + .DanSuu To (spd1_Main.RowCount - 1) Step .DanSuu

                            With m_SpdInfo.Fld(9)
                                L_PtnTmp = GetCellValue_Integer(spd1_Main, L_I + .Dan, .Retu)
                            End With

                            L_HideFldTmp = m_SpdHideFldLst(L_PtnTmp)

                            If L_HideFldTmp.KENSYU_MEI_SEQ <> L_HideFld.KENSYU_MEI_SEQ Then
                                Exit For
                            End If

                            For L_II = L_I To L_I + .DanSuu - 1
                                For L_III = .Fld(3).Retu To .ColCnt_Dsp - 1
                                    SetCellState_Editable(spd1_Main, L_II, L_III, False)
                                Next
                            Next
                            spd1_Main.Cells(L_I, .Fld(3).Retu, (L_I + .DanSuu - 1), .ColCnt_Dsp - 1).BackColor = SpdComm.spdDeathRowBackColor

                            '--------------------------------------------------------------------------------------------
                            ' <ロック時操作>
                            ' ・売上数量：初期化する。
                            '--------------------------------------------------------------------------------------------
                            With .Fld(4)
                                SetCellValue_Decimal(spd1_Main, L_I + .Dan, .Retu, 0, False)
                            End With

                            L_HideFldTmp.SeqFl = L_Bolean
                            m_SpdHideFldLst(L_PtnTmp) = L_HideFldTmp
                        Next

                    Else
                        ' データを元に戻さない
                    End If

                End If

                ' The record's own SeqFl is stored last, after any following records of its group,
                ' and written back to its list index.
                L_HideFld.SeqFl = L_Bolean
                m_SpdHideFldLst(L_Ptn) = L_HideFld

            End With

        Catch ex As Exception
            L_MSG = ex.Message & vbCrLf & vbCrLf & New StackFrame(0).GetMethod.ReflectedType.ToString _
                   & vbCrLf & New StackFrame(0).GetMethod.Name

        Finally
            If L_MSG <> "" Then MessageBox.Show(L_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' SPREAD 合計計算
    ''' </summary>
    ''' <paramINPUT NAME="PI_FirstRow">処理対象行</paramINPUT>
    Private Sub SpdInput_On_Sur(ByVal PI_FirstRow As Integer)

    End Sub

    ''' <summary>
    ''' 各行のセルの状態を設定する
    ''' </summary>
    ''' <paramINPUT NAME="PI_FirstRow">開始行</paramINPUT>
    ''' <remarks>
    ''' 呼び出し元
    ''' ・Sub SpdInput_On_SeqChk
    ''' </remarks>
    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)

        ' Decides which cells of the record at PI_FirstRow can be edited. It first closes Fld(0)
        ' to Fld(8), then reopens cells according to the record's MEISAI_KBN and the states of its
        ' two checkboxes. Kensyu records and any kind not listed stay fully closed, and Fld(2) is
        ' never reopened here.
        Dim L_MSG As String = ""
        Dim L_Sur As Boolean
        Dim L_Seq As Boolean
        Dim L_Ptn As Integer
        Dim L_HideFld As typSpdHideFld = Nothing
        Dim L_Cnt As Decimal

        '   SPREAD上のデータを取得
        Try

            ' 非表示情報を取得する
            With m_SpdInfo.Fld(9)
                ' The index comes first because MEISAI_KBN, and for Seibi rows the flags, are read
                ' from m_SpdHideFldLst.
                L_Ptn = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With

            L_HideFld = m_SpdHideFldLst(L_Ptn)

            With m_SpdInfo

                ' ※参照モード時は、Lock、光り、入力不可

                ' <参照モード時>
                ' １行目
                With .Fld(0)
                    ' Only Fld(0) and Fld(1) are also set Locked = True. The branches below set
                    ' Locked = False on exactly these two when they reopen them.
                    spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = True
                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With .Fld(1)
                    spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = True
                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With .Fld(2)
                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With .Fld(3)
                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With .Fld(4)
                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With .Fld(5)
                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With .Fld(6)
                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With .Fld(7)
                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With .Fld(8)
                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                ' 行種別で分岐
                Select Case L_HideFld.MEISAI_KBN
                    ' Kensyu records keep every cell closed.
                    Case enmMeisaiKbn.Kensyu

                    Case enmMeisaiKbn.Messon, enmMeisaiKbn.Zenson
                        '  SPREAD上のデータを取得する
                        With .Fld(0)
                            ' For these kinds, both checkbox states come straight from the grid.
                            L_Sur = GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Dan, .Retu)
                        End With

                        With .Fld(1)
                            L_Seq = GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Dan, .Retu)
                        End With

                        With .Fld(4)
                            L_Cnt = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                        End With

                        ' For Messon and Zenson a checked Fld(1) takes precedence: Fld(0) stays locked
                        ' while Fld(1) and Fld(3) to Fld(8) open. With only Fld(0) checked, just
                        ' the two checkboxes open.
                        If L_Seq = True Then
                            With .Fld(1)
                                spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(3)
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(4)
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(5)
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(6)
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(7)
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(8)
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                        ElseIf L_Sur = True Then
                            'Lock解除
                            With .Fld(0)
                                spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(1)
                                spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                        End If

                    Case enmMeisaiKbn.Seibi
                        '  SPREAD上のデータを取得する
                        With .Fld(0)
                            ' For Seibi records, only the group's first row (SeibiFirstRowFl)
                            ' reads its checkboxes from the grid. Other rows take SyoriFl and
                            ' SeqFl from their hidden entry, and SpdInput_On_SeqChk sets SeqFl
                            ' across the whole group.
                            If L_HideFld.SeibiFirstRowFl = True Then
                                L_Sur = GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Dan, .Retu)
                            Else
                                L_Sur = L_HideFld.SyoriFl
                            End If
                        End With

                        With .Fld(1)
                            If L_HideFld.SeibiFirstRowFl = True Then
                                L_Seq = GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Dan, .Retu)
                            Else
                                L_Seq = L_HideFld.SeqFl
                            End If
                        End With


                        With .Fld(4)
                            L_Cnt = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                        End With

                        ' 更新系ボタン表示フラグ
                        If L_Seq = True Then
                            '--------------------------------------------------------------------------------------------
                            ' <参照モード時>
                            '--------------------------------------------------------------------------------------------
                            ' 修理系  操作可の値を見てLockの制御
                            With .Fld(1)
                                ' Only the group's first row gets its Fld(1) checkbox reopened, so
                                ' the group is switched from that row. Fld(3) to Fld(8) open on
                                ' every row of the group whose SeqFl is set.
                                If L_HideFld.SeibiFirstRowFl = True Then
                                    spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                                    SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                                End If
                            End With

                            With .Fld(3)
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(4)
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(5)
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(6)
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(7)
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(8)
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                        ElseIf L_Sur = True AndAlso L_HideFld.SeibiFirstRowFl = True Then
                            '--------------------------------------------------------------------------------------------
                            ' <参照モード時>
                            '--------------------------------------------------------------------------------------------
                            ' 処理確定  操作可の値を見てLockの制御
                            'Lock解除
                            With .Fld(0)
                                ' This branch also needs SeibiFirstRowFl. On following rows, a set
                                ' SyoriFl alone opens nothing, and the row stays fully closed.
                                spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                            With .Fld(1)
                                spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                                SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            End With

                        End If

                    ' Any other MEISAI_KBN keeps all cells closed.
                    Case Else


                End Select

            End With


        Catch ex As Exception
            L_MSG = ex.Message & vbCrLf & vbCrLf & New StackFrame(0).GetMethod.ReflectedType.ToString _
                   & vbCrLf & New StackFrame(0).GetMethod.Name

        Finally
            If L_MSG <> "" Then MessageBox.Show(L_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

#End Region

#Region "ファンクションボタン"

    Private Sub SubDataInsert()

        ' Saves the screen as new data. The steps run in a fixed order, and any nonzero return
        ' stops the run: grid to list, input errors, sales-date warning, other warnings with a
        ' prompt, header controls to structure, and the Seibi sales list when m_BgSeibiUri is set.
        ' On success it starts bgwKousin; on any stop or exception, the Finally block reports an
        ' error result instead.
        Dim L_MSG As String = ""

        Dim L_Rtn2 As String = ""

        ' ErrCheck_2 fills these three so the failure report can point at a control or grid cell;
        ' -1 means no cell.
        Dim L_Focus As Control = Nothing  ' エラー行のコントロール
        Dim L_FocusRow As Integer = -1      ' エラー行の行番号
        Dim L_FocusCol As Integer = -1      ' エラー列の列番号

        Dim L_KousinFlg As Boolean = False

        Try

            ' Cleared before the steps that follow, so a flag left over from a previous save
            ' cannot trigger work in this one.
            m_BgSeibiUri = False
            m_BgUnchinHanbaiUri = False

            ' 初期化
            m_SeibiUriNew.Initialize()

            '   最後のセルの情報をセット
            Call CellUpdateFromEditor(btnF5)

            ' The form is disabled before any check, and this method does not re-enable it. Each
            ' way out leads either to the worker start or to SubAfterKousinBtn.
            Me.Enabled = False

            ' SPEAD --> 構造体にセット
            If ReadSpdToList(L_MSG) <> 0 Then
                ' Exit Sub still runs the Finally block, so each early stop is reported through
                ' m_BgKousin and SubAfterKousinBtn, carrying whatever text the step put in L_MSG.
                Exit Sub
            End If

            ' 入力不備のアラームチェック
            If ErrCheck_2(L_Focus, L_FocusRow, L_FocusCol, L_MSG) <> 0 Then
                Exit Sub
            End If

            ' 警告のチェック（売上日）
            If WarningCheck_UriYmd(L_MSG) <> 0 Then
                Exit Sub
            End If

            ' 警告のチェック(その他)
            If WarningCheck_2(L_Rtn2, L_MSG) <> 0 Then
                Exit Sub
            End If

            ' WarningCheck_2 collects warning text in L_Rtn2 without stopping the run. Non-empty
            ' text becomes a Yes/No prompt with No as the default, and any answer other than Yes
            ' ends the run with an empty L_MSG.
            If L_Rtn2 <> "" Then

                L_Rtn2 = L_Rtn2 & vbCrLf
                If MessageBox.Show(L_Rtn2 & "この内容で登録しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If

            End If

            ' コントロール --> 構造体にセット
            If ReadHdControlsToStruct(L_MSG) <> 0 Then
                Exit Sub
            End If

            ' データ部の更新
            If m_BgSeibiUri = True Then
                ' Runs only when m_BgSeibiUri is True at this point.
                If UriListMake_Seibi(L_MSG) <> 0 Then
                    Exit Sub
                End If
            End If

            ' m_BgKousin carries the request to the background worker: task type DataInsert, plus
            ' a date and time taken from the server through GetSvrTime rather than from the local
            ' clock.
            With m_BgKousin
                .Initialize()

                .TaskType = bgKousinType.DataInsert
                .MntYmd = FK01.gcnnMain.GetSvrTime(False) '現在日時取得

            End With


            m_BgKick_WithWait.Initialize()

            ' RunWorkerAsync returns at once. If bgwKousin is still busy it throws
            ' InvalidOperationException, which leaves L_KousinFlg False and sends the run down the
            ' error path.
            bgwKousin.RunWorkerAsync()

            ' Set only after the worker has started; Finally uses it to tell a started save from
            ' one that stopped.
            L_KousinFlg = True

        Catch ex As Exception
            L_MSG = ex.Message & vbCrLf & vbCrLf & New StackFrame(0).GetMethod.ReflectedType.ToString _
                   & vbCrLf & New StackFrame(0).GetMethod.Name
        Finally


            ' When nothing was started, m_BgKousin is rebuilt as an Err result with the message
            ' and focus position, and SubAfterKousinBtn is called. A user who answered No arrives
            ' here with an empty ErrMsg and focus -1.
            If Not L_KousinFlg Then


                With m_BgKousin
                    .Initialize()

                    .TaskType = bgKousinType.DataInsert

                    .Result = bgKousinResult.Err
                    .ErrMsg = L_MSG

                    .FocusRow = L_FocusRow
                    .FocusCol = L_FocusCol
                    .FocusCtl = L_Focus

                End With

                Call SubAfterKousinBtn()

            End If

        End Try

    End Sub

    Private Sub SubDataUpdate()

        ' Runs the same sequence as SubDataInsert, differing only in the DataUpdate task type sent
        ' to the worker and in the wording of the prompt. A change to the order of steps in one
        ' method should be matched in the other.
        Dim L_MSG As String = ""

        Dim L_Rtn2 As String = ""

        Dim L_Focus As Control = Nothing  ' エラー行のコントロール
        Dim L_FocusRow As Integer = -1      ' エラー行の行番号
        Dim L_FocusCol As Integer = -1      ' エラー列の列番号

        Dim L_KousinFlg As Boolean = False


        Try

            ' Cleared before the steps that follow, so flags from an earlier save do not carry
            ' into this update.
            m_BgSeibiUri = False
            m_BgUnchinHanbaiUri = False

            ' 初期化
            m_SeibiUriNew.Initialize()
            '   最後のセルの情報をセット
            Call CellUpdateFromEditor(btnF5)

            Me.Enabled = False

            ' SPEAD --> 構造体にセット
            If ReadSpdToList(L_MSG) <> 0 Then
                ' Exit Sub still runs Finally, which reports the stop with the DataUpdate task
                ' type.
                Exit Sub
            End If

            ' 入力不備のアラームチェック
            If ErrCheck_2(L_Focus, L_FocusRow, L_FocusCol, L_MSG) <> 0 Then
                Exit Sub
            End If

            ' 警告のチェック（売上日）
            If WarningCheck_UriYmd(L_MSG) <> 0 Then
                Exit Sub
            End If

            ' 警告のチェック(その他)
            If WarningCheck_2(L_Rtn2, L_MSG) <> 0 Then
                Exit Sub
            End If
            ' Any collected warnings are shown with No as the default button. Any answer other
            ' than Yes stops the update with an empty message.
            If L_Rtn2 <> "" Then

                L_Rtn2 = L_Rtn2 & vbCrLf
                If MessageBox.Show(L_Rtn2 & "この内容で更新してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If

            End If

            ' コントロール --> 構造体にセット
            If ReadHdControlsToStruct(L_MSG) <> 0 Then
                Exit Sub
            End If

            ' データ部の更新
            If m_BgSeibiUri = True Then
                ' The Seibi sales list is built only when m_BgSeibiUri is True at this point.
                If UriListMake_Seibi(L_MSG) <> 0 Then
                    Exit Sub
                End If
            End If

            With m_BgKousin
                .Initialize()

                .TaskType = bgKousinType.DataUpdate
                ' The worker receives DataUpdate and a date and time taken from the server.
                .MntYmd = FK01.gcnnMain.GetSvrTime(False) '現在日時取得

            End With

            m_BgKick_WithWait.Initialize()

            ' A worker that is still busy makes this call throw, which leaves L_KousinFlg False
            ' and leads to the error report below.
            bgwKousin.RunWorkerAsync()

            L_KousinFlg = True

        Catch ex As Exception
            L_MSG = ex.Message & vbCrLf & vbCrLf & New StackFrame(0).GetMethod.ReflectedType.ToString _
                  & vbCrLf & New StackFrame(0).GetMethod.Name
        Finally

            ' A run that never started the worker is reported as an Err result for DataUpdate,
            ' with its message and focus position.
            If Not L_KousinFlg Then

                With m_BgKousin
                    .Initialize()

                    .TaskType = bgKousinType.DataUpdate

                    .Result = bgKousinResult.Err
                    .ErrMsg = L_MSG

                    .FocusRow = L_FocusRow
                    .FocusCol = L_FocusCol
                    .FocusCtl = L_Focus

                End With
                Call SubAfterKousinBtn()
            End If
        End Try

    End Sub

#End Region


End Class
