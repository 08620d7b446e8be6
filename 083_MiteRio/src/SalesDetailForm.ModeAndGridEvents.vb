' Wires the search-condition controls, function-key states and grid events of the form titled
' 売上明細表. SetCtrlFromJoken and SetJokenFromCtrl copy conditions in opposite directions between the
' shared object m_curJoken and the input controls. SubChangeMode sets panel visibility, button
' states and focus for a mode and records it in m_mode. A double-click on a grid row checks rights
' and launches the sales-input program for that slip. It registers the program in the
' active-program table first, then polls that table through ReadPgHandle. Each method catches its
' own exceptions and shows them in a message box, so callers never receive an exception.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports System.Data
Imports VB = Microsoft.VisualBasic
Imports FarPoint.Win
Imports System.Threading
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.Drawing.Printing


Partial Public Class SalesDetailForm
    Inherits FRM_COM01_001


#Region " SpdWriteKeisen "
    '----------------------------------------------------
    '　機能：スプレッドシートに外枠罫線をひく
    '　引数：PI_TopRow          I     セル範囲の左上の行
    '      ：PI_LeftCol         I     セル範囲の左上の列
    '      ：PI_RowCount        I     セル範囲の行数
    '      ：PI_ColCount        I     セル範囲の列数
    '      ：PI_LineTop         I     上罫線（true-あり, false-なし）
    '      ：PI_LineLeft        I     左罫線（true-あり, false-なし）
    '      ：PI_LineRight       I     右罫線（true-あり, false-なし）
    '      ：PI_LineBottom      I     下罫線（true-あり, false-なし）
    '　戻値：==0       : 正常終了
    '      ：!=0       : エラー
    '----------------------------------------------------
    Private Function SpdWriteKeisen(ByVal PI_Kei As Boolean, ByVal PI_TopRow As Integer, ByVal PI_LeftCol As Integer, _
      ByVal PI_RowCount As Integer, ByVal PI_ColCount As Integer, _
      ByVal PI_LineTop As Boolean, ByVal PI_LineLeft As Boolean, _
      ByVal PI_LineRight As Boolean, ByVal PI_LineBottom As Boolean) As Integer

        Const THIS_PROC_NAME As String = "SpdWriteKeisen"

        Dim strErrMsg As String    'エラーメッセージ
        Dim nRet As Integer        'メソッドの戻り値
        Dim cbsTopLine As FarPoint.Win.ComplexBorderSide = Nothing
        Dim cbsLeftLine As FarPoint.Win.ComplexBorderSide = Nothing
        Dim cbsRightLine As FarPoint.Win.ComplexBorderSide = Nothing
        Dim cbsBottomLine As FarPoint.Win.ComplexBorderSide = Nothing
        strErrMsg = ""
        ' Starts at -255 so that any exception leaves the error value; only reaching the end of
        ' the Try sets 0.
        nRet = -255

        Try
            ' Borders are drawn on whatever sheet is active in spdMain at call time, not on a
            ' fixed sheet.
            Dim sheet As FarPoint.Win.Spread.SheetView = Me.spdMain.ActiveSheet

            '//範囲
            Dim cr As CellRange = New CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount)

            '//外側罫線を設定する
            If PI_LineTop = True Then
                ' A side whose flag is False stays Nothing and is passed as Nothing in the border
                ' built below.
                cbsTopLine = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            End If

            If PI_LineLeft = True Then
                cbsLeftLine = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            End If

            If PI_LineRight = True Then
                cbsRightLine = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            End If

            If PI_LineBottom = True Then
                cbsBottomLine = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            End If

            ' The ComplexBorder constructor takes sides in the order left, top, right, bottom,
            ' which differs from this method's parameter order.
            sheet.SetOutlineBorder(cr, New FarPoint.Win.ComplexBorder(cbsLeftLine, cbsTopLine, cbsRightLine, cbsBottomLine))

            '//内側罫線を設定する
            Dim cblLine As New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)
            ' Only the first (left) side of the inside border gets the thin line; the other three
            ' sides are passed as Nothing.
            sheet.SetInsideBorder(cr, New FarPoint.Win.ComplexBorder(cblLine, Nothing, Nothing, Nothing))

            nRet = 0

        Catch ex As Exception
            ' Frame 0 is this method itself, so the message ends with this class and method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbNewLine + vbNewLine _
                      + sf.GetMethod.ReflectedType.ToString + vbNewLine _
                      + sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Assigned in Finally so the error path also returns a value: 0 on success, -255 after
            ' an exception.
            SpdWriteKeisen = nRet
        End Try

    End Function

#End Region

#Region " SetCtrlFromJoken "
    '-------------------------------------------------
    ' 共通条件クラス-->コントロール表示
    '
    '   引数
    '           なし
    '                                       END
    '-------------------------------------------------
    Private Sub SetCtrlFromJoken()
        Const THIS_PROC_NAME As String = "SetCtrlFromJoken"

        Dim strErrMsg As String         ' エラーメッセージ

        strErrMsg = ""

        Try
            ' The sort combos are filled before the saved keys are selected in them below.
            SetSortCombo(cboKey1, cboKey2, cboKey3)

            With m_curJoken

                FK04_GetComboSelectIndex(cboKey1, .Key(1), True, 0, 0)
                FK04_GetComboSelectIndex(cboKey2, .Key(2), True, 0, 0)
                FK04_GetComboSelectIndex(cboKey3, .Key(3), True, 0, 0)

                txtTokskCd.Text = .TokskCd
                ' CdCheck runs after each code is put back, matching SetJokenFromCtrl, which runs
                ' it before reading the code.
                txtTokskCd.CdCheck()
                txtHinCdFr.Text = .HinCdFr
                txtHinCdFr.CdCheck()
                ' A blank saved size leaves whatever text the box already holds rather than
                ' clearing it.
                If Trim(.SunPou1) <> "" Then txtSunpou1.Text = .SunPou1
                If Trim(.SunPou2) <> "" Then txtSunpou2.Text = .SunPou2

                ' The business unit is restored from JigyouCd, the Tag value saved by
                ' SetJokenFromCtrl.
                Call FK04_GetComboSelectIndex(BusinessUnitCombo, .JigyouCd, True, 0, 0)
                txtTanCd.Text = .TanCd
                txtTanCd.CdCheck()

            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbNewLine + vbNewLine _
                      + sf.GetMethod.ReflectedType.ToString + vbNewLine _
                      + sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region
#Region " SetJokenFromCtrl "
    '-------------------------------------------------
    ' コントロール-->共通条件クラス
    '
    '   引数
    '           なし
    '                                       END
    '-------------------------------------------------
    Private Sub SetJokenFromCtrl()
        Const THIS_PROC_NAME As String = "SetJokenFromCtrl"

        Dim strErrMsg As String         ' エラーメッセージ

        strErrMsg = ""

        Try
            With m_curJoken

                ' If a combo has no selected item, SelectedItem is Nothing and the exception stops
                ' the copy here. The fields below keep their previous values and only the message
                ' box reports it.
                .Key(1) = cboKey1.SelectedItem.Text
                .Key(2) = cboKey2.SelectedItem.Text
                .Key(3) = cboKey3.SelectedItem.Text

                ' Date and code texts are trimmed before being stored, so padded input compares
                ' the same as unpadded.
                .DenYmdFr = Trim(txtDenYmdFr.Text)
                .DenYmdTo = Trim(txtDenYmdTo.Text)
                .ChgYmdFr = Trim(ChgDateFromBox.Text)
                .ChgYmdTo = Trim(ChgDateToBox.Text)

                txtTokskCd.CdCheck()
                .TokskCd = Trim(txtTokskCd.Text)
                ' CdCheck runs before the text is read, so any change it makes to the box is what
                ' gets saved.
                txtHinCdFr.CdCheck()
                .HinCdFr = Trim(txtHinCdFr.Text)

                .SunPou1 = Trim(txtSunpou1.Text)
                .SunPou2 = Trim(txtSunpou2.Text)

                ' The business unit is stored from the item's Tag, while the sort keys above store
                ' the item's display text.
                .JigyouCd = CType(BusinessUnitCombo.SelectedItem.Tag, String)
                .TanCd = txtTanCd.Text

            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbNewLine + vbNewLine _
                      + sf.GetMethod.ReflectedType.ToString + vbNewLine _
                      + sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region
#Region "サブルーチン（その他）"
    '-------------------------------------------------------------------------------
    ' ボタンの活性、非活性状態を設定します。
    '
    '   引数
    '       PI_Mode         I       表示モード
    '-------------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Const THIS_PROC_NAME As String = "SubChangeMode"

        Dim strErrMsg As String         ' エラーメッセージ
        strErrMsg = ""

        Try

            '------------------------ コントロール初期化 ---------------------------------

            Select Case PI_Mode
                ' Initialisation failed: the condition panel is hidden and every key F5–F11 is
                ' disabled.
                Case MyMode.InitErr

                    Me.pnl1.Visible = False
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Condition entry: only F9 stays usable and focus goes to the condition combo.
                Case MyMode.Init

                    Me.pnl1.Visible = True

                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = Me.cboJoken


                ' Results shown: F8–F11 become usable and the grid is shown and focused. F5 and F6
                ' stay disabled in all three modes, matching their empty overrides at the end of
                ' the class.
                Case MyMode.Display
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Me.spdMain.Visible = True

                    Me.ActiveControl = Me.spdMain

                ' An unknown mode changes no control; it only builds an error message naming the
                ' value.
                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                "PI_Mode = " & PI_Mode & "  " & _
                                THIS_PROC_NAME & "プロシージャ"
            End Select

            ' Runs after the Select for any mode that raises no exception, including one that fell
            ' into Case Else.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbNewLine + vbNewLine _
                      + sf.GetMethod.ReflectedType.ToString + vbNewLine _
                      + sf.GetMethod.Name
        Finally
            '' エラーメッセージ表示
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

#End Region
#Region "スプレッドイベント処理サブルーチン（その他）"
    '-------------------------------------------------------------------------------
    ' スプレッドの指定がない場合、ソート前に色をつけておいた色に塗り変える
    '
    '   引数
    '      Byval sender As System.Object
    '      Byval e As AutoSortedColumnEventArgs
    '-------------------------------------------------------------------------------
    Private Sub spdMain_AutoSortedColumn(ByVal sender As Object, ByVal e As AutoSortedColumnEventArgs) Handles spdMain.AutoSortedColumn

        ' Restripes m_shtHyo after a column sort. A row with text in column 0 starts a block of
        ' LineCount rows, and the block is coloured from column 1 to the last column. Column 0
        ' itself is never recoloured.
        Dim nRow As Integer
        For nRow = 0 To m_shtHyo.RowCount - 1
            If m_shtHyo.Cells(nRow, 0).Text <> "" Then
                ' A block is white when it starts the sheet, when the row above has a blank column
                ' 0, or when the row above is light blue in column 1. Otherwise it is light blue.
                ' With LineCount = 1 and rows 0–2 all filled, the colours run white, light blue,
                ' white.
                If nRow = 0 Then
                    m_shtHyo.Cells(nRow, 1, nRow + m_curJoken.LineCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.White
                ElseIf m_shtHyo.Cells(nRow - 1, 0).Text = "" Then
                    m_shtHyo.Cells(nRow, 1, nRow + m_curJoken.LineCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.White
                ElseIf m_shtHyo.Cells(nRow - 1, 1).BackColor = gcolorLightBlue Then
                    m_shtHyo.Cells(nRow, 1, nRow + m_curJoken.LineCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.White
                Else
                    m_shtHyo.Cells(nRow, 1, nRow + m_curJoken.LineCount - 1, m_shtHyo.ColumnCount - 1).BackColor = gcolorLightBlue
                End If
            End If
        Next nRow
    End Sub
#End Region

#Region "スプレッドイベント処理サブルーチン（その他）"
    '-------------------------------------------------------------------------------
    ' スプレッドのダブルクリックを検出し、売上入力を即時修正で起動する
    '
    '   引数
    '      Byval sender As System.Object
    '      Byval e As CellClickEventArgs
    '-------------------------------------------------------------------------------
    Private Sub spdMain_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        Const THIS_PROC_NAME = "spdMain_CellDoubleClick"

        Dim strErrMsg As String
        Dim nPgHnd As IntPtr
        Dim strKinsiPgNm As String = ""
        Dim nRet As Integer
        Dim strActiveGamen As String    '起動する画面に渡す引数

        strErrMsg = ""

        Try

            ' Double-clicks on sheets 1 and 2 do nothing; every other sheet index goes on.
            If spdMain.ActiveSheetIndex = 1 Or spdMain.ActiveSheetIndex = 2 Then Exit Sub

            ' The user needs either edit or inquiry rights for sales input; with neither, the
            ' click is ignored.
            If Not (FK01_Kengen_CanEdit(m_nKyokaKbn_UriInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_UriInp)) Then
                Exit Sub
            End If

            '// 対象値を取得する（抽出）
            Dim strDenNo As String
            ' The slip number is read from column 0 of the clicked row, so a row with a blank
            ' column 0 launches nothing.
            strDenNo = Trim(spdMain.ActiveSheet.Cells(e.Row, 0).Text)
            If strDenNo = "" Then
                '// 対象なしの場合、以降の処理は行わない
                Exit Sub
            End If

            ' The form is locked with a wait cursor during the check, launch and polling. Finally
            ' unlocks it on every exit path, including the early exits above.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '売上入力を表示する場合・・・

            strActiveGamen = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName
            ' Command line passed to the launched program: company code, input person, terminal,
            ' terminal name, the literal 0, the mode word 即時修正 and the slip number, separated by
            ' spaces.
            strActiveGamen = strActiveGamen & " 0"
            strActiveGamen = strActiveGamen & " 即時修正 " & strDenNo

            ' A negative result ends here, leaving the message returned by the call for Finally to
            ' show. A result of 15 means the screen is already open, so the user is told to close
            ' it first.
            nRet = FK01_FncCheckHyojiPG(C_URIINP_PGID, nPgHnd, strErrMsg)
            If nRet < 0 Then '既起動確認エラー
                Exit Sub
            ElseIf nRet = 15 Then
                MessageBox.Show("売上入力画面は表示中です。先に売上入力画面を閉じてください", "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else '表示されていない場合、起動PG管理テーブルに登録する。
                ' The program is registered before it is started. A positive result means another
                ' terminal is running the program named in strKinsiPgNm. A negative result
                ' keeps the message returned by the call.
                nRet = FK01_FncEntry_PGID(C_URIINP_PGID, "", strKinsiPgNm, strErrMsg, False)
                If nRet <> 0 Then
                    If nRet > 0 Then
                        strErrMsg = "他の端末で 『" & strKinsiPgNm & "』 が起動されているため、" & vbCrLf & _
                        "この端末で 『売上入力』 を起動することはできません。"
                    End If
                    Exit Sub
                End If
            End If


            ' Process.Start returns Nothing when no new process was started. Any message already
            ' held is appended after the failure text.
            If System.Diagnostics.Process.Start(m_exePath_UriInp, strActiveGamen) Is Nothing Then
                strErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & strErrMsg
                Exit Sub
            End If


            '※起動PG監視処理 売上入力画面が起動PG管理テーブルに登録されるまで待機（最大約5秒）
            Dim i As Integer = 0
            ' Waits in 100 ms steps until ReadPgHandle finds the launched program registered.
            ' Result 15 means not yet found; after 51 misses (about 5.1 s) the loop gives up with
            ' no message. The form stays disabled while it waits.
            Do
                Thread.Sleep(100)
                nRet = ReadPgHandle(C_URIINP_PGID, strErrMsg)
                If nRet = 0 Then
                    Exit Do
                ElseIf nRet = 15 Then
                    i = i + 1
                    If i > 50 Then
                        Exit Do
                    End If
                Else
                    ' ReadPgHandle has already shown its own message box, so the text is cleared
                    ' to avoid showing it a second time in Finally.
                    strErrMsg = ""
                    Exit Sub
                End If
            Loop



        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message + vbNewLine + vbNewLine _
                      + sf.GetMethod.ReflectedType.ToString + vbNewLine _
                      + sf.GetMethod.Name

        Finally
            ' Runs on every path, so the form is re-enabled even after Exit Sub or an exception.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    ' 起動PG管理テーブルから該当PGの存在を読込む
    '
    '   引数
    '       PI_PgId         I       対象PG名
    '       PO_ErrMsg           O       エラーの場合メッセージが返る
    '   返り値
    '       0   : 正常
    '       15  : 読込みはOKでレコードは存在しない。
    '       -255: エラー
    '-------------------------------------------------------------------------------
    Private Function ReadPgHandle(ByVal PI_PgId As String, _
                                  ByRef PO_ErrMsg As String) As Integer

        Const THIS_PROC_NAME As String = "ReadPgHandle"
        Dim nRet As Integer                     ' メソッド戻り値
        Dim strSQL As String                    ' SQL文
        Dim ret As Com01Def.Com01Err            ' SELECT文返り
        Dim DS As DataSet = Nothing             ' DataSet

        ' Returns -255 unless a later step sets 15 or 0; an empty ID or a failed read leaves -255.
        nRet = -255
        Try
            '' エラーメッセージ領域初期化
            PO_ErrMsg = ""

            '' 入力パラメータチェック ----------------------------------------
            PI_PgId = Trim(PI_PgId)

            '' エラーメッセージ領域初期化
            PO_ErrMsg = ""

            '' 入力パラメータチェック
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                ' Exit Try jumps to Finally, which shows the message and returns the value.
                Exit Try
            End If

            '' 実行ＳＱＬ文 ------------------------------------------------------
            strSQL = ""
            ' Matches only rows with a non-zero window handle for this program ID, this terminal
            ' and this company. Single quotes in each value are doubled before being placed in the
            ' SQL text.
            strSQL = strSQL + "SELECT HWND FROM C14_ACTIVE_PG "
            strSQL = strSQL + " WHERE"
            strSQL = strSQL + "   HWND <> 0 AND "
            strSQL = strSQL + "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL + "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL + "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            '-------------------------------------------------------------------
            '  起動PG管理テーブル読込み
            '-------------------------------------------------------------------
            ' DataSet作成。
            DS = New DataSet

            ' SELECT文を実行して、結果をDataSetに格納する。
            ret = gcnnMain.ExecuteAdapter(strSQL, DS, "")

            ' A negative adapter result is a read failure and keeps -255.
            If ret < 0 Then
                ' 取得失敗
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            ' Com01Err.Inv maps to 15 ("read OK, no record"), which is the value the caller's
            ' polling loop waits on.
            If ret = Com01Def.Com01Err.Inv Then
                nRet = 15
                Exit Try
            End If

            nRet = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine _
                      + sf.GetMethod.ReflectedType.ToString + vbNewLine _
                      + sf.GetMethod.Name

        Finally

            '' エラーメッセージ表示
            If PO_ErrMsg <> "" Then
                ' The message is shown here and also returned through PO_ErrMsg, so callers must
                ' clear it to avoid a second box.
                MessageBox.Show(PO_ErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '' ReadPgHandle返り設定
            ReadPgHandle = nRet
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Overridden with empty bodies so F5 and F6 do nothing here; SubChangeMode also keeps both
    ''' keys disabled in every mode.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
    End Sub

    Protected Overrides Sub SubF6Syori()
    End Sub

End Class
