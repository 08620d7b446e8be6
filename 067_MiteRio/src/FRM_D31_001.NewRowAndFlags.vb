' Sets up and maintains the multi-row records of the detail grid spd1_Main on this input form.
' Each record spans m_SpdInfo.DanSuu grid rows, and field n sits at the record's first row plus
' Fld(n).Dan, in column Fld(n).Retu. SpdAddNewRow inserts a record and sets its first values and
' lock states. The two check handlers react to the delete checkbox (field 0) and the field 28
' checkbox, then hand back to SpdSetCellState_OneLine. Each method collects any exception into a
' message and shows it in its Finally block instead of rethrowing.
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread
Imports FarPoint.Win

Imports LornefenCtl1
Imports FKCom

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    '***************************************************************************
    '   入力画面初期化
    '***************************************************************************
#Region "入力画面初期化"

#Region "定数変数"

    ''画面名称（メッセージ表示用）

#End Region

#Region "型定義"
#End Region

#End Region

#Region "Spd設定"

#Region "Spdの追加"
    ''' <summary>
    ''' Spdの追加
    ''' </summary>
    Private Sub SpdAddNewRow(ByVal PI_RowPos As Integer)
        ' Stays empty unless the Catch block fills it, and the Finally block uses that to decide
        ' whether to show an error.
        Dim WW_ERR_MES As String = ""

        Try
            ' SpdComm2.AddNewRow inserts the record's rows at PI_RowPos, so the cell positions
            ' below are valid only after this call.
            Call SpdComm2.AddNewRow(m_SpdInfo, Me.spd1_Main, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "*")

            ' When gunyUSE_KOUSA is 0, the record's third row (offset 2) is hidden rather than
            ' removed, so the record keeps its DanSuu row layout.
            If FK01.gunyUSE_KOUSA = 0 Then
                spd1_Main.Rows(PI_RowPos + 2).Visible = False
            End If

            ' Field 48 and field 3 are filled with the code and name of the entry at
            ' m_nInitDenkuIdx in m_DenkuSir.
            With m_SpdInfo

                '電区
                Call SpdComm.SetCellValue_String(Me.spd1_Main, PI_RowPos + .Fld(48).Dan, .Fld(48).Retu, m_DenkuSir(m_nInitDenkuIdx).DENKU_CD, False)
                '電区名称
                Call SpdComm.SetCellValue_String(Me.spd1_Main, PI_RowPos + .Fld(3).Dan, .Fld(3).Retu, m_DenkuSir(m_nInitDenkuIdx).DENKU_RM, False)

                '返品時伝票No編集
                If FK01.gkinoSIR_USE_HTUNOMEISAI And m_Target.HDATA_NO <> 0 Then
                    '返品時明細No編集可能とする
                    Call SpdComm.SetCellState_Editable(Me.spd1_Main, PI_RowPos + .Fld(1).Dan, .Fld(1).Retu, True, Nothing)
                End If

                '行削除ボタンによる削除チェック
                If m_GamenKyoka.RowDel _
                 AndAlso PI_RowPos < spd1_Main.RowCount - .DanSuu Then
                    ' Field 0 is unlocked only when row deletion is allowed and the record is not
                    ' the last DanSuu rows of the grid. For example, with RowCount 12 and DanSuu
                    ' 3, a record starting at row 9 stays locked.
                    Me.spd1_Main.Cells(PI_RowPos + .Fld(0).Dan, .Fld(0).Retu).Locked = False

                    Call SpdComm.SetCellState_Editable(Me.spd1_Main, PI_RowPos + .Fld(0).Dan, .Fld(0).Retu, True, Nothing)
                Else
                    ' Both Locked and the editable state are set, so the cell's lock and its
                    ' editable state never disagree.
                    Me.spd1_Main.Cells(PI_RowPos + .Fld(0).Dan, .Fld(0).Retu).Locked = True
                    Call SpdComm.SetCellState_Editable(Me.spd1_Main, PI_RowPos + .Fld(0).Dan, .Fld(0).Retu, False, Nothing)
                End If

                '直送仮伝票№取込不活性
                Me.spd1_Main.Cells(PI_RowPos + .Fld(28).Dan, .Fld(28).Retu).Locked = True
                ' Field 28 is always locked on a new record.
                Call SpdComm.SetCellState_Editable(Me.spd1_Main, PI_RowPos + .Fld(28).Dan, .Fld(28).Retu, False, Nothing)

            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            ' Frame 0 is this method itself, so the message names the class and method where the
            ' error was caught.
            Dim sf As StackFrame = st.GetFrame(0)
            '下でまとめてエラー出力する
            WW_ERR_MES = (ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name)
        Finally

            If WW_ERR_MES <> "" Then

                ' The error is only shown, not rethrown, so the caller carries on after a failure.
                MessageBox.Show(WW_ERR_MES, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '***************************************************************************
    '   削除チェック処理
    '===========================================================================
    '   機能    : 削除チェック処理
    '
    '   備考    : 一旦セル状態を戻し再度EDITモードの場合セットする
    '
    '***************************************************************************
    Private Sub SpdInput_On_DelChk(ByVal PI_FirstRow As Integer)

        Dim WW_ERR_MES As String = ""

        Try

            With m_SpdInfo

                Dim blnDelChk As Boolean
                ''削除チェック
                blnDelChk = SpdComm.GetCellValue_Boolean(Me.spd1_Main, PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu)

                ' With DanSuu 3 and PI_FirstRow 6, rows 6 to 8 are affected, from the column right
                ' of field 0 to the last display column. Field 0 stays usable so the row can be
                ' unchecked again.
                If blnDelChk Then
                    Dim r As Integer

                    'EDITモード解除（チェック処理用）
                    For r = PI_FirstRow To PI_FirstRow + .DanSuu - 1
                        For c As Integer = .Fld(0).Retu + 1 To .ColCnt_Dsp - 1
                            Call SpdComm.SetCellState_Editable(Me.spd1_Main, r, c, False, Nothing)
                        Next
                    Next

                    ' Fields 37 and 28 are locked on top of the non-editable state, so they stay
                    ' closed while the record is marked for deletion.
                    With m_SpdInfo
                        ''ロックを掛ける
                        Me.spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(37).Dan, m_SpdInfo.Fld(37).Retu).Locked = True

                        ''直送伝票№取込ロック
                        Me.spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu).Locked = True
                    End With

                    'Spd背景色設定
                    With Me.spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1)
                        .BackColor = SpdComm.spdDeathRowBackColor
                    End With
                Else
                    ' The default colour is applied before SpdSetCellState_OneLine, which then
                    ' recomputes the record's cell states.
                    With Me.spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1)
                        .BackColor = CtlDef.lockedBackColor
                    End With
                    Call SpdSetCellState_OneLine(PI_FirstRow)
                End If

            End With

            ' Renumbering and totals run whether the checkbox was set or cleared, so marked
            ' records are handled every time the box changes.
            Call SpdReNumber()

            ''再計算
            Call RefreshTotal(PI_FirstRow)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '下でまとめてエラー出力する
            WW_ERR_MES = (ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name)
        Finally

            If WW_ERR_MES <> "" Then

                MessageBox.Show(WW_ERR_MES, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "変更チェック処理"
    ''' <summary>
    ''' SPD変更チェック処理(直送)
    ''' </summary>
    Private Sub SpdInput_On_ChokusoChk(ByVal PI_FirstRow As Integer)

        Dim WW_ERR_MES As String = ""

        Try

            With m_SpdInfo

                Dim blnChokusoChk As Boolean
                ' Field 28 is read as a Boolean checkbox value.
                blnChokusoChk = SpdComm.GetCellValue_Boolean(Me.spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu)

                ' Fields 22 to 25 are cleared only when warehouse use is set to Ari. Otherwise
                ' their values are left as they are.
                If blnChokusoChk AndAlso FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    '表示保管倉庫クリア
                    Call SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, "", False)
                    Call SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, "", False)
                    Call SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, "", False)
                    Call SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, "", False)
                End If

                ' Runs whether or not the fields were cleared, so the cell states always follow
                ' the current checkbox value.
                Call SpdSetCellState_OneLine(PI_FirstRow)

            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '下でまとめてエラー出力する
            WW_ERR_MES = (ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name)
        Finally

            If WW_ERR_MES <> "" Then

                ' As in the other handlers, errors are shown with the screen name as the title and
                ' are not passed on.
                MessageBox.Show(WW_ERR_MES, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


#End Region

#End Region

End Class
