' Saves the edited rows of the selected master table on a background worker, then refreshes the
' screen. Each update routine turns sheet rows into records marked add, update or delete. A batch
' writer applies them inside one transaction and rolls back if any write fails. The DoWork handler
' picks the routine from m_curTaisyo and puts its return code in e.Result. RunWorkerCompleted
' reads that code to either leave for the top screen or redisplay the list, and then ends the busy
' state. The file also has the key handlers, the reload confirmation and the code that builds the
' selection lists for the combo boxes.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class FRM_M21_001
    Inherits FRM_COM01_001

#Region "定数"

#End Region

#Region "変数"

#End Region
#Region "関数"

    ''' <summary>
    ''' 形状マスタ一括登録
    ''' </summary>
    ''' <param name="PI_WriteData">●Input:登録データリスト</param>
    ''' <param name="PO_ErrMsg">●Output:エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function KeijouWriteList(ByRef PI_WriteData As List(Of CLS_M12_KEIJOU.gtypKeijou) _
                       , ByRef PO_ErrMsg As String) As Integer

        ' Set only after BeginTrans succeeds, so the Finally block rolls back only a transaction
        ' this call opened; it is cleared after Commit.
        Dim blnBeginTran As Boolean

        Dim intNdx As Integer
        Dim intRtn As Integer

        Dim rtype As CLS_M12_KEIJOU.gtypKeijou

        ' Starts as the undefined error code, so every Exit Try before the last assignment counts
        ' as a failure in Finally and triggers the rollback.
        KeijouWriteList = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Try

            PO_ErrMsg = ""

            ' A Nothing or empty list returns C_OK without opening a transaction.
            If PI_WriteData Is Nothing Then
                KeijouWriteList = Com01Def.C_OK
                Exit Try
            End If

            If PI_WriteData.Count = 0 Then
                KeijouWriteList = Com01Def.C_OK
                Exit Try
            End If

            'トランザクション
            If m_clsKeijou.m_Com01.BeginTrans() <> Com01Def.C_OK Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnBeginTran = True

            ' Records are written in list order, and kinds other than Del, Add and Upd are
            ' ignored. The first write that does not return C_OK leaves through Exit Try, so
            ' Finally rolls back every earlier write of the batch.
            For intNdx = 0 To PI_WriteData.Count - 1      '登録区分に基づいて画面値を設定する
                rtype = PI_WriteData(intNdx)
                Select Case rtype.KousinSiji
                    Case MstDef.defKousin.Del
                        ' The operation log entry is written before the write is attempted, so a
                        ' logged operation can still fail afterwards.
                        FK01.FK01_WriteOpeLog("登録", "削除" _
                                      & ", 対象分類マスタ名: " & radKeijou.Text _
                                      & ", コード：" & rtype.KEIJOU_CD)
                        ' A delete needs only the code; PO_ErrMsg is passed along to collect the
                        ' error text.
                        intRtn = m_clsKeijou.FncDelete(rtype.KEIJOU_CD, False, PO_ErrMsg)
                        If intRtn <> Com01Def.C_OK Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Add
                        FK01.FK01_WriteOpeLog("登録", "追加" _
                                      & ", 対象分類マスタ名: " & radKeijou.Text _
                                      & ", コード：" & rtype.KEIJOU_CD)
                        intRtn = m_clsKeijou.FncInsert(rtype, False, PO_ErrMsg)
                        If intRtn <> Com01Def.C_OK Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Upd
                        FK01.FK01_WriteOpeLog("登録", "更新" _
                                      & ", 対象分類マスタ名: " & radKeijou.Text _
                                      & ", コード：" & rtype.KEIJOU_CD)
                        intRtn = m_clsKeijou.FncUpdate(rtype, False, PO_ErrMsg)
                        If intRtn <> Com01Def.C_OK Then
                            Exit Try
                        End If
                End Select
            Next

            m_clsKeijou.m_Com01.Commit()
            blnBeginTran = False

            KeijouWriteList = Com01Def.C_OK

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class and method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Also runs when Commit throws, because the result is still the undefined code and
            ' blnBeginTran is still True.
            If KeijouWriteList <> Com01Def.C_OK And blnBeginTran = True Then
                m_clsKeijou.m_Com01.RollBack()
                blnBeginTran = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' Builds update records from the active sheet and hands them to TokskRankWriteList. Returns
    ''' C_OK only if that write succeeds, and shows any error text in a message box.
    ''' </summary>
    Private Function KousinTokskRank() As Integer

        Dim strMsg As String = ""   'エラーメッセージ取得用
        Dim i As Integer
        Dim rList As List(Of MstDef.gtypBnr) = New List(Of MstDef.gtypBnr)
        Dim rtype As MstDef.gtypBnr

        KousinTokskRank = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Try

            '変更セルに対応した登録区分を設定する
            Dim shtMain As SheetView = spdMaster.ActiveSheet
            ' The last sheet row is never read; with RowCount 5, only rows 0 to 3 are read.
            For i = 0 To shtMain.RowCount - 2

                ' rtype is reused on every pass, so it is reset here; otherwise the kind and
                ' fields from the previous row would carry over.
                rtype.Initialize()

                ' An empty m_trkCol marks a new row, which becomes Add unless its delete box is
                ' checked; a new row that is also deleted is simply dropped. On an existing row
                ' the delete box wins over the change flag in m_chgCol.
                If shtMain.Cells(i, m_trkCol).Text = "" Then  '新規で
                    If CBool(shtMain.Cells(i, m_delCol).Value) = False Then
                        rtype.KousinSiji = MstDef.defKousin.Add
                    End If
                Else
                    If CBool(shtMain.Cells(i, m_delCol).Value) = True Then    '削除の場合
                        rtype.KousinSiji = MstDef.defKousin.Del
                    ElseIf CInt(shtMain.Cells(i, m_chgCol).Value) = 1 Then     '変更の場合
                        rtype.KousinSiji = MstDef.defKousin.Upd
                    End If
                End If

                ' Rows that got no kind above keep the value Initialize gave them and are skipped
                ' when it is Skip.
                If rtype.KousinSiji = MstDef.defKousin.Skip Then Continue For

                ' Every record gets the code from column 2, but only Add and Upd records get the
                ' name, input user and counter, so a Del record carries just the code.
                rtype.CD = shtMain.Cells(i, 2).Text

                If rtype.KousinSiji = MstDef.defKousin.Add _
                    Or rtype.KousinSiji = MstDef.defKousin.Upd Then

                    rtype.NM = shtMain.Cells(i, 3).Text
                    rtype.MNT_YMD = ""
                    rtype.INPMAN = FK01.gstrInpMan
                    rtype.CNTER = shtMain.Cells(i, 14).Value

                End If

                ' gtypBnr is a value type (rtype is used without New), so Add stores a copy and
                ' reusing rtype on the next row does not change it.
                rList.Add(rtype)

            Next
            shtMain = Nothing

            ' Only a result below C_OK stops here; the writer's error text ends up in strMsg and
            ' is shown in Finally.
            If TokskRankWriteList(rList, strMsg) < Com01Def.C_OK Then
                Exit Try
            End If

            KousinTokskRank = Com01Def.C_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' TOKSK_RANK一括登録
    ''' </summary>
    ''' <param name="PI_WriteData">●Input:登録データリスト</param>
    ''' <param name="PO_ErrMsg">●Output:エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TokskRankWriteList(ByRef PI_WriteData As List(Of MstDef.gtypBnr) _
                       , ByRef PO_ErrMsg As String) As Integer

        ' Keeps the transaction state the same way as in KeijouWriteList, but on the connection of
        ' m_clsTokskRank.
        Dim blnBeginTran As Boolean

        Dim intNdx As Integer
        Dim intRtn As Integer

        Dim rtype As MstDef.gtypBnr

        ' The undefined code makes any early exit a failure, which Finally turns into a rollback.
        TokskRankWriteList = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Try

            PO_ErrMsg = ""

            ' Nothing or an empty list is a successful no-op and opens no transaction.
            If PI_WriteData Is Nothing Then
                TokskRankWriteList = Com01Def.C_OK
                Exit Try
            End If

            If PI_WriteData.Count = 0 Then
                TokskRankWriteList = Com01Def.C_OK
                Exit Try
            End If

            'トランザクション
            If m_clsTokskRank.m_Com01.BeginTrans() <> Com01Def.C_OK Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnBeginTran = True

            ' Applies each record by its kind; the first failed write jumps to Finally, which
            ' rolls back the whole batch.
            For intNdx = 0 To PI_WriteData.Count - 1      '登録区分に基づいて画面値を設定する

                rtype = PI_WriteData.Item(intNdx)

                Select Case rtype.KousinSiji
                    Case MstDef.defKousin.Del
                        FK01.FK01_WriteOpeLog("登録", "削除" _
                                      & ", 対象分類マスタ名: " & radTokskRank.Text _
                                      & ", コード：" & rtype.CD)
                        intRtn = m_clsTokskRank.FncDelete(rtype.CD, False, PO_ErrMsg)
                        If intRtn <> Com01Def.C_OK Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Add
                        FK01.FK01_WriteOpeLog("登録", "追加" _
                                              & ", 対象分類マスタ名: " & radTokskRank.Text _
                                          & ", コード：" & rtype.CD)
                        intRtn = m_clsTokskRank.FncInsert(rtype, False, PO_ErrMsg)
                        If intRtn <> Com01Def.C_OK Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Upd
                        FK01.FK01_WriteOpeLog("登録", "更新" _
                                              & ", 対象分類マスタ名: " & radTokskRank.Text _
                                          & ", コード：" & rtype.CD)
                        intRtn = m_clsTokskRank.FncUpdate(rtype, False, PO_ErrMsg)
                        If intRtn <> Com01Def.C_OK Then
                            Exit Try
                        End If

                End Select
            Next

            m_clsTokskRank.m_Com01.Commit()
            blnBeginTran = False

            TokskRankWriteList = Com01Def.C_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Rolls back only a transaction that was opened and did not reach the successful end,
            ' including when Commit itself throws.
            If TokskRankWriteList <> Com01Def.C_OK And blnBeginTran = True Then
                m_clsTokskRank.m_Com01.RollBack()
                blnBeginTran = False
            End If
        End Try

    End Function

#End Region

#Region "イベント"

    ''' <summary>
    ''' Background Thread 処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork

        Dim strMsg As String = ""
        Dim intRtn As Integer

        Try
            ' Preset so that an exception, or a target with no matching case, leaves the undefined
            ' error code for RunWorkerCompleted.
            e.Result = Com01Def.FUNCTION_UNDEF_ERR_CODE
            intRtn = Com01Def.FUNCTION_UNDEF_ERR_CODE

            ' All six product category targets share KousinHinBnr and differ only in the level
            ' string "1" to "6".
            Select Case m_curTaisyo
                Case enmTaisyo.TkBnr
                    intRtn = KousinTokskBnr()
                Case enmTaisyo.SkBnr
                    intRtn = KousinSirskBnr()
                Case enmTaisyo.HnBnr1
                    intRtn = KousinHinBnr("1")
                Case enmTaisyo.HnBnr2
                    intRtn = KousinHinBnr("2")
                Case enmTaisyo.HnBnr3
                    intRtn = KousinHinBnr("3")
                Case enmTaisyo.HnBnr4
                    intRtn = KousinHinBnr("4")
                Case enmTaisyo.HnBnr5
                    intRtn = KousinHinBnr("5")
                Case enmTaisyo.HnBnr6
                    intRtn = KousinHinBnr("6")
                Case enmTaisyo.SoBnr
                    intRtn = KousinSoukoBnr()
                Case enmTaisyo.Tiku
                    intRtn = KousinTiku()
                Case enmTaisyo.Tani
                    intRtn = KousinTani()
                Case enmTaisyo.Keisyo
                    intRtn = KousinKeisyo()
                Case enmTaisyo.MitTeki
                    intRtn = KousinMitTeki()
                Case enmTaisyo.Tekiyou
                    intRtn = KousinTekiyou()
                Case enmTaisyo.Kousyu
                    intRtn = KousinKousyu()
                Case enmTaisyo.Keijou
                    intRtn = KousinKeijou()
                Case enmTaisyo.TokskRank
                    intRtn = KousinTokskRank()
                Case enmTaisyo.Hyoumen
                    intRtn = KousinHyoumen()
                Case enmTaisyo.KakouSyu
                    intRtn = KousinKakouSyu()
            End Select
            ' Whatever code the routine returns is passed on unchanged, including failure codes
            ' other than the undefined one.
            e.Result = intRtn

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' The error box is shown from the worker thread, before RunWorkerCompleted runs.
            If strMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    ''' <summary>
    ''' Background Thread 終了後処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted

        Dim strMsg As String = ""

        Try

            ' Only the exact undefined error code (an exception or an unknown target) goes back to
            ' the top screen; any other code, failures included, reloads the list for the current
            ' target.
            If CInt(e.Result) = Com01Def.FUNCTION_UNDEF_ERR_CODE Then
                FK01.FK01_FncToTopGamenEx(Me.Handle, strMsg)
            Else
                FncShowItiran(m_curTaisyo)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Runs on every outcome so the form is enabled again, the cursor restored and the
            ' progress display ended even when the reload throws.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' キー押下処理
    ''' </summary>
    Private Sub ItiranEditor_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles txtItiranNm.KeyDown, txtItiranCd.KeyDown, cboItiranCombo.KeyDown, txtItiranNm2.KeyDown, txtItiranHijyu.KeyDown, txtItiranMetuke.KeyDown
        ' All the list editor controls share this one handler.
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub FRM_M21_001_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keys are ignored while a custom drop-down is open or while the form is disabled, as it
        ' is during a background save.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        ' Only Enter in txtHinBnrCd1 is handled: focus moves to the next control in tab order and
        ' the key is consumed; all other keys pass through.
        Select Case e.KeyCode
            Case Keys.Enter
                Select Case Me.ActiveControl.Name
                    Case "txtHinBnrCd1"
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        e.Handled = True
                End Select
            Case Else
        End Select
    End Sub

    Private Sub btnKakutei_Click(sender As Object, e As System.EventArgs)

        Dim strMsg As String = ""

        Try
            '編集モード中の場合は元に戻す（キャンセル）
            HideEditor(True)

            ' The user is asked only when btnF5 is enabled. On No, the editor reopens at the saved
            ' cell, or at row 0 in the code column when no row is current (m_curRow below 0).
            If btnF5.Enabled = True Then
                If MessageBox.Show("入力内容を破棄し、再読み込みを行います。よろしいですか？", "補助分類登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                    If m_curRow < 0 Then
                        ShowEditor(0, m_cdCol)
                    Else
                        ShowEditor(m_curRow, m_curCol)
                    End If
                    Exit Sub
                End If
            End If

            ' Reloads the current target from storage and discards all unsaved sheet edits.
            FncShowItiran(m_curTaisyo)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' 各種設定値選択リスト作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MakeSentakuList()

        ' rList refers to the module-level lists themselves, so Clear and Add change the shared
        ' lists in MDL_M21_Main. rType is reused, and each Add stores a copy.
        Dim rList As List(Of MstDef.gtypValList)
        Dim rType As MstDef.gtypValList

        '発注書用フラグ選択リスト
        rList = MDL_M21_Main.m_listDefSet
        ' Clearing first means a repeated call rebuilds the list instead of adding duplicates; the
        ' first entry has value 0 and an empty name.
        rList.Clear()
        rType.value = 0
        rType.nm = ""
        rList.Add(rType)
        rType.value = 1
        rType.nm = "納入期限"
        rList.Add(rType)
        rType.value = 2
        rType.nm = "支払条件"
        rList.Add(rType)
        rType.value = 3
        rType.nm = "有効期限"
        rList.Add(rType)

        '寸法計算法選択リスト
        rList = MDL_M21_Main.m_listJurKeiFl
        ' Insertion order is display order and value is the stored code, and the two differ: "平鋼"
        ' is shown fourth but has value 7, and "板" is fifth with value 3.
        rList.Clear()
        rType.value = 0
        rType.nm = "しない"
        rList.Add(rType)
        rType.value = 1
        rType.nm = "管"
        rList.Add(rType)
        rType.value = 2
        rType.nm = "丸鋼"
        rList.Add(rType)
        rType.value = 7
        rType.nm = "平鋼"
        rList.Add(rType)
        rType.value = 3
        rType.nm = "板"
        rList.Add(rType)
        rType.value = 6
        rType.nm = "六角棒"
        rList.Add(rType)
        rType.value = 8
        rType.nm = "コイル"
        rList.Add(rType)
        rType.value = 4
        rType.nm = "単位重量×員数"
        rList.Add(rType)
        rType.value = 5
        rType.nm = "単位重量×長さ×員数"
        rList.Add(rType)

    End Sub

    ''' <summary>
    ''' コンボボックスに選択リストを設定する
    ''' </summary>
    ''' <param name="PI_List">●Input:設定リスト</param>
    ''' <param name="PO_Cbo">○Output:設定先コンボボックスコントロール</param>
    ''' <remarks></remarks>
    Private Sub SetComboItem(ByRef PI_List As List(Of MstDef.gtypValList) _
                           , ByRef PO_Cbo As Ctl_GcColorCombo)

        Dim intNdx As Integer

        ' Clears the combo box, then adds one item per list entry in the same order, so item index
        ' n matches PI_List(n).
        PO_Cbo.Items.Clear()

        For intNdx = 0 To PI_List.Count - 1
            PO_Cbo.Items.Add(New ListItem(New SubItem(PI_List(intNdx).nm, "", ContentAlignment.MiddleLeft, False, True)))
            ' Items.Count - 1 is the item just added; its Tag holds the entry's value, so a
            ' selected item can be mapped back to its code.
            PO_Cbo.Items(PO_Cbo.Items.Count - 1).Tag = PI_List(intNdx).value
        Next

    End Sub

End Class
