' Builds the order detail screen's function-key behaviour and its double-click launch of the
' quote/order entry program. SubChangeMode decides which of F5–F11 are usable and where focus
' goes. F9 exports through a settings dialog, temp text files and an Excel macro; F10 prints or
' previews; F11 writes the grid to Excel. F10 and F11 both go through PrintCommon, which builds
' the header condition text in m_prtJoken and opens the progress dialog m_frmSyori; each key
' handler closes that dialog in its Finally. Double-clicking a row registers the entry program in
' the active-program table, starts it, then polls ReadPgHandle until its window handle appears.
Imports MiteRio.MDL_LU06_Main
Imports MiteRio.JokenPersistence

Partial Public Class OrderDetailForm
    Inherits FRM_COM01_001

#Region "定数"

#End Region

#Region "変数（private)"

    ' 即時修正で受注入力を実行する場合

#End Region

#Region "メニュー制御"
    ''' <summary>
    ''' Sets the function-key states and visibility for a screen mode. InitErr disables F5–F11 and
    ''' hides pnl1. Init leaves only F9 usable and focuses cboJoken. Hyoji enables F9, F10 and F11,
    ''' shows spdMain and focuses it. Any other value only builds an error message, which the
    ''' Finally shows.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""

        Try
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
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = cboJoken

                Case MyMode.Hyoji
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    spdMain.Visible = True
                    Me.ActiveControl = spdMain

                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                "PI_Mode = " & CInt(PI_Mode) & _
                                "  SubChangeModeプロシージャ"
            End Select

            m_mode = PI_Mode
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this class
            ' and method; every handler below uses the same pattern.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "スプレッドイベント　ダブルクリック"
    ''' <summary>
    ''' Opens the quote/order entry program for the order number in column 0 of the double-clicked
    ''' row. It passes the number in "即時修正" mode. The form stays disabled with a wait cursor until
    ''' the launched program has written its window handle or the wait runs out.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        Dim strErrMsg As String = ""

        Try
            '集計合計行はEnterできない
            If m_curJoken.SyukeiGokei = True Then Exit Sub

            '受注修正権限と照会権限がなければ処理しない。
            If FK01.FK01_Kengen_CanEdit(m_nKyokaKbn_JyuInp) = False And _
                FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuInp) = False Then
                ' Either edit or view permission is enough to continue; the launch is refused only
                ' when both checks fail.
                Exit Sub
            End If

            Dim strNumber_JyuInp As String = Trim(spdMain.ActiveSheet.Cells(e.Row, 0).Text)

            ' Blank rows, such as rows without an order number, are ignored silently.
            If strNumber_JyuInp = "" Then Exit Sub

            ' The Finally re-enables the form and resets the cursor on every exit, including the
            ' early exits above this line.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '起動する画面の入力パラメータを作る
            Dim strParams_JyuInp As String = FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName & " " _
                                            & "0" & " " _
                                            & "即時修正" & " " _
                                            & strNumber_JyuInp

            ' Receives the window handle from FK01_FncCheckHyojiPG; it is not used afterwards.
            Dim lngHwndExist As IntPtr

            '起動しようとしているプログラムのウィンドウが開いているか調べる
            Dim iRtn As Integer
            iRtn = FK01.FK01_FncCheckHyojiPG(C_JYUINP_PGID, lngHwndExist, strErrMsg)
            If iRtn < 0 Then
                ' A negative result leaves strErrMsg as set by the check, and the Finally shows
                ' it.
                Exit Sub

            ElseIf iRtn = 15 Then
                MessageBox.Show("見積受注入力画面は表示中です。先に見積受注入力画面を閉じてください", "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' 15 means the entry program's window is already open on this terminal.
                Exit Sub
            End If

            Dim strKinsiPgID As String = ""
            Dim strKinsiPgNm As String = ""

            '起動する画面を排他制御し、起動している旨 登録する
            iRtn = FK01.FK01_FncEntry_PGID(C_JYUINP_PGID, strKinsiPgID, strKinsiPgNm, strErrMsg, False)
            ' A non-zero result aborts the launch. For a negative result, strErrMsg from
            ' FK01_FncEntry_PGID is shown. For a positive result, the message is replaced with one
            ' naming the program another terminal is running (strKinsiPgNm).
            If iRtn <> 0 Then
                If iRtn > 0 Then
                    '他の端末で起動された
                    strErrMsg = "他の端末で 『" & strKinsiPgNm & "』 が起動されているため、" & vbCrLf & _
                                "この端末で 『見積受注入力』 を起動することはできません。"
                End If
                Exit Sub
            End If

            '見積受注入力
            If Process.Start(m_exePath_JyuInp, strParams_JyuInp) Is Nothing Then
                strErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & _
                            strErrMsg
                Exit Sub

            Else

                Dim iCnt As Integer = 0

                ' Polls every 100 ms for the launched program's handle row. A 0 result ends the
                ' wait. A 15 result counts a miss, and the 51st miss (about 5.1 s) ends the wait
                ' without a message.
                Do
                    Threading.Thread.Sleep(100)

                    iRtn = ReadPgHandle(C_JYUINP_PGID, strErrMsg)

                    Select Case iRtn
                        Case 0
                            Exit Do
                        Case 15
                            iCnt = iCnt + 1
                            If iCnt > 50 Then Exit Do
                        Case Else
                            'エラー
                            strErrMsg = ""
                            Exit Sub
                    End Select
                Loop

            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '起動PGテーブル（排他制御用テーブル） ハンドルを読む
    '   引数：PI_PgId          プログラムID   ☆必須
    '         PO_ErrMsg        エラーメッセージ。エラー発生時に設定されます
    '   戻値:０： 正常
    '       １５：　該当レコードがない（起動されていない場合）
    '       上記以外：エラー発生
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        ' Checks whether C14_ACTIVE_PG has a row with a non-zero HWND for the given program, this
        ' terminal and this company. It returns 0 if such a row exists, 15 if not, and -255 on any
        ' error. Any error message is shown here in the Finally and also returned through
        ' PO_ErrMsg.
        Dim iRtn As Com01Def.Com01Err
        Dim strSql As String
        Dim dsTmp As DataSet = Nothing
        Dim r As Integer = -255

        Try
            PO_ErrMsg = ""

            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            strSql = ""
            strSql = strSql & "SELECT HWND FROM C14_ACTIVE_PG "
            strSql = strSql & " WHERE"
            strSql = strSql & "   HWND <> 0 AND "
            ' Single quotes are doubled so each value stays inside its SQL string literal.
            strSql = strSql & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSql = strSql & "   TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            strSql = strSql & "   KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            dsTmp = New DataSet
            ' A negative return is a read failure; Com01Err.Inv is treated as no matching row,
            ' meaning the program has not yet registered its handle.
            iRtn = FK01.gcnnMain.ExecuteAdapter(strSql, dsTmp, "")
            If iRtn < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            '存在しなかった時（実行していない）
            If iRtn = Com01Def.Com01Err.Inv Then
                r = 15
                Exit Try
            End If

            r = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return r

    End Function
#End Region


#Region "イベント（ファンクション制御）　ボタン共通設定"
    ''' <summary>
    ''' F5, F6 and F8 are OutOfUse in every mode set by SubChangeMode, and these overrides do
    ''' nothing if they are invoked.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        Exit Sub
    End Sub

    Protected Overrides Sub SubF6Syori()
        Exit Sub
    End Sub

    Protected Overrides Sub SubF8Syori()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Export: validate input, set the export end columns, let the user confirm settings in
    ''' FRM_FK12_001, then extract data. Next it writes a format file and a data file into the temp
    ''' folder and runs an Excel macro that reads both. Every early Exit Sub still passes through
    ''' the Finally, which resets F9 and disposes the data set and both dialogs.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
        Dim strErrMsg As String = ""
        Dim iRtn As Integer
        Dim ds As DataSet = Nothing
        Dim frmF12 As FRM_FK12_001 = Nothing

        Try
            iRtn = FncErrCheck()
            If iRtn < 0 Then Exit Sub

            'EXPORT最終列設定
            SubSetExportCol_Edit()
            SubSetExportCol_Pivt()

            'SubF12実行
            frmF12 = New FRM_FK12_001("LU06", "受注明細表")

            ' F9 is shown as in use while the settings dialog is open; a cancel exits here, and
            ' the Finally restores it to CanUse.
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
            If frmF12.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            frmF12.Dispose()
            frmF12 = Nothing
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)


            ' Two-stage progress dialog (data fetch, then data output); its cancel button is
            ' checked once, after extraction.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ' Runs before GetExportData, which is given m_curJoken.
            SetJokenFromCtrl()

            '条件作成
            Dim strNouhin As String = ""
            ' Select Case True takes the first checked radio button; if none is checked, the log
            ' shows an empty delivery status.
            Select Case True
                Case radNouhinAll.Checked
                    strNouhin = "全て"
                Case radNouhinSumi.Checked
                    strNouhin = "売上済"
                Case radNouhinZan.Checked
                    strNouhin = "受注残"
            End Select


            FK01.FK01_WriteOpeLog("出力", Me.cboJoken.Text & ", 受注日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", 納品状況： " & strNouhin)

            '出力データ抽出
            ds = New DataSet
            iRtn = GetExportData(m_curJoken, ds, strErrMsg)
            If iRtn < 0 Then Exit Sub

            ' 15 from GetExportData and an empty first table both stop the export, each with its
            ' own message.
            If iRtn = 15 Then
                strErrMsg = "出力するデータがありません"
                Exit Sub
            End If

            If ds.Tables(0).Rows.Count = 0 Then
                strErrMsg = "出力データは０件でした。"
                Exit Sub
            End If

            m_frmSyori.CountUp(0)
            ' Lets the progress dialog process a pending cancel click before CancelClicked is
            ' read.
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                strErrMsg = "処理を中止しました。"
                Exit Sub
            End If

            'テキストファイル作成（フォーマット）
            iRtn = FncMakeExportTxt_Fmt(strErrMsg)
            If iRtn < 0 Then Exit Sub

            'テキストファイル作成（データ）
            iRtn = FncMakeExportTxt_Data(ds, strErrMsg)
            If iRtn < 0 Then Exit Sub

            ds.Dispose()
            ds = Nothing

            '処理ダイアログを閉じる
            m_frmSyori.Close()
            m_frmSyori = Nothing

            'マクロ実行
            Dim strFmtPath As String
            Dim strDatPath As String
            Dim astrMacroArgs() As String


            strFmtPath = FK01.gstrMyTmpDirNm & C_EXP_FMT_FILE_NM
            strDatPath = FK01.gstrMyTmpDirNm & C_EXP_DATA_FILE_NM

            ' The macro gets the full paths of the format and data files written above, in that
            ' order.
            astrMacroArgs = New String() {strFmtPath, strDatPath}

            ' The return value is not checked; any message left in strErrMsg is shown by the
            ' Finally.
            iRtn = Com08.COM08_RunMacro(FK01.gstrXlsDirNm, "\FkHb_ListFmtMeisai.xlsm", "gSubMeisai_Exoprt", FK12.gstrFK12_ExportFileNm, strErrMsg, astrMacroArgs)

            Exit Sub


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)

            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '２重Dispose対策
            End Try

            Try
                If Not m_frmSyori Is Nothing Then
                    ' Brings this form back to the front before the progress dialog is closed.
                    FK01.FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
                '２重Dispose対策
            End Try


            Try
                If Not frmF12 Is Nothing Then
                    frmF12.Close()
                    frmF12.Dispose()
                    frmF12 = Nothing
                End If
            Catch ex As Exception
                '２重Dispose対策
            End Try

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Print: pick a printer, build the report through PrintCommon(False), then show a preview or
    ''' print directly. The Windows default printer is switched to the chosen printer for the job,
    ''' and the Finally sets it back to FK01.gstrDefaultPrinterNm on every path.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim strErrMsg As String = ""
        Dim iRtn As Integer

        Try
            If spdMain.ActiveSheet.RowCount = 0 Then
                strErrMsg = "印刷するデータがありません"
                Exit Try
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '前回使用したプリンタ名を取得
            Dim strIniValue As String = ""
            Dim blnUseDefault As Boolean = False
            Dim sPrtDefault As String = ""
            ' The last used printer name is read from the program's ini file, under this form's
            ' name as section and key ZenkaiPrinterName.
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strIniValue)

            'プリンタ名をチェック
            Dim strPrinterName As String = ""

            ' An empty result means the saved printer is not usable, so the default returned in
            ' sPrtDefault is tried next.
            strPrinterName = Com02.Com02_CheckWanPrinter(strIniValue, sPrtDefault, blnUseDefault)
            If strPrinterName = "" Then
                strPrinterName = sPrtDefault

                'プレビュー時にはプリンタがなくても良しとする
                If Me.chkPreview.Checked = False And strPrinterName = "" Then
                    ' Shown directly, with strErrMsg left empty, so no second box appears; in
                    ' preview mode a missing printer is accepted.
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください", "受注明細表", MessageBoxButtons.OK)

                    Exit Try
                End If
            End If

            FK01.FK01_SetDefaultPrinter(strPrinterName)

            iRtn = PrintCommon(False, strErrMsg)
            If iRtn < 0 Then Exit Try

            FK01.FK01_WriteOpeLog("印刷", Me.cboJoken.Text & ", 受注日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

            Dim frm As New FRM_COM01_Preview("受注明細表", FK01.gstrMyTmpDirNm & "\受注明細表", strPrinterName)

            ' The document is taken from XlsxReport1 under the sheet name 受注明細表, which PrintCommon
            ' is expected to have filled.
            frm.SetDocument(XlsxReport1.GetDocument("受注明細表"))

            If Me.chkPreview.Checked = True Then
                '印刷プレビュー表示
                frm.ShowDialog(Me)
            Else
                'プレビューを表示せず即座に印刷

                '印刷実行（指定プリンタに直接出力）
                frm.PrintDirect()
            End If

            frm.Dispose()
            frm = Nothing

            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            FK01.FK01_SetDefaultPrinter(FK01.gstrDefaultPrinterNm)

            '処理ダイアログを閉じる
            Try
                If Not m_frmSyori Is Nothing Then
                    FK01.FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
                '２重Dispose対策
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Excel output: PrintCommon(True) fills the report, then the grid is written directly to Excel
    ''' with its own two-line header in m_prtJoken.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
        Dim strErrMsg As String = ""
        Dim iRtn As Integer

        Try
            If spdMain.ActiveSheet.RowCount = 0 Then
                strErrMsg = "出力するデータがありません"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            iRtn = PrintCommon(True, strErrMsg)
            If iRtn < 0 Then Exit Sub

            FK01.FK01_WriteOpeLog("エクセル", Me.cboJoken.Text & ", 受注日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

            ' Clears the header text PrintCommon built, because the Excel output uses a different
            ' layout.
            m_prtJoken.Length = 0
            m_prtJoken.AppendLine("受注日: " & Com06.Com06_DayFmt(m_curJoken.DenYmdFr) & "～" & Com06.Com06_DayFmt(m_curJoken.DenYmdTo) & " ")

            Dim strKaisou As String = ""

            ' Sort keys are joined with "、" and followed by "順"; for example, Key(1)=A, Key(2)=B
            ' and a blank Key(3) give "A、B順".
            If Trim(m_curJoken.Key(1)) <> "" Then strKaisou = m_curJoken.Key(1)
            If Trim(m_curJoken.Key(2)) <> "" Then strKaisou = strKaisou & "、" & m_curJoken.Key(2)
            If Trim(m_curJoken.Key(3)) <> "" Then strKaisou = strKaisou & "、" & m_curJoken.Key(3)

            m_prtJoken.AppendLine(strKaisou & "順")

            Com08.SetExceDirectOut(Me, m_curJoken.JokenNm, spdMain, m_prtJoken, strErrMsg)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '処理ダイアログを閉じる
            Try
                If Not m_frmSyori Is Nothing Then
                    FK01.FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
                '２重Dispose対策
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Checks that the Excel template exists, builds the report header text in m_prtJoken, opens
    ''' the progress dialog, and fills the report. It uses PrintDataGokei for the summary-total view
    ''' and PrintDataHyo otherwise. It returns 0 on success and -255 otherwise. On failure
    ''' m_frmSyori is left open, which is why each caller closes it in its Finally.
    ''' </summary>
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim r As Integer = -255
        Dim iRtn As Integer

        Try
            PO_ErrMsg = ""

            'テンプレートファイルの有無チェック
            If Com05.Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & "(" & FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If


            'ヘッダの出力帳票条件を作成
            m_prtJoken.Length = 0

            ' A date range is added only if at least one end is set; for example, DenYmdFr set and
            ' DenYmdTo blank still prints "受注日: <from>～ ".
            If m_curJoken.DenYmdFr <> "" Or m_curJoken.DenYmdTo <> "" Then
                m_prtJoken.Append("受注日: " & Com06.Com06_DayFmt(m_curJoken.DenYmdFr) & "～" & Com06.Com06_DayFmt(m_curJoken.DenYmdTo) & " ")
            End If
            If m_curJoken.ChgYmdFr <> "" Or m_curJoken.ChgYmdTo <> "" Then
                m_prtJoken.Append("更新日: " & Com06.Com06_DayFmt(m_curJoken.ChgYmdFr) & "～" & Com06.Com06_DayFmt(m_curJoken.ChgYmdTo) & " ")
            End If

            If Trim(m_curJoken.Key(1)) <> "" Then m_prtJoken.Append(m_curJoken.Key(1) & "順 ")
            If Trim(m_curJoken.Key(2)) <> "" Then m_prtJoken.Append(m_curJoken.Key(2) & "順 ")
            If Trim(m_curJoken.Key(3)) <> "" Then m_prtJoken.Append(m_curJoken.Key(3) & "順 ")

            m_prtJoken.Append("納品状況: ")
            ' Any state other than Zan or Sumi is printed as 全て.
            Select Case m_curJoken.NouhinState
                Case enmJokenNouhin.Zan
                    m_prtJoken.Append("受注残 ")
                Case enmJokenNouhin.Sumi
                    m_prtJoken.Append("売上済 ")
                Case Else
                    m_prtJoken.Append("全て ")
            End Select

            '処理中ダイアログ起動
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)


            If m_curJoken.SyukeiGokei Then
                ' PI_ForExcel is passed only to PrintDataHyo; the summary-total path is the same
                ' for print and Excel.
                iRtn = PrintDataGokei()
            Else
                iRtn = PrintDataHyo(PI_ForExcel)
            End If

            ' A negative result from either fill routine leaves r at -255 and the progress dialog
            ' open for the caller to close.
            If iRtn < 0 Then Exit Try

            FK01.FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
            m_frmSyori.Close()
            m_frmSyori = Nothing

            r = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return r

    End Function

End Class
