' Drives a grid of linked documents on a form. It redraws the grid's borders for a block of rows
' and switches the screen mode by enabling or disabling function keys. A double-click on a row
' launches a separate entry program for the document number under the clicked column, and the grid
' can be exported to Excel with a header that describes the search conditions. A launch runs in a
' fixed order: permission check, a check that the target is not already shown, PGID registration,
' process start, then polling ReadPgHandle until the new program records its window handle. Each
' method collects an error text in MSG and shows it once in its Finally block, so an early Exit
' Sub with MSG still empty ends silently.
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_LU54_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 罫線の引き直し
    ''' </summary>
    ''' <param name="PI_TopRow">罫線を引く先頭行</param>
    ''' <param name="PI_RowCount">罫線を引く行数</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    Private Function SpdWriteKeisen(ByVal PI_TopRow As Integer, ByVal PI_RowCount As Integer) As Integer

        ' An empty MSG means success, and the Finally block shows a warning only when the Catch
        ' block has filled it.
        Dim MSG As String = ""

        Try
            Dim cmp1 As ComplexBorderSide = Nothing
            Dim bdr2 As ComplexBorderSide = Nothing
            Dim bdr3 As ComplexBorderSide = Nothing
            Dim cmp4 As ComplexBorderSide = Nothing

            'アクティブ　シートの確定
            Dim SptMain As SheetView = spdMain.ActiveSheet

            '範囲の取得
            Dim rngSet As New CellRange(PI_TopRow, 0, PI_RowCount, SptMain.ColumnCount)

            '外回り
            bdr2 = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            bdr3 = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            cmp4 = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            ' The outline spans every column of the given rows. For example, PI_TopRow 5 and
            ' PI_RowCount 3 cover rows 5 to 7. The second side argument stays Nothing (cmp1 is
            ' never assigned), and the other three sides get double lines.
            SptMain.SetOutlineBorder(rngSet, New ComplexBorder(bdr2, cmp1, bdr3, cmp4))

            '内回り
            Dim cmpLine5 As New ComplexBorderSide(ComplexBorderSideStyle.ThinLine)
            ' Inside lines set only the first side argument to a thin line, and the other three
            ' sides are passed as Nothing.
            SptMain.SetInsideBorder(rngSet, New ComplexBorder(cmpLine5, Nothing, Nothing, Nothing))

            ' Each of columns 13, 23, 34, 44, 55, 66, 77 and 88 gets a one-column outline with a
            ' dash-dot-dot first side and the double-line cmp4 as its fourth side. These columns
            ' sit one past the band start columns that the double-click handler reads (12, 22, 33,
            ' 43, 54, 65, 76 and 87).
            Dim rngSet1 As New CellRange(PI_TopRow, 13, PI_RowCount, 1)
            bdr2 = New ComplexBorderSide(ComplexBorderSideStyle.DashDotDot)
            SptMain.SetOutlineBorder(rngSet1, New ComplexBorder(bdr2, Nothing, Nothing, cmp4))
            Dim rngSet2 As New CellRange(PI_TopRow, 23, PI_RowCount, 1)
            bdr2 = New ComplexBorderSide(ComplexBorderSideStyle.DashDotDot)
            SptMain.SetOutlineBorder(rngSet2, New ComplexBorder(bdr2, Nothing, Nothing, cmp4))
            Dim rngSet3 As New CellRange(PI_TopRow, 34, PI_RowCount, 1)
            bdr2 = New ComplexBorderSide(ComplexBorderSideStyle.DashDotDot)
            SptMain.SetOutlineBorder(rngSet3, New ComplexBorder(bdr2, Nothing, Nothing, cmp4))
            Dim rngSet4 As New CellRange(PI_TopRow, 44, PI_RowCount, 1)
            bdr2 = New ComplexBorderSide(ComplexBorderSideStyle.DashDotDot)
            SptMain.SetOutlineBorder(rngSet4, New ComplexBorder(bdr2, Nothing, Nothing, cmp4))
            Dim rngSet5 As New CellRange(PI_TopRow, 55, PI_RowCount, 1)
            bdr2 = New ComplexBorderSide(ComplexBorderSideStyle.DashDotDot)
            SptMain.SetOutlineBorder(rngSet5, New ComplexBorder(bdr2, Nothing, Nothing, cmp4))
            Dim rngSet6 As New CellRange(PI_TopRow, 66, PI_RowCount, 1)
            bdr2 = New ComplexBorderSide(ComplexBorderSideStyle.DashDotDot)
            SptMain.SetOutlineBorder(rngSet6, New ComplexBorder(bdr2, Nothing, Nothing, cmp4))
            Dim rngSet7 As New CellRange(PI_TopRow, 77, PI_RowCount, 1)
            bdr2 = New ComplexBorderSide(ComplexBorderSideStyle.DashDotDot)
            SptMain.SetOutlineBorder(rngSet7, New ComplexBorder(bdr2, Nothing, Nothing, cmp4))
            Dim rngSet8 As New CellRange(PI_TopRow, 88, PI_RowCount, 1)
            bdr2 = New ComplexBorderSide(ComplexBorderSideStyle.DashDotDot)
            SptMain.SetOutlineBorder(rngSet8, New ComplexBorder(bdr2, Nothing, Nothing, cmp4))

            ' This releases only the local reference. The sheet itself stays attached to spdMain.
            SptMain = Nothing

            ' The Try block always returns 0 here, so the -255 below is reached only after an
            ' exception has been caught and reported.
            Return 0
        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            MSG = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString() + vbCrLf + sf.GetMethod.Name
        Finally
            If MSG <> "" Then
                MessageBox.Show(MSG, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return -255
    End Function
    ''' <summary>
    ''' 画面モードの変更
    ''' </summary>
    ''' <param name="PI_Mode">設定する画面モード</param>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim MSG As String = ""
        Try
            ' InitErr and Init both disable F5 to F11 and differ only in whether pnl1 is visible.
            ' Hyoji enables only F11, the Excel export, then shows the grid and gives it focus.
            Select Case PI_Mode
                Case MyMode.InitErr
                    Me.pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    Me.pnl1.Visible = True

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Hyoji
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    spdMain.Visible = True
                    Me.ActiveControl = spdMain

                Case Else
                    ' An unknown mode only sets the message. Execution still continues to the
                    ' assignment of m_mode below, and the Finally block then displays the text.
                    MSG = "入力パラメータが不正です。" + vbCrLf + "PI_Mode = " + CStr(PI_Mode) + "  SubChangeModeプロシージャ"
            End Select
            ' Records the mode that was just applied.
            m_mode = PI_Mode
            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            MSG = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString() + vbCrLf + sf.GetMethod.Name
        Finally
            '終了処理
            If MSG <> "" Then MessageBox.Show(MSG, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Private Sub spdMain_CellDoubleClick(ByVal sender As Object, ByVal e As CellClickEventArgs) Handles spdMain.CellDoubleClick
        Dim nPgHnd As IntPtr

        'エラーメッセージ
        Dim MSG As String = ""
        Dim iRtn As Integer
        Dim cKinsiPgID As String
        Dim cSEQ As String
        Dim cKinsiPgNm As String
        Dim strPgName As String = ""
        Dim strPgId As String = ""
        Dim strExeFileName As String = ""

        Try

            Dim intDenNo As Integer   '伝票番号

            ' Columns form bands, and each band keeps its document number in its first column.
            ' Below 12, the band depends on the checked radio button and the number comes from
            ' column 0. The other bands are 12–21 order, 22–32 sales, 33–42 purchase order, 43–53
            ' purchase, 54–64 stock in/out, 65–75 production, 76–86 cutting, and 87 or above
            ' processing. For example, a double-click on column 30 reads column 22 and launches
            ' the sales entry program.
            If e.Column < 12 Then
                ' Select Case True takes the first radio button whose Checked value is True.
                Select Case True
                    Case radJyu.Checked
                        ' With no view permission for this document type, the handler ends with
                        ' MSG empty, so the user sees no message.
                        If (FK01_Kengen_CanSyokai(m_nKyokaKbn_Jyu) = False) Then
                            Exit Sub
                        End If
                        ' An empty number cell means the row has no document of this type. Text
                        ' that is not numeric makes CInt throw, and that error is reported through
                        ' the Catch block.
                        If spdMain.ActiveSheet.Cells(e.Row, 0).Text = "" Then
                            Exit Sub
                        End If
                        intDenNo = CInt(spdMain.ActiveSheet.Cells(e.Row, 0).Text)
                        strPgName = "受注入力"
                        strPgId = C_JYU_PGID
                        Com05_PathBuild(gstrExeDirNm, C_JYU_EXENAME, strExeFileName)
                    Case radUri.Checked
                        If (FK01_Kengen_CanSyokai(m_nKyokaKbn_Uri) = False) Then
                            Exit Sub
                        End If
                        If spdMain.ActiveSheet.Cells(e.Row, 0).Text = "" Then
                            Exit Sub
                        End If
                        intDenNo = CInt(spdMain.ActiveSheet.Cells(e.Row, 0).Text)
                        strPgName = "売上入力"
                        strPgId = C_URI_PGID
                        Com05.Com05_PathBuild(gstrExeDirNm, C_URI_EXENAME, strExeFileName)
                    Case radHtu.Checked
                        If (FK01_Kengen_CanSyokai(m_nKyokaKbn_Htu) = False) Then
                            Exit Sub
                        End If
                        If spdMain.ActiveSheet.Cells(e.Row, 0).Text = "" Then
                            Exit Sub
                        End If
                        intDenNo = CInt(spdMain.ActiveSheet.Cells(e.Row, 0).Text)
                        strPgName = "発注入力"
                        strPgId = C_HTU_PGID
                        Com05.Com05_PathBuild(gstrExeDirNm, C_HTU_EXENAME, strExeFileName)
                    Case radSir.Checked
                        If (FK01_Kengen_CanSyokai(m_nKyokaKbn_Sir) = False) Then
                            Exit Sub
                        End If
                        If spdMain.ActiveSheet.Cells(e.Row, 0).Text = "" Then
                            Exit Sub
                        End If
                        intDenNo = CInt(spdMain.ActiveSheet.Cells(e.Row, 0).Text)
                        strPgName = "仕入入力"
                        strPgId = C_SIR_PGID
                        Com05.Com05_PathBuild(gstrExeDirNm, C_SIR_EXENAME, strExeFileName)
                End Select
            ElseIf e.Column >= 12 And e.Column < 22 Then
                If (FK01_Kengen_CanSyokai(m_nKyokaKbn_Jyu) = False) Then
                    Exit Sub
                End If

                If spdMain.ActiveSheet.Cells(e.Row, 12).Text = "" Then
                    Exit Sub
                End If
                intDenNo = CInt(spdMain.ActiveSheet.Cells(e.Row, 12).Text)
                strPgName = "受注入力"
                strPgId = C_JYU_PGID
                Com05.Com05_PathBuild(gstrExeDirNm, C_JYU_EXENAME, strExeFileName)
            ElseIf e.Column >= 22 And e.Column < 33 Then
                If (FK01_Kengen_CanSyokai(m_nKyokaKbn_Uri) = False) Then
                    Exit Sub
                End If

                If spdMain.ActiveSheet.Cells(e.Row, 22).Text = "" Then
                    Exit Sub
                End If
                intDenNo = CInt(spdMain.ActiveSheet.Cells(e.Row, 22).Text)
                strPgName = "売上入力"
                strPgId = C_URI_PGID
                Com05.Com05_PathBuild(gstrExeDirNm, C_URI_EXENAME, strExeFileName)
            ElseIf e.Column >= 33 And e.Column < 43 Then
                If (FK01_Kengen_CanSyokai(m_nKyokaKbn_Htu) = False) Then
                    Exit Sub
                End If

                If spdMain.ActiveSheet.Cells(e.Row, 33).Text = "" Then
                    Exit Sub
                End If
                intDenNo = CInt(spdMain.ActiveSheet.Cells(e.Row, 33).Text)
                strPgName = "発注入力"
                strPgId = C_HTU_PGID
                Com05.Com05_PathBuild(gstrExeDirNm, C_HTU_EXENAME, strExeFileName)
            ElseIf e.Column >= 43 And e.Column < 54 Then
                If (FK01_Kengen_CanSyokai(m_nKyokaKbn_Sir) = False) Then
                    Exit Sub
                End If

                If spdMain.ActiveSheet.Cells(e.Row, 43).Text = "" Then
                    Exit Sub
                End If
                intDenNo = CInt(spdMain.ActiveSheet.Cells(e.Row, 43).Text)
                strPgName = "仕入入力"
                strPgId = C_SIR_PGID
                Com05.Com05_PathBuild(gstrExeDirNm, C_SIR_EXENAME, strExeFileName)
            ElseIf e.Column >= 54 And e.Column < 65 Then
                If (FK01_Kengen_CanSyokai(m_nKyokaKbn_Nsk) = False) Then
                    Exit Sub
                End If

                If spdMain.ActiveSheet.Cells(e.Row, 54).Text = "" Then
                    Exit Sub
                End If
                intDenNo = CInt(spdMain.ActiveSheet.Cells(e.Row, 54).Text)
                strPgName = "入出庫入力"
                strPgId = C_NSK_PGID
                Com05.Com05_PathBuild(gstrExeDirNm, C_NSK_EXENAME, strExeFileName)
            ElseIf e.Column >= 65 And e.Column < 76 Then
                If (FK01_Kengen_CanSyokai(m_nKyokaKbn_Prd) = False) Then
                    Exit Sub
                End If

                If spdMain.ActiveSheet.Cells(e.Row, 65).Text = "" Then
                    Exit Sub
                End If
                intDenNo = CInt(spdMain.ActiveSheet.Cells(e.Row, 65).Text)
                strPgName = "生産入力"
                strPgId = C_PRD_PGID
                Com05.Com05_PathBuild(gstrExeDirNm, C_PRD_EXENAME, strExeFileName)
            ElseIf e.Column >= 76 And e.Column < 87 Then
                If (FK01_Kengen_CanSyokai(m_nKyokaKbn_Cut) = False) Then
                    Exit Sub
                End If

                If spdMain.ActiveSheet.Cells(e.Row, 76).Text = "" Then
                    Exit Sub
                End If
                intDenNo = CInt(spdMain.ActiveSheet.Cells(e.Row, 76).Text)
                strPgName = "切断入力"
                strPgId = C_CUT_PGID
                Com05.Com05_PathBuild(gstrExeDirNm, C_CUT_EXENAME, strExeFileName)
            Else
                If (FK01_Kengen_CanSyokai(m_nKyokaKbn_Kakou) = False) Then
                    Exit Sub
                End If

                If spdMain.ActiveSheet.Cells(e.Row, 87).Text = "" Then
                    Exit Sub
                End If
                intDenNo = CInt(spdMain.ActiveSheet.Cells(e.Row, 87).Text)
                strPgName = "加工入力"
                strPgId = C_KAKOU_PGID
                Com05.Com05_PathBuild(gstrExeDirNm, C_KAKOU_EXENAME, strExeFileName)
            End If
            ' The form is locked and shows a wait cursor while the launch runs. The Finally block
            ' restores both on every exit path, including the early Exit Sub calls above.
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'パラメータ設定
            cSEQ = gstrKaiCd + " " + gstrInpMan + " " + gstrTanmatu + " " + gstrTanmatuName + " " + "0 即時修正 " + CStr(intDenNo)

            '指定されたアプリが起動済みかチェック
            iRtn = FK01_FncCheckHyojiPG(strPgId, nPgHnd, MSG)
            ' A negative result means FK01_FncCheckHyojiPG has already put its error text into
            ' MSG, which Finally then shows. The value 15 means the target program is already
            ' displayed, and it gets its own message.
            If iRtn < 0 Then
                Exit Sub
            End If
            If iRtn = 15 Then
                MessageBox.Show(strPgName + "は表示中です。先に閉じてください", C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            '同じＰＧＩＤで起動していないか？
            '自身でエントリしたものは自動的にクリアする
            cKinsiPgID = ""
            cKinsiPgNm = ""
            ' Register this PGID. A positive result means another terminal holds it, and cKinsiPgNm then
            ' carries the name shown in the message. A negative result leaves the error text in
            ' MSG.
            iRtn = FK01_FncEntry_PGID(strPgId, cKinsiPgID, cKinsiPgNm, MSG, False)
            If iRtn <> 0 Then
                If iRtn > 0 Then MSG = "他の端末で 『" + cKinsiPgNm + "』 が起動されているため、" + vbCrLf +
                                            "この端末で 『" + strPgName + "』 を起動することはできません。"
                Exit Sub
            End If

            ' Process.Start returns Nothing when no new process resource is started. Any text
            ' already in MSG is kept below the failure line.
            If Process.Start(strExeFileName, cSEQ) Is Nothing Then
                MSG = "プログラムの起動に失敗しました。" & vbCrLf & MSG
                Exit Sub
            End If
            ' Polls every 100 ms until the launched program has a nonzero handle row. Result 15
            ' counts as one more wait, and after 51 of them (about 5.1 s) the loop ends without a
            ' message.
            Dim cntWait As Integer = 0
            While True
                '指定のプログラムがアクティブになるのを待つ
                System.Threading.Thread.Sleep(100)
                iRtn = ReadPgHandle(strPgId, MSG)

                Select Case iRtn
                    Case 0
                        Exit While
                    Case 15
                        cntWait += 1
                        If cntWait > 50 Then
                            Exit While
                        End If
                    Case Else
                        ' ReadPgHandle has already shown its own warning, so MSG is cleared here
                        ' to keep Finally from showing a second one.
                        MSG = ""
                        Exit Sub
                End Select
            End While

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            MSG = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString() + vbCrLf + sf.GetMethod.Name

        Finally
            '終了処理
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If MSG <> "" Then MessageBox.Show(MSG, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' 起動PGテーブルから指定のPGのハンドルを取得する
    ''' </summary>
    ''' <param name="PI_PgId">入力パラメータ：PGID</param>
    ''' <param name="PO_ErrMsg">出力パラメータ エラーMSG</param>
    ''' <returns>0 = 正常終了 0以外=ERROR</returns>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        Dim objDS As System.Data.DataSet = Nothing
        ' This default is the return value for every early exit that comes before a later
        ' assignment, including the exception path.
        ReadPgHandle = -255
        Try
            PO_ErrMsg = ""
            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""
            ' The ID is trimmed first, so an ID made only of spaces also counts as missing.
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Function
            End If
            Dim strSQL As String = ""
            ' Selects the rows of C14_ACTIVE_PG that have a nonzero HWND for this program, this
            ' terminal and this company. Single quotes are doubled so each value stays inside its
            ' SQL literal.
            strSQL += "SELECT HWND FROM C14_ACTIVE_PG "
            strSQL += " WHERE"
            strSQL += "   HWND <> 0 AND "
            strSQL += "   PG_ID = '" + Replace(PI_PgId, "'", "''") + "' AND "
            strSQL += "   TANID = '" + Replace(gstrTanmatu, "'", "''") + "' AND "
            strSQL += "   KAISYA_CD = '" + Replace(gstrKaiCd, "'", "''") + "' "

            objDS = New System.Data.DataSet
            Dim iRtn As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(strSQL, objDS, "")
            ' A negative status is a read failure. Com01Err.Inv maps to 15, which the caller's
            ' polling loop treats as "not registered yet, retry". Any other status counts as
            ' found.
            If iRtn < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Function
            End If
            If iRtn = Com01Def.Com01Err.Inv Then
                ReadPgHandle = 15
                Exit Function
            End If
            ' The result depends on the query status alone, and nothing is read from objDS here.
            ReadPgHandle = 0
            Exit Function
        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString() + vbCrLf + sf.GetMethod.Name
        Finally
            ' The warning is shown here, which is why the caller clears its own MSG for results
            ' other than 0 and 15.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Function

#Region "ボタンクリックイベントハンドラ"
    ''' <summary>
    ''' データ抽出ボタン押下時の処理
    ''' </summary>
    Protected Overloads Overrides Sub SubF5Syori()

    End Sub
    ''' <summary>
    ''' 明細確認ボタン押下時の処理
    ''' </summary>
    Protected Overloads Overrides Sub SubF6Syori()

    End Sub
    ''' <summary>
    ''' 再表示ボタン押下時の処理
    ''' </summary>
    Protected Overloads Overrides Sub SubF8Syori()

    End Sub
    ''' <summary>
    ''' 実行条件復帰ボタン押下時の処理
    ''' </summary>
    Protected Overloads Overrides Sub SubF9Syori()

    End Sub
    ''' <summary>
    ''' 実行ボタン押下時の処理
    ''' </summary>
    Protected Overloads Overrides Sub SubF10Syori()
    End Sub
    ''' <summary>
    ''' エクセル出力ボタン押下時の処理
    ''' </summary>
    Protected Overloads Overrides Sub SubF11Syori()
        Dim MSG As String = ""
        Try
            ' An empty grid stops the export, and the Finally block shows the message.
            If Me.spdMain.ActiveSheet.RowCount = 0 Then
                MSG = "出力するデータがありません"
                Exit Sub
            End If
            ' The operation log uses the live radio button text and text boxes, while the printed
            ' header below is built from m_Joken. The two can differ if the controls were edited
            ' after the data was loaded.
            Select Case True
                Case radJyu.Checked
                    FK01_WriteOpeLog("エクセル", "基準伝票： " + radJyu.Text + ", 伝票No: " + txtDenNoFr.Text + " ～ " + txtDenNoTo.Text + ", 伝票日付: " + txtDenYmdFr.Text + " ～ " + txtDenYmdTo.Text)
                Case radUri.Checked
                    FK01_WriteOpeLog("エクセル", "基準伝票： " + radUri.Text + ", 伝票No: " + txtDenNoFr.Text + " ～ " + txtDenNoTo.Text + ", 伝票日付: " + txtDenYmdFr.Text + " ～ " + txtDenYmdTo.Text)
                Case radHtu.Checked
                    FK01_WriteOpeLog("エクセル", "基準伝票： " + radHtu.Text + ", 伝票No: " + txtDenNoFr.Text + " ～ " + txtDenNoTo.Text + ", 伝票日付: " + txtDenYmdFr.Text + " ～ " + txtDenYmdTo.Text)
                Case radSir.Checked
                    FK01_WriteOpeLog("エクセル", "基準伝票： " + radSir.Text + ", 伝票No: " + txtDenNoFr.Text + " ～ " + txtDenNoTo.Text + ", 伝票日付: " + txtDenYmdFr.Text + " ～ " + txtDenYmdTo.Text)
            End Select
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            '条件印刷用に変換

            m_prtJoken.Length = 0

            ' m_prtJoken was emptied just above. Each document type adds a number-range line and a
            ' date-range line, and a Tyohyo value not listed here leaves the header empty.
            Select Case m_Joken.Tyohyo
                Case TaisyoSyu.Jyu

                    m_prtJoken.AppendLine("受注No: " + m_Joken.DenNoFr + "～" + m_Joken.DenNoTo + " ")
                    m_prtJoken.AppendLine("受注日: " + Com06_DayFmt(m_Joken.DenYmdFr) + "～" + Com06_DayFmt(m_Joken.DenYmdTo) + " ")
                Case TaisyoSyu.Htu
                    m_prtJoken.AppendLine("発注No: " + m_Joken.DenNoFr + "～" + m_Joken.DenNoTo + " ")
                    m_prtJoken.AppendLine("発注日: " + Com06_DayFmt(m_Joken.DenYmdFr) + "～" + Com06_DayFmt(m_Joken.DenYmdTo) + " ")
                Case TaisyoSyu.Uri
                    m_prtJoken.AppendLine("売上No: " + m_Joken.DenNoFr + "～" + m_Joken.DenNoTo + " ")
                    m_prtJoken.AppendLine("売上日: " + Com06_DayFmt(m_Joken.DenYmdFr) + "～" + Com06_DayFmt(m_Joken.DenYmdTo) + " ")
                Case TaisyoSyu.Sir
                    m_prtJoken.AppendLine("仕入No: " + m_Joken.DenNoFr + "～" + m_Joken.DenNoTo + " ")
                    m_prtJoken.AppendLine("仕入日: " + Com06_DayFmt(m_Joken.DenYmdFr) + "～" + Com06_DayFmt(m_Joken.DenYmdTo) + " ")
            End Select

            ' Com08.SetExceDirectOut exports spdMain under the sheet name with the header text.
            ' Any error text it returns in MSG is shown by the Finally block.
            Com08.SetExceDirectOut(Me, C_XLS_SHEET_NM_MEI, spdMain, m_prtJoken, MSG)
            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            MSG = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString() + vbCrLf + sf.GetMethod.Name

        Finally
            ' m_frmSyori is closed inside its own Try, so a failure while closing it cannot keep
            ' the form from being re-enabled below.
            Try
                If m_frmSyori IsNot Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            '終了処理
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If MSG <> "" Then MessageBox.Show(MSG, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

#End Region
    ''' <summary>
    ''' 伝票日付From移動時イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txtDenYmdFr_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDenYmdFr.Validated
        Dim ObjFr As Ctl_GcColorDate = txtDenYmdFr
        Dim ObjTo As Ctl_GcColorDate = txtDenYmdTo

        ' The dates are compared as trimmed strings, and a To value that sorts before From is
        ' overwritten with From. For example, an empty To sorts before any non-empty From, so it
        ' gets filled with the From value.
        If Trim(ObjTo.Text) < Trim(ObjFr.Text) Then ObjTo.Text = ObjFr.Text
    End Sub

End Class
