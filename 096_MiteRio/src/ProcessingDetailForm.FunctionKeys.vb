' Runs the function keys and grid events of a processing-detail listing form. SubChangeMode sets
' the usable state of F5–F11 for each screen mode. After a grid sort, record groups are
' recoloured. Double-clicking a row starts the separate processing-input program and polls until
' it registers. F9 exports through a spreadsheet macro, F10 prints or previews, and F11 sends the
' grid straight to a spreadsheet. The handlers collect error text in a local message, leave early
' on failure and show that message once from a Finally block. The output paths share m_curJoken
' (current conditions), m_prtJoken (the condition caption) and m_frmSyori (the progress dialog).
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports AdvanceSoftware.VBReport10
Imports System.Text
Imports System.Threading

Imports GrapeCity.Win.Editors


Partial Public Class ProcessingDetailForm
    Inherits FRM_COM01_001

#Region "モード変更"

    ''' <summary>
    ''' Each mode sets panel visibility, the F5–F11 states and the focused control. InitErr hides
    ''' pnl1 and disables all seven keys. Init shows pnl1, enables only F9 and focuses cboJoken.
    ''' Hyoji enables F9, F10 and F11 and shows spdMain.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim msg As String = ""

        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False
                    '-- ファンクションキー状態 --
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    pnl1.Visible = True
                    '-- ファンクションキー状態 --
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = cboJoken

                Case MyMode.Hyoji
                    '-- ファンクションキー状態 --
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    spdMain.Visible = True

                    Me.ActiveControl = spdMain

                ' An unrecognised mode changes no controls and only builds a warning text. It is
                ' not an exception, so m_mode is still set below.
                Case Else
                    msg = "入力パラメータが不正です。" & _
                                vbCrLf & "PI_Mode = " & PI_Mode & _
                                "  SubChangeModeプロシージャ"
            End Select

            ' Assigned after the Select, so an invalid mode is stored too. Only an exception
            ' thrown inside the Select skips this.
            m_mode = PI_Mode

        Catch ex As Exception
            ' Frame 0 of a StackTrace built inside this method is the method itself, so the
            ' message names this class and procedure.
            Dim objStackTrace As New StackTrace(0)

            msg = ex.Message & vbCrLf & vbCrLf & _
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                objStackTrace.GetFrame(0).GetMethod.Name

        Finally
            ' Showing the dialog in Finally means an invalid-mode text and an exception text both
            ' reach the user through the same single warning.
            If msg <> "" Then
                MessageBox.Show(msg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region

#Region "SpreadイベントActiveCell変更"
    ''' <summary>
    ''' Re-applies alternating white and light-blue banding after a sort. A row whose column 0 is
    ''' empty counts as a title row and is skipped. Any other row paints columns 1 onward of itself
    ''' and the next LineCount−1 rows. The colour flips against column 1 of the row above, and
    ''' restarts at white at the top or after a title row. Example with LineCount 1, rows 0–2 keyed,
    ''' row 3 a title and row 4 keyed: white, blue, white, skipped, white.
    ''' </summary>
    Private Sub spdMain_AutoSortedColumn(sender As Object, e As FarPoint.Win.Spread.AutoSortedColumnEventArgs) Handles spdMain.AutoSortedColumn
        For i As Integer = 0 To _detailSheet.RowCount - 1
            If _detailSheet.Cells(i, 0).Text = "" Then
                Continue For
            End If

            If i = 0 Then
                ' Column 0 holds the key and is never painted. Only columns 1 to the last column
                ' take the band colour.
                _detailSheet.Cells(i, 1, i + m_curJoken.LineCount - 1, _detailSheet.ColumnCount - 1).BackColor = Color.White

            ElseIf _detailSheet.Cells(i - 1, 0).Text = "" Then
                ''前の行がタイトル行なら、塗色する
                _detailSheet.Cells(i, 1, i + m_curJoken.LineCount - 1, _detailSheet.ColumnCount - 1).BackColor = Color.White

            Else
                ''前の行の伝票行の色を調べる
                ''色が変わっていれば、この行を塗色する
                If _detailSheet.Cells(i - 1, 1).BackColor = gcolorLightBlue Then
                    ' The row above is light blue, so this group becomes white. Otherwise the
                    ' branch below paints it light blue, which gives the alternation.
                    _detailSheet.Cells(i, 1, i + m_curJoken.LineCount - 1, _detailSheet.ColumnCount - 1).BackColor = Color.White
                Else
                    _detailSheet.Cells(i, 1, i + m_curJoken.LineCount - 1, _detailSheet.ColumnCount - 1).BackColor = gcolorLightBlue
                End If
            End If
        Next
    End Sub
#End Region

#Region "Spreadイベント Double click"

    ''' ----------------------------------------------------
    ''' <summary>
    ''' クリックされた行の「即時修正」ボタンをクリックする
    ''' </summary>
    ''' ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------
    Private Sub spdMain_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spdMain.CellDoubleClick
        Dim msg As String = ""
        Dim ret As Integer

        Try

            ' Sheet index 1 is the redisplay page, and double-clicks there are ignored.
            If (spdMain.ActiveSheetIndex = 1) Then ''再表示頁なら
                Exit Sub
            End If

            ''加工入力の起動権限があること
            If Not (FK01_Kengen_CanEdit(m_nKyokaKbn_MacInp) Or _
                    FK01_Kengen_CanSyokai(m_nKyokaKbn_MacInp)) Then
                Exit Sub
            End If


            ' The row key is the trimmed text of column 0 in the clicked row. It becomes the last
            ' launch parameter, and an empty value marks a title row.
            Dim key As String
            key = Trim(spdMain.ActiveSheet.Cells(e.Row, 0).Text)

            If key = "" Then    ''タイトル行なら
                Exit Sub
            End If

            ' The form is disabled with a wait cursor from here. The Finally block restores both
            ' on every exit path, including the early Exit Subs below.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor


            Dim strMsg As String, nPgHnd As IntPtr
            Dim errMsg As String = ""

            Dim strValue As String  ''起動パラメータ
            ' The launch arguments are separated by spaces: company code, input person, terminal,
            ' terminal name, the literal 0, the literal 即時修正 and the row key.
            strValue = gstrKaiCd + " " + gstrInpMan + " " + gstrTanmatu + " " + gstrTanmatuName _
                        + " 0 即時修正 " & key

            ' A negative result stops silently here, apart from any text the call left in msg. A
            ' result of 15 means the input screen is already displayed, and the user is told to
            ' close it first.
            ret = FK01_FncCheckHyojiPG(C_MACINP_PGID, nPgHnd, msg) '' 加工入力PG
            If ret < 0 Then
                Exit Sub
            End If
            If ret = 15 Then
                strMsg = "加工入力画面は表示中です。先に加工入力画面を閉じてください"
                MessageBox.Show(strMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim PGIDAtEntry As String = ""
            Dim strPgNm As String = ""

            ' Registers the launch for this program ID. A positive result means the program runs
            ' on another terminal, named by strPgNm. A negative result keeps whatever text the
            ' callee put in msg.
            ret = FK01_FncEntry_PGID(C_MACINP_PGID, PGIDAtEntry, strPgNm, msg, False) ''加工入力
            If ret <> 0 Then
                If ret > 0 Then
                    msg = "他の端末で 『" + strPgNm + "』 が起動されているため、" + vbCrLf + _
                        "この端末で 『加工入力』 を起動することはできません。"
                End If
                Exit Sub
            End If

            ''' 起動

            Dim proc As Process = Process.Start(m_exePath_MacInp, strValue)
            ' A launch that returns no Process object counts as a failure, and the earlier msg
            ' text is appended below the failure line.
            If proc Is Nothing Then
                msg = "プログラムの起動に失敗しました。" + vbCrLf + msg
                Exit Sub
            End If
            ' Disposing releases only this Process object. The started program keeps running.
            proc.Dispose()

            '待ち
            Dim loopCnt As Integer = 0
            Dim prg_id As String
            prg_id = C_MACINP_PGID
            ' Polls every 100 ms until the launched program's window handle shows up in the
            ' active-program table. Result 15 counts a miss, and after 51 misses (loopCnt > 50,
            ' about five seconds) the loop gives up without a message. Result 0 means it was
            ' found.
            Do
                Thread.Sleep(100)
                ret = ReadPgHandle((prg_id), msg)

                Select Case ret
                    Case 15 '' 起動していない

                        loopCnt += 1
                        If loopCnt > 50 Then    ''５秒たった
                            Exit Do

                        End If

                    Case 0 '' 見つかった
                        Exit Do

                    ' ReadPgHandle has already shown its own dialog for other results, so msg is
                    ' cleared to avoid a second dialog from Finally.
                    Case Else
                        msg = ""    ''ReadPgHandle側で表示済み
                        Exit Do
                End Select
            Loop

        Catch ex As Exception
            Dim objStackTrace As New StackTrace(0)

            msg = ex.Message & vbCrLf & vbCrLf & _
                        objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStackTrace.GetFrame(0).GetMethod.Name

        Finally
            Me.Enabled = True                                       'コントロールを使用可能にする
            Me.Cursor = System.Windows.Forms.Cursors.Default

            If msg <> "" Then
                MessageBox.Show(msg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Looks in C14_ACTIVE_PG for a row with a nonzero HWND that matches the program ID, this
    ''' terminal and this company. Returns 0 when such a row exists and 15 when ExecuteAdapter
    ''' reports Inv. Returns -255 for a blank ID, a read failure or an exception, and shows its own
    ''' warning dialog in those cases.
    ''' </summary>
    Private Function ReadPgHandle( _
            ByVal PI_PgId As String, _
            ByRef PO_ErrMsg As String _
        ) As Integer

        ' The default of -255 makes every early Exit Function report failure.
        ReadPgHandle = -255

        Dim ds As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            PI_PgId = Trim(PI_PgId)

            '-----------
            '引数チェック
            '-----------
            PO_ErrMsg = ""
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Function
            End If

            Dim strSQL As String
            strSQL = ""
            strSQL += "SELECT HWND FROM C14_ACTIVE_PG "
            strSQL += " WHERE"
            strSQL += "   HWND <> 0 AND "
            ' Doubling single quotes lets each value sit inside a quoted SQL string literal.
            strSQL += "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL += "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL += "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ds = New DataSet

            '-----------
            'データ取得
            '-----------
            Dim ret As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(strSQL, ds, "")
            ' A negative Com01Err is treated as a failed table read.
            If ret < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Function
            End If

            ' Inv is taken as no matching row. The caller's polling loop reads 15 as not started
            ' yet.
            If ret = Com01Def.Com01Err.Inv Then
                ReadPgHandle = 15
                Exit Function
            End If

            ReadPgHandle = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    objStackTrace.GetFrame(0).GetMethod.Name
        Finally
            ' The error is shown here, inside the function, and this is why the caller clears its
            ' own msg for these results.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Function

#End Region

#Region "照会処理 処理群(なし）"
    ''------------------------------------------------------
    ''' <summary>
    ''' Ｆ5ボタン押下処理
    ''' </summary>
    '''<remarks>
    ''' Ｆ5ボタン押下時の処理を記述します。
    '''</remarks>
    ''------------------------------------------------------
    Protected Overrides Sub SubF5Syori()
        ' 空の処理

    End Sub

    ''------------------------------------------------------
    ''' <summary>
    ''' Ｆ6ボタン押下処理
    ''' </summary>
    '''<remarks>
    ''' Ｆ6ボタン押下時の処理を記述します。
    '''</remarks>
    ''------------------------------------------------------
    Protected Overrides Sub SubF6Syori()
        ' 空の処理

    End Sub

    ''------------------------------------------------------
    ''' <summary>
    ''' Ｆ8ボタン押下処理
    ''' </summary>
    '''<remarks>
    ''' Ｆ8ボタン押下時の処理を記述します。
    '''</remarks>
    ''------------------------------------------------------
    Protected Overrides Sub SubF8Syori()
        ' 空の処理

    End Sub

#End Region

#Region "照会処理 処理群(Ｆ9 読込)"

    ''------------------------------------------------------------------
    ''' <summary>
    ''' Ｆ9ボタン押下処理
    ''' </summary>
    '''<remarks>
    ''' Ｆ9ボタン押下時の処理を記述します。
    '''</remarks>
    ''------------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()
        ' Order of steps: validate input, set the export column definitions, then confirm in the
        ' FRM_FK12_001 dialog while F9 is marked in use. After that, open a two-stage progress
        ' dialog, capture the conditions, log, fetch rows, and write a format text file and a data
        ' text file. The last step runs the workbook macro with both file paths.
        Dim msg As String = ""
        Dim ret As Integer
        Dim ds As DataSet = Nothing
        Dim frmProg As FRM_FK12_001 = Nothing

        Try
            ''入力チェック
            ret = FncErrCheck()
            ' Validation failures stop here without adding text to msg.
            If ret < 0 Then
                Exit Sub
            End If

            SubSetExportCol_Edit()          ''エクスポート列定義（編集データ用）をセット
            SubSetExportCol_Pivt()          ''エクスポート列定義（ピボット用）をセット

            frmProg = New FRM_FK12_001("LZ65", "加工明細表")
            ''Excel エクスポート
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
            ' On any result other than OK, frmProg is still set, so Finally disposes it and also
            ' resets F9.
            If frmProg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            frmProg.Dispose()
            frmProg = Nothing
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)


            ''＜エクスポート処理＞

            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ' Done before the log entry and before m_curJoken is passed to GetExportData.
            SetJokenFromCtrl()      ''抽出した条件をセット

            FK01_WriteOpeLog("出力", "伝票日付: " + txtDenYmdFr.Text + " ～ " + txtDenYmdTo.Text _
                            + ", 加工先コード: " + txtSirskCd.Text)

            ds = New DataSet

            '明細部のデータを抽出
            ret = GetExportData(m_curJoken, ds, msg)
            If ret < 0 Then
                Exit Sub
            End If
            ' Result 15 and an empty first table get separate messages.
            If ret = 15 Then
                msg = "出力するデータがありません"
                Exit Sub
            End If
            If ds.Tables.Item(0).Rows.Count = 0 Then
                msg = "出力データは０件でした。"
                Exit Sub
            End If
            ''読み込み件数を表示
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                msg = "処理を中止しました。"
                Exit Sub
            End If

            ' The format file is written before the data file, and either failure stops the export
            ' with the callee's message.
            ret = FncMakeExportTxt_Fmt(msg)
            If ret < 0 Then
                Exit Sub
            End If
            ret = FncMakeExportTxt_Data(ds, msg)
            If ret < 0 Then
                Exit Sub
            End If

            ' The data set and progress dialog are released before the macro runs, so the Finally
            ' cleanup finds them already cleared.
            ds.Dispose()
            ds = Nothing
            m_frmSyori.Close()
            m_frmSyori = Nothing

            Dim expFmtTxtNm As String = gstrMyTmpDirNm + C_EXP_FMT_FILE_NM
            Dim expDataTxtNm As String = gstrMyTmpDirNm + C_EXP_DATA_FILE_NM
            Dim args() As String = New String() {expFmtTxtNm, expDataTxtNm}

            ' Both temp-file paths go to the macro as arguments. Any text the run leaves in msg is
            ' shown by Finally.
            ret = COM08_RunMacro(gstrXlsDirNm, "\FkHb_ListFmtMeisai.xlsm", _
                                 "gSubMeisai_Exoprt", gstrFK12_ExportFileNm, msg, args)

        Catch ex As Exception
            Dim objStackTrace As New StackTrace(0)

            msg = ex.Message & vbCrLf & vbCrLf & _
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                objStackTrace.GetFrame(0).GetMethod.Name

        Finally
            ' F9 returns to usable on every exit, including cancel of the confirm dialog.
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)

            ' Each cleanup has its own Try, so a failure in one still lets the others and the
            ' message dialog run.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try

            Try
                If m_frmSyori IsNot Nothing Then        ''プログレスバーダイアログが開いていれば閉じる
                    ' The list form is brought to the front before the progress dialog closes.
                    FK01_FncToTopGamen(Me.Handle, "")          ''一覧表示画面をアクティブにする
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Try
                If frmProg IsNot Nothing Then       ''Ｆ９子画面が生きていれば閉じる(通常はもう閉じている）
                    frmProg.Close()
                    frmProg.Dispose()
                    frmProg = Nothing
                End If
            Catch ex As Exception
            End Try

            If msg <> "" Then
                MessageBox.Show(msg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "Ｆ１０印刷処理"
    ''------------------------------------------------------------------
    ''' <summary>
    ''' Ｆ10印刷処理　(プレビュー画面へ)
    ''' </summary>
    '''<remarks>
    ''' </remarks>
    ''------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()
        Dim msg As String = ""
        Dim ret As Integer

        Try
            ' With an empty active sheet there is nothing to print, so the handler stops at once.
            If spdMain.ActiveSheet.RowCount = 0 Then
                msg = "印刷するデータがありません"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim prtName As String = ""
            Dim useDefault As Boolean = False
            Dim defPrtName As String = ""
            ''たまにデフォルトプリンタが取得できないらしいので、前回使ったプリンタ名をiniに保存する
            ''次回その名前のプリンタがあればセットするようにする
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", prtName)

            Dim prtInfo As String
            prtInfo = ""
            prtInfo = Com02_CheckWanPrinter(prtName, defPrtName, useDefault)
            ' With no usable printer, defPrtName becomes the printer info. Printing aborts only when
            ' preview is off and that is also empty; preview continues with empty printer info.
            If prtInfo = "" Then
                prtInfo = defPrtName
                If chkPreview.Checked = False And prtInfo = "" Then
                    Dim msg2 As String = "使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください"
                    MessageBox.Show(msg2, "加工明細表", MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If

            ' The chosen printer becomes the default while the report is built and printed.
            ' Finally sets it back to gstrDefaultPrinterNm on every exit, including the no-printer
            ' return above.
            FK01_SetDefaultPrinter(prtInfo)
            ' False selects the non-spreadsheet path in PrintCommon.
            ret = PrintCommon(False, msg)

            If ret < 0 Then
                Exit Sub
            End If

            FK01_WriteOpeLog("印刷", cboJoken.Text + ", 伝票日付: " + txtDenYmdFr.Text + " ～ " + txtDenYmdTo.Text)

            ' The preview receives a title, a base path under the temp directory and the printer
            ' info. Its document is the 加工明細表 report from XlsxReport1.
            Dim frm As FRM_COM01_Preview = New FRM_COM01_Preview("加工明細表", gstrMyTmpDirNm + "\加工明細表", prtInfo)
            frm.SetDocument(XlsxReport1.GetDocument("加工明細表"))

            ' chkPreview chooses between showing the preview dialog and printing directly without
            ' showing it.
            If chkPreview.Checked = True Then
                frm.ShowDialog(Me)
            Else
                frm.PrintDirect()
            End If
            frm.Dispose()
            frm = Nothing

        Catch ex As Exception
            Dim objStackTrace As New StackTrace(0)

            msg = ex.Message & vbCrLf & vbCrLf & _
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                objStackTrace.GetFrame(0).GetMethod.Name

        Finally

            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            Try
                If m_frmSyori IsNot Nothing Then        ''プログレスバーダイアログが開いていれば閉じる
                    FK01_FncToTopGamen(Me.Handle, "")          ''一覧表示画面をアクティブにする
                    m_frmSyori.Close()
                    m_frmSyori = Nothing

                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If msg <> "" Then
                MessageBox.Show(msg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#End Region

#Region "Ｆ１１エクスポート"
    ''------------------------------------------------------
    ''' <summary>
    ''' Ｆ11ボタン押下処理（エクセル出力)
    ''' </summary>
    '''<remarks>
    ''' Ｆ11ボタン押下時の処理を記述します。
    '''</remarks>
    ''------------------------------------------------------
    Protected Overrides Sub SubF11Syori()

        ' Builds a two-line caption in m_prtJoken, one line for the date range and one for the
        ' sort order. It then passes the caption, the condition name and the grid to
        ' SetExceDirectOut.
        Dim msg As String = ""

        Try
            If spdMain.ActiveSheet.RowCount = 0 Then
                msg = "出力するデータがありません"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            FK01_WriteOpeLog("エクセル", cboJoken.Text + ", 伝票日付: " + txtDenYmdFr.Text + " ～ " + txtDenYmdTo.Text)

            ' Clears the shared caption builder, which also holds PrintCommon's caption.
            m_prtJoken.Length = 0
            ' 伝票日付の印刷項目を設定(YYYY/MM/DD～YYYY/MM/DD)

            m_prtJoken.AppendLine("伝票日付: " + Com06_DayFmt(m_curJoken.DenYmdFr) _
                                        + "～" + Com06_DayFmt(m_curJoken.DenYmdTo) + " ")

            ' 帳票出力上の並び順

            Dim jun As String = ""
            ' Non-blank keys are joined with 、 and then 順 is added. Example: Key(1)=A, Key(2)=B
            ' and a blank Key(3) give "A、B順".
            If Trim(m_curJoken.Key(1)) <> "" Then

                jun = m_curJoken.Key(1)

            End If

            If Trim(m_curJoken.Key(2)) <> "" Then

                jun = jun + "、" + m_curJoken.Key(2)

            End If
            If Trim(m_curJoken.Key(3)) <> "" Then

                jun = jun + "、" + m_curJoken.Key(3)

            End If

            m_prtJoken.AppendLine(jun + "順")

            ' 一覧をExcelへ直接出力します。

            SetExceDirectOut(Me, m_curJoken.JokenNm, spdMain, m_prtJoken, msg)

        Catch ex As Exception
            Dim objStackTrace As New StackTrace(0)

            msg = ex.Message & vbCrLf & vbCrLf & _
                objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                objStackTrace.GetFrame(0).GetMethod.Name

        Finally

            Try
                If m_frmSyori IsNot Nothing Then        ''プログレスバーダイアログが開いていれば閉じる
                    FK01_FncToTopGamen(Me.Handle, "")          ''一覧表示画面をアクティブにする
                    m_frmSyori.Close()
                    m_frmSyori = Nothing

                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If msg <> "" Then
                MessageBox.Show(msg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

#End Region

#Region "印刷処理 共通"
    ''------------------------------------------------------
    ''' <summary>
    ''' EXCEL,PDF共通処理
    ''' </summary>
    '''<remarks>
    ''' </remarks>
    ''------------------------------------------------------
    Protected Function PrintCommon( _
            ByVal PI_ForExcel As Boolean, _
            ByRef PO_ErrMsg As String _
        ) As Integer

        ' Returns 0 on success and -255 otherwise. Checks that the design template exists, then
        ' builds a one-line caption: date range, update-date range, and each sort key followed by
        ' 順. It opens a one-stage progress dialog and prints through PrintDataGokei for the gokei
        ' subtotal type, or PrintDataHyo otherwise. There is no Finally, so on failure the dialog
        ' stays open for the caller's cleanup.
        PrintCommon = -255

        Try

            PO_ErrMsg = ""

            ' ﾃﾞｻﾞｲﾝﾌｧｲﾙの存在を確認します。

            If Com05_CheckFileExist(gstrXlsDirNm + "\" + m_ExcelTemplateNm, False) <> 0 Then
                ' The message includes the full template path that was checked.
                PO_ErrMsg = "デザインファイルがありません" + vbCrLf + _
                            "(" + gstrXlsDirNm + "\" + m_ExcelTemplateNm + ")"
                Exit Function
            End If

            ' Clears the shared caption builder before appending.
            m_prtJoken.Length = 0
            ' 伝票日付の印刷項目を設定(YYYY/MM/DD～YYYY/MM/DD)

            If Trim(m_curJoken.DenYmdFr) <> "" Or Trim(m_curJoken.DenYmdTo) <> "" Then
                m_prtJoken.Append("伝票日付: " + Com06_DayFmt(m_curJoken.DenYmdFr) _
                            + "～" + Com06_DayFmt(m_curJoken.DenYmdTo) + " ")
            End If

            ' 更新日
            If Trim(m_curJoken.ChgYmdFr) <> "" Or Trim(m_curJoken.ChgYmdTo) <> "" Then
                m_prtJoken.Append("更新日: " + Com06_DayFmt(m_curJoken.ChgYmdFr) _
                           + "～" + Com06_DayFmt(m_curJoken.ChgYmdTo) + " ")

            End If

            ' 帳票出力上の並び順

            If Trim(m_curJoken.Key(1)) <> "" Then

                m_prtJoken.Append(m_curJoken.Key(1) & "順 ")

            End If

            If Trim(m_curJoken.Key(2)) <> "" Then

                m_prtJoken.Append(m_curJoken.Key(2) & "順 ")

            End If
            If Trim(m_curJoken.Key(3)) <> "" Then

                m_prtJoken.Append(m_curJoken.Key(3) & "順 ")

            End If

            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})

            m_frmSyori.SetBarValue(1, 0, 0)

            ' 一覧を印刷します。

            Select Case m_curJoken.SyukeiGokei
                Case SubtotalType.gokei
                    ' A negative result from either print routine leaves -255 and an empty
                    ' PO_ErrMsg, and the progress dialog stays open.
                    If PrintDataGokei() < 0 Then Exit Function
                Case Else
                    If PrintDataHyo(PI_ForExcel) < 0 Then Exit Function
            End Select

            FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)          ''一覧表示画面をアクティブにする
            m_frmSyori.Close()
            m_frmSyori = Nothing

            ' Success is set only after the progress dialog has been closed and cleared.
            PrintCommon = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStackTrace.GetFrame(0).GetMethod.Name
        End Try
    End Function

#End Region

End Class
