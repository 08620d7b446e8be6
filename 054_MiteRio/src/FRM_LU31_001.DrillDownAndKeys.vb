' Handles the ledger form's drill-down from a pair of grid rows into one of two entry programs,
' identified by C_URIINP_PGID and C_NYKINP_PGID. It also handles the function keys for printing
' and spreadsheet output. A double-click checks permissions and whether the target is already on
' screen, then calls FK01_FncEntry_PGID. It then starts the program as a separate process with the
' session values and the selected ID on its command line, and polls ReadPgHandle until a window
' row for it appears. Printing runs SubF10Syori → PrintCommon → PrintData, with PrintCommon
' filling the shared m_prtJoken text and the m_Design_* layout fields first. PrintCommon opens the
' progress form m_frmSyori, and the F10 and F11 handlers close it in Finally if it is still set.
Option Explicit On

Imports System.Threading
Imports System.Text
Imports Common
Imports Common.FKCommon

Partial Public Class FRM_LU31_001
    Inherits MiteRio.FRM_COM01_001

    '/// デザイン用出力開始行番号

    ' デザイン出力行数

    ' デザイン出力列数

    '/// １ページの行数

    '/// シート名


    Private Sub spdMain_CellDoubleClick(ByVal sender As System.Object, _
                                        ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick

        ' Every exit path, including the early Exit Sub ones, passes through Finally, which
        ' re-enables the form, restores the cursor and shows ErrMsg when it is not empty.
        Dim RtnCode As Integer
        Dim WinHnd As IntPtr
        Dim ErrMsg As String

        Dim intULRow As Integer
        Dim intNRow As Integer

        ErrMsg = ""

        Try
            ' Grid rows come in pairs: an even upper row and the odd row below it. Clicking row 3
            ' gives intULRow 2 and intNRow 3, and clicking row 4 gives 4 and 5, so either row of a
            ' pair opens the same entry.
            If e.Row Mod 2 <> 0 Then
                intULRow = e.Row - 1
                intNRow = e.Row
            Else
                intULRow = e.Row
                intNRow = e.Row + 1
            End If

            '/// 売上、入金以外可能性はないと思われるが、念のため。。。
            If spdMain.ActiveSheet.Cells(intULRow, 16).Text = "5" Then
                ' Kind "5" in column 16 of the upper row needs edit or view permission for
                ' m_nKyokaKbn_UriInp, and kind "6" the same for m_nKyokaKbn_NykInp. Lacking both
                ' ends the handler with no message.
                If (FK01_Kengen_CanEdit(m_nKyokaKbn_UriInp) = False And _
                    FK01_Kengen_CanSyokai(m_nKyokaKbn_UriInp) = False) Then
                    Exit Sub
                End If

            ElseIf spdMain.ActiveSheet.Cells(intULRow, 16).Text = "6" Then
                If (FK01_Kengen_CanEdit(m_nKyokaKbn_NykInp) = False And _
                    FK01_Kengen_CanSyokai(m_nKyokaKbn_NykInp) = False) Then
                    Exit Sub
                End If

            Else
                ' Any kind other than "5" or "6" leaves without opening anything.
                Exit Sub
            End If

            ' Column 16 of the lower row carries the ID passed as the last command-line argument;
            ' empty or "0" means the pair has nothing to open.
            Dim strFncID As String = spdMain.ActiveSheet.Cells(intNRow, 16).Text

            If strFncID = "" Or strFncID = "0" Then Exit Sub

            ' Disabled before the launch so a second double-click or key cannot start another
            ' launch while this one waits; Finally restores it.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim strCmdArgs As String
            Dim strParam0 As String
            Dim strParam1 As String

            ' Arguments are joined by single spaces in a fixed order: company, operator, terminal,
            ' terminal name, the literal 0, the 即時修正 word, then the ID, so their positions matter.
            strCmdArgs = gstrKaiCd & " " & _
                         gstrInpMan & " " & _
                         gstrTanmatu & " " & _
                         gstrTanmatuName & " " & _
                         "0 " & _
                         "即時修正 " & _
                         strFncID

            If spdMain.ActiveSheet.Cells(intULRow, 16).Text = "5" Then
                Dim intWinRtn As Integer

                '/// 既に売上入力が起動しているかチェック
                intWinRtn = FK01_FncCheckHyojiPG(C_URIINP_PGID, _
                                                 WinHnd, _
                                                 ErrMsg)

                ' A negative result ends quietly. C_DSN_COLS_KESINASI is treated as the program
                ' already being on screen and gets a warning. Any other value goes on to the
                ' launch.
                If intWinRtn < 0 Then
                    Exit Sub

                ElseIf intWinRtn = C_DSN_COLS_KESINASI Then

                    MessageBox.Show("売上入力画面は表示中です。先に閉じてください", _
                                    "得意先元帳", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Exclamation)

                    Exit Sub
                Else
                    '/// 売上入力が起動していなければ起動
                    strParam0 = ""
                    strParam1 = ""

                    intWinRtn = FK01_FncEntry_PGID(C_URIINP_PGID, _
                                                    strParam0, _
                                                    strParam1, _
                                                    ErrMsg, _
                                                    False)

                    ' A non-zero result of either sign stops here. When it is positive, strParam1
                    ' is quoted in a message naming what blocks the launch, which Finally then
                    ' shows.
                    If intWinRtn <> 0 Then
                        If intWinRtn > 0 Then
                            ErrMsg = "他の端末で 『" & _
                                     strParam1 & _
                                     "』 が起動されているため、" & vbCrLf & _
                                     "この端末で 『売上入力』 を起動することはできません。"
                        End If

                        Exit Sub
                    End If

                    '/// 売上入力起動
                    If Process.Start(m_exePath_UriInp, strCmdArgs) Is Nothing Then
                        ErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & _
                                 ErrMsg

                        Exit Sub
                    End If

                    Dim i As Integer = 0

                    ' Waits for the launched program by asking ReadPgHandle again every 100 ms. 0
                    ' ends the wait, and C_DSN_COLS_KESINASI counts a retry. After the 51st retry
                    ' the wait ends without error, roughly 5 seconds. Any other result leaves the
                    ' handler.
                    Do
                        Thread.Sleep(100)

                        RtnCode = ReadPgHandle(C_URIINP_PGID, ErrMsg)

                        If RtnCode = 0 Then
                            Exit Do
                        ElseIf RtnCode = C_DSN_COLS_KESINASI Then
                            i = i + 1
                            If i > 50 Then
                                Exit Do
                            End If
                        Else
                            Exit Sub
                        End If
                    Loop
                End If

                '/// 入金入力起動
            Else
                ' Same sequence as the upper branch, using C_NYKINP_PGID, m_exePath_NykInp and the
                ' other screen name; keep both branches in step when changing either.
                Dim intWinRtn As Integer

                '/// 既に入金入力が起動しているかチェック
                intWinRtn = FK01_FncCheckHyojiPG(C_NYKINP_PGID, _
                                                 WinHnd, _
                                                 ErrMsg)

                If intWinRtn < 0 Then
                    Exit Sub

                ElseIf intWinRtn = C_DSN_COLS_KESINASI Then

                    MessageBox.Show("入金入力画面は表示中です。先に閉じてください", _
                                    "得意先元帳", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Exclamation)

                    Exit Sub
                Else
                    '/// 入金入力が起動していなければ起動
                    strParam0 = ""
                    strParam1 = ""

                    intWinRtn = FK01_FncEntry_PGID(C_NYKINP_PGID, _
                                                    strParam0, _
                                                    strParam1, _
                                                    ErrMsg, _
                                                    False)

                    If intWinRtn <> 0 Then
                        If intWinRtn > 0 Then
                            ErrMsg = "他の端末で 『" & _
                                     strParam1 & _
                                     "』 が起動されているため、" & vbCrLf & _
                                     "この端末で 『入金入力』 を起動することはできません。"
                        End If

                        Exit Sub
                    End If

                    '/// 入金入力起動
                    If Process.Start(m_exePath_NykInp, strCmdArgs) Is Nothing Then
                        ErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & _
                                 ErrMsg

                        Exit Sub
                    End If

                    Dim i As Integer = 0

                    ' Same polling limit as above: 100 ms steps, giving up after 51 retries.
                    Do
                        Thread.Sleep(100)

                        RtnCode = ReadPgHandle(C_NYKINP_PGID, ErrMsg)

                        If RtnCode = 0 Then
                            Exit Do
                        ElseIf RtnCode = C_DSN_COLS_KESINASI Then
                            i = i + 1
                            If i > 50 Then
                                Exit Do
                            End If
                        Else
                            Exit Sub
                        End If
                    Loop
                End If
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with the form's type
            ' name and the handler's name.
            Dim objStackTrace As New StackTrace()
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                     objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                     objStackTrace.GetFrame(0).GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                "得意先元帳", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 or C_DSN_COLS_KESINASI depending on the ExecuteAdapter status, and -255 for a
    ''' blank ID, a read failure or an exception. Any error text is both shown in its own message
    ''' box and passed back through PO_ErrMsg.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255
        Dim RtnDs As DataSet = Nothing
        Dim SQLcmd As String                                        'SQL文字列格納
        Dim stcErrCode As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            ' Trimming first means an ID made only of spaces is rejected as missing.
            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""

            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            'HWNDを読込む
            SQLcmd = ""
            ' Looks up C14_ACTIVE_PG rows with a non-zero HWND for this program, this terminal
            ' (gstrTanmatu) and this company (gstrKaiCd). Each value is embedded with its single
            ' quotes doubled, so a quote inside it stays part of the literal.
            SQLcmd = SQLcmd & "SELECT HWND FROM C14_ACTIVE_PG "
            SQLcmd = SQLcmd & " WHERE"
            SQLcmd = SQLcmd & "   HWND <> 0 AND "
            SQLcmd = SQLcmd & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            SQLcmd = SQLcmd & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            SQLcmd = SQLcmd & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            RtnDs = New DataSet
            stcErrCode = gcnnMain.ExecuteAdapter(SQLcmd, RtnDs, "")

            ' The status code alone decides the result: negative is a read failure,
            ' Com01Def.Com01Err.Inv maps to C_DSN_COLS_KESINASI, and anything else maps to 0.
            If stcErrCode < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try

            ElseIf stcErrCode = Com01Def.Com01Err.Inv Then
                RtnCode = C_DSN_COLS_KESINASI
                Exit Try
            Else
                RtnCode = 0
                Exit Try
            End If

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        objStackTrace.GetFrame(0).GetMethod().Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, _
                "得意先元帳", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Exclamation)
            End If
        End Try
        Return RtnCode
    End Function


    ''' <summary>
    ''' Empty overrides with no MyBase call, so nothing of the base implementation runs for these
    ''' hooks on this form.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
    End Sub

    Protected Overrides Sub SubF6Syori()
    End Sub


    Protected Overrides Sub SubF8Syori()
    End Sub

    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    ''' Prints the ledger built by PrintCommon, either in the preview dialog or straight to the
    ''' printer, depending on chkPreview. The chosen printer is made the default only for the
    ''' duration; Finally resets it to gstrDefaultPrinterNm, even after the early Exit Sub below.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim ErrMsg As String

        ErrMsg = ""
        Dim wkPrinterName As String

        Dim chkWanPrt As String
        Dim WanPrint As Boolean

        WanPrint = False
        chkWanPrt = ""
        wkPrinterName = ""

        Try
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            Dim strWkPrinterName As String

            strWkPrinterName = ""

            ' Reads the printer last used by this form from the program's ini file, under the
            ' form's name and the ZenkaiPrinterName key.
            Call Com05_IniGet(gstrMyPgIniFullPath, _
                              Me.Name, "ZenkaiPrinterName", strWkPrinterName)

            wkPrinterName = ""

            wkPrinterName = Com02_CheckWanPrinter(strWkPrinterName, _
                                                  chkWanPrt, _
                                                  WanPrint)

            ' When the check yields no name, chkWanPrt is used instead. If that is empty too,
            ' printing stops unless preview is on; a preview still goes ahead with an empty
            ' printer name.
            If wkPrinterName = "" Then

                wkPrinterName = chkWanPrt


                If chkPreview.Checked = False And wkPrinterName = "" Then

                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & _
                                        "プリンタを設定してください", _
                                        "得意先元帳", _
                                        MessageBoxButtons.OK)

                    Exit Sub


                End If


            End If


            Call FK01_SetDefaultPrinter(wkPrinterName)

            ' A negative result leaves PrintCommon's message in ErrMsg for Finally to show. The
            ' operation log is written only after a successful build.
            If PrintCommon(False, ErrMsg) < 0 Then
                Exit Try
            End If

            'ログ出力
            FK01_WriteOpeLog("印刷", "期間: " & Me.txtKikanFr.Text & " ～ " & Me.txtKikanTo.Text & ", " & _
                                     "請求先コード: " & txtSeqskCdFr.Text & " ～ " & txtSeqskCdTo.Text)

            '＊＊＊ プレビュー表示する場合
            Dim Prev As FRM_COM01_Preview
            ' The preview form gets the title, a path under gstrMyTmpDirNm and the chosen printer;
            ' it is disposed once ShowDialog or PrintDirect returns.
            Prev = New FRM_COM01_Preview("得意先元帳", gstrMyTmpDirNm & "\得意先元帳", wkPrinterName)

            '< 共通ﾌﾟﾚﾋﾞｭｰフォームへの設定 >
            Prev.SetDocument(XlsxReport1.GetDocument("得意先元帳"))

            '＊＊＊ プレビューフォームを表示
            If chkPreview.Checked = True Then
                Prev.ShowDialog(Me)
            Else
                '＊＊＊ プレビューなしで印刷
                Prev.PrintDirect()
            End If
            Call Prev.Dispose()
            Prev = Nothing

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                   objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                   objStackTrace.GetFrame(0).GetMethod().Name

        Finally

            ' Restores the default printer whether printing succeeded, failed or was abandoned.
            Call FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            Try
                ' PrintCommon closes m_frmSyori only on success, so after a failure the progress
                ' form is still open here. This block brings the form to the front and closes it,
                ' and it swallows cleanup errors so they cannot replace ErrMsg.
                If m_frmSyori IsNot Nothing Then
                    Dim hWnd As IntPtr
                    Dim win As String = ""
                    hWnd = Me.Handle
                    FK01_FncToTopGamen(hWnd, win)
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                    "得意先元帳", _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Exports the grid with SetExceDirectOut instead of going through PrintCommon. An empty grid
    ''' is reported before the form is disabled.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
        Dim ErrMsg As String

        ErrMsg = ""

        Try
            If Me.spdMain.ActiveSheet.RowCount = 0 Then
                ErrMsg = "出力するデータがありません"
                Exit Try
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '***************************************************************
            'エクセル出力処理

            '/// デザイン保存先の存在チェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                ErrMsg = "デザインファイルがありません" & vbCrLf & _
                         "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If

            'ログ出力
            FK01_WriteOpeLog("エクセル", "期間: " & Me.txtKikanFr.Text & " ～ " & Me.txtKikanTo.Text & ", " & _
                                   "請求先コード: " & txtSeqskCdFr.Text & " ～ " & txtSeqskCdTo.Text)

            ' m_prtJoken is shared with PrintCommon and is cleared before reuse. Here each
            ' condition gets its own line through AppendLine, whereas PrintCommon joins them on
            ' one line with Append.
            m_prtJoken.Length = 0

            ' chkToksk_Out decides whether the range shown is the 請求先 codes or the 得意先 codes. In
            ' both cases the period comes from m_Joken, not from the period text boxes.
            If m_Joken.chkToksk_Out = False Then
                m_prtJoken.AppendLine("期間: " & Com06_DayFmt(m_Joken.KikanFr) & "～" & Com06_DayFmt(m_Joken.KikanTo) & " ")
                m_prtJoken.AppendLine("請求先: " & txtSeqskCdFr.Text & " " & lblSeqskRmFr.Text & "～" & txtSeqskCdTo.Text & " " & lblSeqskRmTo.Text)
            Else
                m_prtJoken.AppendLine("期間: " & Com06_DayFmt(m_Joken.KikanFr) & "～" & Com06_DayFmt(m_Joken.KikanTo) & " ")
                m_prtJoken.AppendLine("得意先: " & txtTokskCdFr.Text & " " & lblTokskRmFr.Text & "～" & txtTokskCdTo.Text & " " & lblTokskRmTo.Text)
            End If

            ' genmZeiSansyutu.Gyou selects the first tax-display label, and every other value gets
            ' the second.
            If m_Joken.ZeiSyutuHou = genmZeiSansyutu.Gyou Then
                m_prtJoken.AppendLine("税表示: 調整税")
            Else
                m_prtJoken.AppendLine("税表示: 一括税")
            End If

            Call SetExceDirectOut(Me, _
                                  "得意先元帳", _
                                  Me.spdMain, _
                                  m_prtJoken, _
                                  ErrMsg)

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                   objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                   objStackTrace.GetFrame(0).GetMethod().Name

        Finally
            Try
                ' Closes the progress form only if m_frmSyori is still set, swallowing any cleanup
                ' error.
                If m_frmSyori IsNot Nothing Then
                    Dim hWnd As IntPtr
                    Dim win As String = ""
                    hWnd = Me.Handle
                    FK01_FncToTopGamen(hWnd, win)
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                    "得意先元帳", _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Builds the report for SubF10Syori: it checks the template file, opens the progress form,
    ''' resets m_outPageCount, writes the one-line condition text and the layout fields, then calls
    ''' PrintData. It returns 0 on success and -255 otherwise, with the reason in PO_ErrMsg where
    ''' one was set.
    ''' </summary>
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, _
                                   ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            '/// デザイン保存先の存在チェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & _
                            "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If

            '/// 進捗バー起動
            m_frmSyori = New FRM_COM09_001(Me, _
                                                        True, _
                                                        New String() {"データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            '/// ページ数初期化
            m_outPageCount = 0

            m_prtJoken.Length = 0

            If m_Joken.chkToksk_Out = False Then
                m_prtJoken.Append("期間: " & Com06_DayFmt(m_Joken.KikanFr) & "～" & Com06_DayFmt(m_Joken.KikanTo) & " ")
                m_prtJoken.Append("請求先: " & txtSeqskCdFr.Text & " " & lblSeqskRmFr.Text & "～" & txtSeqskCdTo.Text & " " & lblSeqskRmTo.Text)
            Else
                m_prtJoken.Append("期間: " & Com06_DayFmt(m_Joken.KikanFr) & "～" & Com06_DayFmt(m_Joken.KikanTo) & " ")
                m_prtJoken.Append("得意先: " & txtTokskCdFr.Text & " " & lblTokskRmFr.Text & "～" & txtTokskCdTo.Text & " " & lblTokskRmTo.Text)
            End If

            If m_Joken.ZeiSyutuHou = genmZeiSansyutu.Gyou Then
                m_prtJoken.Append(" 税表示: 調整税")
            Else
                m_prtJoken.Append(" 税表示: 一括税")
            End If

            ' Each record takes two template rows starting at row 9. gunyUSE_NYUKN_KESI picks the
            ' page-row count and sheet name from the KESINASI or KESIARI constants, with the
            ' column count set to C_DSN_COLS_KESINASI in one case and 16 in the other.
            m_Design_StartRow = 9
            m_Design_Rows = 2
            '/// 消込あり/なしでデザインファイルが異なる
            If gunyUSE_NYUKN_KESI = False Then
                m_Design_PageRow = C_DSN_PAGEROW_KESINASI

                m_Design_ShtNm = C_XLS_SHEET_NM_KESINASI
                m_Design_Cols = C_DSN_COLS_KESINASI
            Else
                m_Design_PageRow = C_DSN_PAGEROW_KESIARI

                m_Design_ShtNm = C_XLS_SHEET_NM_KESIARI
                m_Design_Cols = 16
            End If

            ' On failure m_frmSyori stays open and RtnCode stays -255; the caller's Finally closes
            ' the progress form.
            If PrintData(PI_ForExcel) < 0 Then
                Exit Try
            End If

            Dim hWnd As IntPtr
            hWnd = Me.Handle
            ' Brings this form back to the front before the progress form closes. Any message it
            ' reports lands in PO_ErrMsg, which the caller shows when it is not empty.
            FK01_FncToTopGamen(hWnd, PO_ErrMsg)
            m_frmSyori.Close()
            m_frmSyori = Nothing

            RtnCode = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                   objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                   objStackTrace.GetFrame(0).GetMethod().Name
        End Try

        Return RtnCode
    End Function

End Class '<--- Class
