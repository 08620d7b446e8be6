' Adds drill-down, printing and Excel export to the FRM_LZ12_001 listing form. Double-clicking a
' grid row reads a kind code from column 33 and a slip key from column 34, then checks the user's
' rights for the matching input program. It then checks that the program is not already on screen
' and that another terminal does not block it, starts its executable with the slip key, and polls
' the C14_ACTIVE_PG table through ReadPgHandle until the child registers a window handle or about
' five seconds pass. F10 picks a usable printer, has PrintCommon fill the Excel template through
' PrintData, then previews or prints the result and always restores the default printer. F11
' exports the grid directly to Excel with a multi-line summary of the search criteria. PrintCommon
' and the key handlers share m_frmSyori, the progress dialog, and m_prtJoken, the criteria text,
' and each handler closes the dialog if PrintCommon left it open.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Threading
Imports FarPoint.Win
Imports MiteRio.FK01

Partial Public Class FRM_LZ12_001
    Inherits FRM_COM01_001

    '=========================================================================
    '   定数定義
    '=========================================================================


#Region "変数"
    '----------------------------------------------------------------------
    '   変数定義 
    '----------------------------------------------------------------------
    '起動可能かのチェック用

    '各PGのフルパス名

    '帳票の設定
#End Region

    ''' <summary>
    ''' Opens the input program that owns the double-clicked row's slip, in immediate-correction
    ''' mode, and waits briefly on the UI thread until that program has registered itself.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick

        ' Collects the one message that the Finally block shows. Paths that exit early without
        ' setting it end silently.
        Dim strErr As String = ""
        Dim hWnd As IntPtr
        Dim PI_ExeKind As String
        Dim PI_ExePara As String
        Dim PI_ExeMode As String
        Dim PI_CloseForm As Boolean
        Dim intErr As Integer

        Try

            ' A double-click on a column header has no row behind it, so nothing is launched.
            If e.ColumnHeader Then
                Exit Sub
            End If
            ' Column 33 holds the slip kind: "5" is sales input, "1" is purchase input, "711" and
            ' "712" are stock in/out input, "D" is cut input, "A" is production input and "K" is
            ' machining input. Either edit or view permission for that program is enough; the row
            ' is ignored only when both are missing.
            Select Case spdMain.ActiveSheet.Cells(e.Row, 33).Text
                Case "5"
                    If FK01_Kengen_CanEdit(m_nKyokaKbn_UriInp) = False And FK01_Kengen_CanSyokai(m_nKyokaKbn_UriInp) = False Then
                        Exit Sub
                    End If
                Case "1"
                    If FK01_Kengen_CanEdit(m_nKyokaKbn_SirInp) = False And FK01_Kengen_CanSyokai(m_nKyokaKbn_SirInp) = False Then
                        Exit Sub
                    End If
                Case "711", "712"
                    If FK01_Kengen_CanEdit(m_nKyokaKbn_NskInp) = False And FK01_Kengen_CanSyokai(m_nKyokaKbn_NskInp) = False Then
                        Exit Sub
                    End If
                Case "D"
                    If FK01_Kengen_CanEdit(m_nKyokaKbn_CutInp) = False And FK01_Kengen_CanSyokai(m_nKyokaKbn_CutInp) = False Then
                        Exit Sub
                    End If
                Case "A"
                    If FK01_Kengen_CanEdit(m_nKyokaKbn_PrdInp) = False And FK01_Kengen_CanSyokai(m_nKyokaKbn_PrdInp) = False Then
                        Exit Sub
                    End If
                Case "K"
                    If FK01_Kengen_CanEdit(m_nKyokaKbn_MacInp) = False And FK01_Kengen_CanSyokai(m_nKyokaKbn_MacInp) = False Then
                        Exit Sub
                    End If
                ' Any other kind code stops here. This means the Case Else of the second Select is
                ' reached only by kind "A".
                Case Else
                    Exit Sub
            End Select

            ' A blank or "0" key means the row has no slip to open, so the method returns before
            ' the form is disabled.
            Dim DenKey As String = spdMain.ActiveSheet.Cells(e.Row, 34).Text            '伝票キー:0 OR ""でエラー
            Select Case DenKey
                Case "", "0"
                    Exit Sub
                Case Else
                    Me.Enabled = False
                    Me.Cursor = Cursors.WaitCursor      'カーソルをビジー状態にする
                    ' The command line is space-separated: company code, input person, terminal,
                    ' terminal name, the literal "0", the mode word 即時修正, and finally the slip
                    ' key. For example, a key of 1234 ends the arguments with "0 即時修正 1234".
                    PI_ExeKind = FK01.gstrKaiCd + " " + FK01.gstrInpMan + " " + FK01.gstrTanmatu + " " + FK01.gstrTanmatuName + " 0 即時修正 " + DenKey
            End Select

            Select Case spdMain.ActiveSheet.Cells(e.Row, 33).Text
                Case "5"
                    '売上入力が表示中かを調べる
                    intErr = FK01_FncCheckHyojiPG(C_URIINP_PGID, hWnd, strErr)
                    ' A negative result is a lookup failure and aborts. A result of 15 means the
                    ' target screen is already displayed on this terminal, and the user must close
                    ' it before a second copy can be opened.
                    If intErr < 0 Then
                        Exit Sub
                    ElseIf intErr = 15 Then
                        MessageBox.Show("売上入力画面は表示中です。先に閉じてください", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    '自分をC14_ACTIVE_PGに書き込む
                    PI_ExeMode = ""
                    PI_ExePara = ""
                    Dim pgId As String = C_URIINP_PGID
                    PI_CloseForm = False
                    ' PI_ExePara is cleared first because on a positive return it carries the name
                    ' of the program that another terminal is running, and that name is used in
                    ' the message below. Any non-zero return aborts the launch.
                    intErr = FK01_FncEntry_PGID(pgId, PI_ExeMode, PI_ExePara, strErr, PI_CloseForm)
                    If intErr <> 0 Then
                        ' Only a positive code gets this explanatory text. On a negative code,
                        ' strErr keeps whatever message the entry call returned.
                        If intErr > 0 Then
                            strErr = "他の端末で 『" + PI_ExePara + "』 が起動されているため、" + ControlChars.NewLine +
                                     "この端末で 『売上入力』 を起動することはできません。"
                        End If
                        Exit Sub
                    End If
                    ' Process.Start returns Nothing when no new process was started, which is
                    ' treated as a launch failure.
                    Dim p As Process = Process.Start(m_exePath_UriInp, PI_ExeKind)

                    If p Is Nothing Then
                        strErr = "プログラムの起動に失敗しました。" + ControlChars.NewLine + strErr
                        Exit Sub
                    End If
                    '終わるまで待つ
                    Dim myCnt As Integer = 0
                    ' Waits for the child to write a nonzero HWND for this program ID and
                    ' terminal. Each pass sleeps 100 ms; a result of 15 (no row yet) counts one
                    ' try, and 0 (row found) leaves the loop at once. The counter must exceed 50,
                    ' so the wait ends after at most 51 tries, about 5.1 seconds. The form stays
                    ' disabled throughout.
                    Do While True
                        System.Threading.Thread.Sleep(100)
                        ' ReadPgHandle shows and clears its own error message, so strErr is empty
                        ' afterwards and the Finally block adds no second dialog.
                        intErr = ReadPgHandle(C_URIINP_PGID, strErr)
                        Select Case intErr
                            Case 0
                                'もともと終了していた、またはタイムアウト自動切断など
                                'すでに終わっていたので、エラーあり、エラーなしの判断のみ
                                Exit Do

                            Case 15
                                '変化なし
                            Case Else
                                ' A negative result (-255) means the table read failed. The form
                                ' stops waiting, and the Finally block re-enables it.
                                Exit Sub
                        End Select
                        myCnt = myCnt + 1
                        ' Timing out is not an error. The child keeps running, and this form
                        ' simply becomes usable again.
                        If myCnt > 50 Then
                            Exit Do
                        End If
                    Loop
                ' Same check, register, launch and wait sequence as the sales branch, using the
                ' purchase-input program ID and executable path.
                Case "1"
                    '仕入入力が表示中かを調べる
                    intErr = FK01_FncCheckHyojiPG(C_SIRINP_PGID, hWnd, strErr)
                    If intErr < 0 Then
                        Exit Sub
                    ElseIf intErr = 15 Then
                        MessageBox.Show("仕入入力画面は表示中です。先に閉じてください", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    '自分をC14_ACTIVE_PGに書き込む
                    PI_ExeMode = ""
                    PI_ExePara = ""
                    Dim pgId As String = C_SIRINP_PGID
                    PI_CloseForm = False
                    intErr = FK01_FncEntry_PGID(pgId, PI_ExeMode, PI_ExePara, strErr, PI_CloseForm)
                    If intErr <> 0 Then
                        If intErr > 0 Then
                            strErr = "他の端末で 『" + PI_ExePara + "』 が起動されているため、" + ControlChars.NewLine +
                                     "この端末で 『仕入入力』 を起動することはできません。"
                        End If
                        Exit Sub
                    End If
                    Dim p As Process = Process.Start(m_exePath_SirInp, PI_ExeKind)

                    If p Is Nothing Then
                        strErr = "プログラムの起動に失敗しました。" + ControlChars.NewLine + strErr
                        Exit Sub
                    End If
                    '終わるまで待つ
                    Dim myCnt As Integer = 0
                    Do While True
                        System.Threading.Thread.Sleep(100)
                        intErr = ReadPgHandle(C_SIRINP_PGID, strErr)
                        Select Case intErr
                            Case 0
                                'もともと終了していた、またはタイムアウト自動切断など
                                'すでに終わっていたので、エラーあり、エラーなしの判断のみ
                                Exit Do

                            Case 15
                                '変化なし
                            Case Else
                                Exit Sub
                        End Select
                        myCnt = myCnt + 1
                        If myCnt > 50 Then
                            Exit Do
                        End If
                    Loop
                ' Both stock in/out kind codes open the same stock in/out input program, with the
                ' same sequence as the sales branch.
                Case "711", "712"
                    '入出庫入力が表示中かを調べる
                    intErr = FK01_FncCheckHyojiPG(C_NSKINP_PGID, hWnd, strErr)
                    If intErr < 0 Then
                        Exit Sub
                    ElseIf intErr = 15 Then
                        MessageBox.Show("入出庫入力画面は表示中です。先に閉じてください", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    '自分をC14_ACTIVE_PGに書き込む
                    PI_ExeMode = ""
                    PI_ExePara = ""
                    Dim pgId As String = C_NSKINP_PGID
                    PI_CloseForm = False
                    intErr = FK01_FncEntry_PGID(pgId, PI_ExeMode, PI_ExePara, strErr, PI_CloseForm)
                    If intErr <> 0 Then
                        If intErr > 0 Then
                            strErr = "他の端末で 『" + PI_ExePara + "』 が起動されているため、" + ControlChars.NewLine +
                                     "この端末で 『入出庫入力』 を起動することはできません。"
                        End If
                        Exit Sub
                    End If
                    Dim p As Process = Process.Start(m_exePath_NskInp, PI_ExeKind)

                    If p Is Nothing Then
                        strErr = "プログラムの起動に失敗しました。" + ControlChars.NewLine + strErr
                        Exit Sub
                    End If
                    '終わるまで待つ
                    Dim myCnt As Integer = 0
                    Do While True
                        System.Threading.Thread.Sleep(100)
                        intErr = ReadPgHandle(C_NSKINP_PGID, strErr)
                        Select Case intErr
                            Case 0
                                'もともと終了していた、またはタイムアウト自動切断など
                                'すでに終わっていたので、エラーあり、エラーなしの判断のみ
                                Exit Do

                            Case 15
                                '変化なし
                            Case Else
                                Exit Sub
                        End Select
                        myCnt = myCnt + 1
                        If myCnt > 50 Then
                            Exit Do
                        End If
                    Loop
                ' Cut-input variant of the same sequence, with its own program ID, executable path
                ' and screen name in the messages.
                Case "D"
                    '切断入力が表示中かを調べる
                    intErr = FK01_FncCheckHyojiPG(C_CUTINP_PGID, hWnd, strErr)
                    If intErr < 0 Then
                        Exit Sub
                    ElseIf intErr = 15 Then
                        MessageBox.Show("切断入力画面は表示中です。先に閉じてください", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    '自分をC14_ACTIVE_PGに書き込む
                    PI_ExeMode = ""
                    PI_ExePara = ""
                    Dim pgId As String = C_CUTINP_PGID
                    PI_CloseForm = False
                    intErr = FK01_FncEntry_PGID(pgId, PI_ExeMode, PI_ExePara, strErr, PI_CloseForm)
                    If intErr <> 0 Then
                        If intErr > 0 Then
                            strErr = "他の端末で 『" + PI_ExePara + "』 が起動されているため、" + ControlChars.NewLine +
                                     "この端末で 『切断入力』 を起動することはできません。"
                        End If
                        Exit Sub
                    End If
                    Dim p As Process = Process.Start(m_exePath_CutInp, PI_ExeKind)

                    If p Is Nothing Then
                        strErr = "プログラムの起動に失敗しました。" + ControlChars.NewLine + strErr
                        Exit Sub
                    End If
                    '終わるまで待つ
                    Dim myCnt As Integer = 0
                    Do While True
                        System.Threading.Thread.Sleep(100)
                        intErr = ReadPgHandle(C_CUTINP_PGID, strErr)
                        Select Case intErr
                            Case 0
                                'もともと終了していた、またはタイムアウト自動切断など
                                'すでに終わっていたので、エラーあり、エラーなしの判断のみ
                                Exit Do

                            Case 15
                                '変化なし
                            Case Else
                                Exit Sub
                        End Select
                        myCnt = myCnt + 1
                        If myCnt > 50 Then
                            Exit Do
                        End If
                    Loop
                ' Machining-input variant of the same sequence.
                Case "K"                                                '加工
                    '加工入力が表示中かを調べる
                    intErr = FK01_FncCheckHyojiPG(C_MACINP_PGID, hWnd, strErr)
                    If intErr < 0 Then
                        Exit Sub
                    ElseIf intErr = 15 Then
                        MessageBox.Show("加工入力画面は表示中です。先に閉じてください", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    '自分をC14_ACTIVE_PGに書き込む
                    PI_ExeMode = ""
                    PI_ExePara = ""
                    Dim pgId As String = C_MACINP_PGID
                    PI_CloseForm = False
                    intErr = FK01_FncEntry_PGID(pgId, PI_ExeMode, PI_ExePara, strErr, PI_CloseForm)
                    If intErr <> 0 Then
                        If intErr > 0 Then
                            strErr = "他の端末で 『" + PI_ExePara + "』 が起動されているため、" + ControlChars.NewLine +
                                     "この端末で 『加工入力』 を起動することはできません。"
                        End If
                        Exit Sub
                    End If
                    Dim p As Process = Process.Start(m_exePath_MacInp, PI_ExeKind)

                    If p Is Nothing Then
                        strErr = "プログラムの起動に失敗しました。" + ControlChars.NewLine + strErr
                        Exit Sub
                    End If
                    '終わるまで待つ
                    Dim myCnt As Integer = 0
                    Do While True
                        System.Threading.Thread.Sleep(100)
                        intErr = ReadPgHandle(C_MACINP_PGID, strErr)
                        Select Case intErr
                            Case 0
                                'もともと終了していた、またはタイムアウト自動切断など
                                'すでに終わっていたので、エラーあり、エラーなしの判断のみ
                                Exit Do

                            Case 15
                                '変化なし
                            Case Else
                                Exit Sub
                        End Select
                        myCnt = myCnt + 1
                        If myCnt > 50 Then
                            Exit Do
                        End If
                    Loop
                ' Only kind "A" arrives here, because the permission Select already rejected every
                ' other unlisted code. It opens production input.
                Case Else
                    '生産入力が表示中かを調べる
                    intErr = FK01_FncCheckHyojiPG(C_PRDINP_PGID, hWnd, strErr)
                    If intErr < 0 Then
                        Exit Sub
                    ElseIf intErr = 15 Then
                        MessageBox.Show("生産入力画面は表示中です。先に閉じてください", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    '自分をC14_ACTIVE_PGに書き込む
                    PI_ExeMode = ""
                    PI_ExePara = ""
                    Dim pgId As String = C_PRDINP_PGID
                    PI_CloseForm = False
                    intErr = FK01_FncEntry_PGID(pgId, PI_ExeMode, PI_ExePara, strErr, PI_CloseForm)
                    If intErr <> 0 Then
                        If intErr > 0 Then
                            strErr = "他の端末で 『" + PI_ExePara + "』 が起動されているため、" + ControlChars.NewLine +
                                     "この端末で 『生産入力』 を起動することはできません。"
                        End If
                        Exit Sub
                    End If
                    Dim p As Process = Process.Start(m_exePath_PrdInp, PI_ExeKind)

                    If p Is Nothing Then
                        strErr = "プログラムの起動に失敗しました。" + ControlChars.NewLine + strErr
                        Exit Sub
                    End If
                    '終わるまで待つ
                    Dim myCnt As Integer = 0
                    Do While True
                        System.Threading.Thread.Sleep(100)
                        intErr = ReadPgHandle(C_PRDINP_PGID, strErr)
                        Select Case intErr
                            Case 0
                                'もともと終了していた、またはタイムアウト自動切断など
                                'すでに終わっていたので、エラーあり、エラーなしの判断のみ
                                Exit Do

                            Case 15
                                '変化なし
                            Case Else
                                Exit Sub
                        End Select
                        myCnt = myCnt + 1
                        If myCnt > 50 Then
                            Exit Do
                        End If
                    Loop
            End Select

        Catch ex As Exception
            ' A new StackTrace's frame 0 is this method, so the message names the declaring class
            ' and this handler after the exception text.
            Dim st = New StackTrace()
            Dim sf = st.GetFrame(0)

            strErr = ex.Message + ControlChars.CrLf +
                ControlChars.CrLf +
                sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf +
                sf.GetMethod().Name
        Finally
            ' Runs on every exit path, including the early returns inside the branches, so the
            ' form never stays disabled with a busy cursor.
            Me.Enabled = True
            Me.Cursor = Cursors.Default     'カーソルを元に戻す
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    '   機能      :存在チェックも含んでいる(フォームを閉じないで再チェックする為)
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        ' Checks whether C14_ACTIVE_PG holds a row with a nonzero HWND for the given program ID,
        ' this terminal and this company. It returns 0 when such a row exists, 15 when none does,
        ' and -255 on an empty ID or a failed read. Because the row is re-read on each call, the
        ' caller can poll it without closing the form.
        Dim ds As DataSet = Nothing
        Dim strSQL As String
        Dim intErr As Integer
        Dim udtErr As Com01Def.Com01Err


        ' -255 stays the result for every path that leaves through Exit Try or an exception. Only
        ' a completed query assigns 0 or 15.
        ReadPgHandle = -255
        Try
            PO_ErrMsg = ""

            ' Surrounding blanks are trimmed so that an ID made only of spaces is rejected as
            ' missing.
            PI_PgId = Trim(PI_PgId)

            PO_ErrMsg = ""
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            strSQL = ""
            ' HWND <> 0 excludes rows that exist before the program has stored its window handle,
            ' so the polling caller keeps waiting until a real handle is present.
            strSQL = strSQL & "SELECT HWND FROM C14_ACTIVE_PG "
            strSQL = strSQL & " WHERE"
            strSQL = strSQL & "   HWND <> 0 AND "
            ' Each value is inserted as a literal with its single quotes doubled, so a quote
            ' inside an ID cannot end the SQL string early.
            strSQL = strSQL & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ds = New DataSet
            ' ExecuteAdapter's status is used twice: any negative code is a read failure, and the
            ' Inv status is taken as "no matching row".
            udtErr = gcnnMain.ExecuteAdapter(strSQL, ds, "")
            intErr = udtErr
            If intErr < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            ' Inv maps to 15 and any other non-negative status maps to 0. The wait loop treats 15
            ' as "keep waiting" and 0 as "done".
            If udtErr = Com01Def.Com01Err.Inv Then
                'レコードがなければ、エラーなしの判断(他の端末かもしれない)
                ReadPgHandle = 15
            Else
                'レコードがあればエラーあり
                ReadPgHandle = 0
            End If

        Catch ex As Exception
            Dim st = New StackTrace()
            Dim sf = st.GetFrame(0)

            PO_ErrMsg = ex.Message + ControlChars.CrLf +
                ControlChars.CrLf +
                sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf +
                sf.GetMethod().Name
        Finally
            ' Errors are shown here and PO_ErrMsg is then cleared, so the caller always receives
            ' an empty message and only needs to act on the return code.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                PO_ErrMsg = ""
            End If
        End Try
    End Function

    ''' <summary>
    ''' F5, F6, F8 and F9 are overridden with empty bodies, so pressing those keys does nothing on
    ''' this form.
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
    ''' F10 print. It selects a printer, builds the report through PrintCommon, logs the print
    ''' range, then previews or prints directly. The Finally block restores the default printer and
    ''' closes any leftover progress dialog, and it does so even on early exits.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        Dim strErrMsg As String = ""

        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor      'カーソルをビジー状態にする

            Dim strDesktop As String = ""
            Dim blnWanPrint As Boolean = False
            Dim strPrinterNmExcep As String = ""

            '前回使用したプリンタを読込む
            Call Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strDesktop)
            ' The last printer used, read from this form's section of the ini file, is passed in.
            ' Com02_CheckWanPrinter returns a usable printer name or "", and it places a fallback
            ' name in strPrinterNmExcep.
            Dim strPrinterNm As String = ""
            strPrinterNm = Com02.Com02_CheckWanPrinter(strDesktop, strPrinterNmExcep, blnWanPrint)

            '印刷可なプリンタがないときがあるので
            If strPrinterNm = "" Then
                ' Falls back to the alternate printer name. An empty name is accepted only when
                ' preview is checked, because direct printing needs a device.
                strPrinterNm = strPrinterNmExcep

                If chkPreview.Checked = False And strPrinterNm = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。" &
                                "印刷を中止します" & ControlChars.NewLine &
                                "プリンタを設定してください", C_XLS_SHEET_NM, MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If

            'プリンタのデフォルトをプリンタ名に設定する
            '一度プリンタをデフォルトにしないとレイアウトが崩れる
            FK01_SetDefaultPrinter(strPrinterNm)

            ' PrintCommon(False) fills the template for printing rather than for Excel. On failure
            ' its message is already in strErrMsg, and the Finally block shows it.
            If PrintCommon(False, strErrMsg) < 0 Then
                Exit Sub
            End If

            '操作ログのための印刷範囲を記録する
            FK01_WriteOpeLog("印刷", "期間: " & txtKikanFr.Text & " ～ " & txtKikanTo.Text &
                                   ", 商品コード: " & txtHinCdFr.Text & " ～ " & txtHinCdTo.Text)

            ' The preview form is given the sheet name, a file path under the user's temp folder
            ' and the chosen printer, and then receives the generated document.
            Dim frmPreview As New FRM_COM01_Preview(C_XLS_SHEET_NM, gstrMyTmpDirNm & "\商品台帳", strPrinterNm)
            Try
                frmPreview.SetDocument(XlsxReport1.GetDocument(C_XLS_SHEET_NM))

                ' The Preview checkbox chooses between a modal preview and sending the document
                ' straight to the printer.
                If chkPreview.Checked Then
                    '印刷プレビュー
                    frmPreview.ShowDialog(Me)
                Else
                    frmPreview.PrintDirect()
                End If
            Finally
                ' The preview form is disposed inside its own Finally, so it is released even if
                ' showing or printing it throws.
                frmPreview.Dispose()
            End Try
            frmPreview = Nothing


        Catch ex As Exception
            Dim st = New StackTrace()
            Dim sf = st.GetFrame(0)

            strErrMsg = ex.Message + ControlChars.CrLf +
                ControlChars.CrLf +
                sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf +
                sf.GetMethod().Name
        Finally
            'プリンタをすべてデフォルトに戻しておく
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            ' PrintCommon closes the progress dialog only on success. This cleanup closes it when
            ' printing failed partway, and any error while closing is ignored so the form is still
            ' re-enabled.
            Try
                If m_frmSyori IsNot Nothing Then
                    Call FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default     'カーソルを元に戻す

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F11 Excel export. It refuses an empty grid, logs the range, writes a criteria header and
    ''' hands the grid to SetExceDirectOut. Unlike F10, it does not go through PrintCommon or a
    ''' printer.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
        Dim strErrMsg As String = ""

        Try

            ' With no rows, the message is set and control jumps to the Finally block, which shows
            ' it. Re-enabling the form there is harmless because it was never disabled.
            If spdMain.ActiveSheet.RowCount = 0 Then
                strErrMsg = "出力するデータがありません"
                Exit Try
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor      'カーソルをビジー状態にする

            '操作ログのための印刷範囲を記録する
            FK01_WriteOpeLog("エクセル", "期間: " & txtKikanFr.Text & " ～ " & txtKikanTo.Text &
                                   ", 商品コード: " & txtHinCdFr.Text & " ～ " & txtHinCdTo.Text)

            '生のカラムをエクセルに出す場合は抽出項目を作る
            m_prtJoken.Length = 0
            ' AppendLine puts each criterion group on its own line here, while PrintCommon builds
            ' a single line with Append. Size 3 is always listed here but only when
            ' gunyUSE_SUNPOU_3 is non-zero in PrintCommon.
            m_prtJoken.AppendLine("期間: " & Com06_DayFmt(m_Joken.KikanFr) & "～" & Com06_DayFmt(m_Joken.KikanTo) & " ")
            m_prtJoken.AppendLine("倉庫: " & txtSoukoCd.Text & " " & lblSoukoNm.Text & " ")
            m_prtJoken.AppendLine("商品: " & txtHinCdFr.Text & " " & lblHinRmFr.Text & "～" & txtHinCdTo.Text & " " & lblHinRmTo.Text)

            m_prtJoken.AppendLine("寸法１: " & txtSunpou1.Text & " " &
                                "寸法２: " & txtSunpou2.Text & " " &
                                "寸法３: " & txtSunpou3.Text & " " &
                                "長さ: " & txtSunpou4.Text & " ")
            ' Append, not AppendLine, so the steel-grade and shape text shares one line with the
            ' LotNo text that follows.
            m_prtJoken.Append("鋼種: " & txtKousyuCd.Text & " " & lblKousyuNm.Text & " " &
                            "形状: " & txtKeijouCd.Text & " " & lblKeijouNm.Text & " ")
            m_prtJoken.AppendLine("LotNo: " & txtLotNo.Text & " を含む ")



            '商品台帳のみ詳細
            Call SetExceDirectOut(Me, C_XLS_SHEET_NM, spdMain, m_prtJoken, strErrMsg)

            ' Exit Sub still runs the Finally block, which resets the cursor and shows any message
            ' that SetExceDirectOut put into strErrMsg.
            Exit Sub

        Catch ex As Exception
            Dim st = New StackTrace()
            Dim sf = st.GetFrame(0)

            strErrMsg = ex.Message + ControlChars.CrLf +
                ControlChars.CrLf +
                sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf +
                sf.GetMethod().Name
        Finally
            ' m_frmSyori is closed here in case a dialog is still open. Exceptions while closing
            ' are swallowed so the form is always re-enabled.
            Try
                If m_frmSyori IsNot Nothing Then
                    Call FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default     'カーソルを元に戻す

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 共通処理
    ''' </summary>
    ''' <param name="PI_ForExcel"></param>
    ''' <param name="PO_ErrMsg">省略時はメッセージＢＯＸ出力</param>
    ''' <returns>終了コード</returns>
    ''' <remarks></remarks>
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' The return value is 0 only after the template check, PrintData and the dialog close have
        ' all succeeded. Every other outcome leaves -255, with the reason in PO_ErrMsg when one is
        ' known.
        PrintCommon = -255
        Try
            PO_ErrMsg = ""

            'Excelテンプレートの存在チェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                ' A missing template stops the work before the progress dialog is created, so no
                ' dialog is left open on this path.
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & _
                            "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If

            '処理中ダイアログボックス生成
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ出力中"})
            ' The progress dialog is stored in the shared m_frmSyori field. If an error occurs
            ' after this point, the calling key handler's Finally block is what closes it.
            m_frmSyori.SetBarValue(1, 0, 0)       'プログレスバー:最小

            '抽出項目を作る
            m_prtJoken.Length = 0
            ' The criteria are rebuilt as a single line for the report header. m_prtJoken is
            ' cleared first because F11 may have filled it with multi-line text.
            m_prtJoken.Append("期間: " & Com06_DayFmt(m_Joken.KikanFr) & "～" & Com06_DayFmt(m_Joken.KikanTo) & " ")
            m_prtJoken.Append("倉庫: " & txtSoukoCd.Text & " " & lblSoukoNm.Text & " ")
            m_prtJoken.Append("商品: " & txtHinCdFr.Text & " " & lblHinRmFr.Text & "～" & txtHinCdTo.Text & " " & lblHinRmTo.Text)
            m_prtJoken.Append("寸法１: " & txtSunpou1.Text & " ")
            m_prtJoken.Append("寸法２: " & txtSunpou2.Text & " ")
            ' Size 3 appears in the header only when the size-3 setting is non-zero, so the header
            ' matches which size fields are in use.
            If gunyUSE_SUNPOU_3 <> 0 Then
                '寸法３
                m_prtJoken.Append("寸法３: " & txtSunpou3.Text & " ")
            End If
            m_prtJoken.Append("長さ: " & txtSunpou4.Text & " ")
            m_prtJoken.Append("鋼種: " & txtKousyuCd.Text & " " & lblKousyuNm.Text & " ")
            m_prtJoken.Append("形状: " & txtKeijouCd.Text & " " & lblKeijouNm.Text & " ")
            m_prtJoken.Append("LotNo: " & txtLotNo.Text & " を含む ")

            ' Layout values read by PrintData: data begins at template row 9, m_Design_Rows is 2,
            ' and the page length and column count come from the form's constants.
            m_Design_StartRow = 9
            m_Design_ShtNm = C_XLS_SHEET_NM
            m_Design_Rows = 2
            m_Design_PageRow = C_DSN_PAGEROW
            m_Design_Cols = C_DSN_COLS

            ' PI_ForExcel is passed through unchanged. A negative result leaves the return value
            ' at -255, and PO_ErrMsg stays as PrintData left it.
            If PrintData(PI_ForExcel) < 0 Then
                Exit Try
            End If

            ' Brings this form back to the top before the progress dialog closes. PO_ErrMsg is
            ' handed over by reference.
            Call FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)

            '処理中ダイアログを消す
            m_frmSyori.Close()
            ' The field is cleared after closing, so the callers' Finally checks see no dialog and
            ' do not close it a second time.
            m_frmSyori = Nothing

            PrintCommon = 0
        Catch ex As Exception
            Dim st = New StackTrace()
            Dim sf = st.GetFrame(0)
            ' The exception text plus this method's class and name become the error message. No
            ' dialog is shown here; the caller displays PO_ErrMsg.
            PO_ErrMsg = ex.Message + ControlChars.CrLf +
                ControlChars.CrLf +
                sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf +
                sf.GetMethod().Name
        End Try

    End Function

End Class
