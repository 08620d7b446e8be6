' Implements the function keys and grid events of the purchase detail list screen (仕入明細表).
' SubChangeMode decides which of F5 to F11 can be used in each screen mode. The F9 handler exports
' to Excel through an item-selection dialog, two work files and a workbook macro; F10 prints or
' previews a report built by PrintCommon; F11 copies the grid straight to Excel. Double-clicking a
' grid row launches the purchase input program for that row's voucher and polls the active program
' table through ReadPgHandle until that program's row appears there. The handlers share m_curJoken
' for the search conditions, m_prtJoken for the condition text and m_frmSyori for the progress
' form, and each collects one message that its Finally block shows.
Option Explicit On
Option Strict On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Imports MiteRio.FK01
Imports MiteRio.Ctl_GcColor
Imports MiteRio.Ctl_ColorCheck
Imports MiteRio.FRM_COM01_001
Imports MiteRio.FK12

Partial Public Class FRM_LS03_001
    Inherits FRM_COM01_001

#Region " 定数定義 "

    '-- ワークファイル

#End Region

#Region "モジュール変数定義 "

    '----- モード -----

#End Region

#Region "処理モード設定／解除"
    '''------------------------------------------------------------------------------------
    ''' <summary>
    '''     処理モードの設定／解除を行う </summary>
    ''' <param name="PI_Mode">   (INP) 設定する処理モード </param>
    ''' <remarks>
    '''------------------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' Collects the message to show; the Finally block displays it once, whether it came from
        ' an unknown mode or from an exception.
        Dim L_ErrMsg1 As String = ""

        Try

            ' Each mode sets every key from F5 to F11, so the result never depends on the previous
            ' mode. InitErr hides pnl1 and turns all of them off, Init shows pnl1 with only F9
            ' usable, and Hyoji also enables F10 and F11 and shows the grid.
            Select Case PI_Mode

                Case MyMode.InitErr

                    pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init

                    pnl1.Visible = True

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
                    L_ErrMsg1 = "入力パラメータが不正です。" & vbCrLf _
                               & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            ' Reached only when the Select finishes without an exception; if it throws, m_mode
            ' keeps the previous mode.
            m_mode = PI_Mode

        Catch L_Exp As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message ends with its
            ' declaring type and method name.
            Dim L_St As StackFrame = New StackTrace().GetFrame(0)
            L_ErrMsg1 = L_Exp.Message _
                        & vbCrLf & vbCrLf & L_St.GetMethod().ReflectedType.ToString() _
                        & vbCrLf & L_St.GetMethod().Name

        Finally

            If L_ErrMsg1 <> "" Then
                MessageBox.Show(L_ErrMsg1, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region "事後処理"
    '''''' <summary>
    ''''''     ソート後、伝票ごとに行の背景色を交互に設定 </summary>
    ''''''
    '''''' <param name="sender">  (INP)オブジェクト </param>
    '''''' <param name="e">       (INP)処理を行うイベント </param>
    ''''''
    '''''' <remarks>
    ''''''     </remarks>
    ''''''--------------------------------------------------------------------------------------
    Private Sub spdMain_AutoSortedColumn(ByVal sender As Object, ByVal e As AutoSortedColumnEventArgs) Handles spdMain.AutoSortedColumn

        ' A row with text in column 0 starts a voucher block of m_curJoken.LineCount rows, and
        ' columns 1 to the last are coloured for the whole block; column 0 is never recoloured.
        For ii As Integer = 0 To m_shtHyo.RowCount - 1

            If m_shtHyo.Cells(ii, 0).Text <> "" Then

                ' A block takes the opposite colour of the row just above it: both ElseIf branches
                ' give white when that row is light blue, and otherwise light blue is used.
                ' Example with LineCount 2 and blocks starting at rows 0, 2 and 4: rows 0-1 white,
                ' row 1 is white so rows 2-3 light blue, row 3 is light blue so rows 4-5 white.
                If ii = 0 Then
                    ' The first block always starts white.
                    m_shtHyo.Cells(ii, 1, ii + m_curJoken.LineCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.White
                ElseIf m_shtHyo.Cells(ii - 1, 0).Text = "" AndAlso m_shtHyo.Cells(ii - 1, 1).BackColor = gcolorLightBlue Then
                    m_shtHyo.Cells(ii, 1, ii + m_curJoken.LineCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.White
                ElseIf m_shtHyo.Cells(ii - 1, 1).BackColor = gcolorLightBlue Then
                    m_shtHyo.Cells(ii, 1, ii + m_curJoken.LineCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.White
                Else
                    m_shtHyo.Cells(ii, 1, ii + m_curJoken.LineCount - 1, m_shtHyo.ColumnCount - 1).BackColor = gcolorLightBlue
                End If

            End If

        Next

    End Sub

#End Region

#Region "画面イベント処理"

    '''''' <summary>
    ''''''     表がダブルクリックされたとき、仕入入力を開く
    '''''' </summary>
    '''''' <param name="sender">  (INP)オブジェクト              </param>
    '''''' <param name="e">       (INP)処理を行うイベント        </param>
    ''''''
    '''''' <remarks>
    ''''''--------------------------------------------------------------------------------------
    Private Sub spdMain_CellDoubleClick(ByVal sender As Object, ByVal e As CellClickEventArgs) Handles spdMain.CellDoubleClick

        Dim L_AppPtr As IntPtr
        Dim PI_Cmd As String
        Dim PO_ErrMsg As String = ""
        Dim FindMode As Integer

        Dim PI_DenNo As String
        Dim PO_PgId As String
        Dim PO_PgSei As String

        Try

            ' Sheets 1 and 2 ignore double-clicks; only the other sheets open purchase input.
            If spdMain.ActiveSheetIndex = 1 _
                OrElse spdMain.ActiveSheetIndex = 2 Then

                '納品書・領収書ではダブルクリックは無効
                Exit Try

            End If

            ' Either edit or view permission for purchase input is enough; Or evaluates both
            ' checks.
            If Not (FK01_Kengen_CanEdit(m_nKyokaKbn_SirInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_SirInp)) Then
                Exit Try
            End If

            '仕入番号が空であれば終了
            PI_DenNo = Trim(spdMain.ActiveSheet.Cells(e.Row, 0).Text)
            If PI_DenNo = "" Then
                Exit Try
            End If

            ' The form stays disabled while the other program starts; Finally re-enables it on
            ' every exit path, including the Returns below.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The arguments are joined with single spaces in a fixed order: company code, input
            ' person, terminal, terminal name, 0, the literal 即時修正 and the voucher number.
            PI_Cmd = gstrKaiCd _
                & " " & FK01.gstrInpMan _
                & " " & gstrTanmatu _
                & " " & FK01.gstrTanmatuName _
                & " 0" _
                & " 即時修正 " & PI_DenNo

            '---- すでに起動している場合はアクティブにする ----
            FindMode = FK01_FncCheckHyojiPG(C_SIRINP_PGID, L_AppPtr, PO_ErrMsg)
            ' A negative result returns at once, and any message from the check is shown by
            ' Finally. Com01Err.Inv means purchase input is already open, so the user is asked to
            ' close it first.
            Select Case FindMode

                Case Is < 0
                    Return

                Case Com01Def.Com01Err.Inv
                    MessageBox.Show("仕入入力画面は表示中です。先に仕入入力画面を閉じてください", "仕入明細表", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return

                Case Else

            End Select

            '---- プログラムを起動したことを登録 ----
            PO_PgId = ""
            PO_PgSei = ""
            ' Registers the launch before the process starts. A positive result means another
            ' terminal is running it, so the returned program name goes into the message; a
            ' negative result keeps the message from the call.
            FindMode = FK01_FncEntry_PGID(C_SIRINP_PGID, PO_PgId, PO_PgSei, PO_ErrMsg, False)
            If FindMode <> Com01Def.Com01Err.Ok Then
                If FindMode > 0 Then
                    PO_ErrMsg = "他の端末で 『" & PO_PgSei & "』 が起動されているため、" & vbCrLf _
                        & "この端末で 『仕入入力』 を起動することはできません。"
                End If
                Exit Try
            End If

            ' Process.Start can return Nothing without throwing, and that case is reported with
            ' any message already gathered. The Process object is disposed at once because only
            ' the launch is needed.
            Dim L_Proc As Process = Process.Start(m_exePath_SirInp, PI_Cmd)
            If L_Proc Is Nothing Then
                '起動失敗時
                PO_ErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & PO_ErrMsg
                Exit Try
            End If
            L_Proc.Dispose()

            Dim PI_Count As Integer = 0
            ' Polls every 100 ms until the active program table holds a nonzero handle for
            ' purchase input. Each Inv result adds one to the count, and the loop stops after the
            ' 51st, about 5.1 seconds of sleeping, with no message.
            Do
                Threading.Thread.Sleep(100)
                FindMode = ReadPgHandle(C_SIRINP_PGID, PO_ErrMsg)
                Select Case FindMode
                    Case Com01Def.Com01Err.Ok
                        Exit Do
                    Case Com01Def.Com01Err.Inv
                        PI_Count += 1
                        If PI_Count > 50 Then
                            Exit Do
                        End If
                    Case Else
                        ' ReadPgHandle has already shown its own error, so the message is cleared
                        ' to avoid showing it twice.
                        PO_ErrMsg = ""
                        Exit Try
                End Select
            Loop

        Catch L_Exp As Exception
            Dim L_St As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = L_Exp.Message _
                        & vbCrLf & vbCrLf & L_St.GetMethod().ReflectedType.ToString() _
                        & vbCrLf & L_St.GetMethod().Name

        Finally

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Searches the active program table for this program ID with the current terminal and company.
    ''' Any error message is shown here before returning, so callers do not show it again.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        '   機能：起動PGテーブルを検索する
        '   引数：PI_PgId     (INP)PGID
        '       ：PO_ErrMsg   (OUT)エラーメッセージ
        '   戻値：  0    - 正常
        '           15(Com01Def.Com01Err.Inv)  - 該当データなし
        '           -255 - エラー

        Dim L_Cn As Com01Def.Com01Err
        Dim L_Sql As String
        Dim dsAct As DataSet = Nothing

        ' Starts as -255, so an empty ID or an exception returns the error code. Only a found row
        ' changes it to Com01Def.Com01Err.Ok.
        ReadPgHandle = -255

        Try

            PO_ErrMsg = ""

            PI_PgId = Trim(PI_PgId)

            PO_ErrMsg = ""
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            L_Sql = ""
            L_Sql = L_Sql & "SELECT HWND FROM C14_ACTIVE_PG "
            L_Sql = L_Sql & " WHERE"
            ' Rows whose HWND is 0 are not counted, so a search only succeeds once a nonzero
            ' handle is recorded.
            L_Sql = L_Sql & "   HWND <> 0 AND "                             ' ※ にしないとエラー
            ' Single quotes in each value are doubled because the values are placed inside SQL
            ' string literals.
            L_Sql = L_Sql & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            L_Sql = L_Sql & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            L_Sql = L_Sql & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            '---- 起動PG検索 ----
            dsAct = New DataSet

            L_Cn = gcnnMain.ExecuteAdapter(L_Sql, dsAct, "")

            ' A negative result is a read failure. Inv means no matching row and is returned
            ' without a message; any other result counts as found.
            If L_Cn < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            If L_Cn = Com01Def.Com01Err.Inv Then
                ReadPgHandle = Com01Def.Com01Err.Inv
                Exit Try
            End If

            ReadPgHandle = Com01Def.Com01Err.Ok

        Catch L_Exp As Exception
            Dim L_St As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = L_Exp.Message _
                        & vbCrLf & vbCrLf & L_St.GetMethod().ReflectedType.ToString() _
                        & vbCrLf & L_St.GetMethod().Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "画面処理"

    ''' <summary>
    ''' F5, F6 and F8 have no action on this screen; SubChangeMode also marks them out of use in
    ''' every mode it handles.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
    End Sub

    Protected Overrides Sub SubF6Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

    '''------------------------------------------------------------------------------------
    ''' <summary>
    '''     F9 マクロ出力処理 </summary>
    ''' <remarks>
    ''' </remarks>
    '''------------------------------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()

        Dim PO_ErrMsg As String = ""
        Dim L_RtnCD As Integer
        Dim dsExpData As DataSet = Nothing
        Dim frmKoumoku As FRM_FK12_001 = Nothing

        Try

            ' A negative check result returns at once; Finally still runs and resets F9.
            L_RtnCD = FncErrCheck()
            If L_RtnCD < 0 Then
                Return
            End If

            ' The export columns are set up before the item dialog opens.
            SubSetExportCol_Edit()
            SubSetExportCol_Pivt()

            frmKoumoku = New FRM_FK12_001("LS03", "仕入明細表")

            ' F9 shows as in use while the item dialog is open. Cancelling jumps to Finally, which
            ' disposes the dialog and restores F9.
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
            If frmKoumoku.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Try
            End If

            frmKoumoku.Dispose()
            frmKoumoku = Nothing
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)

            'フォームを読み込み、ホームバーを表示し初期化
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ' Runs before the log entry and GetExportData, which is given m_curJoken.
            SetJokenFromCtrl()
            FK01_WriteOpeLog("出力", "仕入日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text _
                             & ", " & "仕入先コード: " & txtSirskCd.Text)

            '----　書き出すデータをワークテーブルから取得　----
            dsExpData = New DataSet
            ' A negative result means failure with PO_ErrMsg already set. Inv and an empty first
            ' table are each reported as having nothing to output.
            L_RtnCD = GetExportData(m_curJoken, dsExpData, PO_ErrMsg)
            If L_RtnCD < 0 Then
                Exit Try
            End If

            If L_RtnCD = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "出力するデータがありません"
                Exit Try
            End If

            If dsExpData.Tables(0).Rows.Count = 0 Then
                PO_ErrMsg = "出力データは０件でした。"
                Exit Try
            End If

            ' Advances the first stage, then DoEvents lets a click on the progress form's cancel
            ' button register before the files are written.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '----　「エクセルひな形ファイル」を作成　----
            L_RtnCD = FncMakeExportTxt_Fmt(PO_ErrMsg)
            If L_RtnCD < 0 Then
                Exit Try
            End If

            '----　「項目データ」を作成　----
            L_RtnCD = FncMakeExportTxt_Data(dsExpData, PO_ErrMsg)
            If L_RtnCD < 0 Then
                Exit Try
            End If

            dsExpData.Dispose()
            dsExpData = Nothing

            'プログレスバーを消す
            m_frmSyori.Close()
            m_frmSyori = Nothing

            ' Mode(1) declares two elements: the format file path and the data file path in the
            ' temp folder, both passed to the macro.
            Dim Mode(1) As String
            Mode(0) = gstrMyTmpDirNm & C_EXP_FMT_FILE_NM
            Mode(1) = gstrMyTmpDirNm & C_EXP_DATA_FILE_NM

            ' Any message this call leaves in PO_ErrMsg is shown by Finally.
            L_RtnCD = Com08.COM08_RunMacro(gstrXlsDirNm, "\FkHb_ListFmtMeisai.xlsm", "gSubMeisai_Exoprt", gstrFK12_ExportFileNm, PO_ErrMsg, Mode)

        Catch Exp As Exception
            Dim St As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = Exp.Message _
                         & vbCrLf & vbCrLf & St.GetMethod().ReflectedType.ToString() _
                         & vbCrLf & St.GetMethod().Name
        Finally

            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)

            ' Each cleanup has its own Try, so a failure in one does not skip the others or the
            ' final message.
            Try
                If dsExpData IsNot Nothing Then
                    dsExpData.Dispose()
                    dsExpData = Nothing
                End If
            Catch ex As Exception

            End Try

            Try
                If m_frmSyori IsNot Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch Exp As Exception
            End Try

            Try
                If frmKoumoku IsNot Nothing Then
                    frmKoumoku.Dispose()
                    frmKoumoku = Nothing
                End If
            Catch ex As Exception

            End Try

            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '''------------------------------------------------------------------------------------
    ''' <summary>
    '''     F10 印刷処理 </summary>
    ''' <remarks>
    ''' </remarks>
    '''------------------------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()

        Dim PO_ErrMsg As String = ""
        Dim L_RtnCD As Integer

        Try

            '----　表示エリアのデータ行数が０件なら発生しない　----
            If spdMain.ActiveSheet.RowCount = 0 Then
                PO_ErrMsg = "印刷するデータがありません"
                Exit Try
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim selPrt As String = ""
            Dim bPrtExist As Boolean = False
            Dim selWanPrt As String = ""
            ' Reads the printer used last time from this program's ini file, under a section named
            ' after the form.
            Call Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", selPrt)
            Dim L_Ret As String = ""
            L_Ret = Com02_CheckWanPrinter(selPrt, selWanPrt, bPrtExist)

            ' When the check returns no name, selWanPrt is used instead. With preview on, printing
            ' goes ahead even if both are empty; with preview off the user is told and printing
            ' stops, without going through PO_ErrMsg.
            If L_Ret = "" Then
                L_Ret = selWanPrt
                If chkPreview.Checked = False And L_Ret = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" _
                                    & vbCrLf & "プリンタを設定してください", "仕入明細表", MessageBoxButtons.OK)
                    Exit Try
                End If
            End If

            'デフォルトプリンタの変更
            FK01_SetDefaultPrinter(L_Ret)

            '----　ExcelTemplate に印刷データを書き込み＆ＰＤＦファイルを作成　----
            L_RtnCD = PrintCommon(False, PO_ErrMsg)
            If L_RtnCD < 0 Then
                Exit Try
            End If

            FK01_WriteOpeLog("印刷", cboJoken.Text & ", 仕入日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

            'プレビュー表示
            Dim frmview As FRM_COM01_Preview = New FRM_COM01_Preview("仕入明細表", gstrMyTmpDirNm & "\仕入明細表", L_Ret)
            frmview.SetDocument(XlsxReport1.GetDocument("仕入明細表"))

            ' With preview checked the dialog is shown; otherwise the document goes straight to
            ' the printer.
            If chkPreview.Checked = True Then
                frmview.ShowDialog(Me)
            Else
                frmview.PrintDirect()
            End If
            frmview.Dispose()
            frmview = Nothing

        Catch exp As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message _
                         & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() _
                         & vbCrLf & st.GetMethod().Name

        Finally

            'デフォルトプリンタを元に戻す
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            Try
                ' PrintCommon closes its progress form only on success, so after a failure it is
                ' closed here.
                If m_frmSyori IsNot Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch Exp As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '''------------------------------------------------------------------------------------
    ''' <summary>
    '''     F11 直接出力処理 </summary>
    ''' <remarks>
    ''' </remarks>
    '''------------------------------------------------------------------------------------
    Protected Overrides Sub SubF11Syori()

        Dim PO_ErrMsg As String = ""
        Dim L_Temp As String            'オートフィルタの条件の取得用

        Try

            '表示エリアのデータ行数が０件なら発生しない
            If spdMain.ActiveSheet.RowCount = 0 Then

                PO_ErrMsg = "出力するデータがありません"
                Exit Try

            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            FK01_WriteOpeLog("エクセル", cboJoken.Text & ", 仕入日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

            '----------------------------------------------------------------
            '   条件部を設定
            '----------------------------------------------------------------
            m_prtJoken.Length = 0
            ' AppendLine puts the date range and the sort order on separate lines, unlike the
            ' single line that PrintCommon builds.
            m_prtJoken.AppendLine("仕入日: " & Com06_DayFmt(m_curJoken.DenYmdFr) _
                                       & "～" & Com06_DayFmt(m_curJoken.DenYmdTo) & " ")

            ' Sort keys 1 to 3 are joined with 、 and followed by 順; with Key(1) A, Key(2) B and
            ' Key(3) empty, the line is A、B順.
            L_Temp = ""
            If Trim(m_curJoken.Key(1)) <> "" Then
                L_Temp = m_curJoken.Key(1)
            End If
            If Trim(m_curJoken.Key(2)) <> "" Then
                L_Temp = L_Temp & "、" & m_curJoken.Key(2)
            End If
            If Trim(m_curJoken.Key(3)) <> "" Then
                L_Temp = L_Temp & "、" & m_curJoken.Key(3)
            End If
            m_prtJoken.AppendLine(L_Temp & "順")

            ' Passes the condition name, the grid and the condition text; any message it sets is
            ' shown by Finally.
            Call Com08.SetExceDirectOut(Me, m_curJoken.JokenNm, spdMain, m_prtJoken, PO_ErrMsg)

        Catch exp As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message _
                         & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() _
                         & vbCrLf & st.GetMethod().Name

        Finally

            Try
                If m_frmSyori IsNot Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch Exp As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '''------------------------------------------------------------------------------------
    ''' <summary>
    '''     印刷出力用帳票データを作成～帳票印刷 </summary>
    ''' <param name="PI_ForExcel">  (INP) Boolean            </param>
    ''' <param name="PO_ErrMsg">    (OUT) エラー時のメッセージ</param>
    ''' <returns>  0 : 終了            </returns>
    ''' <remarks>
    ''' </remarks>
    '''------------------------------------------------------------------------------------
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Returns -255 unless every step finishes, and Com01Def.Com01Err.Ok only then. Errors are not shown
        ' here; the caller displays PO_ErrMsg.
        PrintCommon = -255

        Try

            PO_ErrMsg = ""

            'デザインファイルのチェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> Com01Def.Com01Err.Ok Then
                ' Stops before anything else when the Excel template is missing from gstrXlsDirNm,
                ' and the message shows the full path.
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If

            ' Rebuilt from m_curJoken on every call as one line. Each date range appears only when
            ' at least one of its bounds is set, then each non-empty sort key with 順, then tax
            ' included or excluded. Example: purchase dates set, Key(1) X, ZeiKomi False gives the
            ' dates, then X順, then 税抜.
            m_prtJoken.Length = 0
            If Trim(m_curJoken.DenYmdFr) <> "" Or Trim(m_curJoken.DenYmdTo) <> "" Then
                m_prtJoken.Append("仕入日: " & Com06_DayFmt(m_curJoken.DenYmdFr) _
                                           & "～" & Com06_DayFmt(m_curJoken.DenYmdTo) & " ")
            End If


            If Trim(m_curJoken.ChgYmdFr) <> "" Or Trim(m_curJoken.ChgYmdTo) <> "" Then
                m_prtJoken.Append("更新日: " & Com06_DayFmt(m_curJoken.ChgYmdFr) _
                                           & "～" & Com06_DayFmt(m_curJoken.ChgYmdTo) & " ")
            End If


            If Trim(m_curJoken.Key(1)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(1) & "順 ")
            End If

            If Trim(m_curJoken.Key(2)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(2) & "順 ")
            End If

            If Trim(m_curJoken.Key(3)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(3) & "順 ")
            End If

            If m_curJoken.ZeiKomi Then
                m_prtJoken.Append(" 税込 ")
            Else
                m_prtJoken.Append(" 税抜 ")
            End If

            'フォームを読み込み、ホームバーを表示し初期化
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            '----------------------------------------------------------------
            '  帳票データを作成する
            '----------------------------------------------------------------
            Select Case m_curJoken.SyukeiGokei

                ' Both total modes use PrintDataGokei; every other value prints the detail table
                ' through PrintDataHyo, which alone receives PI_ForExcel.
                Case MDL_LS03_001.enmSyukei.gokei
                    If PrintDataGokei() < 0 Then
                        Exit Try
                    End If

                Case MDL_LS03_001.enmSyukei.gokei_zei
                    If PrintDataGokei() < 0 Then
                        Exit Try
                    End If

                Case Else
                    If PrintDataHyo(PI_ForExcel) < 0 Then
                        Exit Try
                    End If

            End Select

            'フォーム消去
            Call FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)  'スプレッドにフォーカスが行かないと、SetDataが帳票CLに入らない！！！！！
            ' The progress form is closed and Ok returned only on this success path. After a
            ' failure the form stays open for the caller's Finally to close.
            m_frmSyori.Close()
            m_frmSyori = Nothing
            PrintCommon = Com01Def.Com01Err.Ok

        Catch Exp As Exception
            Dim St As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = Exp.Message _
                        & vbCrLf & vbCrLf & St.GetMethod().ReflectedType.ToString() _
                        & vbCrLf & St.GetMethod().Name
        End Try

    End Function

#End Region

End Class
