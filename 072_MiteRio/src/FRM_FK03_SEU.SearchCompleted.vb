' Handles the end of the background search. On a -255 result it only picks an error message.
' Otherwise it copies each row of the first table of m_ds into spd1_Main and either selects rows
' or sets an active row. The Finally block runs in every case: after a failure it clears the grid,
' dataset and SQL string, then re-enables and shows the form, sets focus and finally shows any
' message. The search must have filled m_ds, or m_sBgErrMsg on error, before this handler runs.
Option Explicit On
Imports System.ComponentModel

Partial Public Class FRM_FK03_SEU
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------
    '   定数定義
    '---------------------------------------------------------------------

    '---------------------------------------------------------------------
    '   変数定義
    '---------------------------------------------------------------------

    '初期条件

    'データセット

    'データセットの検索用SQL文字列

    'キーとなるSPREAD(明細)の選択行Index

    ' 得意先マスターコード、現場マスターコードを再表示するかどうか（False:始業時のみ）

    '検索後にSPREAD(明細)へフォーカスセットするか

    '-----------------------------------------------------------------------------------------------
    'B/Gでの検索結果を一旦ここへセット
    'ローカル変数じゃないヘンテコな手法。でもコレがラク。
    '-----------------------------------------------------------------------------------------------
    Private Sub bgwKnsk_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted
        ' Collects error text, which is shown only at the very end of Finally, after the form is
        ' enabled again and focus is placed.
        Dim sMsg As String = ""
        ' Stays False unless the Try body reaches its last step, so both the -255 exit and any
        ' exception lead to the cleanup in Finally.
        Dim bGetDataSuccess As Boolean = False

        Try

            ' The code treats -255 as the failure code and any other value as success.
            If CInt(e.Result) = -255 Then

                '異常終了メッセージをセット
                If m_sBgErrMsg <> "" Then
                    sMsg = m_sBgErrMsg                  'MyBase.RunKnskにてShowになった場合
                Else
                    sMsg = "バックグラウンド処理でエラーが発生しました。"
                End If

                ' Exit Sub still runs Finally, which empties the grid and shows sMsg.
                Exit Sub

            Else
                'スプレッド表示
                spd1_Main.RowCount = 0
                'データをスプレッドに書く
                spd1_Main.RowCount = m_ds.Tables(0).Rows.Count

                ' Table row i becomes grid row i. CStr or CInt on a DBNull column throws, which
                ' sends control to Catch and clears the grid.
                For i As Integer = 0 To m_ds.Tables(0).Rows.Count - 1

                    Dim dr As DataRow = m_ds.Tables(0).Rows(i)

                    'ログ
                    If CInt(dr.Item("LOG_FL")) = 0 Then
                        ' A LOG_FL of 0 leaves column 0 blank, and any other value shows the
                        ' marker.
                        spd1_Main.Cells(i, 0).Value = ""
                    Else
                        spd1_Main.Cells(i, 0).Value = "■"
                    End If

                    '整備売上番号
                    spd1_Main.Cells(i, 1).Value = CStr(dr.Item("SEIBIURI_NO"))
                    '売上日（Spread日付OBJに入れる）
                    spd1_Main.Cells(i, 3).Value = Com06_DayFmt(CStr(dr.Item("URI_YMD")))
                    '検収番号
                    spd1_Main.Cells(i, 2).Value = CStr(dr.Item("KENSYU_NO"))
                    '請求先
                    spd1_Main.Cells(i, 4).Value = CStr(dr.Item("TOKSK_NM1"))
                    '請求先名2
                    spd1_Main.Cells(i, 5).Value = CStr(dr.Item("TOKSK_NM2"))
                    '現場名
                    spd1_Main.Cells(i, 6).Value = CStr(dr.Item("GENBA_NM1"))
                    '検収日
                    spd1_Main.Cells(i, 7).Value = Com06_DayFmt(CStr(dr.Item("KENSYU_YMD")))
                    '返却日
                    spd1_Main.Cells(i, 8).Value = Com06_DayFmt(CStr(dr.Item("HENK_YMD")))
                    'レンタル終了日
                    spd1_Main.Cells(i, 9).Value = Com06_DayFmt(CStr(dr.Item("LEASE_END_YMD")))
                    '管理区分
                    spd1_Main.Cells(i, 10).Value = CStr(dr.Item("SOUKO_RM"))
                    '単価区分
                    spd1_Main.Cells(i, 11).Value = CStr(dr.Item("TAN_RM"))
                    '行数
                    spd1_Main.Cells(i, 12).Value = CInt(dr.Item("LINE_CNT"))
                    '入力者備考
                    spd1_Main.Cells(i, 13).Value = CStr(dr.Item("INPMAN_RM"))
                    '更新日時
                    spd1_Main.Cells(i, 14).Value = CStr(dr.Item("CHG_YMD"))

                Next


                'With文短縮化のため
                With spd1_Main

                    ' With no rows returned, the selection and focus flag are left unchanged.
                    If .RowCount > 0 Then
                        If m_InitialCond.CanMultiSelect = True Then
                            SelectRowsAllOrNone(True)
                        Else
                            'ひとつしか選択できない場合の処理
                            If m_RefreshOnly_On_Knsk = False OrElse m_nSelectRowIdx < 0 Then m_nSelectRowIdx = 0
                            ' Keeps the index inside the grid. For example, a kept index of 12
                            ' with 5 rows becomes 4. It is reset to 0 when this is not a refresh
                            ' or when it is negative.
                            If m_nSelectRowIdx > .RowCount - 1 Then m_nSelectRowIdx = .RowCount - 1

                            .SetActiveCell(m_nSelectRowIdx, 0)
                            ' Scrolls the grid so that the active row is visible.
                            spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                            .SetActiveCell(m_nSelectRowIdx, 0)

                            'セルへフォーカスセットON
                            m_bIsSetFocusToSpd_After_Search = True
                        End If
                    End If
                End With

                ' The select button is enabled only while at least one row is shown.
                btnSelect.Enabled = spd1_Main.RowCount > 0

            End If

            bGetDataSuccess = True

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this handler itself, so the message names this class
            ' and method, not the place where the exception was thrown.
            Dim nStackNum As Integer = 0   'エラー発生個所のスタック位置
            Dim stFrame As New StackTrace
            Dim stMethod As System.Diagnostics.StackFrame = stFrame.GetFrame(nStackNum)

            sMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                    & stMethod.GetMethod.ReflectedType.ToString & ControlChars.NewLine _
                    & stMethod.GetMethod.Name
        Finally
            Try
                ' The inner Try swallows errors so that the form is still re-enabled below.
                If bGetDataSuccess = False Then
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                End If
            Catch ex As Exception
                '握りつぶし
            End Try

            '初期処理終了
            Enabled = True
            Me.Show()

            Try

                ' The flag is set only in the single-select branch and is never cleared here, so a
                ' True value from an earlier search carries over.
                If m_bIsSetFocusToSpd_After_Search = True AndAlso spd1_Main.RowCount > 0 Then
                    spd1.Focus()
                Else
                    ' Otherwise focus moves to the next tab-stop control after pnlJoken1, wrapping
                    ' around if needed.
                    SelectNextControl(pnlJoken1, True, True, True, True)
                    ActiveControl.Focus()
                End If

            Catch ex As Exception
                '握りつぶし
            End Try

            If sMsg <> "" Then
                ' Runs last, so the message box appears over the enabled, visible form.
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
