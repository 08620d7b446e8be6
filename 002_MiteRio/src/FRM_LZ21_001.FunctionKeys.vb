' Handles the function keys and screen modes of the product profit and loss list form, titled
' 商品損益一覧表. SubChangeMode decides which function-key buttons are usable and which control gets
' focus, and records the mode in m_mode. F10 chooses an output printer, builds the report through
' PrintCommon, and then shows a preview or prints directly through a viewer form. PrintCommon
' checks the template file, opens a progress form held in m_frmSyori, builds a condition heading
' from m_Joken, sets the layout fields and calls PrintData. F11 builds a condition title from
' m_Joken and passes it, with spdMain, to a shared Excel output routine. Only F10 and F11 do any
' work, and each restores the form's Enabled state and cursor in its Finally block.
Option Strict Off
Option Explicit On
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.CalcEngine

Partial Public Class FRM_LZ21_001
    Inherits FRM_COM01_001

    '-----------------------------------------------------------
    'ｼｰﾄ名
    '-----------------------------------------------------------

    '-----------------------------------------------------------
    'ﾃﾞｰﾀ一覧の定義
    '-----------------------------------------------------------
    'ﾃﾞｰﾀ部の最大行数

    'ﾃﾞｰﾀ列数

    '-----------------------------------------------------------
    '変数定義
    '-----------------------------------------------------------
    '起動モード

    '条件出力用

    '出力ページカウント

    '計算部作成用

    '-----------------------------------------
    'モード制御
    '-----------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' Holds either the invalid-mode text or an exception text; the Finally block shows a
        ' message only when it is not empty, so a normal pass stays silent.
        Dim strMsg As String

        strMsg = ""
        Try
            'ボタンと起動モードの制御
            Select Case PI_Mode
                ' Error during start-up hides pnl1 and marks F5 through F11 as out of use, without
                ' moving focus.
                Case MyMode.InitErr
                    '初期処理中（エラー）
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                ' Differs from InitErr only in that pnl1 is shown and focus goes to the start-date
                ' box.
                Case MyMode.Init
                    '初期処理中（正常）
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.ActiveControl = txtKijunYmdFr
                ' The display mode makes only F10 (print) and F11 (Excel) usable; pnl1 visibility
                ' is left as the earlier mode set it.
                Case MyMode.Hyoji
                    '表示中
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    spdMain.Visible = True

                    Me.ActiveControl = spdMain
                ' An unhandled mode only builds a message; because the assignment sits after End
                ' Select, m_mode still takes the passed value.
                Case Else
                    strMsg = "入力パラメータが不正です。" & vbCrLf & _
                             "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            m_mode = PI_Mode
        Catch oExcept As System.Exception
            ' GetFrame(0) of a fresh StackTrace is this method itself, so the message names this
            ' form type and method, not the place where the exception was raised.
            Dim oSt As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = oExcept.Message & vbCrLf & vbCrLf & _
                     oSt.GetMethod().ReflectedType.ToString & vbCrLf & _
                     oSt.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    'F5押下時処理
    Protected Overrides Sub SubF5Syori()
        ' The Try block is empty, so F5 does nothing on this form; F6, F8 and F9 below behave the
        ' same way.
        Try

        Catch ex As Exception
        Finally
        End Try
    End Sub

    'F6押下時処理
    Protected Overrides Sub SubF6Syori()
        Try

        Catch ex As Exception
        Finally
        End Try
    End Sub

    'F8押下時処理
    Protected Overrides Sub SubF8Syori()
        Try

        Catch ex As Exception
        Finally
        End Try
    End Sub

    'F9押下時処理
    Protected Overrides Sub SubF9Syori()
        Try

        Catch ex As Exception
        Finally
        End Try
    End Sub

    'F10押下時処理
    Protected Overrides Sub SubF10Syori()

        Dim strMsg As String = ""
        ' Declared outside the Try so that the Finally block can dispose of the viewer when an
        ' exception leaves it open.
        Dim frmVwr As FRM_COM01_Preview = Nothing

        Try
            'この関数から抜ける時に、必ずEnabledをTrueに戻す
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim strPrinter As String                         'あらかじめ保存しているプリンタ
            strPrinter = ""
            ' Reads the printer saved earlier for this form under the key ZenkaiPrinterName from
            ' the program's ini file; strPrinter starts empty before the call.
            Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strPrinter)

            '初期設定になっているプリンタの状況を調べる
            Dim blnChgDefPrinter As Boolean                  'デフォルトプリンタを変更した
            blnChgDefPrinter = False
            Dim strDefPrinter As String
            strDefPrinter = ""
            Dim strOutPrinter As String = ""                 '出力に使うプリンタ
            ' A non-empty result is used as the output printer; when the result is empty, the
            ' value left in strDefPrinter is used instead.
            strOutPrinter = Com02_CheckWanPrinter(strPrinter, strDefPrinter, blnChgDefPrinter)
            If strOutPrinter = "" Then
                strOutPrinter = strDefPrinter

                ' An empty printer blocks only direct printing; with preview checked, the report
                ' can still be displayed. Exit Sub still runs the Finally block, which re-enables
                ' the form and restores the default printer.
                If chkPreview.Checked = False And strOutPrinter = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & _
                                    "プリンタを設定してください", "商品損益一覧表", MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If

            ' The default printer is switched to the output printer while the report is built; the
            ' Finally block sets it back to gstrDefaultPrinterNm on every exit path.
            FK01_SetDefaultPrinter(strOutPrinter)

            '印刷処理
            If PrintCommon(False, strMsg) < 0 Then
                ' A negative result leaves PrintCommon's message in strMsg for the Finally block
                ' to show, and any progress form it left open is closed there.
                Exit Sub
            End If

            ' The operation log is written only after the report data has been built successfully.
            FK01.FK01_WriteOpeLog("印刷", "期間: " & txtKijunYmdFr.Text & _
                                          ", 商品コード: " & txtHinCdFr.Text & " ～ " & txtHinCdTo.Text)

            frmVwr = New FRM_COM01_Preview("商品損益一覧表", _
                                                FK01.gstrMyTmpDirNm & "\商品損益一覧表", _
                                                strOutPrinter)
            'ドキュメントをビューワコントロールにセットする
            frmVwr.SetDocument(Me.XlsxReport1.GetDocument("商品損益一覧表"))

            If Me.chkPreview.Checked = True Then
                'ビューワプレビュー表示
                frmVwr.ShowDialog(Me)
            Else
                'ビューワ直接印刷
                frmVwr.PrintDirect()
            End If
            ' Setting the variable to Nothing after Dispose keeps the Finally block from disposing
            ' of the viewer a second time.
            frmVwr.Dispose()
            frmVwr = Nothing

        Catch oExcept As System.Exception
            Dim oSt As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = oExcept.Message & vbCrLf & vbCrLf & _
                     oSt.GetMethod().ReflectedType.ToString & vbCrLf & _
                     oSt.GetMethod().Name
        Finally
            ' Restores the saved default printer whether printing succeeded, was aborted or threw
            ' an exception.
            FK01_SetDefaultPrinter(FK01.gstrDefaultPrinterNm)
            ' Errors while closing the viewer or the progress form are ignored here, so
            ' re-enabling the form and showing the message still happen.
            Try
                If frmVwr IsNot Nothing Then
                    frmVwr.Dispose()
                    frmVwr = Nothing
                End If
                ' m_frmSyori is still set only when PrintCommon created it and then left early;
                ' this form is brought to the front before the progress form closes.
                If m_frmSyori IsNot Nothing Then
                    '最前面に表示する
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    'F11押下時処理
    Protected Overrides Sub SubF11Syori()
        ' Collects the first error text; the Finally block shows it only when it is not empty.
        Dim strMsg As String = ""
        Dim sbTitle As New System.Text.StringBuilder

        Try
            'この関数から抜ける時に、必ずEnabledをTrueに戻す
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            With m_Joken
                sbTitle.Length = 0
                ' The period line is always written; the other condition lines appear only when
                ' their To value is filled in.
                sbTitle.AppendLine("期間：" & Com06.Com06_DayFmt(.KijunYmdFr) & "～" & Com06.Com06_DayFmt(.KijunYmdTo))

                ' Each range is tested on its To value alone; for example, KousyuCdFr "A" with an
                ' empty KousyuCdTo adds no line, while an empty From with To "Z" gives 鋼種：～Z.
                If .KousyuCdTo <> "" Then
                    sbTitle.AppendLine("鋼種：" & .KousyuCdFr & "～" & .KousyuCdTo)
                End If

                If .KeijouCdTo <> "" Then
                    sbTitle.AppendLine("形状：" & .KeijouCdFr & "～" & .KeijouCdTo)
                End If

                If .HinCdTo <> "" Then
                    sbTitle.AppendLine("商品コード：" & .HinCdFr & "～" & .HinCdTo)
                End If

                ' If any of the five class codes is set, all five label:value pairs are written on
                ' one line, blank values included.
                If .HinKbn1 <> "" Or .HinKbn2 <> "" Or .HinKbn3 <> "" Or .HinKbn4 <> "" Or .HinKbn5 <> "" Then
                    sbTitle.AppendLine(FK01.gstrHIN_KBN1 & ":" & .HinKbn1 & " " & FK01.gstrHIN_KBN2 & ":" & .HinKbn2 & " " & FK01.gstrHIN_KBN3 & ":" & .HinKbn3 & " " & FK01.gstrHIN_KBN4 & ":" & .HinKbn4 & " " & FK01.gstrHIN_KBN5 & ":" & .HinKbn5)
                End If

                If .HinBnrCd1 <> "" Or .HinBnrCd2 <> "" Or .HinBnrCd3 <> "" Or .HinBnrCd4 <> "" Or .HinBnrCd5 <> "" Or .HinBnrCd6 <> "" Then
                    sbTitle.AppendLine(FK01.gstrHIN_BNR1 & ":" & .HinBnrCd1 & " " & FK01.gstrHIN_BNR2 & ":" & .HinBnrCd2 & " " & FK01.gstrHIN_BNR3 & ":" & .HinBnrCd3 & " " & FK01.gstrHIN_BNR4 & ":" & .HinBnrCd4 & " " & FK01.gstrHIN_BNR5 & ":" & .HinBnrCd5 & " " & FK01.gstrHIN_BNR6 & ":" & .HinBnrCd6)
                End If
            End With

            'ｴｸｾﾙ出力共通関数
            Com08.SetExceDirectOut(Me, C_XLS_SHEET_NM_HIN, spdMain, sbTitle, strMsg)

        Catch oExcept As System.Exception
            Dim oSt As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = oExcept.Message & vbCrLf & vbCrLf & _
                     oSt.GetMethod().ReflectedType.ToString & vbCrLf & _
                     oSt.GetMethod().Name
        Finally
            Try
                ' The progress form is closed here if it is still open after the Excel output.
                If m_frmSyori IsNot Nothing Then
                    '最前面に表示する
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------
    '名称：PrintCommon()
    '機能：印刷データ作成及びコントロール
    '引数：IN    OUT  TYPE  説明
    '         PI_ForExcel →フラグ
    '         PO_ErrMsg   →エラーメッセージ
    '戻値：0:正常　0未満:エラー
    '----------------------------------------------
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, _
                                   ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255, so every early Exit Function and every caught exception returns a
        ' negative value; only the complete path sets 0.
        PrintCommon = -255
        Try
            PO_ErrMsg = ""

            'デザインファイルのチェック
            If Com05_CheckFileExist(FK01.gstrXlsDirNm & "\\FkHb_ListFmtLZ21_商品損益一覧表.xlsx", False) <> 0 Then
                ' The message includes the expected template path so the user can see which file
                ' is missing.
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & _
                            "(" & FK01.gstrXlsDirNm & "\\FkHb_ListFmtLZ21_商品損益一覧表.xlsx)"
                Exit Function
            End If

            ' The progress form is stored in m_frmSyori. It is closed below on success; on any
            ' earlier exit it stays open for the caller's Finally block to close.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            '出力ページ数クリア
            m_outPageCount = 0

            '条件見出し出力設定
            With m_Joken
                ' m_prtJoken is cleared on each call. Unlike the F11 title, the conditions are
                ' appended on a single line, each followed by a space, with no period; for
                ' example, HinCdFr "100" and HinCdTo "200" add 商品コード：100～200 and a space.
                m_prtJoken.Length = 0

                If .KousyuCdTo <> "" Then
                    m_prtJoken.Append("鋼種：" & .KousyuCdFr & "～" & .KousyuCdTo & " ")
                End If

                If .KeijouCdTo <> "" Then
                    m_prtJoken.Append("形状：" & .KeijouCdFr & "～" & .KeijouCdTo & " ")
                End If

                If .HinCdTo <> "" Then
                    m_prtJoken.Append("商品コード：" & .HinCdFr & "～" & .HinCdTo & " ")
                End If

                If .HinKbn1 <> "" Or .HinKbn2 <> "" Or .HinKbn3 <> "" Or .HinKbn4 <> "" Or .HinKbn5 <> "" Then
                    m_prtJoken.Append(FK01.gstrHIN_KBN1 & ":" & .HinKbn1 & " " & FK01.gstrHIN_KBN2 & ":" & .HinKbn2 & " " & FK01.gstrHIN_KBN3 & ":" & .HinKbn3 & " " & FK01.gstrHIN_KBN4 & ":" & .HinKbn4 & " " & FK01.gstrHIN_KBN5 & ":" & .HinKbn5 & " ")
                End If

                If .HinBnrCd1 <> "" Or .HinBnrCd2 <> "" Or .HinBnrCd3 <> "" Or .HinBnrCd4 <> "" Or .HinBnrCd5 <> "" Or .HinBnrCd6 <> "" Then
                    m_prtJoken.Append(FK01.gstrHIN_BNR1 & ":" & .HinBnrCd1 & " " & FK01.gstrHIN_BNR2 & ":" & .HinBnrCd2 & " " & FK01.gstrHIN_BNR3 & ":" & .HinBnrCd3 & " " & FK01.gstrHIN_BNR4 & ":" & .HinBnrCd4 & " " & FK01.gstrHIN_BNR5 & ":" & .HinBnrCd5 & " " & FK01.gstrHIN_BNR6 & ":" & .HinBnrCd6 & " ")
                End If
            End With

            'データ部関連
            m_Design_StartRow = 9
            ' The start row (9) and the row count (3) are fixed here, while the page rows, columns
            ' and sheet name come from constants; all are assigned before PrintData runs.
            m_Design_Rows = 3
            m_Design_PageRow = C_DSN_PAGEROW
            m_Design_Cols = C_DSN_COLS
            m_Design_SheetNm = C_XLS_SHEET_NM_HIN

            ' A negative PrintData result returns -255 with the progress form still open and
            ' PO_ErrMsg possibly empty.
            If PrintData(PI_ForExcel) < 0 Then
                Exit Function
            End If

            '最前面に表示する
            Call FK01.FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)

            ' On the success path the progress form is closed here, so callers find m_frmSyori set
            ' to Nothing.
            m_frmSyori.Close()
            m_frmSyori = Nothing

            PrintCommon = 0

        Catch oExcept As System.Exception
            ' The exception text goes back through PO_ErrMsg, and the return value stays -255.
            Dim oSt As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message & vbCrLf & vbCrLf & _
                        oSt.GetMethod().ReflectedType.ToString & vbCrLf & _
                        oSt.GetMethod().Name
        End Try

    End Function
End Class
