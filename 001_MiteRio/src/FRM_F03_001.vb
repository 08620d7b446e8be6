' Imports a text file of stock records through DataImport, and also saves an Excel template for
' preparing that data. The constructor checks execution rights and creates the slip, item and
' warehouse helpers. Load restores the window layout and the last import path from the program's
' INI file, then enables only F5. F5 runs SubMainProc, which checks the file, builds a timestamped
' error log beside it, calls DataImport and maps its return code to an enmTorikomiResult.
' SubAfterTorikomiBtn then re-enables the form, moves focus and shows the results. FormClosing
' writes the path and the window layout back to the INI file.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Imports System.IO

Public Class FRM_F03_001
    Inherits MiteRio.FRM_COM01_001

    Private Const C_GAMEN_NAME As String = "LOT在庫登録"
    Private Const C_ERRLOG_FILENAME As String = "LOT在庫登録エラー"
    Private Const C_JIKKOLOG_FILENAME As String = "LOT在庫登録実行ログ.log"
    ''' <summary>
    ''' Screen modes used by SubChangeMode: InitErr disables every function key, and FileNameInput
    ''' enables only F5.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        FileNameInput = 1
    End Enum
    Private m_Mode As MyMode
    ''' <summary>
    ''' Window handle to bring back to the front when this form closes; zero means there is nothing
    ''' to restore.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0
    '別プロセスのバックグラウンド処理の起動を行うための構造体
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType
        Dim TargetPgId As String
        Dim ExeFullPath As String
        Dim ExeCmdLine As String
        Dim IsEntryOk As Boolean
        Dim IsKickOk As Boolean
        Dim ErrMsg As String
        Public Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure
    Private m_BgKick As typBgKickInfo

    ''' <summary>
    ''' Result of the latest import run, shared between SubMainProc and SubAfterTorikomiBtn.
    ''' </summary>
    Dim m_TorikomiResult As typTorikomiResult
    ''' <summary>
    ''' Directory and file name of the last import; Load reads them from the INI file, SubMainProc
    ''' replaces them on each run, and FormClosing saves them.
    ''' </summary>
    Dim m_sImportDirName As String = ""
    Dim m_sImportFileName As String = ""
    ''' <summary>
    ''' Full path of this run's error log, created next to the input file; SubAfterTorikomiBtn opens
    ''' it in Notepad for data errors and warnings.
    ''' </summary>
    Dim m_sErrLogFullPath As String = ""
    Dim bMoveFile As Boolean = True

    '別プロセスのバックグラウンド処理の起動結果の結果の状態
    Private Enum bgKickResult
        Ok = 0
        Err = 1
    End Enum
    Private Enum bgKickType
        Empty = 0
        KickChu = 1
    End Enum

    Public Event AfterBgwKick(ByRef sender As Object)
    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

    ''' <summary>
    ''' Import outcomes that SubMainProc derives from DataImport's return code and
    ''' SubAfterTorikomiBtn uses to decide whether to show the error log.
    ''' </summary>
    Private Enum enmTorikomiResult
        Ok = 0
        OkWarning = 1
        Cancel = 2
        DataErr = 3
        Warikomi = 4
        Err = 5
    End Enum
    Private Structure typTorikomiResult
        Dim Result As enmTorikomiResult
        Dim SyoriCnt As MDL_F03_Main.gtypSyoriCnt
        Dim ErrMsg As String
        Dim FocusCtl As Control
        ''' <summary>
        ''' Result starts as Err, so any validation failure or exit before the return code is mapped
        ''' counts as a failure.
        ''' </summary>
        Public Sub Initialize()
            Result = enmTorikomiResult.Err
            SyoriCnt.Initialize()
            ErrMsg = ""
            FocusCtl = Nothing
        End Sub
    End Structure

    Public Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        Dim sErr As String = ""

        Try

            ' InitializeComponent() 呼び出しの後で初期化を追加します。

            Me.Text = lblFrmTitle.Text

            '権限チェック
            If FK01.FK01_Kengen_CanExecute(-1) = False Then
                sErr = "LOT在庫登録の実行権限がありません。"
                Exit Try
            End If

            g_clsNYU = New CLS_D41_Nsk(FK01.gcnnMain)
            g_clsHin = New CLS_M52_Hin(FK01.gcnnMain)                 '品名マスタ
            g_clsSouko = New CLS_M50_Souko(FK01.gcnnMain) '倉庫マスタ

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with the class and method where the
            ' exception was caught.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErr = ex.Message() & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString() & vbNewLine & st.GetMethod().Name

        Finally
            If sErr <> "" Then
                MessageBox.Show(sErr, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    Private Sub FRM_F03_001_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim sErr As String = ""
        Dim sIni As String = ""
        Dim saiban As FKDef.genmSaibanHou
        Dim iWin As Integer
        Dim iWinState As Integer
        Dim bDataView As Boolean = False

        Try
            ' Any failure here leaves bDataView False, and the Finally block then switches to
            ' InitErr so that no function key can start an import.
            If FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, sErr) < 0 Then Exit Try
            If Me.SetShortcutsAll(sErr) <> 0 Then Exit Try

            iWin = 0
            iWinState = 0

            ' A return of -255 is treated as failure. The numbering method is also checked: if
            ' slip numbers are set to manual entry, the screen refuses to run, because the import
            ' needs numbers assigned automatically.
            If FK01.FK01_GetSaiban_Oya(False, "7", saiban, 0, sErr, iWin, 0) = -255 Then Exit Try
            If saiban = FKDef.genmSaibanHou.Nyuryoku Then sErr = "システムエラーです。" & vbCrLf & "（採番管理マスタで入庫伝票Noの採番方法が手入力に設定されています。）" : Exit Try

            ' Layout is restored only when a numeric WindowState was saved. A saved Minimized
            ' state is ignored, so the form opens normally. Maximized is applied directly. Any
            ' other state restores each saved bound that is numeric, one at a time.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", sIni) = 0 Then
                If IsNumeric(sIni) Then
                    iWinState = CInt(sIni)
                    If iWinState <> FormWindowState.Minimized Then
                        If iWinState = FormWindowState.Maximized Then
                            Me.WindowState = FormWindowState.Maximized
                        Else
                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", sIni) = 0 AndAlso IsNumeric(sIni) Then Me.Left = CInt(sIni)
                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", sIni) = 0 AndAlso IsNumeric(sIni) Then Me.Top = CInt(sIni)
                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", sIni) = 0 AndAlso IsNumeric(sIni) Then Me.Width = CInt(sIni)
                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", sIni) = 0 AndAlso IsNumeric(sIni) Then Me.Height = CInt(sIni)
                        End If
                    End If
                End If
            End If

            ' Blank or unreadable INI values become empty strings, so the path box starts empty
            ' rather than holding stale text.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ImportDirName", sIni) = 0 AndAlso sIni.Trim <> "" Then
                m_sImportDirName = sIni.Trim
            Else
                m_sImportDirName = ""
            End If

            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ImportFileName", sIni) = 0 AndAlso sIni.Trim <> "" Then
                m_sImportFileName = sIni.Trim
            Else
                m_sImportFileName = ""
            End If

            ' With a saved file name, the box shows the full path, directory plus file. With only
            ' a directory, it shows the directory so the user can finish the name.
            If m_sImportFileName <> "" Then
                Com05.Com05_PathBuild(m_sImportDirName, m_sImportFileName, txtFilePath.Text)
            Else
                txtFilePath.Text = m_sImportDirName
            End If

            SubChangeMode(MyMode.FileNameInput)

            bDataView = True

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErr = ex.Message() & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString() & vbNewLine & st.GetMethod().Name

        Finally
            If Not bDataView Then
                Call SubChangeMode(MyMode.InitErr)
            End If

            If sErr <> "" Then
                ' The form is shown before the message box so the error appears over a visible
                ' screen rather than before it opens.
                MyBase.Show()
                MessageBox.Show(sErr, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Function keys are handled by the base form's SubFnSyori overrides; every case here is empty,
    ''' so key presses have no effect at this level.
    ''' </summary>
    Private Sub FRM_F03_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.F5
            Case Keys.F6
            Case Keys.F7
            Case Keys.F11
            Case Keys.F8
            Case Keys.F10
            Case Keys.F9

        End Select

    End Sub

    ''' <summary>
    ''' Exceptions are swallowed so that a failure to write the INI file or the operation log never
    ''' stops the form from closing.
    ''' </summary>
    Private Sub FRM_F03_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Try
            FK01.FK01_WriteOpeLog("終了", "")

            ' These values are the ones SubMainProc last split from the path it imported, so the
            ' next session opens on the file that was last processed.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ImportDirName", m_sImportDirName)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ImportFileName", m_sImportFileName)

            ' Bounds are saved in every state, but Load applies them only when the saved state is
            ' neither maximized nor minimized.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)

            If m_Yobidasimoto_Handle <> 0 Then
                FK01.FK01_FncToTopGamenEx(m_Yobidasimoto_Handle, "")
            End If

        Catch ex As Exception

        End Try

    End Sub

    '*********************************************************************************
    '処理概要: 入力値の前後の空白を除去する
    '*********************************************************************************
    Private Sub txtNrmCtl_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFilePath.Validating

        Dim ctl As GcTextBox = CType(sender, GcTextBox)

        ctl.Text = ctl.Text.Trim()

    End Sub

    ''' <summary>
    ''' F5 is the only active function key; it runs the full import and result flow.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        SubMainProc()
    End Sub

    ''' <summary>
    ''' F6 to F11 do nothing on this screen, and SubChangeMode keeps them out of use.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
    End Sub

    Protected Overrides Sub SubF7Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

    Protected Overrides Sub SubF9Syori()
    End Sub

    Protected Overrides Sub SubF10Syori()
    End Sub

    Protected Overrides Sub SubF11Syori()
    End Sub

    '************************************************************************************************************
    '%機能：ShortCut設定する
    '%戻値：0:成功　0以外:エラー
    '%備考：
    '************************************************************************************************************
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        Dim lr As Integer = -255
        Dim MyShortcuts As New List(Of String)
        Try
            PO_ErrMsg = ""
            'ShortcutキーをMyShortcutsに追記する
            MyShortcuts.Clear()


            CtlDef.SetShortcuts(Me, Me.GcShortcut1, MyShortcuts.ToArray(), True)
            lr = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString() & vbNewLine & st.GetMethod().Name
        End Try
        Return lr
    End Function

    '*********************************************************************************
    '機能：画面モード設定処理
    '引数：
    '  ○:PI_Mode As MyMode   :ボタンモード
    '  ○:btnモード
    '  ×:なし
    '戻値：なし
    '*********************************************************************************
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim sErr As String = ""

        Try

            Select Case PI_Mode
                Case MyMode.InitErr

                    Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.FileNameInput

                    Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case Else

                    sErr = "入力パラメータが不正です。" & vbNewLine & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            '画面モードを保存
            m_Mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErr = ex.Message() & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString() & vbNewLine & st.GetMethod().Name

        Finally
            If sErr <> "" Then
                MessageBox.Show(sErr, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '*********************************************************************************
    '機能：指定されたファイルの取込処理を行う
    '引数：なし
    '戻値：なし
    '*********************************************************************************
    Private Sub SubMainProc()

        Dim iRet As Integer

        Dim sErr As String = ""
        Dim sOpeLogMsg As String = ""
        Dim bErrLogDo As Boolean = False

        Try

            Me.Enabled = False

            ' Both results are reset before each run so that messages and counts from an earlier
            ' import are never shown again.
            m_TorikomiResult.Initialize()
            m_BgKick.Initialize()

            txtFilePath.Text = txtFilePath.Text.Trim
            ' Validation failures set only ErrMsg and FocusCtl. Result stays Err, and
            ' SubAfterTorikomiBtn shows the message and moves focus back to the path box.
            If txtFilePath.Text = "" Then
                m_TorikomiResult.ErrMsg = "ファイル名を入力して下さい。"
                m_TorikomiResult.FocusCtl = txtFilePath
                Exit Try
            Else
                'ファイル存在チェック
                If IO.File.Exists(txtFilePath.Text) = False Then
                    m_TorikomiResult.ErrMsg = "指定されたファイルは存在しないか、もしくはアクセス権限がありません。"
                    m_TorikomiResult.FocusCtl = txtFilePath
                    Exit Try
                End If
            End If
            '*** エラーログのフルパスの作成 ***
            Try
                Dim sDir As String = ""
                Dim sFile As String = ""
                ' The split path replaces the saved directory and file name, so FormClosing keeps
                ' the file that was just attempted even if the import later fails.
                Com05.Com05_PathSeparate(txtFilePath.Text, sDir, sFile)
                m_sImportDirName = sDir
                m_sImportFileName = sFile
                ' The error log sits beside the input file and carries a timestamp down to the
                ' second, in yyyyMMddHHmmss format, so each run writes a new log instead of
                ' overwriting the last one.
                Com05.Com05_PathBuild(sDir, C_ERRLOG_FILENAME & "_" & Format(Now, "yyyyMMddHHmmss") & ".txt", m_sErrLogFullPath)
            Catch ex As Exception
                Dim st As StackFrame = New StackTrace().GetFrame(0)
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbNewLine & vbNewLine & ex.Message() & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString() & vbNewLine & st.GetMethod().Name
                m_TorikomiResult.FocusCtl = txtFilePath
                Exit Sub
            End Try

            '取込実行
            Dim sJikkoLogFullPath As String = ""
            ' The run log has a fixed name inside the program's log directory, unlike the per-run
            ' error log.
            Com05.Com05_PathBuild(gstrMyLogDirNm, C_JIKKOLOG_FILENAME, sJikkoLogFullPath)
            FK01.FK01_WriteOpeLog("インポート", "")
            ' DataImport fills the processed counts and the error message directly into
            ' m_TorikomiResult, and may return an extra operation message through sOpeLogMsg.
            iRet = DataImport(Me, txtFilePath.Text, m_sErrLogFullPath, sJikkoLogFullPath, _
                                        m_TorikomiResult.SyoriCnt, m_TorikomiResult.ErrMsg, sOpeLogMsg)
            ' Return code mapping: -150 and -100 become Warikomi with a prompt to press the button
            ' again; -50 becomes DataErr; any other code of -50 or below, for example -200,
            ' becomes Err; 100 becomes Cancel; 0 becomes Ok; 10 becomes OkWarning; anything else,
            ' for example -20, becomes Err. Only Ok and OkWarning continue on to the rename and
            ' the count message.
            Select Case iRet
                Case Is <= -50
                    Select Case iRet
                        Case -150, -100
                            m_TorikomiResult.Result = enmTorikomiResult.Warikomi
                            m_TorikomiResult.ErrMsg &= vbCrLf & vbCrLf & _
                                "再度取込ボタンを押して下さい。"
                            Exit Try
                        Case -50
                            m_TorikomiResult.Result = enmTorikomiResult.DataErr
                            Exit Try
                        Case Else
                            m_TorikomiResult.Result = enmTorikomiResult.Err
                            ' Jumps to the end of the Try block, skipping the rename and the count
                            ' message, and leaves DataImport's ErrMsg for SubAfterTorikomiBtn to
                            ' show.
                            GoTo Exit_Try
                    End Select

                Case 100
                    m_TorikomiResult.Result = enmTorikomiResult.Cancel
                    Exit Try

                Case 0

                    m_TorikomiResult.Result = enmTorikomiResult.Ok

                Case 10

                    m_TorikomiResult.Result = enmTorikomiResult.OkWarning

                Case Else
                    m_TorikomiResult.Result = enmTorikomiResult.Err
                    GoTo Exit_Try

            End Select

            ' The operation message is shown before the file is renamed, for both Ok and
            ' OkWarning.
            If sOpeLogMsg <> "" Then
                MessageBox.Show(sOpeLogMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Try
                'ファイル名を変更する
                Dim s As String = Path.GetFileNameWithoutExtension(txtFilePath.Text)
                Dim fi As New System.IO.FileInfo(txtFilePath.Text)
                Dim sNewName As String = fi.Directory.FullName & "\" & s & "_bak" & ".txt"
                If IO.File.Exists(sNewName) Then
                    IO.File.Delete(sNewName)
                End If
                IO.File.Move(txtFilePath.Text, sNewName)
            Catch ex As Exception
                MessageBox.Show( _
                    "取込処理は正常に完了しましたが、取り込み済みファイル名を変更できませんでした。" & vbNewLine & vbNewLine & _
                    "<エラーの詳細>" & vbNewLine & _
                    ex.Message & vbNewLine & _
                    vbNewLine & _
                    "【重要！】" & vbNewLine & _
                    "2重取込を防ぐため、必ず手作業でファイル名を変更しておいて下さい。", _
                    Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            ' Reports records read, detail rows written and slips created, all taken from the
            ' counts DataImport filled.
            With m_TorikomiResult.SyoriCnt
                MessageBox.Show(.ReadCnt & "件中" & .WriteCntMei & "件を取込み、" & vbNewLine & _
                .WriteCntDen & "伝票作成しました。", _
                Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End With

' Target of the GoTo jumps above; it sits at the end of the Try block so control goes straight on
' to the Finally block.
Exit_Try:
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            m_TorikomiResult.ErrMsg = ex.Message() & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString() & vbNewLine & st.GetMethod().Name
        Finally
            ' bErrLogDo is initialised to False and not changed in this method, so
            ' SubAfterTorikomiBtn runs after every import attempt.
            If Not bErrLogDo Then
                Call SubAfterTorikomiBtn()
            End If
        End Try

    End Sub

    '*********************************************************************************
    '処理概要: 取込後に画面を戻し、結果を表示する
    '*********************************************************************************
    Private Sub SubAfterTorikomiBtn()

        Dim sErr As String = ""

        Try

        Finally
            FK01.FK01_FncToTopGamen(Me.Handle, "")
            MyBase.Show()
            Me.Enabled = True

            Try
                ' Focus is moved only to a control that is still enabled. FocusCtl is cleared
                ' afterwards so a later run cannot reuse it, and any error here is ignored so the
                ' messages below still appear.
                If Not m_TorikomiResult.FocusCtl Is Nothing _
                                    AndAlso m_TorikomiResult.FocusCtl.Enabled Then
                    m_TorikomiResult.FocusCtl.Focus()
                End If
                m_TorikomiResult.FocusCtl = Nothing
            Catch ex As Exception

            End Try

            ' The error log is opened for DataErr and OkWarning because both outcomes leave rows
            ' recorded in it. A failure to start Notepad is ignored.
            If m_TorikomiResult.Result = enmTorikomiResult.DataErr _
                OrElse m_TorikomiResult.Result = enmTorikomiResult.OkWarning Then
                'データエラーの場合、エラーログを表示する
                If m_sErrLogFullPath <> "" Then
                    Try
                        System.Diagnostics.Process.Start("notepad.exe", m_sErrLogFullPath)
                    Catch ex As Exception

                    End Try
                End If
            End If

            If m_TorikomiResult.ErrMsg <> "" Then
                MessageBox.Show(m_TorikomiResult.ErrMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' sErr is still empty here, so whatever message m_BgKick holds becomes the only
            ' message in this final dialog.
            If sErr = "" Then

                sErr = m_BgKick.ErrMsg

            ElseIf m_BgKick.ErrMsg <> "" Then

                sErr = m_BgKick.ErrMsg & vbNewLine & vbNewLine & sErr
            End If

            If sErr <> "" Then
                MessageBox.Show(sErr, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '*********************************************************************************
    '処理概要: 参照ボタンが押された
    '*********************************************************************************
    Private Sub btnSansyo_Click(sender As Object, e As EventArgs) Handles btnSansyo.Click

        Dim sErr As String = ""

        Try

            Dim dlg As New OpenFileDialog

            If Trim(txtFilePath.Text) <> "" Then
                Try
                    dlg.FileName = FileIO.FileSystem.GetName(Trim(txtFilePath.Text))
                    dlg.InitialDirectory = FileIO.FileSystem.GetParentPath(Trim(txtFilePath.Text))
                Catch ex As Exception
                    dlg.FileName = ""
                    dlg.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                End Try
            Else
                dlg.FileName = ""
                dlg.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
            End If

            ' Text files are the default filter, with all files as a second choice.
            dlg.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
            dlg.FilterIndex = 1
            dlg.Title = "インポートするファイルを指定してください"

            If dlg.ShowDialog() = DialogResult.OK Then
                txtFilePath.Text = dlg.FileName
                txtFilePath.Focus()
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErr = ex.Message() & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString() & vbNewLine & st.GetMethod().Name

        Finally
            If sErr <> "" Then
                MessageBox.Show(sErr, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Writes a fresh Excel template: row 1 carries a note saying import starts at row 4, row 2 has
    ''' 13 column headings and row 3 has input hints. The file is then opened in its associated
    ''' application. Errors are shown and set DialogResult to Abort.
    ''' </summary>
    Private Sub btnFormat_Click(sender As Object, e As EventArgs) Handles btnFormat.Click

        Dim sErr As String = ""

        Dim saveFileDlg1 As New System.Windows.Forms.SaveFileDialog()

        Try
            '初期表示するファイル名を設定する
            saveFileDlg1.FileName = C_GAMEN_NAME & "用雛形"
            'デフォルトのファイルの種類を設定する
            saveFileDlg1.Filter = "エクセルファイル(*.xlsx)|*.xlsx"
            saveFileDlg1.Title = "保存先のファイルを指定してください"

            'ダイアログを表示する
            If saveFileDlg1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Exit Try
            End If
            FK01.FK01_WriteOpeLog("出力", "ひな形ファイルを出力")

            Dim fi As FileInfo = New FileInfo(saveFileDlg1.FileName())
            ' An existing file is deleted and the FileInfo recreated, so the package starts from
            ' an empty workbook instead of loading the old file and adding a second Sheet1.
            If fi.Exists = True Then
                fi.Delete()
                fi = New FileInfo(saveFileDlg1.FileName())
            End If

            'EPPlus用のオブジェクトを生成
            Using pck As OfficeOpenXml.ExcelPackage = New OfficeOpenXml.ExcelPackage(fi)

            '新しいシートを作成
            Dim ws As OfficeOpenXml.ExcelWorksheet = pck.Workbook.Worksheets.Add("Sheet1")

            '文字の入力
            ws.Cells("A1").Value = "LOT在庫登録用のフォーマットです。４行目から取込を行います。"
            ws.Cells("A1").Style.VerticalAlignment = OfficeOpenXml.Style.ExcelVerticalAlignment.Center

            Dim iCol As Integer = 1
            ' The font is set on all 13 template columns; the same count is used by the header
            ' ranges below.
            For i As Integer = 1 To 13
                ws.Column(i).Style.Font.Name = "Meiryo UI"
                ws.Column(i).Style.Font.Size = 10
            Next

            ' Rows 2 and 3 are centred and wrapped so the multi-line hints, which contain line
            ' breaks, display fully.
            ws.Cells(2, 1, 3, 13).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center
            ws.Cells(2, 1, 3, 13).Style.VerticalAlignment = OfficeOpenXml.Style.ExcelVerticalAlignment.Center
            ws.Cells(2, 1, 3, 13).Style.WrapText = True

            '１：伝票日付
            ws.Column(iCol).Width = 13
            ' Text format "@" keeps codes and yyyyMMdd dates as typed, for example leading zeros,
            ' instead of Excel turning them into numbers. Numeric columns such as the dimensions,
            ' count, weight and unit price keep the general format.
            ws.Column(iCol).Style.Numberformat.Format = "@"
            ws.Cells(2, iCol).Value = "伝票日付"
            ws.Cells(3, iCol).Value = "yyyyMMdd" & System.Environment.NewLine & "運用設定の在庫開始日以降の日付を指定"
            iCol += 1

            '２：入庫先倉庫
            ws.Column(iCol).Width = 14
            ws.Column(iCol).Style.Numberformat.Format = "@"
            ws.Cells(2, iCol).Value = "入庫先倉庫"
            ws.Cells(3, iCol).Value = "登録済み" & System.Environment.NewLine & "倉庫コード"
            iCol += 1

            '３：商品ｺｰﾄﾞ
            ws.Column(iCol).Width = 20
            ws.Column(iCol).Style.Numberformat.Format = "@"
            ws.Cells(2, iCol).Value = "商品ｺｰﾄﾞ"
            ws.Cells(3, iCol).Value = "マスタ登録済商品ｺｰﾄﾞ"
            iCol += 1

            '４：寸法１
            ws.Column(iCol).Width = 10.63
            ws.Cells(2, iCol).Value = "寸法１"
            ws.Cells(3, iCol).Value = "数値"
            iCol += 1

            '５：寸法２
            ws.Column(iCol).Width = 10.63
            ws.Cells(2, iCol).Value = "寸法２"
            ws.Cells(3, iCol).Value = "数値"
            iCol += 1

            '６：長さ
            ws.Column(iCol).Width = 10.63
            ws.Cells(2, iCol).Value = "長さ"
            ws.Cells(3, iCol).Value = "数値"
            iCol += 1

            '７：ＬＯＴＮｏ
            ws.Column(iCol).Width = 18
            ws.Column(iCol).Style.Numberformat.Format = "@"
            ws.Cells(2, iCol).Value = "LOTNo"
            ws.Cells(3, iCol).Value = "半角英数12桁まで" & System.Environment.NewLine & "LOT商品以外は空白可"
            iCol += 1

            '８：備考
            ws.Column(iCol).Width = 20
            ws.Column(iCol).Style.Numberformat.Format = "@"
            ws.Cells(2, iCol).Value = "備考"
            ws.Cells(3, iCol).Value = "全角20桁/半角40桁"
            iCol += 1

            '９：ミルシートＮｏ
            ws.Column(iCol).Width = 20
            ws.Column(iCol).Style.Numberformat.Format = "@"
            ws.Cells(2, iCol).Value = "ミルシートNo"
            ws.Cells(3, iCol).Value = "全角20桁/半角40桁"
            iCol += 1

            '１０：員数
            ws.Column(iCol).Width = 13.88
            ws.Cells(2, iCol).Value = "員数"
            ws.Cells(3, iCol).Value = "数値"
            iCol += 1

            '１１：重量
            ws.Column(iCol).Width = 13.88
            ws.Cells(2, iCol).Value = "重量"
            ws.Cells(3, iCol).Value = "数値"
            iCol += 1

            '１２：原単価区分
            ws.Column(iCol).Width = 12
            ws.Cells(2, iCol).Value = "原単価区分"
            ' The unit price category takes only an uppercase P or K, as the hint tells the user.
            ws.Cells(3, iCol).Value = "半角大文字" & System.Environment.NewLine & "「P」か「K」"
            iCol += 1

            '１３：単価
            ws.Column(iCol).Width = 13.88
            ws.Cells(2, iCol).Value = "単価"
            ws.Cells(3, iCol).Value = "数値"

            ' Row heights are fixed so the note and the three-line hints in row 3 stay visible
            ' without resizing.
            ws.Row(1).Height = 38.25
            ws.Row(2).Height = 14.25
            ws.Row(3).Height = 57.0

            pck.Save()
            End Using

            ' Runs only after the package has been saved and closed by the Using block, so the
            ' application opens the finished file.
            System.Diagnostics.Process.Start(saveFileDlg1.FileName())

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErr = ex.Message() & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString() & vbNewLine & st.GetMethod().Name

        Finally
            If sErr <> "" Then
                MessageBox.Show(sErr, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub
End Class
