' Runs the function-key actions of the cut detail report screen and the helpers behind them. The
' helpers copy search conditions between the controls and the shared m_curJoken, switch screen
' modes that turn F5 to F11 on or off, draw grid borders, and open the cutting input program from
' a grid row. F9 checks the input, reads the current conditions from the controls, builds a format
' file and a data file, and passes both paths to an Excel macro. F10 prints through a preview form
' on a chosen printer, and F11 writes the displayed grid straight to Excel under a header built
' from the conditions. Each method catches its own exceptions, builds a message that names the
' class and method, and shows any message once in its Finally block, so exceptions from the Try
' body do not reach callers.
Option Explicit On
Option Strict On

Imports GrapeCity.Framework.Windows.Input
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports System.Runtime.InteropServices
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Imports FarPoint.CalcEngine
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Design
Imports System.Threading
Imports System.Text


Partial Public Class CutDetailReportForm
    Inherits FRM_COM01_001

    '----- ローカル定数宣言 -------------------------------------------------

    '-------------------------------------------------------------------------------
    '   罫線を引く
    '   Argument    :   PI_TopRow       IN  Long            :開始行
    '                   PI_LeftCol      IN  Long            :開始列
    '                   PI_RowCount     IN  Long            :行数
    '                   PI_ColCount    IN  Long            :列数
    '                   PI_LineTop      IN  Boolean         :上罫線あり=True
    '                   PI_LineLeft     IN  Boolean         :左罫線あり=True
    '                   PI_LineRight    IN  Boolean         :右罫線あり=True
    '                   PI_LineBottom   IN  Boolean         :下罫線あり=True
    '   Return      :   0               :エラーなし
    '               :   -255            :エラーあり
    '   機能      :   指定範囲に罫線を引く
    '   備考      :
    '-------------------------------------------------------------------------------
    Private Function SpdWriteKeisen(ByVal PI_Kei As Boolean, ByVal PI_TopRow As Integer, ByVal PI_LeftCol As Integer, ByVal PI_RowCount As Integer, ByVal PI_ColCount As Integer, ByVal PI_LineTop As Boolean, ByVal PI_LineLeft As Boolean, ByVal PI_LineRight As Boolean, ByVal PI_LineBottom As Boolean) As Integer

        ' Draws a double-line frame on the chosen outer sides of a block on the active sheet, and
        ' thin lines inside it. The block is a start row and column plus counts, so (2, 1, 3, 4)
        ' covers rows 2 to 4 and columns 1 to 4. Returns 0 on success; an exception leaves the
        ' preset -255 and shows a warning.
        Const THIS_FUNC_NAME As String = "SpdWriteKeisen"

        Dim THIS_FUNC_MSG_AREA As String = ""                               'メッセージエリア

        ' Preset to the failure code so that every exception path returns -255; only reaching the
        ' end of the Try sets 0.
        SpdWriteKeisen = -255

        Try

            'プログラムエリア
            Dim WW_TopKs As FarPoint.Win.ComplexBorderSide = Nothing        '上
            Dim WW_LeftKs As FarPoint.Win.ComplexBorderSide = Nothing       '左
            Dim WW_RightKs As FarPoint.Win.ComplexBorderSide = Nothing      '右
            Dim WW_BottomKs As FarPoint.Win.ComplexBorderSide = Nothing     '下

            Dim objCell As FarPoint.Win.Spread.Model.CellRange
            Dim objKoumoku As FarPoint.Win.Spread.SheetView


            objKoumoku = Me.spdMain.ActiveSheet
            objCell = New CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount)

            ' A side whose flag is False stays Nothing in the ComplexBorder below, so this call
            ' puts no double line on that outer edge.
            If PI_LineTop = True Then
                WW_TopKs = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            End If
            If PI_LineLeft = True Then
                WW_LeftKs = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            End If
            If PI_LineRight = True Then
                WW_RightKs = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            End If

            If PI_LineBottom = True Then
                WW_BottomKs = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            End If

            '外枠罫線
            objKoumoku.SetOutlineBorder(objCell, New FarPoint.Win.ComplexBorder(WW_LeftKs, WW_TopKs, WW_RightKs, WW_BottomKs))

            '内側罫線
            Dim insideSide As New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)
            ' The thin line goes only in the first side slot of the inside border; the other three
            ' slots are passed as Nothing.
            objKoumoku.SetInsideBorder(objCell, New FarPoint.Win.ComplexBorder(insideSide, Nothing, Nothing, Nothing))


            SpdWriteKeisen = 0

        Catch ex As Exception
            ' GetFrame(0) of a stack trace taken here is this method's own frame, so the message
            ' ends with this class and method name; every handler below uses the same pattern.
            Dim WW_Frame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            THIS_FUNC_MSG_AREA = ex.Message & vbCrLf & vbCrLf & WW_Frame.GetMethod().ReflectedType.ToString() & vbCrLf & WW_Frame.GetMethod().Name
        Finally
            '終了処理
            If Not THIS_FUNC_MSG_AREA = "" Then
                ' Shown from Finally so that one warning appears whichever path left the Try; an
                ' empty message means the call succeeded.
                MessageBox.Show(THIS_FUNC_MSG_AREA, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Function

    '----- 画面エリア初期化 ------------------------------------------------------
    '   Argument    :   なし
    '   Return      :   なし
    '   機能      :   検索条件を初期状態に表示する。
    '   備考      :
    '--------------------------------------------------------------------------------

    Private Sub SetCtrlFromJoken()
        ' Writes the stored m_curJoken back to the screen. Each of the three sort-key combos and
        ' the business-unit combo is set to the stored value through FK04_GetComboSelectIndex, and
        ' the person code is restored as text. The date range fields are not restored here.
        Const THIS_FUNC_NAME As String = "SetCtrlFromJoken"
        Dim THIS_FUNC_MSG_AREA As String = ""                               'メッセージエリア

        Try

            With m_curJoken

                Dim comboObj As Object
                comboObj = cboKey1
                FK04.FK04_GetComboSelectIndex(comboObj, .Key(1), True, 0, 0)
                comboObj = cboKey2
                FK04.FK04_GetComboSelectIndex(comboObj, .Key(2), True, 0, 0)
                comboObj = cboKey3
                FK04.FK04_GetComboSelectIndex(comboObj, .Key(3), True, 0, 0)

                comboObj = cboJigyou
                FK04.FK04_GetComboSelectIndex(comboObj, .JigyouCd, True, 0, 0)
                txtTanCd.Text = .TanCd
                ' CdCheck runs after Text is set, so the check sees the restored code and not the
                ' previous one.
                txtTanCd.CdCheck()

            End With

        Catch ex As Exception
            Dim WW_Frame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            THIS_FUNC_MSG_AREA = ex.Message & vbCrLf & vbCrLf & WW_Frame.GetMethod().ReflectedType.ToString() & vbCrLf & WW_Frame.GetMethod().Name
        Finally
            '終了処理
            If Not THIS_FUNC_MSG_AREA = "" Then
                MessageBox.Show(THIS_FUNC_MSG_AREA, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    '----- 検索条件取込 ----------------------------------------------------------
    '   Argument    :   なし
    '   Return      :   なし
    '   機能      :   カレント検索条件に現状の条件を設定する。
    '   備考      :   
    '--------------------------------------------------------------------------------

    Private Sub SetJokenFromCtrl()
        ' Reads the current screen into m_curJoken, which F9 fetches from and F11 uses for its
        ' header. Sort keys take each combo's display text, while the business-unit code takes the
        ' selected item's Tag, so those combos must carry text and tag values as used here. Dates
        ' are trimmed; the person code is taken as typed.
        Const THIS_FUNC_NAME As String = "SetJokenFromCtrl"
        Dim THIS_FUNC_MSG_AREA As String = ""                               'メッセージエリア

        Try

            With m_curJoken
                ' SelectedItem is Nothing when a combo has no selection. The exception that
                ' follows is caught and reported, and fields set before it keep their new values
                ' while later fields keep their old ones.
                .Key(1) = Me.cboKey1.SelectedItem.Text
                .Key(2) = Me.cboKey2.SelectedItem.Text
                .Key(3) = Me.cboKey3.SelectedItem.Text

                .DenYmdFr = Trim(Me.txtDenYmdFr.Text)
                .DenYmdTo = Trim(Me.txtDenYmdTo.Text)
                .ChgYmdFr = Trim(Me.txtChgYmdFr.Text)
                .ChgYmdTo = Trim(Me.txtChgYmdTo.Text)
                .JigyouCd = CStr(Me.cboJigyou.SelectedItem.Tag)
                .TanCd = Me.txtTanCd.Text
            End With

        Catch ex As Exception
            Dim WW_Frame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            THIS_FUNC_MSG_AREA = ex.Message & vbCrLf & vbCrLf & WW_Frame.GetMethod().ReflectedType.ToString() & vbCrLf & WW_Frame.GetMethod().Name
        Finally
            '終了処理
            If Not THIS_FUNC_MSG_AREA = "" Then
                MessageBox.Show(THIS_FUNC_MSG_AREA, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    '----- 画面モードの変更 ---------------------------------------------------
    '   Argument    :   PI_Mode: IN:変更するモード
    '   Return      :   なし
    '   機能      :   画面モードを変更する。
    '   備考      :   
    '--------------------------------------------------------------------------------

    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Sets which function keys work in each screen mode and records the mode in m_mode.
        ' InitErr hides the condition panel and turns off F5 to F11. Init shows the panel with
        ' only F9 usable. Display turns on F9, F10 and F11 and shows the grid. F5 to F8 stay
        ' OutOfUse in all three handled modes.
        Const THIS_FUNC_NAME As String = "SubChangeMode"
        Dim THIS_FUNC_MSG_AREA As String = ""                               'メッセージエリア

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

                    ' Focus goes to the condition combo in Init and to the grid in Display, so the
                    ' user starts where that mode expects input.
                    Me.ActiveControl = cboJoken
                Case MyMode.Display
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Me.spdMain.Visible = True
                    Me.ActiveControl = Me.spdMain

                Case Else
                    ' An unknown mode only sets a warning and changes no buttons, yet m_mode below
                    ' still takes the passed value.
                    THIS_FUNC_MSG_AREA = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  " & THIS_FUNC_NAME & "プロシージャ"
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim WW_Frame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            THIS_FUNC_MSG_AREA = ex.Message & vbCrLf & vbCrLf & WW_Frame.GetMethod().ReflectedType.ToString() & vbCrLf & WW_Frame.GetMethod().Name
        Finally
            '終了処理
            If Not THIS_FUNC_MSG_AREA = "" Then
                MessageBox.Show(THIS_FUNC_MSG_AREA, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Opens the cutting input program for the double-clicked row. It needs edit or view
    ''' permission, and it ignores header clicks and rows whose first column is blank. It stops if
    ''' the input screen is already shown here or is registered on another terminal. Otherwise it
    ''' starts the executable with an argument string and waits until the active program table
    ''' records the new program's window handle. The form stays disabled with a wait cursor
    ''' meanwhile; Finally restores it and shows any message.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spdMain.CellDoubleClick

        Const METHOD_NAME As String = "spdMain_CellDoubleClick"

        Dim WW_ErrMsg As String = ""

        Try

            If (Not (FK01_Kengen_CanEdit(_permissionKind) Or (FK01_Kengen_CanSyokai(_permissionKind)))) Then
                Exit Sub
            End If

            If e.ColumnHeader Then Exit Sub

            Dim buf As String
            ' Column 0 of the clicked row holds the key passed to the input program; a blank value
            ' means there is nothing to open.
            buf = Trim(Me.spdMain.ActiveSheet.Cells(e.Row, 0).Text)

            If buf = "" Then Exit Sub

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim WW_PrmStr As String
            ' Values are joined with single spaces in a fixed order: company, operator, terminal,
            ' terminal name, the literal 0, the mode text, then the row key. Each value must
            ' therefore contain no spaces to stay a single argument.
            WW_PrmStr = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & "0 " & "即時修正" & " " & buf



            Dim WW_Ret As Integer = 0
            Dim WW_NskInpHwnd As IntPtr = Nothing

            WW_Ret = FK01.FK01_FncCheckHyojiPG(C_NSKINP_PGID, WW_NskInpHwnd, WW_ErrMsg)

            ' A negative result exits, and Finally shows whatever WW_ErrMsg holds. A result of 15
            ' means the input screen is already open on this terminal.
            If WW_Ret < 0 Then Exit Sub

            If WW_Ret = 15 Then
                MessageBox.Show("切断入力画面は表示中です。先に切断入力画面を閉じてください", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub

            End If

            Dim wkPgName As String = ""
            Dim wkTanmatu As String = ""
            ' Registers the program ID for this terminal. A result of 0 lets the start go ahead. A
            ' positive result means another terminal holds it; that terminal's name comes back in
            ' wkTanmatu for the message, which Finally shows. A negative result stops without
            ' starting.
            WW_Ret = FK01.FK01_FncEntry_PGID(C_NSKINP_PGID, wkPgName, wkTanmatu, WW_ErrMsg, False)
            If WW_Ret = 0 Then

            ElseIf WW_Ret > 0 Then
                '他の端末で起動中
                WW_ErrMsg = "他の端末で 『" & wkTanmatu & "』 が起動されているため、" & vbCrLf & "この端末で 『切断入力』 を起動することはできません。"
                Exit Sub
            Else
                Exit Sub
            End If

            Dim WW_Proc As System.Diagnostics.Process
            ' Process.Start can return Nothing when no new process starts. The returned object is
            ' used only to check for that and is disposed at once; after that, the new program is
            ' tracked through the table.
            WW_Proc = Process.Start(Me.m_exePath_NskInp, WW_PrmStr)
            If WW_Proc Is Nothing Then
                WW_ErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & WW_ErrMsg
                Exit Sub
            End If
            WW_Proc.Dispose()

            Dim WW_Cnt As Integer = 0
' Polls every 100 ms. A result of 0 means the handle row exists, 15 means not yet and retries, and
' anything else stops. The loop exits once WW_Cnt passes 50, so there are at most 51 reads (about
' 5.1 seconds of sleeping), and a timeout ends without a message.
RETRY_READ_NSKINP_HWND:
            System.Threading.Thread.Sleep(100)      'Windowの作成まで待つ
            WW_Ret = ReadPgHandle(C_NSKINP_PGID, WW_ErrMsg)
            If WW_Ret = 0 Then
                'NOP
            ElseIf WW_Ret = 15 Then
                WW_Cnt = WW_Cnt + 1
                If WW_Cnt > 50 Then
                    Exit Sub
                End If
                GoTo RETRY_READ_NSKINP_HWND
            Else
                Exit Sub
            End If

        Catch ex As Exception
            Dim WW_Frame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            WW_ErrMsg = ex.Message & vbCrLf & vbCrLf & WW_Frame.GetMethod().ReflectedType.ToString() & vbCrLf & WW_Frame.GetMethod().Name

        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If Not WW_ErrMsg = "" Then
                MessageBox.Show(WW_ErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    '   PG Active Hwnd 読取処理　（サーバーモードのみ、センター運用時は未作成）
    '   Argument    :   
    '                   PI_PgId     IN  String      :　対象PGID
    '                   PO_ErrMsg   O   String　    :  スペース=エラーなし
    '   Return      :   0           :正常完了
    '               :   15          :対象レコードなし
    '               :   上記以外   :システムエラー
    '   機能      :  アクティブPG管理テーブルからHwnd 値を取得
    '   備考      :  
    '-------------------------------------------------------------------------------
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        ' Checks whether the active program table has a row with a nonzero window handle for the
        ' given program ID, this terminal and this company. Returns 0 when such a row is found and
        ' 15 when ExecuteAdapter returns Com01Err.Inv. It keeps -255 for an empty ID, a failed
        ' query or an exception; in those cases the message is shown here and also left in
        ' PO_ErrMsg. Only the row's presence matters, so the handle value is not read back.
        Const THIS_FUNC_NAME As String = "ReadPgHandle"

        Dim strSql As String
        Dim DS As DataSet = Nothing
        Dim RET As Com01Def.Com01Err

        ReadPgHandle = -255

        Try

            PO_ErrMsg = ""
            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""

            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Function
            End If

            'SELECTコマンド生成
            strSql = ""
            strSql = strSql & "SELECT HWND FROM C14_ACTIVE_PG "
            strSql = strSql & " WHERE"
            strSql = strSql & "   HWND <> 0 AND "
            ' Single quotes in each value are doubled before going into the literal, so ab'c
            ' becomes 'ab''c' in the SQL.
            strSql = strSql & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSql = strSql & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSql = strSql & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "
            DS = New DataSet
            RET = gcnnMain.ExecuteAdapter(strSql, DS, "")

            ' Negative codes are failures. Inv is tested only after this check, so it reaches the
            ' 15 path only if it is not negative.
            If RET < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Function
            End If

            If RET = Com01Def.Com01Err.Inv Then
                ReadPgHandle = 15
                Exit Function
            End If

            ReadPgHandle = 0

        Catch ex As Exception
            Dim WW_Frame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & WW_Frame.GetMethod().ReflectedType.ToString() & vbCrLf & WW_Frame.GetMethod().Name
        Finally
            If PO_ErrMsg = "" Then
            Else
                MessageBox.Show(PO_ErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Exports the report through Excel. It validates the input, prepares export columns for the
    ''' edited and pivoted layouts, and asks for the range in a dialog. Behind a progress form it
    ''' then reads the conditions from the controls, fetches data, writes a format file and a data
    ''' file to the temp folder, and runs the workbook macro with both paths. Every early exit
    ''' passes through Finally, which returns F9 to CanUse, disposes the data set and dialog, closes
    ''' the progress form and shows any message.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
        Const THIS_FUNC_NAME As String = "SubF9Syori"
        Dim THIS_FUNC_MSG_AREA As String = ""                               'メッセージエリア

        Dim WW_Ret As Integer
        Dim DS As DataSet = Nothing
        Dim PrevForm As FRM_FK12_001 = Nothing

        Try


            'エラーチェック
            WW_Ret = FncErrCheck()
            If WW_Ret < 0 Then Exit Sub

            '////////////////////////////////////////////////////////////////////////////////
            'エクスポートファイル設定取得
            '////////////////////////////////////////////////////////////////////////////////
            '編集前
            Call SubSetExportCol_Edit()
            '振替後
            Call SubSetExportCol_Pivt()

            '////////////////////////////////////////////////////////////////////////////////
            'プレビューフォーム起動
            '////////////////////////////////////////////////////////////////////////////////
            'Excel変換範囲指定
            PrevForm = New FRM_FK12_001("LZ63", "切断明細表")
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
            ' If the range dialog is not confirmed, the export ends here. The Finally block disposes
            ' PrevForm and returns F9 to CanUse.
            If PrevForm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            PrevForm.Dispose()
            PrevForm = Nothing
            ' F9 goes back to CanUse as soon as the dialog is confirmed; Finally sets it again on
            ' every exit.
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)

            '////////////////////////////////////////////////////////////////////////////////
            '処理中フォーム表示
            '////////////////////////////////////////////////////////////////////////////////
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            '----------------------------------------------------------
            'データ出力処理
            '----------------------------------------------------------
            '現在のコントロールから検索条件を得る
            Call SetJokenFromCtrl()

            ' m_curJoken was just refreshed from the controls, so the fetch below uses what is on
            ' screen now; the log line records the slip date range as typed.
            Call FK01.FK01_WriteOpeLog("出力", "伝票日付: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

            'データ取得
            DS = New DataSet
            WW_Ret = CutDetailReport.GetExportData(m_curJoken, DS, THIS_FUNC_MSG_AREA)
            ' A negative return exits with whatever message GetExportData placed in
            ' THIS_FUNC_MSG_AREA.
            If WW_Ret < 0 Then
                Exit Sub
            End If
            ' Two empty cases are handled separately: a return of 15, and a successful call whose
            ' first table has no rows. Both end with their own message, and no file is written.
            If WW_Ret = 15 Then
                THIS_FUNC_MSG_AREA = "出力するデータがありません"
                Exit Sub
            End If
            If DS.Tables(0).Rows.Count = 0 Then
                THIS_FUNC_MSG_AREA = "出力データは０件でした。"
                Exit Sub
            End If

            '処理中表示
            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress form handle a click on its cancel button before the flag
            ' is read. The flag is checked only here, so a cancel pressed later is not checked in
            ' this method.
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                THIS_FUNC_MSG_AREA = "処理を中止しました。"
                Exit Sub
            End If


            '----------------------------------------------------------
            'エクスポートファイル作成
            '----------------------------------------------------------
            'フォーマットファイル作成
            WW_Ret = FncMakeExportTxt_Fmt(THIS_FUNC_MSG_AREA)
            ' The data file is written only if the format file succeeded, and the macro runs only
            ' if both did, so a failure at either step means no macro run.
            If WW_Ret < 0 Then
                Exit Sub
            End If

            'データファイル作成
            WW_Ret = FncMakeExportTxt_Data(DS, THIS_FUNC_MSG_AREA)
            If WW_Ret < 0 Then
                Exit Sub
            End If

            ' The data set and progress form are released before Excel starts. Setting them to
            ' Nothing stops Finally from closing them a second time.
            DS.Dispose()
            DS = Nothing
            m_frmSyori.Close()
            m_frmSyori = Nothing

            '----------------------------------------------------------
            'エクセルマクロ実行
            '----------------------------------------------------------
            Dim WW_ParamFileNmFmt As String = gstrMyTmpDirNm & C_EXP_FMT_FILE_NM
            Dim WW_ParamFileNmData As String = gstrMyTmpDirNm & C_EXP_DATA_FILE_NM

            Dim WW_Param() As String = New String() {WW_ParamFileNmFmt, WW_ParamFileNmData}
            ' The format and data file paths go to the workbook macro as its parameters, together
            ' with the export file name held in FK12.
            WW_Ret = Com08.COM08_RunMacro(gstrXlsDirNm, "\FkHb_ListFmtMeisai.xlsm", "gSubMeisai_Exoprt", FK12.gstrFK12_ExportFileNm, THIS_FUNC_MSG_AREA, WW_Param)
            If WW_Ret < 0 Then
                Exit Sub
            End If

        Catch ex As Exception
            Dim WW_Frame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            THIS_FUNC_MSG_AREA = ex.Message & vbCrLf & vbCrLf & WW_Frame.GetMethod().ReflectedType.ToString() & vbCrLf & WW_Frame.GetMethod().Name
        Finally
            ' Runs on every exit, including a cancelled range dialog, so F9 is never left InUse.
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)

            Try
                If Not (DS Is Nothing) Then
                    DS.Dispose()
                    DS = Nothing
                End If

            Catch ex As Exception
                ''終了処理なので無視
            End Try

            Try
                If Not (m_frmSyori Is Nothing) Then
                    ' Brings this form to the top before closing the progress form. The progress
                    ' form is still open here only when the method exited during the fetch or file
                    ' steps.
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If

            Catch ex As Exception
                ''終了処理なので無視
            End Try

            Try
                If Not PrevForm Is Nothing Then
                    PrevForm.Dispose()
                    PrevForm = Nothing
                End If
            Catch ex As Exception
                '無視
            End Try


            '終了処理
            If Not THIS_FUNC_MSG_AREA = "" Then
                MessageBox.Show(THIS_FUNC_MSG_AREA, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Prints the report for the displayed grid. It refuses an empty grid, reads the last printer
    ''' name from this form's ini section, and lets the WAN check choose a usable printer, which it
    ''' makes the default. It then renders through PrintCommon and either previews or prints
    ''' directly, depending on chkPreview. Finally always restores the default printer to
    ''' gstrDefaultPrinterNm, re-enables the form and shows any message.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        '-------------------------------------------------------------------------------
        '   印刷処理
        '-------------------------------------------------------------------------------

        Const THIS_FUNC_NAME As String = "SubF10Syori"

        Dim THIS_FUNC_MSG_AREA As String = ""                               'メッセージエリア

        '遠隔対応
        Dim WW_ZenkaiPrinterNm As String
        Dim WW_ThisMsg As String
        Dim WW_Ret As Integer
        Dim WW_Preview As FRM_COM01_Preview = Nothing

        Try

            If Me.spdMain.ActiveSheet.RowCount = 0 Then
                THIS_FUNC_MSG_AREA = "印刷するデータがありません"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '------------------------------------------------
            'WAN時は利用可能なプリンタをチェックします
            '------------------------------------------------
            'プリンタ名取得
            WW_ZenkaiPrinterNm = ""
            WW_ThisMsg = ""
            Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", WW_ZenkaiPrinterNm)

            Dim WW_PrinterNm As String = ""
            ' When the check returns no name, WW_ThisMsg is used as the printer name. Printing
            ' stops only when both are empty and no preview is requested, so with preview on, an
            ' empty printer name is let through.
            WW_PrinterNm = Com02.Com02_CheckWanPrinter(WW_ZenkaiPrinterNm, WW_ThisMsg, False)
            If WW_PrinterNm = "" Then
                WW_PrinterNm = WW_ThisMsg
                If chkPreview.Checked = False And WW_PrinterNm = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください", "切断明細表", MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If

            ' Changes the default printer only for this run; Finally switches it back even after
            ' an error.
            FK01_SetDefaultPrinter(WW_PrinterNm)

            Call FK01.FK01_WriteOpeLog("印刷", Me.cboJoken.Text & ", 伝票日付: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)
            WW_Ret = PrintCommon(False, THIS_FUNC_MSG_AREA)
            If WW_Ret < 0 Then
                Exit Sub
            End If

            WW_Preview = New FRM_COM01_Preview("切断明細表", gstrMyTmpDirNm & "\切断明細表", WW_PrinterNm)

            ' The document is fetched only after PrintCommon has run, since a negative PrintCommon
            ' result exits before this point.
            Call WW_Preview.SetDocument(Me.XlsxReport1.GetDocument("切断明細表"))
            If Me.chkPreview.Checked Then
                WW_Preview.ShowDialog(Me)
            Else
                WW_Preview.PrintDirect()
            End If
            WW_Preview.Dispose()
            WW_Preview = Nothing


        Catch ex As Exception
            Dim WW_Frame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            THIS_FUNC_MSG_AREA = ex.Message & vbCrLf & vbCrLf & WW_Frame.GetMethod().ReflectedType.ToString() & vbCrLf & WW_Frame.GetMethod().Name
        Finally
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            Try
                If Not (m_frmSyori Is Nothing) Then
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If

            Catch ex As Exception
                ''終了処理なので無視
            End Try


            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '終了処理
            If Not THIS_FUNC_MSG_AREA = "" Then
                MessageBox.Show(THIS_FUNC_MSG_AREA, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Sends the displayed grid straight to Excel with a two-line header built in m_prtJoken. The
    ''' first line is the slip date range formatted by Com06_DayFmt; the second is the non-blank
    ''' sort keys joined with 、 and followed by 順. The header reads m_curJoken as last captured, not
    ''' the controls, so it reflects the conditions from the most recent capture.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

        Const THIS_FUNC_NAME As String = "SubF11Syori"

        Dim THIS_FUNC_MSG_AREA As String = ""                               'メッセージエリア

        Try

            If Me.spdMain.ActiveSheet.RowCount = 0 Then
                THIS_FUNC_MSG_AREA = "出力するデータがありません"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Call FK01.FK01_WriteOpeLog("エクセル", Me.cboJoken.Text & ", 伝票日付: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)


            ' Setting Length to 0 clears text left from an earlier run before the header lines are
            ' appended.
            m_prtJoken.Length = 0
            m_prtJoken.AppendLine("伝票日付: " & Com06.Com06_DayFmt(m_curJoken.DenYmdFr) & "～" & Com06.Com06_DayFmt(m_curJoken.DenYmdTo) & " ")
            Dim WW_Kensaku As String = ""
            If Not Trim(m_curJoken.Key(1)) = "" Then
                WW_Kensaku = m_curJoken.Key(1)
            End If
            If Not Trim(m_curJoken.Key(2)) = "" Then
                ' The separator is added only when something comes before it, so keys A, blank and
                ' C give A、C順, and three blank keys give just 順.
                WW_Kensaku = WW_Kensaku & If(WW_Kensaku = "", "", "、") & m_curJoken.Key(2)
            End If
            If Not Trim(m_curJoken.Key(3)) = "" Then
                WW_Kensaku = WW_Kensaku & If(WW_Kensaku = "", "", "、") & m_curJoken.Key(3)
            End If
            m_prtJoken.AppendLine(WW_Kensaku & "順")
            Call Com08.SetExceDirectOut(Me, m_curJoken.JokenNm, Me.spdMain, m_prtJoken, THIS_FUNC_MSG_AREA)

        Catch ex As Exception
            Dim WW_Frame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            THIS_FUNC_MSG_AREA = ex.Message & vbCrLf & vbCrLf & WW_Frame.GetMethod().ReflectedType.ToString() & vbCrLf & WW_Frame.GetMethod().Name
        Finally

            Try
                If Not (m_frmSyori Is Nothing) Then
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If

            Catch ex As Exception
                ''終了処理なので無視
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '終了処理
            If Not THIS_FUNC_MSG_AREA = "" Then
                MessageBox.Show(THIS_FUNC_MSG_AREA, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' F5, F6 and F8 have empty handlers, and SubChangeMode keeps those keys OutOfUse in every mode
    ''' it handles.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

    End Sub

    '----- 修正 ------------------------------------------------------------------

    Protected Overrides Sub SubF6Syori()

    End Sub

    Protected Overrides Sub SubF8Syori()

    End Sub

End Class
