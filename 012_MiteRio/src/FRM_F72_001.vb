' Implements a screen that changes unit prices in bulk: the user picks a business site, optional
' grade, material, shape and size ranges and price increments, then runs the update against one of
' three price masters chosen by a radio button. The constructor checks permission and prepares the
' controls. Load restores the saved window layout, and FormClosing saves it again. F5 validates
' the input with FncErrCheck, and SubMainProc then copies the inputs into m_UpJoken and calls the
' matching recalculation routine. F10 opens the change-history screen. The radio handler hides and
' clears the fields that only the material-price target uses.
Option Strict On
Option Explicit On

Imports System.Collections.Generic


Public Class FRM_F72_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Used as the caption of every message box on this screen, so the user can tell which screen
    ''' raised the message.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "単価一括変更"
    ''' <summary>
    ''' Holds the mode last applied by SubChangeMode; it is assigned even when the mode is rejected
    ''' in the Case Else branch.
    ''' </summary>
    Private m_Mode As MyMode
    Private Enum MyMode
        InitErr = 0
        Init = 1
    End Enum

    ''' <summary>
    ''' Window handle of the screen that opened this one; FormClosing brings that window to the
    ''' front only when this value is non-zero.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0                      '起動元のウィンドウハンドルを退避

    ''' <summary>
    ''' Runs the permission check, the combo fill, the field limits and the control clearing in that
    ''' order. Any message left in ErrMsg is shown in Finally, and the dialog result is set to Abort
    ''' so the caller can tell that initialisation failed.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Dim ErrMsg As String = ""
        Try
            Me.Text = lblFrmTitle.Text
            Me.lblSetumei.Text = ""

            '実行権限チェック
            If FK01_Kengen_CanExecute(-1) Then
            Else
                ' Exit Try skips all remaining setup, so a user without permission gets a message
                ' and an aborted form instead of a working screen.
                ErrMsg = "単価一括変更の実行権限がありません。"
                Exit Try
            End If


            '------------------事業所------------------
            Call FK04_SetCombo_Jigyou(True, ErrMsg, Me.cboJigyou)


            ' Sets the limits and digit layout before InitControl runs, so the values reset there
            ' already follow those limits.
            SetMaxMinValueKeta()

            '画面初期化
            InitControl(Me.pnl1)

            '名称コントロールの初期化
            Me.lblKousyuNm.Text = ""
            Me.lblKeijouNm.Text = ""
            Me.lblTokskRankNm.Text = ""
            Me.txtSunpou_1_Fr.Text = ""
            Me.txtSunpou_2_Fr.Text = ""
            Me.txtSunpou_4_Fr.Text = ""
            Me.txtSunpou_1_To.Text = ""
            Me.txtSunpou_2_To.Text = ""
            Me.txtSunpou_4_To.Text = ""


        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the current method, so the message names the class
            ' and method where the error was caught; the same pattern is repeated in the other
            ' handlers.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' ErrMsg can also have been set by FK04_SetCombo_Jigyou without an exception, so that
            ' error surfaces here as well.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' FormLoaded only becomes True after every step succeeds; any early exit or exception leaves
    ''' it False, and Finally then locks the screen through SubChangeMode(InitErr).
    ''' </summary>
    Private Sub FRM_F72_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ErrMsg As String = ""
        Dim Temp As String = ""
        Dim iTemp As Integer = 0
        Dim FormLoaded As Boolean = False

        Try
            '前面処理
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, ErrMsg) < 0 Then Exit Try
            '----------------------------------------------------------


            '-------------------------------------------------------------
            'ショートカットキーの登録
            If SetShortcutsAll(ErrMsg) <> 0 Then
                Exit Try
            End If
            '-------------------------------------------------------------

            '-------------------------------------------------------------
            'サイズ、位置の復元
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", Temp) = 0 AndAlso IsNumeric(Temp) Then
                ' Each INI value is read only when the lookup returns 0 and the text is numeric,
                ' so a missing or corrupt entry simply keeps the designer default.
                iTemp = CInt(Temp)
                ' With the standard enum, Normal = 0, Minimized = 1 and Maximized = 2. A saved 1
                ' is ignored, a saved 2 maximizes the window without touching its bounds, and any
                ' other number restores the four bounds.
                If iTemp <> FormWindowState.Minimized Then
                    'WindowStateの最小化は復元しない
                    If iTemp = FormWindowState.Maximized Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        '画面最大以外の時は位置とサイズを復元
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Temp) = 0 AndAlso IsNumeric(Temp) Then
                            ' Each bound is restored independently, so a file that has only
                            ' GamenLeft and GamenTop moves the window but keeps its designed size.
                            Me.Left = CInt(Temp)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Temp) = 0 AndAlso IsNumeric(Temp) Then
                            Me.Top = CInt(Temp)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Temp) = 0 AndAlso IsNumeric(Temp) Then
                            Me.Width = CInt(Temp)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Temp) = 0 AndAlso IsNumeric(Temp) Then
                            Me.Height = CInt(Temp)
                        End If
                    End If
                End If
            End If
            '-----------------------------------------------------------
            FormLoaded = True
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' InitErr hides pnl1 and sets every function key to OutOfUse, so no update can be
            ' started after a failed load.
            If FormLoaded = False Then
                SubChangeMode(MyMode.InitErr)
            End If

            If ErrMsg <> "" Then
                ' The form is shown first so the message box appears over a visible window and not
                ' before the screen exists.
                Me.Show()
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' SubMainProc disables the form while it works, and this handler turns that into a wait cursor
    ''' and a running progress animation, then restores both when the form is enabled again.
    ''' </summary>
    Private Sub FRM_F72_001_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        If Me.Enabled = True Then
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    '------------------------------------------------------------------------------------
    '   閉じる操作が行われた（フォームが消える直前）
    '------------------------------------------------------------------------------------
    Private Sub FRM_F72_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Errors are swallowed here so that a failed log or INI write can never block the window
        ' from closing.
        Try
            Call FK01_WriteOpeLog("終了", "")
            '-------------------------------------------------------------
            'サイズ、位置の記憶
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState).ToString)
            ' WindowState is written as its integer value because Load parses it back with CInt.
            ' Bounds are saved even when maximized, but Load ignores them in that case.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left.ToString)
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top.ToString)
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width.ToString)
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height.ToString)
            '-------------------------------------------------------------

            If m_Yobidasimoto_Handle <> 0 Then
                Dim strErrorMsg As String = ""
                ' Raises the calling screen, so focus returns to it once this window is gone.
                FK01_FncToTopGamenEx(CType(m_Yobidasimoto_Handle, IntPtr), strErrorMsg)                  '起動元の画面を一時的に最前面へ
            End If

        Catch ex As Exception

        End Try
    End Sub


    '------------------------------------------------------------------------------------
    '   実行（Ｆ5）
    '------------------------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()
        Dim ErrMsg As String = ""

        ' Validation errors are reported inside FncErrCheck, so a non-zero result simply ends F5
        ' without a second message.
        Try

            'エラーチェック
            If FncErrCheck() <> 0 Then
                Exit Sub
            End If

            'メイン処理
            Call SubMainProc()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' F6 through F9 and F11 are overridden as empty, so pressing those keys does nothing on this
    ''' screen.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()

    End Sub
    Protected Overrides Sub SubF7Syori()

    End Sub
    Protected Overrides Sub SubF8Syori()

    End Sub
    Protected Overrides Sub SubF9Syori()

    End Sub

#Region "ｆ10基本設計書IFからの処理"
    '------------------------------------------------------------------------------------
    '   変更履歴（Ｆ10）
    '------------------------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()
        ' frmSub is kept outside Try so Finally can dispose the history window if ShowDialog or
        ' the logging call throws.
        Dim ErrMsg As String = ""
        Dim frmSub As FRM_F72_002 = Nothing

        Try
            Call FK01_WriteOpeLog("履歴", "変更履歴の表示")

            '変更履歴画面の表示
            frmSub = New FRM_F72_002
            ' Shown modally with this form as owner, so this screen stays blocked until the
            ' history window closes.
            frmSub.ShowDialog(Me)

            frmSub.Dispose()
            frmSub = Nothing

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' On the normal path frmSub is already Nothing here; this branch only runs when an
            ' exception left the window undisposed.
            If Not (frmSub Is Nothing) Then
                Try
                    frmSub.Dispose()
                    frmSub = Nothing
                Catch ex As Exception

                End Try
            End If

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region


    Protected Overrides Sub SubF11Syori()

    End Sub

    ''' <summary>
    ''' Returns 0 on success and -255 if registration throws, with the message in PO_ErrMsg; Load
    ''' stops its setup on any non-zero result.
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        SetShortcutsAll = -255
        Dim shortcuts As New List(Of String)()
        Try
            PO_ErrMsg = ""
            shortcuts.Clear()

            ' The list stays empty, so SetShortcuts receives an empty array for this form.
            Call SetShortcuts(Me, Me.GcShortcut1, shortcuts.ToArray, False)

            SetShortcutsAll = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Applies one of two button layouts: InitErr disables every function key and hides pnl1, while
    ''' Init shows pnl1 and enables only F5 (run) and F10 (history).
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim ErrMsg As String = ""

        Try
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

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)            '実行
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)           '変更履歴        
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case Else
                    ' Only values outside the enum reach here; the message is shown in Finally,
                    ' and m_Mode is still overwritten below.
                    ErrMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"

            End Select

            ' Reached after the Case Else branch too, so m_Mode always reflects the last requested
            ' value, valid or not.
            m_Mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Every case leaves the description label blank, whatever control name is passed.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String)

        lblSetumei.Text = ""

        Select Case PI_CtrlName
           
            Case Else
                lblSetumei.Text = ""

        End Select
    End Sub

    '---------------------------------------------------------------------------------------------
    '   実行処理
    '---------------------------------------------------------------------------------------------
    Private Sub SubMainProc()
        Dim ErrMsg As String = ""
        Dim TargetControl As Control = Nothing

        Dim iRtn As Integer
        Try

            ' Disabling the form fires EnabledChanged, which shows the wait cursor and progress
            ' animation until Finally enables it again.
            Me.Enabled = False

            '更新件数
            m_UpCnt = 0

            '------------------------ 
            '更新対象条件
            '------------------------
            m_UpJoken = New TnkUpJoken
            ' Codes are trimmed and size ranges are copied as raw text. Fields hidden by the radio
            ' handler were cleared there, so values from another target are not carried into the
            ' conditions.
            With m_UpJoken
                .JigyouCd = CStr(cboJigyou.SelectedItem.Tag)
                .TokskRankCd = Trim(Me.txtTokskRankCd.Text)
                .KousyuCd = Trim(Me.txtKousyuCd.Text)
                .KeijouCd = Trim(Me.txtKeijouCd.Text)

                .Sunpou_1_Fr = Me.txtSunpou_1_Fr.Text
                .Sunpou_1_To = Me.txtSunpou_1_To.Text
                .Sunpou_2_Fr = Me.txtSunpou_2_Fr.Text
                .Sunpou_2_To = Me.txtSunpou_2_To.Text
                .Sunpou_4_Fr = Me.txtSunpou_4_Fr.Text
                .Sunpou_4_To = Me.txtSunpou_4_To.Text
                .SurTnk = Me.txtSurTnk.Value.Value
                .JurTnk = Me.txtJurTnk.Value.Value
                .SurTnk_Cut = Me.txtSurTnk_Cut.Value.Value
                .JurTnk_Cut = Me.txtJurTnk_Cut.Value.Value

                ' Passes the blank-grade checkbox on as a separate flag; when it is checked the
                ' grade code text has already been cleared by chkTokskBlank_CheckedChanged.
                If chkTokskBlank.Checked = True Then
                    .TokskRankBlank = True
                Else
                    .TokskRankBlank = False
                End If

            End With

            ' Select Case True runs the branch of the first checked radio button, so exactly one
            ' master is updated. Each branch logs the operation, records the target in UpdTaisyo
            ' and calls its recalculation routine, which reports through iRtn and ErrMsg.
            Select Case True

                Case radTaisyo_KousyuTnk.Checked
                    '------------------------------------------------------------------
                    'F10の「単価の変更」・「採用日時」「ユーザーID」の更新処理は鋼種形状寸法別単価マスタ
                    Call FK01_WriteOpeLog("実行", "鋼種形状寸法別単価")

                    m_UpJoken.UpdTaisyo = enmTaisyo.Kousyu

                    m_UpJoken.UpdTaisyo = enmTaisyo.Kousyu

                    iRtn = RecalcKousyuTnk(Me, ErrMsg)

                Case radTaisyo_HinUri.Checked
                    '------------------------------------------------------------------
                    'F10の「単価の変更」・「採用日時」「ユーザーID」の更新処理は商品マスタ売上単価
                    Call FK01_WriteOpeLog("実行", "商品マスタ売上単価")

                    m_UpJoken.UpdTaisyo = enmTaisyo.MstUri

                    iRtn = RecalcHinMst_UriTnk(Me, ErrMsg)

                Case radTaisyo_HinSir.Checked
                    '------------------------------------------------------------------
                    'F10の「単価の変更」・「採用日時」「ユーザーID」の更新処理は商品マスタ仕入単価
                    Call FK01_WriteOpeLog("実行", "商品マスタ仕入単価・原価単価")

                    m_UpJoken.UpdTaisyo = enmTaisyo.MstSir

                    iRtn = RecalcHinMst_SirTnk(Me, ErrMsg)

            End Select

            ' Only a 0 result goes on to the count message and the return to Init mode. Every
            ' other code, 15 included, leaves through Exit Try, and the recalculation routine is
            ' expected to have shown any message itself.
            Select Case iRtn

                Case 0
                    ' A successful run that touched nothing is reported as an exclamation message
                    ' from Finally, not as a count. For example, a return of 0 with m_UpCnt = 0
                    ' gives the no-target message.
                    If m_UpCnt = 0 Then
                        ErrMsg = "更新対象のマスタはありませんでした"
                    End If

                Case 15
                    Exit Try
                Case Else
                    Exit Try                    '警告メッセージ等は内部でメッセージ表示している

            End Select


            ' m_UpCnt is reset to 0 at the start of the run, so this count covers the current
            ' execution only.
            If m_UpCnt <> 0 Then
                MessageBox.Show(m_UpCnt & "件のマスタを変更しました", C_GAMEN_NAME)
            End If

            ' Re-applies the button layout after a successful run, leaving F5 and F10 usable.
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally

            '前面処理
            FK01_FncToTopGamen(Me.Handle, "")
            ' Runs on every path, including failures, so the form never stays locked with the wait
            ' cursor.
            Me.Enabled = True
            Try
                ' TargetControl is never assigned in this method, so focus goes to the next
                ' control after pnl1. Focus errors are swallowed so they cannot hide the result
                ' message that follows.
                If Not TargetControl Is Nothing AndAlso TargetControl.Enabled = True Then
                    TargetControl.Focus()
                Else
                    Me.SelectNextControl(Me.pnl1, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                TargetControl = Nothing

            Catch ex As Exception

            End Try

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub



    ''' <summary>
    ''' 対象指定グループが変わった場合
    ''' </summary>
    ''' <param name="sender">処理中のオブジェクト</param>
    ''' <param name="e">発生したイベント</param>
    Private Sub radTaisyo_KousyuTnk_CheckedChanged(sender As Object, e As EventArgs) _
                                   Handles radTaisyo_KousyuTnk.CheckedChanged, radTaisyo_HinUri.CheckedChanged, radTaisyo_HinSir.CheckedChanged
 
        ' コントロールの可・不可を設定する
        Select Case True
            ' Only the material/shape/size price target uses grade, size ranges and cut prices, so
            ' they are shown only for it.
            Case radTaisyo_KousyuTnk.Checked
                lblTitle_TokskRank.Visible = True
                Me.txtTokskRankCd.Visible = True
                lblTokskRankNm.Visible = True
                chkTokskBlank.Visible = True

                lblTitle_Sunpou1.Visible = True
                Me.txtSunpou_1_Fr.Visible = True
                lblTitle_Sunpou1kigou.Visible = True
                Me.txtSunpou_1_To.Visible = True

                lblTitle_Sunpou2.Visible = True
                Me.txtSunpou_2_Fr.Visible = True
                lblTitle_Sunpou2kigou.Visible = True
                Me.txtSunpou_2_To.Visible = True

                lblTitle_Sunpou4.Visible = True
                Me.txtSunpou_4_Fr.Visible = True
                lblTitle_Sunpou4kigou.Visible = True
                Me.txtSunpou_4_To.Visible = True

                lblTitle_SurTnkCut.Visible = True
                Me.txtSurTnk_Cut.Visible = True
                lblTitle_JurTnkCut.Visible = True
                Me.txtJurTnk_Cut.Visible = True
            ' For the item sales or purchase targets these fields are hidden and reset to blank or
            ' 0. SubMainProc reads them regardless of visibility, so stale values would otherwise
            ' reach the update conditions.
            Case Else
                lblTitle_TokskRank.Visible = False
                Me.txtTokskRankCd.Visible = False
                lblTokskRankNm.Visible = False
                chkTokskBlank.Visible = False
                ' Unchecking the box here also fires chkTokskBlank_CheckedChanged, which
                ' re-enables the grade code box.
                chkTokskBlank.Checked = False

                Me.txtTokskRankCd.Text = ""
                lblTokskRankNm.Text = ""

                lblTitle_Sunpou1.Visible = False
                Me.txtSunpou_1_Fr.Visible = False
                lblTitle_Sunpou1kigou.Visible = False
                Me.txtSunpou_1_To.Visible = False

                Me.txtSunpou_1_Fr.Text = ""
                Me.txtSunpou_1_To.Text = ""

                lblTitle_Sunpou2.Visible = False
                Me.txtSunpou_2_Fr.Visible = False
                lblTitle_Sunpou2kigou.Visible = False
                Me.txtSunpou_2_To.Visible = False

                Me.txtSunpou_2_Fr.Text = ""
                Me.txtSunpou_2_To.Text = ""

                lblTitle_Sunpou4.Visible = False
                Me.txtSunpou_4_Fr.Visible = False
                lblTitle_Sunpou4kigou.Visible = False
                Me.txtSunpou_4_To.Visible = False

                Me.txtSunpou_4_Fr.Text = ""
                Me.txtSunpou_4_To.Text = ""

                lblTitle_SurTnkCut.Visible = False
                Me.txtSurTnk_Cut.Visible = False
                Me.txtSurTnk_Cut.Value = 0
                lblTitle_JurTnkCut.Visible = False
                Me.txtJurTnk_Cut.Visible = False
                Me.txtJurTnk_Cut.Value = 0
        End Select

    End Sub

    ''' <summary>
    ''' Hides each child Panel of pnlJoken whose controls are all disabled, then fits grpJoken to
    ''' the visible panels. Returns 0 or -255 with the message in PO_ErrMsg.
    ''' </summary>
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer

        ShrinkHeaderPanel = -255
        Dim ctl As New Control
        Dim pnl As New Control
        Dim bEnabled As Boolean
        Dim bottom As Integer = 0
        Try
            PO_ErrMsg = ""

            bEnabled = Me.lblTitle_Sunpou2.Enabled

            ' Only controls whose runtime type name is exactly Panel are considered; a panel with
            ' no children stays False and is hidden.
            For Each ctl In Me.pnlJoken.Controls
                If ctl.GetType().Name = "Panel" Then

                    bEnabled = False
                    For Each pnl In ctl.Controls
                        If pnl.Enabled = True Then
                            bEnabled = True
                            Exit For
                        End If
                    Next

                    If bEnabled = False Then
                        ctl.Visible = False

                    Else

                        ctl.Visible = True

                    End If
                End If
            Next


            ' Finds the lowest bottom edge among the visible panels, measured in pnlJoken
            ' coordinates.
            For Each ctl In Me.pnlJoken.Controls
                If ctl.GetType().Name = "Panel" And ctl.Visible = True Then
                    With ctl
                        If .Top + .Height > bottom Then
                            bottom = .Top + .Height
                        End If
                    End With
                End If
            Next

            ' Adds a fixed 37-pixel margin. For example, visible panels ending at 40 and 90 give a
            ' group height of 127.
            Me.grpJoken.Height = bottom + 37

            ShrinkHeaderPanel = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Walks the whole control tree recursively and resets each custom input type: text and code
    ''' boxes are blanked, and numeric boxes are set to 0.
    ''' </summary>
    Private Sub InitControl(ByVal Ctrl As Control)
        For Each ctl As Control In Ctrl.Controls
            If TypeOf ctl Is Ctl_GcColorText Then
                CType(ctl, Ctl_GcColorText).Text = ""
            ElseIf TypeOf ctl Is Ctl_GcColorNum Then
                ' Numeric fields start at 0, which FncErrCheck treats as no increment and, for a
                ' To field, as no upper bound.
                CType(ctl, Ctl_GcColorNum).Value = 0
            ElseIf TypeOf ctl Is Ctl_GcColorCombo Then
                '専用のコンボボックスは一番最初の選択肢が全てを意味する文字になっているため０を設定する
                If CType(ctl, Ctl_GcColorCombo).Items.Count > 0 Then
                    CType(ctl, Ctl_GcColorCombo).SelectedIndex = 0
                End If
            ElseIf TypeOf ctl Is Ctl_GcCdBox Then
                CType(ctl, Ctl_GcCdBox).Text = ""

            End If

            ' Recursing into any control that has children also reaches fields nested in group
            ' boxes and panels inside pnl1.
            If ctl.Controls.Count > 0 Then
                InitControl(ctl)
            End If
        Next

    End Sub
    ''' <summary>
    ''' キーダウン
    ''' </summary>
    Private Sub FRM_F72_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        'ドロップダウン表示中であればnext or back or enterでフォーカスを移させたくない
        If GetCustomControlIsDroppedDown(Me.ActiveControl) = False Then
            ' Ignored while the form is disabled during a run, so a key pressed mid-update cannot
            ' move focus.
            If Me.Enabled = True Then
                Dim kc As System.Windows.Forms.Keys = e.KeyCode
                Select Case kc

                    Case System.Windows.Forms.Keys.Enter
                        ' Enter acts like Tab, moving forward through tab stops and wrapping at
                        ' the end; marking it handled stops further processing of the key.
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        e.Handled = True

                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' Size boxes accept 0 to 999999.99 with two decimals, and clearing one leaves it empty instead
    ''' of 0. Price boxes accept plus or minus 999999999, with decimals set by the shared unit-price
    ''' digit setting.
    ''' </summary>
    Private Sub SetMaxMinValueKeta()
        With Me.txtSunpou_1_Fr
            ' The 999999.99D maximum matches the SetInputFields(6, 2) layout used with it.
            .orgMaxValue = 999999.99D
            .orgMinValue = 0
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With
        With Me.txtSunpou_1_To
            .orgMaxValue = 999999.99D
            .orgMinValue = 0
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With
        With Me.txtSunpou_2_Fr
            .orgMaxValue = 999999.99D
            .orgMinValue = 0
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With
        With Me.txtSunpou_2_To
            .orgMaxValue = 999999.99D
            .orgMinValue = 0
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With
        With Me.txtSunpou_4_Fr
            .orgMaxValue = 999999.99D
            .orgMinValue = 0
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With
        With Me.txtSunpou_4_To
            .orgMaxValue = 999999.99D
            .orgMinValue = 0
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With


        ' Negative minimums allow price increments that lower prices as well as raise them.
        With Me.txtSurTnk
            .orgMaxValue = 999999999
            .orgMinValue = -999999999
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
        End With
        With Me.txtJurTnk
            .orgMaxValue = 999999999
            .orgMinValue = -999999999
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
        End With

        With Me.txtSurTnk_Cut
            .orgMaxValue = 999999999
            .orgMinValue = -999999999
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
        End With
        With Me.txtJurTnk_Cut
            .orgMaxValue = 999999999
            .orgMinValue = -999999999
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
        End With

    End Sub

    ''' <summary>
    ''' Returns 0 when the input passes and -255 otherwise. Each failure moves focus to the
    ''' offending field and shows a message, so the caller does not report again.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Dim ErrMsg As String = ""
        FncErrCheck = -255
        Try

            ' At least one of the four increment fields must be non-zero. With all four at 0 the
            ' run would change nothing, so it is refused.
            If txtSurTnk.Value = 0 And txtJurTnk.Value = 0 And txtSurTnk_Cut.Value = 0 And txtJurTnk_Cut.Value = 0 Then
                Me.ActiveControl = txtSurTnk
                ErrMsg = "加算単価を入力してください"
                GoTo FncErrCheck_ErrorCheck
            End If


            ' A To value of 0 is read as no upper bound and is not compared. For example, From 10
            ' and To 5 is rejected, while From 10 and To 0 passes.
            If Not txtSunpou_1_To.Value = 0 Then
                If txtSunpou_1_To.Value < txtSunpou_1_Fr.Value Then
                    Me.ActiveControl = txtSunpou_1_To
                    ErrMsg = "寸法の範囲指定が不正です"
                    Exit Try
                End If
            End If

            If Not txtSunpou_2_To.Value = 0 Then
                If txtSunpou_2_To.Value < txtSunpou_2_Fr.Value Then
                    Me.ActiveControl = txtSunpou_2_To
                    ErrMsg = "寸法の範囲指定が不正です"
                    GoTo FncErrCheck_ErrorCheck
                End If
            End If

            If Not txtSunpou_4_To.Value = 0 Then
                If txtSunpou_4_To.Value < txtSunpou_4_Fr.Value Then
                    Me.ActiveControl = txtSunpou_4_To
                    ErrMsg = "寸法の範囲指定が不正です"
                    GoTo FncErrCheck_ErrorCheck
                End If
            End If

            ' Exit Try jumps past the label, so the shared error block runs only when reached by
            ' GoTo.
            FncErrCheck = 0
            Exit Try
' Re-enables the form, resets the cursor and shows the message, then clears ErrMsg so Finally does
' not show it a second time.
FncErrCheck_ErrorCheck:
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ErrMsg = ""
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' Shows exception text, and also the size-1 range message, which leaves the Try with
            ' ErrMsg still set instead of going through the label.
            If ErrMsg <> "" Then MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Choosing a blank grade clears and locks the grade code, so the conditions cannot hold both a
    ''' code and the blank flag at once.
    ''' </summary>
    Private Sub chkTokskBlank_CheckedChanged(sender As Object, e As EventArgs) Handles chkTokskBlank.CheckedChanged

        If chkTokskBlank.Checked = True Then
            Me.txtTokskRankCd.Text = ""
            Me.lblTokskRankNm.Text = ""
            Me.txtTokskRankCd.Enabled = False
        Else
            Me.txtTokskRankCd.Enabled = True
        End If

    End Sub
End Class
