' Partial form class that saves and restores the slip-data import screen's options in an INI
' section named after the form, starts an import or a deletion for one slip type, and lets the
' user browse for each import file. ReadIni and WriteIni use the same keys and value encodings, so
' options written by one are read back the same way by the other. All import buttons share one
' handler, which fills the shared condition object MDL_C22_001.m_joken and sets
' MDL_C22_Main.m_taisyo before calling the matching processing routine. The delete button puts a
' date range on the same object and picks its routine from m_DeleteFl. Every method here except
' btnImport_Click catches exceptions, builds a message from the exception text and the catching
' method's type and name, and shows it from Finally.
Partial Public Class FRM_C22_001
    Inherits MiteRio.FRM_COM01_001

    '─────────────────────────────────────
    'イベントプロシージャ
    '─────────────────────────────────────
#Region "イベントプロシージャ"

    ''' <summary>INIファイル読込</summary>
    ''' <returns>0=正常、0以外=異常</returns>
    Private Function ReadIni() As Integer
        ' strSRec also acts as the error flag: Finally shows a message only when it is non-empty,
        ' so it must stay "" on the success path.
        Dim strSRec As String = ""         'システムエラー発生時、発生レコード格納用
        Dim buf As String = ""             'INI値読込用変数
        ' Stays -255 unless the Try runs to its last statement; only that final assignment sets 0,
        ' so any exception returns -255.
        Dim iRtn As Integer = -255

        Try
            ' データ取得
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "radErr", buf) = 0 Then
                ' Com05_IniGet returning 0 means the key was read. Only the exact text "1" selects
                ' radAllErr, and any other stored value selects radSeijoOnly.
                If buf = "1" Then
                    radAllErr.Checked = True
                Else
                    radSeijoOnly.Checked = True
                End If
            Else
                ' When the key can't be read, the default is to take in records even if they have
                ' errors. This matches the "1" that WriteIni stores for radAllErr.
                radAllErr.Checked = True
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "chkKoumokuId", buf) = 0 Then
                ' Only "0" clears the checkbox. "1", an empty value or any other text leaves it
                ' checked, as does a key that can't be read.
                If buf = "0" Then
                    chkKoumokuId.Checked = False
                Else
                    chkKoumokuId.Checked = True
                End If
            Else
                chkKoumokuId.Checked = True
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "CharactorCode", buf) = 0 Then
                ' Only "ShiftJIS" selects Shift JIS. WriteIni stores "UTF-8" for the other choice,
                ' and any other stored text also lands on UTF-8. A missing key defaults to Shift
                ' JIS.
                If buf = "ShiftJIS" Then
                    radMoji_ShiftJIS.Checked = True
                Else
                    radMoji_UTF8.Checked = True
                End If
            Else
                radMoji_ShiftJIS.Checked = True
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Separator", buf) = 0 Then
                ' Same pattern: "Tab" picks tab, and any other stored value, such as the "Comma"
                ' WriteIni writes, picks comma. A key that can't be read picks tab.
                If buf = "Tab" Then
                    radKugiri_Tab.Checked = True
                Else
                    radKugiri_Comma.Checked = True
                End If
            Else
                radKugiri_Tab.Checked = True
            End If
            ' A path is copied only on a successful read. On failure the text box keeps what it
            ' already held, so ReadIni never blanks a path. buf is reused across keys, but a stale
            ' value is never assigned because each copy is guarded by the read result.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Mit", buf) = 0 Then
                txtFilePath_Mit.Text = buf
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Jyu", buf) = 0 Then
                txtFilePath_Jyu.Text = buf
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Uri", buf) = 0 Then
                txtFilePath_Uri.Text = buf
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Htu", buf) = 0 Then
                txtFilePath_Htu.Text = buf
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Sir", buf) = 0 Then
                txtFilePath_Sir.Text = buf
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Nyk", buf) = 0 Then
                txtFilePath_Nyk.Text = buf
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Sha", buf) = 0 Then
                txtFilePath_Sha.Text = buf
            End If

            ' Failed key reads are absorbed by the defaults above and do not count as errors. Only
            ' an exception keeps this line from running.
            iRtn = 0

        Catch ex As Exception
            ' The StackTrace is created inside the Catch, so frame 0 is this method itself. The
            ' message therefore names this form type and ReadIni, not the place deep in a call
            ' where the exception arose.
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            strSRec = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            'システムエラー発生時はメッセージ表示
            If strSRec <> "" Then
                ' Runs in Finally, so the dialog appears once per caught error, before -255 goes
                ' back to the caller.
                MessageBox.Show(strSRec, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRtn
    End Function

    ''' <summary>INI書き込み</summary>
    ''' <returns>0=正常、0以外=異常</returns>
    Private Function WriteIni() As Integer
        ' Same flag role as in ReadIni: a non-empty value makes Finally show the message.
        Dim strSRec As String = ""     'システムエラー発生時、発生レコード格納用
        Dim iRtn As Integer = -255

        Try
            ' INI書込
            If radAllErr.Checked Then
                ' Writes "1" for radAllErr and "0" otherwise. ReadIni treats everything except "1"
                ' as error-free-only, so the pair round-trips.
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "radErr", "1")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "radErr", "0")
            End If
            If chkKoumokuId.Checked Then
                ' Writes "1"/"0"; ReadIni looks only for "0" to clear the checkbox.
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "chkKoumokuId", "1")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "chkKoumokuId", "0")
            End If
            ' The strings must stay "ShiftJIS" and "UTF-8" (and "Tab"/"Comma" below) because
            ' ReadIni compares against "ShiftJIS" and "Tab" literally.
            If radMoji_ShiftJIS.Checked Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "CharactorCode", "ShiftJIS")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "CharactorCode", "UTF-8")
            End If
            If radKugiri_Tab.Checked Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Separator", "Tab")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Separator", "Comma")
            End If

            ' Paths are written exactly as typed, without trimming. An empty box is written as an
            ' empty value.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Mit", txtFilePath_Mit.Text)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Jyu", txtFilePath_Jyu.Text)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Uri", txtFilePath_Uri.Text)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Htu", txtFilePath_Htu.Text)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Sir", txtFilePath_Sir.Text)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Nyk", txtFilePath_Nyk.Text)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Sha", txtFilePath_Sha.Text)

            ' The results of Com05_IniSet are not inspected, so 0 here means only that no call
            ' threw.
            iRtn = 0

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            ' Frame 0 is WriteIni, so the message identifies this method as where the error was
            ' caught.
            strSRec = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            'システムエラー発生時はメッセージ表示
            If strSRec <> "" Then
                MessageBox.Show(strSRec, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRtn
    End Function

    ''' <summary>重要事項ボタンクリック時処理</summary>
    ''' <param name="sender">コントロール自身を指すオブジェクト</param>
    ''' <param name="e">クリックイベント発生時の情報</param>
    Private Sub btnImportantPoints_Click(sender As Object, e As EventArgs) Handles btnImportantPoints.Click
        Dim strSRec As String = ""         'システムエラー発生時、発生レコード格納用

        Try
            ' インポートの重要事項 画面起動
            Dim frmThisForm As Form = Me
            ' The dialog is modal and gets this form through its constructor. Using disposes it
            ' once ShowDialog returns, because a form closed after ShowDialog is not disposed
            ' automatically.
            Using frmNextForm As New FRM_C22_004(frmThisForm)
                frmNextForm.ShowDialog()
            End Using

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            ' Exceptions from building or showing the dialog end up here and are reported with
            ' this handler's name.
            strSRec = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            'システムエラー発生時はメッセージ表示
            If strSRec <> "" Then
                MessageBox.Show(strSRec, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>インポートボタンクリック時処理</summary>
    ''' <param name="sender">コントロール自身を指すオブジェクト</param>
    ''' <param name="e">クリックイベント発生時の情報</param>
    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport_Sir.Click, btnImport_Htu.Click, btnImport_Uri.Click, btnImport_Jyu.Click, btnImport_Mit.Click, btnImport_Sha.Click, btnImport_Nyk.Click
        ' m_joken is module-level state that the processing routines read, so every condition has
        ' to be in place before the Call below.
        With MDL_C22_001.m_joken
            ' Initialize runs before TorikomiErrType is assigned, so the mode chosen on screen is
            ' the one the routine sees.
            .Initialize()       '初期化

            'エラー時取込可否
            If radSeijoOnly.Checked Then
                'エラーレコードは取込まない
                .TorikomiErrType = MDL_C22_001.enmTorikomiErrType.SeijoOnly
            Else
                'エラーがあっても取込む
                .TorikomiErrType = MDL_C22_001.enmTorikomiErrType.AllErr
            End If

            ' sender is cast to Control, and the clicked button is found by comparing Name
            ' strings. Both sides use .Name, so the match survives a designer rename. A sender
            ' matching no case leaves m_joken initialized and runs nothing.
            Select Case (CType(sender, Control)).Name
                Case btnImport_Mit.Name
                    '見積
                    MDL_C22_Main.m_taisyo = MDL_C22_Main.enmTaisyo.Mit
                    ' m_taisyo is assigned before the routine is called, so the routine and
                    ' anything shared it calls can tell which slip type is running. Each case
                    ' follows the same set-then-call order.
                    Call SubMainProc_Mit()
                Case btnImport_Jyu.Name
                    '受注
                    MDL_C22_Main.m_taisyo = MDL_C22_Main.enmTaisyo.Jyu
                    Call SubMainProc_Jyu()
                Case btnImport_Uri.Name
                    '売上
                    MDL_C22_Main.m_taisyo = MDL_C22_Main.enmTaisyo.Uri
                    Call SubMainProc_Uri()
                Case btnImport_Htu.Name
                    '発注
                    MDL_C22_Main.m_taisyo = MDL_C22_Main.enmTaisyo.Htu
                    Call SubMainProc_Htu()
                Case btnImport_Sir.Name
                    '仕入
                    MDL_C22_Main.m_taisyo = MDL_C22_Main.enmTaisyo.Sir
                    Call SubMainProc_Sir()
                Case btnImport_Nyk.Name
                    '入金
                    MDL_C22_Main.m_taisyo = MDL_C22_Main.enmTaisyo.Nyk
                    Call SubMainProc_Nyk()
                Case btnImport_Sha.Name
                    '社員
                    MDL_C22_Main.m_taisyo = MDL_C22_Main.enmTaisyo.Sha
                    ' Last of the seven cases, one for each button wired in the Handles list
                    ' above.
                    Call SubMainProc_Sha()
            End Select
        End With

    End Sub

    ''' <summary>削除ボタンクリック時処理</summary>
    ''' <param name="sender">コントロール自身を指すオブジェクト</param>
    ''' <param name="e">クリックイベント発生時の情報</param>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ' Besides system errors, this also carries the range warning, which Finally shows the same
        ' way.
        Dim strSRec As String = ""      'システムエラー発生時、発生レコード格納用

        Try
            With MDL_C22_001.m_joken
                .Initialize()       '初期化

                ' The order check needs both ends. With only From or only To filled, the check is
                ' skipped and a one-sided range goes through.
                If txtTorikomiYmdFr.Text.Trim <> "" AndAlso txtTorikomiYmdTo.Text.Trim <> "" Then
                    ' The values are compared as text, not as parsed dates. Calendar order holds
                    ' only when both entries use the same zero-padded layout, because as text "2"
                    ' sorts after "10".
                    If txtTorikomiYmdFr.Text.Trim > txtTorikomiYmdTo.Text.Trim Then
                        strSRec = "取込日の範囲指定が不正です。From <= Toとなりように指定して下さい。"
                        Me.ActiveControl = txtTorikomiYmdFr
                        ' Exit Sub inside Try still runs Finally, which shows the warning in
                        ' strSRec. No delete routine is called, and focus returns to the From box.
                        Exit Sub
                    End If
                End If
                If txtTorikomiYmdFr.Text.Trim <> "" Then
                    ' The time suffixes widen the range to whole days: From starts at midnight and
                    ' To ends at the day's last second, so records taken in on the To day are
                    ' included. An empty box leaves that field as Initialize set it.
                    .TorikomiYmdFr = txtTorikomiYmdFr.Text.Trim & " 00:00:00"
                End If
                If txtTorikomiYmdTo.Text.Trim <> "" Then
                    .TorikomiYmdTo = txtTorikomiYmdTo.Text.Trim & " 23:59:59"
                End If

                ' m_DeleteFl is a form field not set in this method; it alone picks the slip type
                ' to delete. A value matching no case deletes nothing and shows no message.
                Select Case m_DeleteFl
                    Case enmDeleteFl.Mit
                        ' The estimate and order cases call SubMainProc_Est_Delete and
                        ' SubMainProc_Jyutyu_Delete. The other types call routines named with the
                        ' same short codes as their flags.
                        Call SubMainProc_Est_Delete()
                    Case enmDeleteFl.Jyu
                        Call SubMainProc_Jyutyu_Delete()
                    Case enmDeleteFl.Uri
                        Call SubMainProc_Uri_Delete()
                    Case enmDeleteFl.Htu
                        Call SubMainProc_Htu_Delete()
                    Case enmDeleteFl.Sir
                        Call SubMainProc_Sir_Delete()
                    Case enmDeleteFl.Nyk
                        Call SubMainProc_Nyk_Delete()
                    Case enmDeleteFl.Sha
                        Call SubMainProc_Sha_Delete()
                End Select

            End With

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            strSRec = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            'システムエラー発生時はメッセージ表示
            If strSRec <> "" Then
                MessageBox.Show(strSRec, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnSansyo_Mit_Click(sender As Object, e As EventArgs) Handles btnSansyo_Mit.Click
        Dim strSRec As String = ""      'システムエラー発生時、発生レコード格納用

        Try
            ' A new dialog is created on every click, so no folder or filter choice carries over
            ' from the last browse.
            Dim dlg As New OpenFileDialog()
            '開くファイルを選択しない場合の規定ディレクトリ
            If Trim(txtFilePath_Mit.Text) <> "" Then
                Try
                    ' The saved path is split so the dialog reopens where the user last was. For
                    ' example, C:\data\mit.txt gives FileName "mit.txt" and InitialDirectory
                    ' "C:\data".
                    dlg.FileName = FileIO.FileSystem.GetName(Trim(txtFilePath_Mit.Text))
                    dlg.InitialDirectory = FileIO.FileSystem.GetParentPath(Trim(txtFilePath_Mit.Text))
                Catch ex As Exception
                    '通常はここに入らないはず
                    dlg.FileName = ""
                    ' If the saved text can't be split as a path, the inner Catch quietly falls
                    ' back to the desktop. The outer Catch and its message box are not reached.
                    dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                End Try
            Else
                dlg.FileName = ""
                'スペシャルフォルダーを直接指定できるようにしたメソッドを使用する
                dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If
            ' Each filter entry is a "label|pattern" pair, and the two entries are joined by
            ' another "|": text files first, then all files.
            dlg.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
            ' FilterIndex counts from 1, so 1 selects the first pair, the *.txt entry.
            dlg.FilterIndex = 1 '"テキストファイル(*.txt)|"にする
            dlg.Title = "インポートするファイルを指定してください"
            ' Only OK updates the box. Cancel or closing the dialog leaves the previous path
            ' untouched.
            If dlg.ShowDialog() = DialogResult.OK Then
                txtFilePath_Mit.Text = dlg.FileName
                ' Focus moves to the filled box so the chosen path is visible and can be edited
                ' before importing.
                txtFilePath_Mit.Focus()
            End If

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            strSRec = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            'システムエラー発生時はメッセージ表示
            If strSRec <> "" Then
                MessageBox.Show(strSRec, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same browse flow as the estimate button, but reading and writing txtFilePath_Jyu, the path
    ''' WriteIni saves under FilePath_Jyu.
    ''' </summary>
    Private Sub btnSansyo_Jyu_Click(sender As Object, e As EventArgs) Handles btnSansyo_Jyu.Click
        Dim strSRec As String = ""      'システムエラー発生時、発生レコード格納用

        Try
            Dim dlg As New OpenFileDialog()
            '開くファイルを選択しない場合の規定ディレクトリ
            If Trim(txtFilePath_Jyu.Text) <> "" Then
                Try
                    ' Splits the saved order path into file name and folder so the dialog opens on
                    ' the last file used.
                    dlg.FileName = FileIO.FileSystem.GetName(Trim(txtFilePath_Jyu.Text))
                    dlg.InitialDirectory = FileIO.FileSystem.GetParentPath(Trim(txtFilePath_Jyu.Text))
                Catch ex As Exception
                    '通常はここに入らないはず
                    dlg.FileName = ""
                    dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                End Try
            Else
                dlg.FileName = ""
                'スペシャルフォルダーを直接指定できるようにしたメソッドを使用する
                dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If
            dlg.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
            dlg.FilterIndex = 1 '"テキストファイル(*.txt)|"にする
            dlg.Title = "インポートするファイルを指定してください"
            ' Only a confirmed choice replaces the order path; Cancel keeps the existing one.
            If dlg.ShowDialog() = DialogResult.OK Then
                txtFilePath_Jyu.Text = dlg.FileName
                txtFilePath_Jyu.Focus()
            End If

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            strSRec = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            'システムエラー発生時はメッセージ表示
            If strSRec <> "" Then
                MessageBox.Show(strSRec, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same browse flow for the sales path in txtFilePath_Uri, saved under FilePath_Uri.
    ''' </summary>
    Private Sub btnSansyo_Uri_Click(sender As Object, e As EventArgs) Handles btnSansyo_Uri.Click
        Dim strSRec As String = ""      'システムエラー発生時、発生レコード格納用

        Try
            Dim dlg As New OpenFileDialog()
            '開くファイルを選択しない場合の規定ディレクトリ
            If Trim(txtFilePath_Uri.Text) <> "" Then
                Try
                    dlg.FileName = FileIO.FileSystem.GetName(Trim(txtFilePath_Uri.Text))
                    dlg.InitialDirectory = FileIO.FileSystem.GetParentPath(Trim(txtFilePath_Uri.Text))
                Catch ex As Exception
                    '通常はここに入らないはず
                    dlg.FileName = ""
                    ' Any failure splitting the sales path falls back to the desktop without
                    ' telling the user.
                    dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                End Try
            Else
                dlg.FileName = ""
                'スペシャルフォルダーを直接指定できるようにしたメソッドを使用する
                dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If
            dlg.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
            dlg.FilterIndex = 1 '"テキストファイル(*.txt)|"にする
            dlg.Title = "インポートするファイルを指定してください"
            If dlg.ShowDialog() = DialogResult.OK Then
                ' The full path from the dialog replaces the box's text; ReadIni reloads it the
                ' next time the settings are read.
                txtFilePath_Uri.Text = dlg.FileName
                txtFilePath_Uri.Focus()
            End If

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            strSRec = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            'システムエラー発生時はメッセージ表示
            If strSRec <> "" Then
                MessageBox.Show(strSRec, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same browse flow for the purchase-order path in txtFilePath_Htu.
    ''' </summary>
    Private Sub btnSansyo_Htu_Click(sender As Object, e As EventArgs) Handles btnSansyo_Htu.Click
        Dim strSRec As String = ""      'システムエラー発生時、発生レコード格納用

        Try
            Dim dlg As New OpenFileDialog()
            '開くファイルを選択しない場合の規定ディレクトリ
            If Trim(txtFilePath_Htu.Text) <> "" Then
                Try
                    dlg.FileName = FileIO.FileSystem.GetName(Trim(txtFilePath_Htu.Text))
                    ' GetParentPath gives the folder part of the saved path, used as the dialog's
                    ' starting folder.
                    dlg.InitialDirectory = FileIO.FileSystem.GetParentPath(Trim(txtFilePath_Htu.Text))
                Catch ex As Exception
                    '通常はここに入らないはず
                    dlg.FileName = ""
                    dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                End Try
            Else
                dlg.FileName = ""
                'スペシャルフォルダーを直接指定できるようにしたメソッドを使用する
                dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If
            dlg.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
            dlg.FilterIndex = 1 '"テキストファイル(*.txt)|"にする
            dlg.Title = "インポートするファイルを指定してください"
            If dlg.ShowDialog() = DialogResult.OK Then
                ' Written only after OK, so an aborted browse never blanks the path.
                txtFilePath_Htu.Text = dlg.FileName
                txtFilePath_Htu.Focus()
            End If

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            strSRec = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            'システムエラー発生時はメッセージ表示
            If strSRec <> "" Then
                MessageBox.Show(strSRec, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same browse flow for the purchase path in txtFilePath_Sir.
    ''' </summary>
    Private Sub btnSansyo_Sir_Click(sender As Object, e As EventArgs) Handles btnSansyo_Sir.Click
        Dim strSRec As String = ""      'システムエラー発生時、発生レコード格納用

        Try
            Dim dlg As New OpenFileDialog()
            '開くファイルを選択しない場合の規定ディレクトリ
            If Trim(txtFilePath_Sir.Text) <> "" Then
                Try
                    dlg.FileName = FileIO.FileSystem.GetName(Trim(txtFilePath_Sir.Text))
                    dlg.InitialDirectory = FileIO.FileSystem.GetParentPath(Trim(txtFilePath_Sir.Text))
                Catch ex As Exception
                    '通常はここに入らないはず
                    dlg.FileName = ""
                    dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                End Try
            Else
                dlg.FileName = ""
                'スペシャルフォルダーを直接指定できるようにしたメソッドを使用する
                dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If
            dlg.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
            ' As in the other browse handlers, index 1 preselects the *.txt filter; the user can
            ' still switch to all files.
            dlg.FilterIndex = 1 '"テキストファイル(*.txt)|"にする
            dlg.Title = "インポートするファイルを指定してください"
            If dlg.ShowDialog() = DialogResult.OK Then
                ' The chosen purchase file path is stored in the box that btnImport_Click's
                ' routines and WriteIni read.
                txtFilePath_Sir.Text = dlg.FileName
                txtFilePath_Sir.Focus()
            End If

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            strSRec = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            'システムエラー発生時はメッセージ表示
            If strSRec <> "" Then
                MessageBox.Show(strSRec, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same browse flow for the payment-receipt path in txtFilePath_Nyk, saved under FilePath_Nyk.
    ''' </summary>
    Private Sub btnSansyo_Nyk_Click(sender As Object, e As EventArgs) Handles btnSansyo_Nyk.Click
        Dim strSRec As String = ""      'システムエラー発生時、発生レコード格納用

        Try
            Dim dlg As New OpenFileDialog()
            '開くファイルを選択しない場合の規定ディレクトリ
            If Trim(txtFilePath_Nyk.Text) <> "" Then
                Try
                    dlg.FileName = FileIO.FileSystem.GetName(Trim(txtFilePath_Nyk.Text))
                    ' An invalid saved path raises an exception here, which the inner Catch turns
                    ' into the desktop default.
                    dlg.InitialDirectory = FileIO.FileSystem.GetParentPath(Trim(txtFilePath_Nyk.Text))
                Catch ex As Exception
                    '通常はここに入らないはず
                    dlg.FileName = ""
                    dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                End Try
            Else
                dlg.FileName = ""
                'スペシャルフォルダーを直接指定できるようにしたメソッドを使用する
                dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If
            dlg.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
            dlg.FilterIndex = 1 '"テキストファイル(*.txt)|"にする
            dlg.Title = "インポートするファイルを指定してください"
            If dlg.ShowDialog() = DialogResult.OK Then
                ' Only OK replaces the receipt path, and focus then moves to the box.
                txtFilePath_Nyk.Text = dlg.FileName
                txtFilePath_Nyk.Focus()
            End If

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            ' Frame 0 is this handler, so an error message names btnSansyo_Nyk_Click.
            strSRec = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            'システムエラー発生時はメッセージ表示
            If strSRec <> "" Then
                MessageBox.Show(strSRec, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


#End Region


End Class
