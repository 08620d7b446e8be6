' Loads, edits and saves the extra unit price master for one work-type code across three grids,
' each paired with its own table (_1, _2 and _4). Confirming a code runs bgWorkerHyoji to fetch
' three lists into m_ExtraTnk_1/_2/_4; its completed handler fills the grids, sets the
' unit-price/rate radio buttons from each list's first record and switches to confirm mode. Saving
' runs bgWorkerKousin, which marshals KousinExtraTnk onto the UI thread. KousinExtraTnk turns
' flagged grid rows into Add, Upd or Del records, and SurExtraTnkWriteList writes all three tables
' in one transaction. m_Kousyu_cd is set at confirm and keys both the fetch and the saved records.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_M58_001
    Inherits FRM_COM01_001


#Region "マスタの更新"

    ''' <summary>
    ''' エキストラ単価マスタの更新
    '''   別スレッドの更新処理から、画面のスレッドで呼ばれる
    '''   そのため、以下の変数のロックのために、更新ボタンが押下された
    '''   時点で変数をロックし、それ以降は更新可能ファンクションキーの動作
    '''   を行わないようにする必要がある
    ''' </summary>
    ''' <returns>0 正常
    '''   他 エラー</returns>
    ''' <remarks>別スレッドからは Invoke で呼び出す</remarks>
    Private Function KousinExtraTnk() As Integer
        Dim strMSG As String = ""
        Dim lngRowIdx As Integer
        ' One list per grid, handed in the same order to SurExtraTnkWriteList, which writes each
        ' list to its own table.
        Dim ExTnk_1 As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)
        Dim ExTnk_2 As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)
        Dim ExTnk_4 As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)

        Dim gtyp_extratnk As New CLS_M58_ExtraTnk.gtypExtraTnk

        ' Stays at the undefined error code unless the write succeeds;
        ' bgWorkerKousin_RunWorkerCompleted sends the user back to the top screen on exactly this
        ' value.
        Dim lngRet As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Try

            ' Grid index 0, 1 and 2 maps to spdMeisai_S1, _S2 and _S4 here, to ExTnk_1, _2 and _4
            ' below, and to tables M58_EXTRA_TNK_1, _2 and _4 in SurExtraTnkWriteList.
            For cntGamen As Integer = 0 To 2
                Dim spdMeisai As FpSpread

                Select Case cntGamen
                    Case 0
                        spdMeisai = spdMeisai_S1
                    Case 1
                        spdMeisai = spdMeisai_S2
                    Case Else
                        spdMeisai = spdMeisai_S4
                End Select

                With spdMeisai.ActiveSheet
                    For lngRowIdx = 0 To .RowCount - 1

                        ' Reset for every row so that no value from the previous row carries into
                        ' this one.
                        gtyp_extratnk.Initialize()

                        ' Only rows flagged as changed are classified. Counter "-1" means the row
                        ' is not in the database yet. Counter -1 with the delete box unchecked
                        ' gives Add, and counter -1 with the box checked writes nothing. Any other
                        ' counter gives Del when the box is checked and Upd when it is not.
                        If CInt(.Cells(lngRowIdx, C_COL_KOUSINFLG).Value) = 1 Then
                            If .Cells(lngRowIdx, C_COL_CNTER).Text = "-1" Then
                                '元々がDB削除されている場合
                                If CBool(.Cells(lngRowIdx, C_COL_DELCHK).Value) = False Then
                                    gtyp_extratnk.KousinSiji = MstDef.defKousin.Add
                                End If
                                'それ以外は、すべてNOTフラグ以外の時は無視☆
                            Else
                                '元々がDB削除されていない場合
                                If CBool(.Cells(lngRowIdx, C_COL_DELCHK).Value) = True Then
                                    gtyp_extratnk.KousinSiji = MstDef.defKousin.Del
                                Else
                                    gtyp_extratnk.KousinSiji = MstDef.defKousin.Upd
                                End If
                            End If
                        End If

                        ' Only rows given Add, Del or Upd above are meant to pass this check;
                        ' every other row keeps the value set by Initialize and is not collected.
                        If gtyp_extratnk.KousinSiji <> MstDef.defKousin.Skip Then

                            gtyp_extratnk.KOUSYU_CD = m_Kousyu_cd
                            ' CDec of a cell value that cannot convert raises an exception, which
                            ' the Catch below turns into a message, and nothing at all is written.
                            gtyp_extratnk.TO_SUNPOU = CDec(.Cells(lngRowIdx, C_COL_HJ_TO_SUNPOU).Value)

                            ' The grid's radio pair decides the flags, so every row of one grid
                            ' gets the same SUR_WARI_FL and JUR_WARI_FL.
                            Select Case cntGamen
                                Case 0
                                    If radSurWariFl_S1_TNK.Checked = True Then
                                        gtyp_extratnk.SUR_WARI_FL = FKDef.genmWariKbn.Tanka
                                    Else
                                        gtyp_extratnk.SUR_WARI_FL = FKDef.genmWariKbn.Ritu
                                    End If
                                    If radJurWariFl_S1_TNK.Checked = True Then
                                        gtyp_extratnk.JUR_WARI_FL = FKDef.genmWariKbn.Tanka
                                    Else
                                        gtyp_extratnk.JUR_WARI_FL = FKDef.genmWariKbn.Ritu
                                    End If
                                Case 1
                                    If radSurWariFl_S2_TNK.Checked = True Then
                                        gtyp_extratnk.SUR_WARI_FL = FKDef.genmWariKbn.Tanka
                                    Else
                                        gtyp_extratnk.SUR_WARI_FL = FKDef.genmWariKbn.Ritu
                                    End If
                                    If radJurWariFl_S2_TNK.Checked = True Then
                                        gtyp_extratnk.JUR_WARI_FL = FKDef.genmWariKbn.Tanka
                                    Else
                                        gtyp_extratnk.JUR_WARI_FL = FKDef.genmWariKbn.Ritu
                                    End If
                                Case Else
                                    If radSurWariFl_S4_TNK.Checked = True Then
                                        gtyp_extratnk.SUR_WARI_FL = FKDef.genmWariKbn.Tanka
                                    Else
                                        gtyp_extratnk.SUR_WARI_FL = FKDef.genmWariKbn.Ritu
                                    End If
                                    If radJurWariFl_S4_TNK.Checked = True Then
                                        gtyp_extratnk.JUR_WARI_FL = FKDef.genmWariKbn.Tanka
                                    Else
                                        gtyp_extratnk.JUR_WARI_FL = FKDef.genmWariKbn.Ritu
                                    End If
                            End Select

                            gtyp_extratnk.SUR_DEC = CDec(.Cells(lngRowIdx, C_COL_HJ_SU_TNK_DEC).Value)
                            gtyp_extratnk.JUR_DEC = CDec(.Cells(lngRowIdx, C_COL_HJ_JU_TNK_DEC).Value)
                            ' Each written record carries the global input user as its operator.
                            gtyp_extratnk.INPMAN = FK01.gstrInpMan

                            Select Case cntGamen
                                Case 0
                                    ExTnk_1.Add(gtyp_extratnk)
                                Case 1
                                    ExTnk_2.Add(gtyp_extratnk)
                                Case Else
                                    ExTnk_4.Add(gtyp_extratnk)
                            End Select

                        End If
                    Next
                End With
            Next

            ' A negative result leaves lngRet at the undefined error code. The message that
            ' SurExtraTnkWriteList placed in strMSG is shown by the Finally.
            If Me.SurExtraTnkWriteList(ExTnk_1, ExTnk_2, ExTnk_4, strMSG) < 0 Then
                Exit Try
            End If

            lngRet = Com01Def.C_OK

        Catch ex As Exception
            ' Frame 0 is this method, so the message holds the exception text, the declaring type
            ' and the method name, each on its own line.
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            ' This is the one place the message is shown, whether it came from a failed write or
            ' from an exception.
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return lngRet

    End Function

    ''' <summary>
    ''' Writes the three lists inside one transaction on m_clsExtraTnk.m_Com01. If any FncDelete,
    ''' FncInsert or FncUpdate call fails, lngRet is left at a value other than OK and the Finally
    ''' rolls the whole transaction back. PO_ErrMsg receives the message from the failing call or
    ''' from the exception. The function returns C_OK after the commit and otherwise the undefined
    ''' error code.
    ''' </summary>
    Private Function SurExtraTnkWriteList(ByRef PI_WriteData_1 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk),
                                ByRef PI_WriteData_2 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk),
                                ByRef PI_WriteData_4 As List(Of CLS_M58_ExtraTnk.gtypExtraTnk),
                                ByRef PO_ErrMsg As String) As Integer

        Dim lngRowIdx As Integer
        Dim lngRtn As Integer

        Dim lngRet As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE
        Dim blnTransStart As Boolean
        Dim gexExt As CLS_M58_ExtraTnk.gtypExtraTnk
        Dim workExtraTnk As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)
        Dim strTableNm As String

        Try

            PO_ErrMsg = ""

            '///トランザクションの開始
            If MDL_M58_Main.m_clsExtraTnk.m_Com01.BeginTrans() <> Com01Def.C_OK Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' From here on the Finally must roll back if the method does not reach the commit with
            ' lngRet OK.
            blnTransStart = True

            For cntGamen As Integer = 0 To 2
                workExtraTnk.Clear()
                ' Reset for each grid, so an OK left by an earlier grid does not count for this
                ' one.
                lngRet = Com01Def.FUNCTION_UNDEF_ERR_CODE
                Select Case cntGamen
                    Case 0
                        'スプレッド入力値検証
                        If PI_WriteData_1 Is Nothing Then
                            ' A missing or empty list means there is nothing to write for that
                            ' table, and it is not an error.
                            lngRet = Com01Def.C_OK
                            Continue For
                        Else
                            If PI_WriteData_1.Count = 0 Then
                                lngRet = Com01Def.C_OK
                                Continue For
                            End If
                        End If
                        workExtraTnk = PI_WriteData_1
                        ' The table name goes into every Fnc call below, so the same record layout
                        ' serves all three tables.
                        strTableNm = "M58_EXTRA_TNK_1"

                    Case 1
                        'スプレッド入力値検証
                        If PI_WriteData_2 Is Nothing Then
                            lngRet = Com01Def.C_OK
                            Continue For
                        Else
                            If PI_WriteData_2.Count = 0 Then
                                lngRet = Com01Def.C_OK
                                Continue For
                            End If
                        End If
                        workExtraTnk = PI_WriteData_2
                        strTableNm = "M58_EXTRA_TNK_2"
                    Case Else
                        'スプレッド入力値検証
                        If PI_WriteData_4 Is Nothing Then
                            lngRet = Com01Def.C_OK
                            Continue For
                        Else
                            If PI_WriteData_4.Count = 0 Then
                                lngRet = Com01Def.C_OK
                                Continue For
                            End If
                        End If
                        workExtraTnk = PI_WriteData_4
                        strTableNm = "M58_EXTRA_TNK_4"
                End Select

                ' Records are written in grid row order, and the first failing record stops all
                ' later records and tables.
                For lngRowIdx = 0 To workExtraTnk.Count - 1

                    gexExt = workExtraTnk(lngRowIdx)

                    ' A KousinSiji other than Del, Add or Upd falls through without touching the
                    ' database.
                    Select Case gexExt.KousinSiji
                        Case MstDef.defKousin.Del
                            '//通常削除執行
                            lngRtn = MDL_M58_Main.m_clsExtraTnk.FncDelete(strTableNm, gexExt, False, PO_ErrMsg)
                            If lngRtn <> (Com01Def.C_OK) Then
                                ' Exit Try skips the commit; lngRet is still the undefined error
                                ' code, so the Finally rolls back everything written so far,
                                ' including other tables.
                                Exit Try
                            End If
                        Case MstDef.defKousin.Add
                            '//インサート執行
                            lngRtn = MDL_M58_Main.m_clsExtraTnk.FncInsert(strTableNm, gexExt, False, PO_ErrMsg)
                            If lngRtn <> (Com01Def.C_OK) Then
                                Exit Try
                            End If

                        Case MstDef.defKousin.Upd
                            '//アップデート執行
                            lngRtn = MDL_M58_Main.m_clsExtraTnk.FncUpdate(strTableNm, gexExt, False, PO_ErrMsg)
                            If lngRtn <> (Com01Def.C_OK) Then
                                Exit Try
                            End If

                    End Select

                Next
            Next
            'コミット
            MDL_M58_Main.m_clsExtraTnk.m_Com01.Commit()
            ' Cleared after the commit so the Finally does not roll back work that is already
            ' committed.
            blnTransStart = False
            lngRet = Com01Def.C_OK

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            ' A rollback happens only when a transaction was opened and the method is leaving
            ' without success.
            If lngRet <> (Com01Def.C_OK) And blnTransStart = True Then
                MDL_M58_Main.m_clsExtraTnk.m_Com01.RollBack()
                blnTransStart = False
            End If
        End Try

        Return lngRet

    End Function

    ''' <summary>
    ''' Runs on the worker thread, but all its work goes through Me.Invoke, so KousinExtraTnk reads
    ''' the grids and radio buttons on the UI thread while this thread waits for the integer result.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Try
            ' Preset as the failure result. An exception is passed on to the completed handler
            ' through e.Error.
            e.Result = Com01Def.FUNCTION_UNDEF_ERR_CODE
            Dim lngRet As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE
            lngRet = CInt(Me.Invoke(New Func(Of Integer)(AddressOf Me.KousinExtraTnk)))
            e.Result = lngRet
        Catch ex As Exception
            ' Rethrowing lets the BackgroundWorker pass the exception to RunWorkerCompleted as
            ' e.Error.
            Throw
        Finally
        End Try
    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the save. An exception or a failed save returns to the top
    ''' screen. A successful save resets the controls and goes back to initial mode.
    ''' </summary>
    Private Sub bgWorkerKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted

        Dim strMSG As String = ""

        Try

            ' The exception text is shown before leaving, because in this case KousinExtraTnk may
            ' not have shown any message.
            If e.Error IsNot Nothing Then
                MessageBox.Show(e.Error.Message, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call FK01.FK01_FncToTopGamenEx(Me.Handle, strMSG)
            ElseIf CInt(e.Result) = Com01Def.FUNCTION_UNDEF_ERR_CODE Then
                '初期化時にエラーが発生した際にトップ画面へ戻す
                Call FK01.FK01_FncToTopGamenEx(Me.Handle, strMSG)
            Else
                ' The form is rebuilt from scratch after a successful save; the grids are not
                ' refreshed in place.
                Call Me.InitControl(strMSG)
                '///初期モードに遷移
                Call Me.SubChangeMode(MyMode.Init)
            End If

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            ' Re-enables the form and stops the progress animation on every path, including the
            ' branches that leave for the top screen.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Call Ani_ProgressRev1.EndDsp()
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region


#Region "確定"
    Private Sub btnKakutei_Click(sender As Object, e As EventArgs) Handles btnKakutei.Click
        ' This is the confirm button entry; the same work is in SubModeKakutei.
        Call Me.SubModeKakutei()
    End Sub
    ''' <summary>
    ''' Starts the fetch for the entered work-type code. It checks permissions, disables the form
    ''' behind a wait cursor and progress animation, validates the key and stores the code. It then
    ''' launches bgWorkerHyoji, and once the worker has started, restoring the form is left to
    ''' bgWorkerHyoji_RunWorkerCompleted.
    ''' </summary>
    Private Sub SubModeKakutei()
        Dim strMSG As String = ""
        Dim blnRun As Boolean = False

        ' Only a user lacking both update and display permission is stopped, and this happens
        ' silently, before the form is disabled.
        Try

            '///権限のチェック
            If MDL_M58_Main.m_kengenUpd = False And MDL_M58_Main.m_kengenHyj = False Then
                '///権限なしは終了
                Exit Try
            End If

            lblSetumei.Text = ""
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Call Ani_ProgressRev1.StartDsp()

            ' A failed key check leaves blnRun False, so the Finally restores the form at once.
            If Me.FncErrCheck_Key() <> Com01Def.C_OK Then
                Exit Try
            End If

            ' Copied before the worker starts, because bgWorkerHyoji_DoWork and the save read
            ' m_Kousyu_cd rather than the text box.
            m_Kousyu_cd = txtKousuCd.Text

            ' Tells the Finally that the form will be restored by the worker's completed handler.
            blnRun = True
            bgWorkerHyoji.RunWorkerAsync()


        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If blnRun = False Then
                '別スレッドで表示データを取得する場合、別スレッドで戻す
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Call Ani_ProgressRev1.EndDsp()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It empties the three shared lists, sets the search condition on
    ''' m_clsExtraTnk.m_Joken to m_Kousyu_cd, and has GetExtraTnk fill m_ExtraTnk_1, _2 and _4 for
    ''' the completed handler to read.
    ''' </summary>
    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        Dim strMSG As String = ""

        Try

            ' Preset to failure, so an exception or an unexpected return code reaches the
            ' completed handler as an error.
            e.Result = Com01Def.FUNCTION_UNDEF_ERR_CODE

            Dim lngRet As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE

            m_ExtraTnk_1.Clear()
            m_ExtraTnk_2.Clear()
            m_ExtraTnk_4.Clear()

            With MDL_M58_Main.m_clsExtraTnk.m_Joken
                .Initialize()
                .KousyuCd = m_Kousyu_cd
            End With
            lngRet = MDL_M58_Main.m_clsExtraTnk.GetExtraTnk(m_ExtraTnk_1, m_ExtraTnk_2, m_ExtraTnk_4, strMSG)

            ' No data counts as success, so an unregistered code still reaches the display, where
            ' each empty grid gets a starter row. Any other code leaves the undefined error code
            ' in e.Result.
            Select Case lngRet
                Case Com01Def.C_OK, Com01Def.C_ERR_NODATA
                    e.Result = Com01Def.C_OK
                Case Else
                    'NOP
            End Select
        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the fetch. It fills each grid from its list, styles and locks
    ''' the cells, sets the radio groups, appends one blank row per grid, and then enters confirm
    ''' mode with grpMeisai visible.
    ''' </summary>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted

        Dim strMSG As String = ""
        Dim spd As FpSpread
        Dim ExTnk As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)

        Try

            ' Any failure here returns to the top screen instead of showing the grids.
            If CInt(e.Result) < Com01Def.C_OK Then
                '異常時は初期イメージで表示
                Call SubChangeMode(MyMode.InitErr)
                Call FK01.FK01_FncToTopGamenEx(Me.Handle, strMSG)
                Exit Try
            End If

            For cntGamen As Integer = 0 To 2
                ExTnk.Clear()

                Select Case cntGamen
                    Case 0
                        spd = spdMeisai_S1
                        ExTnk = m_ExtraTnk_1
                    Case 1
                        spd = spdMeisai_S2
                        ExTnk = m_ExtraTnk_2
                    Case Else
                        spd = spdMeisai_S4
                        ExTnk = m_ExtraTnk_4
                End Select

                Dim sheet As SheetView = spd.ActiveSheet

                '行数の設定
                sheet.RowCount = 0
                ' Setting zero first drops the old rows before the grid is sized to the new list.
                sheet.RowCount = ExTnk.Count

                '***********************************************************************************
                Dim lngRowIdx As Integer

                If sheet.RowCount <> 0 Then
                    'セルスタイルの設定
                    sheet.Cells(0, C_COL_DELCHK, sheet.RowCount - 1, C_COL_DELCHK).StyleName = C_STYLENAME_DELCHK
                    ' The text style is laid over every column from TO_SUNPOU rightward first, and
                    ' then the size and price columns are given their own styles. Reversing the
                    ' order would overwrite the specific styles.
                    sheet.Cells(0, C_COL_HJ_TO_SUNPOU, sheet.RowCount - 1, sheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                    sheet.Cells(0, C_COL_HJ_TO_SUNPOU, sheet.RowCount - 1, C_COL_HJ_TO_SUNPOU).StyleName = C_STYLENAME_SUNPOU
                    sheet.Cells(0, C_COL_HJ_SU_TNK_DEC, sheet.RowCount - 1, C_COL_HJ_SU_TNK_DEC).StyleName = C_STYLENAME_TANKA
                    sheet.Cells(0, C_COL_HJ_JU_TNK_DEC, sheet.RowCount - 1, C_COL_HJ_JU_TNK_DEC).StyleName = C_STYLENAME_TANKA

                    '列名の設定
                    If ExTnk(0).SUR_WARI_FL = FKDef.genmWariKbn.Tanka Then
                        ' Header titles follow the first record only. This holds because
                        ' KousinExtraTnk writes one radio setting to every row of a grid, so all
                        ' records of one table share the same flags.
                        sheet.ColumnHeader.Cells(0, C_COL_HJ_SU_TNK_DEC).Text = C_SPD_SUR_TITLE_TNK
                    Else
                        sheet.ColumnHeader.Cells(0, C_COL_HJ_SU_TNK_DEC).Text = C_SPD_SUR_TITLE_WARI
                    End If
                    If ExTnk(0).JUR_WARI_FL = FKDef.genmWariKbn.Tanka Then
                        sheet.ColumnHeader.Cells(0, C_COL_HJ_JU_TNK_DEC).Text = C_SPD_JUR_TITLE_TNK
                    Else
                        sheet.ColumnHeader.Cells(0, C_COL_HJ_JU_TNK_DEC).Text = C_SPD_JUR_TITLE_WARI
                    End If


                    ' CNTER is copied back so that the save can tell rows already in the database
                    ' from new ones, which carry -1.
                    For lngRowIdx = 0 To ExTnk.Count - 1
                        sheet.Cells(lngRowIdx, C_COL_HJ_TO_SUNPOU).Value = ExTnk(lngRowIdx).TO_SUNPOU
                        sheet.Cells(lngRowIdx, C_COL_HJ_SU_TNK_DEC).Value = ExTnk(lngRowIdx).SUR_DEC
                        sheet.Cells(lngRowIdx, C_COL_HJ_JU_TNK_DEC).Value = ExTnk(lngRowIdx).JUR_DEC
                        sheet.Cells(lngRowIdx, C_COL_CNTER).Value = ExTnk(lngRowIdx).CNTER
                    Next

                    '更新項目のロック
                    If SetSpdCellLock(0, sheet.RowCount - 1, strMSG, spd) < Com01Def.C_OK Then
                        ' SetSpdCellLock locks rows 0 to RowCount - 1. A failure stops the loop,
                        ' leaves any later grids unfilled and keeps the mode unchanged, and strMSG
                        ' is shown by the Finally.
                        Exit Try
                    End If

                    'この部分以降は、表示ロックは行えない
                    '行指定により、この部分だけをロックする
                    'ロックしないコントロールは更新項目以外のはず 20130930
                    sheet.Cells(ExTnk.Count - 1, C_COL_DELCHK).Locked = True

                    ' The table name held by the first record picks the radio group to set; any
                    ' name other than _1 or _2 sets the S4 group.
                    Dim strTableNm As String = ExTnk(0).sTableNm

                    Select Case strTableNm
                        Case "M58_EXTRA_TNK_1"
                            '画面制御フラグの設定
                            'グループフラグの設定
                            If ExTnk(0).SUR_WARI_FL = FKDef.genmWariKbn.Tanka Then
                                radSurWariFl_S1_TNK.Checked = True
                            Else
                                radSurWariFl_S1_WARI.Checked = True
                            End If
                            If ExTnk(0).JUR_WARI_FL = FKDef.genmWariKbn.Tanka Then
                                radJurWariFl_S1_TNK.Checked = True
                            Else
                                radJurWariFl_S1_WARI.Checked = True
                            End If
                        Case "M58_EXTRA_TNK_2"
                            '画面制御フラグの設定
                            'グループフラグの設定
                            If ExTnk(0).SUR_WARI_FL = FKDef.genmWariKbn.Tanka Then
                                radSurWariFl_S2_TNK.Checked = True
                            Else
                                radSurWariFl_S2_WARI.Checked = True
                            End If
                            If ExTnk(0).JUR_WARI_FL = FKDef.genmWariKbn.Tanka Then
                                radJurWariFl_S2_TNK.Checked = True
                            Else
                                radJurWariFl_S2_WARI.Checked = True
                            End If
                        Case Else
                            '画面制御フラグの設定
                            'グループフラグの設定
                            If ExTnk(0).SUR_WARI_FL = FKDef.genmWariKbn.Tanka Then
                                radSurWariFl_S4_TNK.Checked = True
                            Else
                                radSurWariFl_S4_WARI.Checked = True
                            End If
                            If ExTnk(0).JUR_WARI_FL = FKDef.genmWariKbn.Tanka Then
                                radJurWariFl_S4_TNK.Checked = True
                            Else
                                radJurWariFl_S4_WARI.Checked = True
                            End If
                    End Select
                Else
                    'データがない場合は一行追加する 20130930

                    '行追加
                    If SpdAddRow(True, spd) < Com01Def.C_OK Then
                        ' A failure to add the starter row abandons the display, and the Finally
                        ' shows the message.
                        Exit Try
                    End If

                    '行ヘッダーの色をセット
                    sheet.RowHeader.Rows(0).BackColor = FK01.gcolorChangeRow

                    ' The starter row is an insert waiting to happen. The flag is 1, the counter
                    ' is -1 and the delete box is unchecked, which KousinExtraTnk classifies as
                    ' Add.
                    sheet.Cells(0, C_COL_KOUSINFLG).Value = CONST_UPDATEROW '1
                    sheet.Cells(0, C_COL_HJ_TO_SUNPOU).Value = 999999.99    'defhj_sunpo の最大値
                    sheet.Cells(0, C_COL_HJ_SU_TNK_DEC).Value = 0
                    sheet.Cells(0, C_COL_HJ_JU_TNK_DEC).Value = 0
                    sheet.Cells(0, C_COL_CNTER).Value = -1
                    ' Deleting is blocked because the row does not exist in the database yet.
                    sheet.Cells(0, C_COL_DELCHK).Locked = True

                    'キャンセルロックは行わない 20130930
                End If

                '***********************************************************************************

                '空白行を追加 20130930
                If SpdAddRow(False, spd) < Com01Def.C_OK Then
                    ' Every grid ends with one blank row after the data; the radio handler stops
                    ' its reset loop at RowCount - 2 to leave that row alone.
                    Exit Try
                End If
            Next

            '表示系の制御を確定処理後に 20130930
            Me.Enabled = True
            ' The form is restored before the scrolling and focus calls below, because the focus
            ' target must be enabled to receive focus.
            Me.Cursor = Cursors.Default
            Call Ani_ProgressRev1.EndDsp()

            ' SetActiveCell plus ShowActiveCell scrolls each grid back to its first row before the
            ' group becomes visible. The active cell is then moved to column 0.
            spdMeisai_S1.ActiveSheet.SetActiveCell(0, C_COL_DELCHK)
            spdMeisai_S1.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            spdMeisai_S2.ActiveSheet.SetActiveCell(0, C_COL_DELCHK)
            spdMeisai_S2.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            spdMeisai_S4.ActiveSheet.SetActiveCell(0, C_COL_DELCHK)
            spdMeisai_S4.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            'グループボックスの表示にて、制御を行う
            grpMeisai.Visible = True


            spdMeisai_S1.ActiveSheet.SetActiveCell(0, 0)
            spdMeisai_S2.ActiveSheet.SetActiveCell(0, 0)
            spdMeisai_S4.ActiveSheet.SetActiveCell(0, 0)

            '説明文
            Call ShowSetumei(spdMeisai_S1, 1)

            'フォーカスの設定
            If radSurWariFl_S1_TNK.Checked = True Then
                ' Focus goes to whichever S1 surface radio is checked, matching the first grid's
                ' mode.
                Me.ActiveControl = radSurWariFl_S1_TNK
            Else
                Me.ActiveControl = radSurWariFl_S1_WARI
            End If
            '確定モードに遷移
            Call Me.SubChangeMode(MyMode.Kakutei)

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            ' Repeats the restore so that an early Exit Try or an exception still re-enables the
            ' form and stops the animation.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Call Ani_ProgressRev1.EndDsp()
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


#End Region

#Region "   エンター押下・選択ボタン押下処理"

    ''' <remarks>
    '''   工種コードボックスのKeyDownイベント
    ''' </remarks>
    Private Sub txtKousuCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtKousuCd.KeyDown

        ' Enter advances focus like Tab: forward, over tab stops only, into nested controls and
        ' wrapping at the end.
        Dim clsCdBox As Ctl_GcCdBox = CType(sender, Ctl_GcCdBox)

        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            Me.SelectNextControl(clsCdBox, True, True, True, True)
        End If

    End Sub

    ''' <summary>
    ''' Picking a code from the reference list also moves on to the next control.
    ''' </summary>
    Private Sub txtKousuCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtKousuCd.SansyoSelected

        Dim clsCdBox As Ctl_GcCdBox = CType(sender, Ctl_GcCdBox)

        '次項目へ
        Me.SelectNextControl(clsCdBox, True, True, True, True)

    End Sub

#End Region

#Region "商品部分　数掛け・重量掛け切替時"

    ''' <summary>
    ''' Handles a switch between unit price and rate for one surface or weight column of one grid.
    ''' It retitles the column header and zeroes that column in every data row, marking each row as
    ''' changed so the next save writes it back.
    ''' </summary>
    Private Sub radJurWariFl_S1_TNK_CheckedChanged(sender As Object, e As EventArgs) Handles radJurWariFl_S4_TNK.CheckedChanged, radSurWariFl_S4_TNK.CheckedChanged, radJurWariFl_S2_TNK.CheckedChanged, radSurWariFl_S2_TNK.CheckedChanged, radJurWariFl_S1_TNK.CheckedChanged, radSurWariFl_S1_TNK.CheckedChanged

        Dim strMSG As String = ""
        Dim rdoFlg As RadioButton = CType(sender, RadioButton)
        Dim spdMeisai As FpSpread = Nothing
        Dim intHeaderIdx As Integer

        Try

            ' Does nothing until a display has shown grpMeisai, so radio changes made while the
            ' group is hidden do not touch the grids.
            If grpMeisai.Visible = False Then Exit Try

            ' CheckedChanged fires whether a TNK radio gains or loses its check, so a switch in
            ' either direction arrives here under the TNK name; the title then follows that
            ' radio's current state.
            Select Case rdoFlg.Name
                Case "radSurWariFl_S1_TNK", "radSurWariFl_S1_WARI"
                    spdMeisai = spdMeisai_S1
                    intHeaderIdx = C_COL_HJ_SU_TNK_DEC
                    If radSurWariFl_S1_TNK.Checked = True Then
                        spdMeisai.ActiveSheet.ColumnHeader.Cells(0, intHeaderIdx).Text = C_SPD_SUR_TITLE_TNK
                    Else
                        spdMeisai.ActiveSheet.ColumnHeader.Cells(0, intHeaderIdx).Text = C_SPD_SUR_TITLE_WARI
                    End If
                Case "radSurWariFl_S2_TNK", "radSurWariFl_S2_WARI"
                    spdMeisai = spdMeisai_S2
                    intHeaderIdx = C_COL_HJ_SU_TNK_DEC
                    If radSurWariFl_S2_TNK.Checked = True Then
                        spdMeisai.ActiveSheet.ColumnHeader.Cells(0, intHeaderIdx).Text = C_SPD_SUR_TITLE_TNK
                    Else
                        spdMeisai.ActiveSheet.ColumnHeader.Cells(0, intHeaderIdx).Text = C_SPD_SUR_TITLE_WARI
                    End If
                Case "radSurWariFl_S4_TNK", "radSurWariFl_S4_WARI"
                    spdMeisai = spdMeisai_S4
                    intHeaderIdx = C_COL_HJ_SU_TNK_DEC
                    If radSurWariFl_S4_TNK.Checked = True Then
                        spdMeisai.ActiveSheet.ColumnHeader.Cells(0, intHeaderIdx).Text = C_SPD_SUR_TITLE_TNK
                    Else
                        spdMeisai.ActiveSheet.ColumnHeader.Cells(0, intHeaderIdx).Text = C_SPD_SUR_TITLE_WARI
                    End If

                Case "radJurWariFl_S1_TNK", "radJurWariFl_S1_WARI"
                    spdMeisai = spdMeisai_S1
                    intHeaderIdx = C_COL_HJ_JU_TNK_DEC
                    If radJurWariFl_S1_TNK.Checked = True Then
                        spdMeisai.ActiveSheet.ColumnHeader.Cells(0, intHeaderIdx).Text = C_SPD_JUR_TITLE_TNK
                    Else
                        spdMeisai.ActiveSheet.ColumnHeader.Cells(0, intHeaderIdx).Text = C_SPD_JUR_TITLE_WARI
                    End If
                Case "radJurWariFl_S2_TNK", "radJurWariFl_S2_WARI"
                    spdMeisai = spdMeisai_S2
                    intHeaderIdx = C_COL_HJ_JU_TNK_DEC
                    If radJurWariFl_S2_TNK.Checked = True Then
                        spdMeisai.ActiveSheet.ColumnHeader.Cells(0, intHeaderIdx).Text = C_SPD_JUR_TITLE_TNK
                    Else
                        spdMeisai.ActiveSheet.ColumnHeader.Cells(0, intHeaderIdx).Text = C_SPD_JUR_TITLE_WARI
                    End If
                Case "radJurWariFl_S4_TNK", "radJurWariFl_S4_WARI"
                    spdMeisai = spdMeisai_S4
                    intHeaderIdx = C_COL_HJ_JU_TNK_DEC
                    If radJurWariFl_S4_TNK.Checked = True Then
                        spdMeisai.ActiveSheet.ColumnHeader.Cells(0, intHeaderIdx).Text = C_SPD_JUR_TITLE_TNK
                    Else
                        spdMeisai.ActiveSheet.ColumnHeader.Cells(0, intHeaderIdx).Text = C_SPD_JUR_TITLE_WARI
                    End If
            End Select

            With spdMeisai.ActiveSheet

                Dim intRowIdx As Integer

                ' Stops at RowCount - 2 to skip the trailing blank row. For example, 3 data rows
                ' plus the blank row give RowCount 4, and rows 0 to 2 are reset. A row's delete
                ' box and counter still decide in KousinExtraTnk whether it becomes Upd, Add or
                ' Del.
                For intRowIdx = 0 To .RowCount - 2
                    .Cells(intRowIdx, intHeaderIdx).Value = 0
                    .Cells(intRowIdx, C_COL_KOUSINFLG).Value = CONST_UPDATEROW '1

                    ' Because the flag was just set to 1, every reset row's header takes the
                    ' changed-row colour.
                    If CInt(.Cells(intRowIdx, C_COL_KOUSINFLG).Value) = 1 Then
                        .RowHeader.Rows(intRowIdx).BackColor = FK01.gcolorChangeRow
                    Else
                        .RowHeader.Rows(intRowIdx).BackColor = FK01.gcolorLabelBack
                    End If
                Next
            End With

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

#End Region

End Class
