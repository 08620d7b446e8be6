' Handles the detail records of the spd1_Main sheet: adding a new record with its default
' slip-category values and lock states, and reacting when the direct-delivery check or the delete
' check of a record is toggled. Each record spans m_SpdInfo.DanSuu sheet rows, and every field's
' cell is located as the record's first row plus Fld(n).Dan, in column Fld(n).Retu. The add and
' direct-delivery paths, and the delete-off path, finish with SpdSetCellState_OneLine, which
' reapplies the per-record editing and colouring state. All three methods catch any exception,
' build a message in Catch and show it from Finally, so the error is reported and swallowed rather
' than passed to the caller.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports MiteRio.FK01
Imports MiteRio.SpdComm
Imports MiteRio.SpdComm2

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '***************************************************************************************
    '* スプレッド定義
    '***************************************************************************************

    '***************************************************************************************
    '* ディスプレイ制御
    '***************************************************************************************

    '***************************************************************************************
    '* 現在注目しているデータ
    '***************************************************************************************

    '***************************************************************************************
    '* 初期表示に掴んだ伝区と発注No（見限品再注文する為）
    '***************************************************************************************

    '------------------------------------------------------------------------------------------------------------------------------------------
    '詳細行追加
    '------------------------------------------------------------------------------------------------------------------------------------------
    '   [引 数]  PI_RowPos：行位置
    '------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SpdAddNewRow(ByVal PI_RowPos As Integer)

        Dim strErrMsg As String = ""    'エラーメッセージ
        ' Index into m_DenkuUri; it is overwritten from m_nInitDenkuIdx, so every new record gets
        ' the slip category captured at initial display.
        Dim nNewRowIdx As Integer = 0   '伝区ID固定の新規登録行位置

        Try
            '行追加
            Call AddNewRow(m_SpdInfo, spd1_Main, PI_RowPos, cellBorderType.Meisai_Top, "*")

            '新規行表示状態セット
            If gunyUSE_KOUSA = 0 Then
                '仕入突合を使わない
                spd1_Main.Rows(PI_RowPos + 2).Visible = False  '貸出枚数行を非表示
            End If
            With m_SpdInfo
                ' An out-of-range m_nInitDenkuIdx throws here; the exception is caught below and
                ' the record keeps whatever AddNewRow left in these cells.
                nNewRowIdx = m_nInitDenkuIdx
                '伝区CD
                SetCellValue_String(spd1_Main, PI_RowPos + .Fld(46).Dan, .Fld(46).Retu, m_DenkuUri(nNewRowIdx).DENKU_CD, False)
                '伝区名
                SetCellValue_String(spd1_Main, PI_RowPos + .Fld(4).Dan, .Fld(4).Retu, m_DenkuUri(nNewRowIdx).DENKU_RM, False)
                '実績の順序は通常発生しないがデジに備わっている為一応判定
                If gkinoURI_USE_JYUNOMEISAI And m_Target.JDATA_NO <> 0 Then
                    '実績の順序
                    SetCellState_Editable(spd1_Main, PI_RowPos + .Fld(2).Dan, .Fld(2).Retu, True, Nothing)
                End If
                '削除チェック_操作可
                If Me.m_GamenKyoka.RowDel AndAlso PI_RowPos < spd1_Main.RowCount - .DanSuu Then
                    ' The delete check opens only with RowDel permission and when the record is
                    ' not the final DanSuu-row block, e.g. RowCount 12 and DanSuu 3 make rows 0, 3
                    ' and 6 deletable, while a record at row 9 falls to the locked branch.
                    With .Fld(0)
                        spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = False
                        SetCellState_Editable(spd1_Main, PI_RowPos + .Dan, .Retu, True, Nothing)
                    End With

                    '削除チェック_操作不可
                Else
                    ' Both the cell's own Locked flag and SetCellState_Editable are set, in each
                    ' branch, so the two stay consistent.
                    With .Fld(0)
                        spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = True
                        SetCellState_Editable(spd1_Main, PI_RowPos + .Dan, .Retu, False, Nothing)
                    End With
                End If
                '直送チェック
                With .Fld(30)
                    ' A new record always starts with the direct-delivery check locked, whatever
                    ' the permissions.
                    spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = True
                    SetCellState_Editable(spd1_Main, PI_RowPos + .Dan, .Retu, False, Nothing)
                End With
            End With

            '１行単位の配色変え
            SpdSetCellState_OneLine(PI_RowPos)

            ' Exit Sub inside Try still runs Finally; strErrMsg is empty on this path, so no
            ' dialog appears.
            Exit Sub    '---->>>>

        Catch ex As Exception
            '***  例外エラー  ********************************
            Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' GetFrame(0) of a fresh StackTrace is the current method, so the message names this
            ' class and method under the exception text.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
            '*************************************************
            Exit Sub
        Finally
            ' Finally runs on both exits; only the Catch block fills strErrMsg, so the dialog
            ' appears only after an exception.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------
    '直送チェックオンセル処理
    '------------------------------------------------------------------------------------------------------------------------------------------
    '   [引 数]  PI_FirstRow：処理対象行位置
    '------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SpdInput_On_ChokusoChk(ByVal PI_FirstRow As Integer)

        Dim strErrMsg As String = ""    'エラーメッセージ

        Try
            ' Source warehouse and supplier are blanked only when the check is on and warehouse
            ' use is Ari; turning the check off leaves those cells as they are.
            With m_SpdInfo
                '直送元情報クリア
                If GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu) AndAlso gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    '直送元倉庫CD
                    SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, "", False)
                    '直送元倉庫RM
                    SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, "", False)
                    '直送元仕入先CD
                    SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "", False)
                    '直送元仕入先名
                    SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "", False)
                End If

                '１行単位の配色変え
                SpdSetCellState_OneLine(PI_FirstRow)

            End With

            ' The normal exit leaves strErrMsg empty, so Finally shows nothing.
            Exit Sub    '---->>>>

        Catch ex As Exception
            '***  例外エラー  ********************************
            Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' Same message layout as the other handlers: exception text, blank line, declaring
            ' type, method name.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
            '*************************************************
            Exit Sub
        Finally
            ' An exception ends up here as a dialog and is not rethrown.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------
    '削除チェックオンセル処理（削除チェックONで該当行の入力をロック／削除チェックOFFで入力可）
    '------------------------------------------------------------------------------------------------------------------------------------------
    '   [引 数]  PI_FirstRow：処理対象行位置
    '------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub SpdInput_On_DelChk(ByVal PI_FirstRow As Integer)

        Dim strErrMsg As String = ""    'エラーメッセージ

        Try
            With m_SpdInfo
                ' Both branches fall through to SpdReNumber and RefreshTotal, so numbering and
                ' totals are recomputed after every toggle.
                If GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu) Then
                    'チェックON時
                    'セルをロック
                    For nRowIdx As Integer = PI_FirstRow To PI_FirstRow + .DanSuu - 1
                        ' Only columns right of the delete check are locked, across all DanSuu
                        ' rows, so the check itself stays editable and can be cleared again; with
                        ' Fld(0).Retu 0 and ColCnt_Dsp 20 this covers columns 1 to 19.
                        For nColIdx As Integer = .Fld(0).Retu + 1 To .ColCnt_Dsp - 1
                            SetCellState_Editable(spd1_Main, nRowIdx, nColIdx, False, Nothing)
                        Next
                    Next
                    ' Fld(39) and Fld(30) also get their Locked flag set directly, beyond the
                    ' editable state applied by the loop.
                    With Me.m_SpdInfo.Fld(39)
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = True
                    End With
                    With Me.m_SpdInfo.Fld(30)
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = True
                    End With
                    ' This range is the same block the loop just locked, now painted
                    ' spdDeathRowBackColor to mark the record as deleted.
                    With spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1)
                        .BackColor = spdDeathRowBackColor
                    End With
                Else
                    'チェックなし（初期状態）
                    'セルのロック設定をセルにセット（配色もセルにセット）
                    With spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1)
                        ' The block is first reset to lockedBackColor as a base;
                        ' SpdSetCellState_OneLine then reapplies the record's own lock and colour
                        ' state, undoing the deleted-row look.
                        .BackColor = lockedBackColor
                    End With
                    '１行単位の配色変え
                    SpdSetCellState_OneLine(PI_FirstRow)
                End If

                '行Noを再設定
                SpdReNumber()

                '合計を再計算
                RefreshTotal(PI_FirstRow)
            End With

            ' Reached after renumbering and totals; Finally runs with an empty message.
            Exit Sub    '---->>>>

        Catch ex As Exception
            '***  例外エラー  ********************************
            Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' Any failure in the renumbering or total step is also caught here, so the check state
            ' may already have changed when the dialog appears.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
            '*************************************************
            Exit Sub
        Finally
            ' The dialog uses the screen name C_GAMEN_NAME as its caption, matching the other
            ' handlers.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
