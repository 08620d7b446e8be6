' Implements the F8 and F10 function-key actions of FRM_M21_001 and the row validation for the
' spread grid spdMaster. F8 opens FRM_M21_002 as a modal picker seeded with m_curTaisyo; when it
' returns a different target, the matching radio button is checked. F10 fills m_List for the
' current target, lets the user choose an .xlsx path, stores that path in the INI file, and passes
' both to MakeExcel_Direct. The four FncErrCheck functions scan spdMaster.ActiveSheet using the
' shared column fields m_trkCol, m_delCol, m_chgCol, m_cdCol and m_nmCol. They show any failure
' themselves and return 0 or -255, so a caller only needs to test the result.
Imports System.Enum

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_M21_001
    Inherits FRM_COM01_001

#Region "定数定義"
    '===============================================================================
    ' 定数定義
    '===============================================================================
#End Region

#Region "列挙定義"
    '===============================================================================
    ' 列挙定義
    '===============================================================================
#End Region

#Region "変数定義"
    '===============================================================================
    ' 変数定義
    '===============================================================================

#End Region

#Region "プロパティ定義"
    '===============================================================================
    ' プロパティ定義
    '===============================================================================
#End Region

#Region "イベント定義"
    '===============================================================================
    ' イベント定義
    '===============================================================================
#End Region

#Region "メソッド定義"
    '===============================================================================
    ' メソッド定義
    '===============================================================================
#Region " 画面共通系イベントオーバーライド処理 "
#Region " F8 新規行追加 "
    ''' <summary>
    ''' This method never assigns m_curTaisyo. The new target is expressed only by setting a radio
    ''' button's Checked property, and only after any unregistered grid edits have been confirmed
    ''' for discard.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
        Dim sMsg As String = ""
        Try
            Call HideEditor(True)   ']入力しているセルをすべて確定する

            ' An enabled btnF5 is taken as the sign that grid edits are not yet registered. The
            ' question defaults to No, so pressing Enter keeps the edits.
            If btnF5.Enabled Then
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "補助分類登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    ' On No, the editor reopens at the active cell so the user resumes where they
                    ' were. Exit Sub inside Try still runs Finally, which re-enables the form and
                    ' ends the progress display.
                    Call ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                    Exit Sub
                End If
            End If

            ' The button is disabled before the dialog opens, so it stays off even if the dialog
            ' is cancelled or returns the same target.
            btnF5.Enabled = False

            Dim FRM_M21_002 As New FRM_M21_002
            FRM_M21_002.Visible = False
            ' The dialog starts on the current target, and its m_Taisyo field is read back after
            ' it closes.
            FRM_M21_002.m_Taisyo = m_curTaisyo
            ' VB And does not short-circuit, so both operands are evaluated. A radio button
            ' changes only when OK was pressed and the target differs. For example, current Tiku
            ' with Tiku returned leaves everything unchanged.
            If FRM_M21_002.ShowDialog() = Windows.Forms.DialogResult.OK And FRM_M21_002.m_Taisyo <> m_curTaisyo Then
                ' A returned value with no case here checks no radio button.
                Select Case FRM_M21_002.m_Taisyo
                    Case enmTaisyo.TkBnr
                        radTkBnr.Checked = True
                    Case enmTaisyo.SkBnr
                        radSkBnr.Checked = True
                    Case enmTaisyo.HnBnr1
                        radHnBnr1.Checked = True
                    Case enmTaisyo.HnBnr2
                        radHnBnr2.Checked = True
                    Case enmTaisyo.HnBnr3
                        radHnBnr3.Checked = True
                    Case enmTaisyo.HnBnr4
                        radHnBnr4.Checked = True
                    Case enmTaisyo.HnBnr5
                        radHnBnr5.Checked = True
                    Case enmTaisyo.HnBnr6
                        radHnBnr6.Checked = True
                    Case enmTaisyo.SoBnr
                        radSoBnr.Checked = True
                    Case enmTaisyo.Tiku
                        radTiku.Checked = True
                    Case enmTaisyo.Tani
                        radTani.Checked = True
                    Case enmTaisyo.Keisyo
                        radKeisyo.Checked = True
                    Case enmTaisyo.MitTeki
                        radMitTeki.Checked = True
                    Case enmTaisyo.Tekiyou
                        radTekiyou.Checked = True
                    Case enmTaisyo.Kousyu
                        radKousyu.Checked = True
                    Case enmTaisyo.Keijou
                        radKeijou.Checked = True
                    Case enmTaisyo.TokskRank
                        radTokskRank.Checked = True
                    Case enmTaisyo.Hyoumen
                        radHyoumen.Checked = True
                    Case enmTaisyo.KakouSyu
                        radKakouSyu.Checked = True
                End Select
            End If

            ' A form shown with ShowDialog is not disposed when it closes, so it is released
            ' explicitly once its result has been read.
            FRM_M21_002.Dispose()
            FRM_M21_002 = Nothing

        Catch ex As Exception
            ' A StackTrace created here has this method as frame 0, so the message appends the
            ' declaring class and method name to the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sMsg = ex.Message() + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            'フォームの使用可
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' Finally runs on every exit path, including the early Exit Sub, so the form is
            ' re-enabled and the progress display ended each time.
            Call Ani_ProgressRev1.EndDsp()

            ' Only the exception handler puts text in sMsg in this method, so a normal run shows
            ' nothing.
            If sMsg <> "" Then MessageBox.Show(sMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region

#Region " F9 "
    ''' <summary>
    ''' Empty override, so F9 performs no action on this form.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
    End Sub
#End Region

#Region " F10 "
    ''' <summary>
    ''' Exports the list for the current target to Excel. The template must exist, the user picks
    ''' the destination, any existing file there is deleted, and MakeExcel_Direct writes the data.
    ''' Every failure ends up as text in sMsg, shown once in Finally.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim sMsg As String = ""
        Try
            'テンプレートファイルの存在チェック
            If Com05_CheckFileExist(gstrXlsDirNm & C_LST_FMT_FILENM, False) <> 0 Then
                ' Exit Sub inside Try still runs Finally, which shows this message, and nothing is
                ' exported.
                sMsg = "テンプレートファイルがありません" + vbCrLf + "(" + gstrXlsDirNm + "\FkHb_ListFmtMst.xlsm" + ")"
                Exit Sub
            End If
            ' Each case sets the dialog's FileName before the dialog is shown. That value is the
            ' default save name and also the sheet name written to the operation log.
            Dim FileDlg As New SaveFileDialog
            ' Each case also fills m_List through CreateKoumokuList for the same target. For a
            ' value with no case, FileName stays empty and m_List keeps whatever it held before.
            Select Case m_curTaisyo
                Case enmTaisyo.TkBnr
                    FileDlg.FileName = "得意先分類"
                    Call CreateKoumokuList(enmTaisyo.TkBnr, m_List)
                Case enmTaisyo.SkBnr
                    FileDlg.FileName = "仕入先分類"
                    Call CreateKoumokuList(enmTaisyo.SkBnr, m_List)
                Case enmTaisyo.SoBnr
                    FileDlg.FileName = "倉庫分類"
                    Call CreateKoumokuList(enmTaisyo.SoBnr, m_List)
                Case enmTaisyo.Tiku
                    FileDlg.FileName = "地区"
                    Call CreateKoumokuList(enmTaisyo.Tiku, m_List)
                Case enmTaisyo.Tani
                    FileDlg.FileName = "単位"
                    Call CreateKoumokuList(enmTaisyo.Tani, m_List)
                Case enmTaisyo.Keisyo
                    FileDlg.FileName = "敬称"
                    Call CreateKoumokuList(enmTaisyo.Keisyo, m_List)
                Case enmTaisyo.MitTeki
                    FileDlg.FileName = "見積摘要"
                    Call CreateKoumokuList(enmTaisyo.MitTeki, m_List)
                Case enmTaisyo.HnBnr1
                    FileDlg.FileName = "商品分類１"
                    Call CreateKoumokuList(enmTaisyo.HnBnr1, m_List)
                Case enmTaisyo.HnBnr2
                    FileDlg.FileName = "商品分類２"
                    Call CreateKoumokuList(enmTaisyo.HnBnr2, m_List)
                Case enmTaisyo.HnBnr3
                    FileDlg.FileName = "商品分類３"
                    Call CreateKoumokuList(enmTaisyo.HnBnr3, m_List)
                Case enmTaisyo.HnBnr4
                    FileDlg.FileName = "商品分類４"
                    Call CreateKoumokuList(enmTaisyo.HnBnr4, m_List)
                Case enmTaisyo.HnBnr5
                    FileDlg.FileName = "商品分類５"
                    Call CreateKoumokuList(enmTaisyo.HnBnr5, m_List)
                Case enmTaisyo.HnBnr6
                    FileDlg.FileName = "商品分類６"
                    Call CreateKoumokuList(enmTaisyo.HnBnr6, m_List)
                Case enmTaisyo.Tekiyou
                    FileDlg.FileName = "摘要"
                    Call CreateKoumokuList(enmTaisyo.Tekiyou, m_List)
                Case enmTaisyo.Kousyu
                    FileDlg.FileName = "鋼種"
                    Call CreateKoumokuList(enmTaisyo.Kousyu, m_List)
                Case enmTaisyo.Keijou
                    FileDlg.FileName = "形状"
                    Call CreateKoumokuList(enmTaisyo.Keijou, m_List)
                Case enmTaisyo.Hyoumen
                    FileDlg.FileName = "表面処理"
                    Call CreateKoumokuList(enmTaisyo.Hyoumen, m_List)
                Case enmTaisyo.KakouSyu
                    FileDlg.FileName = "加工種別"
                    Call CreateKoumokuList(enmTaisyo.KakouSyu, m_List)
                Case enmTaisyo.TokskRank
                    FileDlg.FileName = "得意先ランク"
                    Call CreateKoumokuList(enmTaisyo.TokskRank, m_List)
            End Select

            'ログ出力
            Call FK01_WriteOpeLog("エクセル", "対象シート: " & FileDlg.FileName)

            '保存先ディレクトリの決定
            Dim Xlsstr As String = ""
            Dim XlsDir As String = ""
            Dim XlsFnm As String = ""
            ' XlsPath holds the full file path saved by the previous export, so only its directory
            ' part is used as the starting folder. gstrMyTmpDirNm is used when the key cannot be
            ' read, is empty, or Com05_PathSeparate returns a negative value.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "XlsPath", Xlsstr) = 0 And Xlsstr <> "" Then
                If Com05_PathSeparate(Xlsstr, XlsDir, XlsFnm) < 0 Then XlsDir = gstrMyTmpDirNm
            Else
                XlsDir = gstrMyTmpDirNm
            End If

            '初期保存場所
            FileDlg.InitialDirectory = XlsDir
            'フィルター
            FileDlg.Filter = "エクセルファイル(*.xlsx)|*.xlsx|すべてのファイル(*.*)|*.*"
            ' FilterIndex is 1-based, so 1 selects the .xlsx entry.
            FileDlg.FilterIndex = 1
            'ダイアログボックスのタイトル
            FileDlg.Title = "保存先のファイルを指定してください"
            ' Cancelling leaves sMsg empty, so Finally shows no message and no file is touched.
            If FileDlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            'ファイル保存場所の保持
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "XlsPath", FileDlg.FileName)

            '既存ファイルの削除
            Try
                ' The path is written to the INI file before this step, so it is remembered even
                ' if the delete or the export fails. File.Delete does not throw when the file is
                ' absent. It does throw for a locked, read-only or invalid path, and the export
                ' then stops with that reason.
                System.IO.File.Delete(FileDlg.FileName)

            Catch ex As Exception
                sMsg = "既存ファイルの削除に失敗しました" + vbCrLf + ex.Message
                Exit Sub
            End Try

            'エラー時のメッセージはMakeExcel中で設定してくれる
            Call MakeExcel_Direct(m_List, FileDlg.FileName, sMsg)
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The frame-0 method here is SubF10Syori, so the message names this handler.
            sMsg = ex.Message() + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            ' This single message box covers the missing template, a failed delete, errors
            ' reported by MakeExcel_Direct and exceptions.
            If sMsg <> "" Then MessageBox.Show(sMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region

#Region " F11 "
    ''' <summary>
    ''' Empty override, so F11 performs no action on this form.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
    End Sub
#End Region

#End Region

#Region " チェック処理関連 "
#Region " ｶｽﾀﾑﾁｪｯｸ(得意先分類) "
    '''=========================================================================
    '''<summary>ｶｽﾀﾑﾁｪｯｸ処理</summary>
    '''<returns>0=OK, 0以外=NG</returns>
    '''=========================================================================
    Private Function FncErrCheckTokskBnr() As Integer
        ' sMsg holds the one message shown on exit. The first failing row ends the scan, so at
        ' most one problem is reported per call.
        Dim sMsg As String = ""
        Dim Sts As Integer
        Dim wRow As Integer
        ' Both stay -1 unless a check fails on a specific cell. Finally uses them to decide
        ' whether to move the editor to that cell.
        Dim iRowWk As Integer = -1
        Dim iColWk As Integer = -1
        Dim CurBnr As MstDef.gtypBnr = Nothing
        Dim bExeFlg As Boolean
        Dim bTrkFlg As Boolean
        ' Collects the codes accepted so far in this pass, to catch the same code entered on two
        ' grid rows.
        Dim strCdBffList As New List(Of String)
        ' rtn becomes 0 only after the loop finishes. Every Exit Try, including lookup failures
        ' and exceptions, leaves it at -255.
        Dim rtn As Integer = -255

        Try
            With spdMaster.ActiveSheet

                ' The last sheet row is never examined. With RowCount 0 or 1 the loop body does
                ' not run and the function returns 0.
                For wRow = 0 To .RowCount - 2
                    ' Both flags are reset for each row. bExeFlg decides whether the name check
                    ' below applies.
                    bExeFlg = False
                    bTrkFlg = False

                    '全体のチェック
                    If .Cells(wRow, m_trkCol).Text = "" Then   '追加行以外
                        ' CBool of an empty cell Value (Nothing) gives False, so a blank m_delCol
                        ' cell counts as not deleted.
                        If Not CBool(.Cells(wRow, m_delCol).Value) Then      '取消は対象外
                            bExeFlg = True
                            'ｺｰﾄﾞのチェック
                            If .Cells(wRow, m_cdCol).Text = "" Then
                                sMsg = "得意先分類ｺｰﾄﾞを入力して下さい。"

                                iRowWk = wRow
                                iColWk = m_cdCol

                                Exit Try
                            Else
                                ' A result below 0 means the lookup itself failed. Its own text in
                                ' sMsg is then shown without moving to a cell. A result of 0 is
                                ' treated as the code already being stored, and any positive value
                                ' lets the row continue.
                                Sts = m_clsTkBnr.GetOneTokskBnr(.Cells(wRow, m_cdCol).Text, CurBnr, sMsg)
                                If Sts < 0 Then Exit Try
                                If Sts = 0 Then    '問題があった場合
                                    sMsg = "指定されたｺｰﾄﾞは既に登録されています。" + vbCrLf + _
                                            "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf & _
                                            "画面に同じｺｰﾄﾞの得意先分類が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf & _
                                            "一度、画面を閉じてから再度開いてください。"

                                    iRowWk = wRow
                                    iColWk = m_cdCol

                                    Exit Try
                                End If
                                '同じ指定の場合
                                If strCdBffList.IndexOf(.Cells(wRow, m_cdCol).Text) <> -1 Then
                                    sMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" + vbCrLf + _
                                            "同じｺｰﾄﾞで登録する事は出来ません。"

                                    iRowWk = wRow
                                    iColWk = m_cdCol

                                    Exit Try
                                End If
                                ' Only rows that reach this point are added, so rows with text in
                                ' m_trkCol never take part in the duplicate check.
                                strCdBffList.Add(.Cells(wRow, m_cdCol).Text)
                            End If
                        End If
                    Else
                        ' Rows with text in m_trkCol skip every code check. They get the name
                        ' check only when not deleted and m_chgCol holds 1. CInt of an empty cell
                        ' gives 0, so untouched rows are skipped.
                        If CBool(.Cells(wRow, m_delCol).Value) Then      '取り消されていないか？
                            '取消は対象外
                        Else
                            If CInt(.Cells(wRow, m_chgCol).Value) = 1 Then      '変更されているか？
                                bExeFlg = True
                            End If
                        End If
                    End If

                    ' The name check applies to every row selected above, whether it came through
                    ' the code branch or the m_chgCol branch.
                    If bExeFlg Or bTrkFlg Then
                        '任意の入力チェック
                        If .Cells(wRow, m_nmCol).Text = "" Then   '名称
                            sMsg = "得意先分類名を入力して下さい。"

                            iRowWk = wRow
                            iColWk = m_nmCol

                            Exit Try
                        End If
                    End If
                Next wRow

            End With

            '正常終了
            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sMsg = ex.Message() + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

            Exit Try
        Finally
            ' When a cell was recorded, the form is re-enabled and spdMaster focused before
            ' ShowEditor, so the editor opens on the failing cell. The message is then shown and
            ' cleared so the last line does not show it again.
            If iRowWk <> -1 And iColWk <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                Call ShowEditor(iRowWk, iColWk)
                If sMsg <> "" Then
                    MessageBox.Show(sMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    sMsg = ""
                End If
            End If

            ' This is reached for lookup failures and exceptions, where no cell was recorded.
            If sMsg <> "" Then MessageBox.Show(sMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        ' 0 means every examined row passed, and -255 means a failure whose message has already
        ' been shown here.
        Return rtn
    End Function
#End Region

#Region " ｶｽﾀﾑﾁｪｯｸ(仕入先分類) "
    '''=========================================================================
    '''<summary>ｶｽﾀﾑﾁｪｯｸ処理</summary>
    '''<returns>0=OK, 0以外=NG</returns>
    '''=========================================================================
    Private Function FncErrCheckSirskBnr() As Integer
        ' Uses the same row rules, return values and cell focusing as FncErrCheckTokskBnr. The
        ' stored-code lookup goes through m_clsSkBnr, and the messages have their own wording.
        Dim sMsg As String = ""
        Dim Sts As Integer
        Dim wRow As Integer
        Dim iRowWk As Integer = -1
        Dim iColWk As Integer = -1
        Dim CurBnr As MstDef.gtypBnr = Nothing
        Dim bExeFlg As Boolean
        Dim bTrkFlg As Boolean
        Dim strCdBffList As New List(Of String)
        Dim rtn As Integer = -255

        Try
            With spdMaster.ActiveSheet

                ' The final sheet row is left out here too, so a sheet of 0 or 1 rows passes with
                ' 0.
                For wRow = 0 To .RowCount - 2
                    bExeFlg = False
                    bTrkFlg = False

                    '全体のチェック
                    If .Cells(wRow, m_trkCol).Text = "" Then   '追加行以外
                        If Not CBool(.Cells(wRow, m_delCol).Value) Then      '取消は対象外
                            bExeFlg = True
                            'ｺｰﾄﾞのチェック
                            If .Cells(wRow, m_cdCol).Text = "" Then
                                sMsg = "仕入先分類ｺｰﾄﾞを入力して下さい。"

                                iRowWk = wRow
                                iColWk = m_cdCol

                                Exit Try
                            Else
                                ' Below 0 shows the lookup's own message with no cell focus. 0
                                ' rejects the code as already stored, and a positive value
                                ' continues to the in-grid duplicate check.
                                Sts = m_clsSkBnr.GetOneSirskBnr(.Cells(wRow, m_cdCol).Text, CurBnr, sMsg)
                                If Sts < 0 Then Exit Try
                                If Sts = 0 Then    '問題があった場合
                                    sMsg = "指定されたｺｰﾄﾞは既に登録されています。" + vbCrLf + _
                                            "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf & _
                                            "画面に同じｺｰﾄﾞの仕入先分類が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf & _
                                            "一度、画面を閉じてから再度開いてください。"

                                    iRowWk = wRow
                                    iColWk = m_cdCol

                                    Exit Try
                                End If
                                '同じ指定の場合
                                If strCdBffList.IndexOf(.Cells(wRow, m_cdCol).Text) <> -1 Then
                                    sMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" + vbCrLf + _
                                            "同じｺｰﾄﾞで登録する事は出来ません。"

                                    iRowWk = wRow
                                    iColWk = m_cdCol

                                    Exit Try
                                End If
                                strCdBffList.Add(.Cells(wRow, m_cdCol).Text)
                            End If
                        End If
                    Else
                        ' Rows with text in m_trkCol are checked for a name only when not deleted
                        ' and m_chgCol is 1.
                        If CBool(.Cells(wRow, m_delCol).Value) Then      '取り消されていないか？
                            '取消は対象外
                        Else
                            If CInt(.Cells(wRow, m_chgCol).Value) = 1 Then      '変更されているか？
                                bExeFlg = True
                            End If
                        End If
                    End If

                    If bExeFlg Or bTrkFlg Then
                        '任意の入力チェック
                        If .Cells(wRow, m_nmCol).Text = "" Then   '名称
                            sMsg = "仕入先分類名を入力して下さい。"

                            iRowWk = wRow
                            iColWk = m_nmCol

                            Exit Try
                        End If
                    End If
                Next wRow

            End With

            '正常終了
            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sMsg = ex.Message() + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

            Exit Try
        Finally
            ' A recorded cell gets focus and the editor before the message, and clearing sMsg
            ' prevents a second box.
            If iRowWk <> -1 And iColWk <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                Call ShowEditor(iRowWk, iColWk)
                If sMsg <> "" Then
                    MessageBox.Show(sMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    sMsg = ""
                End If
            End If

            If sMsg <> "" Then MessageBox.Show(sMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        ' The return is 0 only when the loop ran to the end.
        Return rtn
    End Function
#End Region

#Region " ｶｽﾀﾑﾁｪｯｸ(商品分類) "
    '''=========================================================================
    '''<summary>ｶｽﾀﾑﾁｪｯｸ処理</summary>
    '''<returns>0=OK, 0以外=NG</returns>
    '''=========================================================================
    Private Function FncErrCheckHinBnr(PI_Kbn As String) As Integer
        ' Follows the same row rules as the other checks. PI_Kbn is only passed to GetOneHinBnr,
        ' so it scopes the stored-code lookup, while the in-grid duplicate check covers every code
        ' in the sheet. The messages name no particular classification.
        Dim sMsg As String = ""
        Dim Sts As Integer
        Dim wRow As Integer
        Dim iRowWk As Integer = -1
        Dim iColWk As Integer = -1
        Dim CurBnr As MstDef.gtypBnr = Nothing
        Dim bExeFlg As Boolean
        Dim bTrkFlg As Boolean
        Dim strCdBffList As New List(Of String)
        Dim rtn As Integer = -255

        Try
            With spdMaster.ActiveSheet

                ' The last row of the sheet is skipped, as in the other checks.
                For wRow = 0 To .RowCount - 2
                    bExeFlg = False
                    bTrkFlg = False

                    '全体のチェック
                    If .Cells(wRow, m_trkCol).Text = "" Then   '追加行以外
                        If Not CBool(.Cells(wRow, m_delCol).Value) Then      '取消は対象外
                            bExeFlg = True
                            'ｺｰﾄﾞのチェック
                            If .Cells(wRow, m_cdCol).Text = "" Then
                                sMsg = "ｺｰﾄﾞを入力して下さい。"

                                iRowWk = wRow
                                iColWk = m_cdCol

                                Exit Try
                            Else
                                ' PI_Kbn goes first, ahead of the code. The Sts rules are the
                                ' same: below 0 fails without a cell, 0 means already stored,
                                ' positive continues.
                                Sts = m_clsHnBnr.GetOneHinBnr(PI_Kbn, .Cells(wRow, m_cdCol).Text, CurBnr, sMsg)
                                If Sts < 0 Then Exit Try
                                If Sts = 0 Then    '問題があった場合
                                    sMsg = "指定されたｺｰﾄﾞは既に登録されています。" + vbCrLf + _
                                            "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf & _
                                            "画面に同じｺｰﾄﾞが表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf & _
                                            "一度、画面を閉じてから再度開いてください。"

                                    iRowWk = wRow
                                    iColWk = m_cdCol

                                    Exit Try
                                End If
                                '同じ指定の場合
                                If strCdBffList.IndexOf(.Cells(wRow, m_cdCol).Text) <> -1 Then
                                    sMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" + vbCrLf + _
                                            "同じｺｰﾄﾞで登録する事は出来ません。"

                                    iRowWk = wRow
                                    iColWk = m_cdCol

                                    Exit Try
                                End If
                                strCdBffList.Add(.Cells(wRow, m_cdCol).Text)
                            End If
                        End If
                    Else
                        ' The m_trkCol branch checks only the name, and only for rows not deleted
                        ' whose m_chgCol is 1.
                        If CBool(.Cells(wRow, m_delCol).Value) Then      '取り消されていないか？
                            '取消は対象外
                        Else
                            If CInt(.Cells(wRow, m_chgCol).Value) = 1 Then      '変更されているか？
                                bExeFlg = True
                            End If
                        End If
                    End If

                    If bExeFlg Or bTrkFlg Then
                        '任意の入力チェック
                        If .Cells(wRow, m_nmCol).Text = "" Then   '名称
                            sMsg = "名称を入力して下さい。"

                            iRowWk = wRow
                            iColWk = m_nmCol

                            Exit Try
                        End If
                    End If
                Next wRow

            End With

            '正常終了
            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sMsg = ex.Message() + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

            Exit Try
        Finally
            ' The failing cell is focused and edited before the message box, and sMsg is cleared
            ' so the final line stays silent.
            If iRowWk <> -1 And iColWk <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                Call ShowEditor(iRowWk, iColWk)
                If sMsg <> "" Then
                    MessageBox.Show(sMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    sMsg = ""
                End If
            End If

            If sMsg <> "" Then MessageBox.Show(sMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        ' 0 when every examined row passed, otherwise -255 with the message already shown.
        Return rtn
    End Function
#End Region

#Region " ｶｽﾀﾑﾁｪｯｸ(倉庫分類) "
    '''=========================================================================
    '''<summary>ｶｽﾀﾑﾁｪｯｸ処理</summary>
    '''<returns>0=OK, 0以外=NG</returns>
    '''=========================================================================
    Private Function FncErrCheckSoukoBnr() As Integer
        ' Same row rules and results as the other checks, with the stored-code lookup through
        ' m_clsSoBnr and its own message wording.
        Dim sMsg As String = ""
        Dim Sts As Integer
        Dim wRow As Integer
        Dim iRowWk As Integer = -1
        Dim iColWk As Integer = -1
        Dim CurBnr As MstDef.gtypBnr = Nothing
        Dim bExeFlg As Boolean
        Dim bTrkFlg As Boolean
        Dim strCdBffList As New List(Of String)
        Dim rtn As Integer = -255

        Try
            With spdMaster.ActiveSheet

                ' The last sheet row is not validated, and an empty or single-row sheet returns 0.
                For wRow = 0 To .RowCount - 2
                    bExeFlg = False
                    bTrkFlg = False

                    '全体のチェック
                    If .Cells(wRow, m_trkCol).Text = "" Then   '追加行以外
                        If Not CBool(.Cells(wRow, m_delCol).Value) Then      '取消は対象外
                            bExeFlg = True
                            'ｺｰﾄﾞのチェック
                            If .Cells(wRow, m_cdCol).Text = "" Then
                                sMsg = "倉庫分類ｺｰﾄﾞを入力して下さい。"

                                iRowWk = wRow
                                iColWk = m_cdCol

                                Exit Try
                            Else
                                ' Below 0 shows the lookup's message without focusing a cell. 0
                                ' rejects the code as already stored, and a positive value
                                ' continues.
                                Sts = m_clsSoBnr.GetOneSoukoBnr(.Cells(wRow, m_cdCol).Text, CurBnr, sMsg)
                                If Sts < 0 Then Exit Try
                                If Sts = 0 Then    '問題があった場合
                                    sMsg = "指定されたｺｰﾄﾞは既に登録されています。" + vbCrLf + _
                                            "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf & _
                                            "画面に同じｺｰﾄﾞの倉庫分類が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf & _
                                            "一度、画面を閉じてから再度開いてください。"

                                    iRowWk = wRow
                                    iColWk = m_cdCol

                                    Exit Try
                                End If
                                '同じ指定の場合
                                If strCdBffList.IndexOf(.Cells(wRow, m_cdCol).Text) <> -1 Then
                                    sMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" + vbCrLf + _
                                            "同じｺｰﾄﾞで登録する事は出来ません。"

                                    iRowWk = wRow
                                    iColWk = m_cdCol

                                    Exit Try
                                End If
                                strCdBffList.Add(.Cells(wRow, m_cdCol).Text)
                            End If
                        End If
                    Else
                        ' Rows with text in m_trkCol get only the name check, and only when not
                        ' deleted and m_chgCol is 1.
                        If CBool(.Cells(wRow, m_delCol).Value) Then      '取り消されていないか？
                            '取消は対象外
                        Else
                            If CInt(.Cells(wRow, m_chgCol).Value) = 1 Then      '変更されているか？
                                bExeFlg = True
                            End If
                        End If
                    End If

                    If bExeFlg Or bTrkFlg Then
                        '任意の入力チェック
                        If .Cells(wRow, m_nmCol).Text = "" Then   '名称
                            sMsg = "倉庫分類名を入力して下さい。"

                            iRowWk = wRow
                            iColWk = m_nmCol

                            Exit Try
                        End If
                    End If
                Next wRow

            End With

            '正常終了
            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sMsg = ex.Message() + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

            Exit Try
        Finally
            ' Focus and the editor move to the failing cell before its message, and sMsg is
            ' cleared so no second box appears.
            If iRowWk <> -1 And iColWk <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                Call ShowEditor(iRowWk, iColWk)
                If sMsg <> "" Then
                    MessageBox.Show(sMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    sMsg = ""
                End If
            End If

            If sMsg <> "" Then MessageBox.Show(sMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        ' 0 only if the scan reached the last examined row without a failure.
        Return rtn
    End Function
#End Region

#End Region
#End Region

End Class
