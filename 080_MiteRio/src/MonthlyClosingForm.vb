' Lets the user pick a target month and run up to three monthly closing tasks: an unposted-slip
' check, a repeated cost recalculation, and an advance of the earliest allowed input date. The
' constructor reads the recalculation repeat count from C15_UNYO and checks permission. It then
' fills in a default month and turns it into the shared period g_strKikanFrom/g_strKikanTo through
' GetKikan, and each edit of txtYM recomputes that period. F5 runs SubMainProc, which validates
' with ErrCheck, runs the chosen tasks in a fixed order and writes a history record, while F10
' shows the execution history. Load and FormClosing restore and save window geometry in an ini
' file, and errors are gathered into a message string that each Finally block shows instead of
' rethrowing.
Option Strict On
Option Explicit On

Imports GrapeCity.Win.Editors

''' <summary>
''' Uses titleMenu and SyoriBtnChg from the base form, and overrides its SubF5Syori to SubF11Syori
''' hooks.
''' </summary>
Public Class MonthlyClosingForm
    Inherits FRM_COM01_001


#Region "名前付き定数"

    ''' <summary>
    ''' InitErr hides pnl1 and disables every function key; Init shows pnl1 with only F5 and F10
    ''' usable. SubChangeMode applies these modes.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
    End Enum

#End Region

#Region "変数定義"
    ''' <summary>
    ''' Holds the last mode passed to SubChangeMode.
    ''' </summary>
    Private m_Mode As MyMode
    ''' <summary>
    ''' When nonzero, FormClosing brings the window with this handle to the front; it starts at 0
    ''' and this form never assigns it.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0
    ''' <summary>
    ''' Operator name, looked up once in the constructor and added after the operator code in the
    ''' history record. It stays empty when the lookup does not return 0.
    ''' </summary>
    Private m_inpmanNm As String
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Setup failures do not throw. Each one sets ERR_MSG and leaves the Try, and Finally shows the
    ''' message and sets DialogResult to Abort.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' A non-empty value at the end of the Try is what makes Finally report an error and abort.
        Dim ERR_MSG As String = ""

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim ds As DataSet = Nothing
        Dim Com01ERR As Com01Def.Com01Err
        Try
            Me.Text = Me.lblFrmTitle.Text
            MyBase.titleMenu.Visible = True
            SetMyTitleMenu()


            '原価再計算実行回数をUNYOから取得する
            ds = New DataSet

            ' Apostrophes are doubled before being concatenated, so a company code or program ID
            ' that contains one stays inside its SQL literal.
            Com01ERR = FK01.gcnnMain.ExecuteAdapter("SELECT UNYO_VAL FROM C15_UNYO " &
                                                     "WHERE  PG_ID='" & FK01.gstrPgID.Replace("'", "''") & "' AND UNYO_KEY ='CALC_GENKA_KAISUU' AND KAISYA_CD ='" & FK01.gstrKaiCd.Replace("'", "''") & "'",
                                                     ds, "")

            ' Ok reads the count from the first row. Inv inserts a new row with value '1' and uses
            ' 1. Any other result also uses 1 but aborts the setup with an error.
            Select Case Com01ERR
                Case Com01Def.Com01Err.Ok
                    ' CType throws if UNYO_VAL is not numeric; the Catch turns that into ERR_MSG
                    ' and the form aborts.
                    MDL_Main.nCALC_GENKA_KAISUU = CType(ds.Tables(0).Rows(0).Item("UNYO_VAL"), Integer)
                Case Com01Def.Com01Err.Inv
                    Com01ERR = FK01.gcnnMain.RunSql("INSERT INTO C15_UNYO (KAISYA_CD,PG_ID,UNYO_KEY,UNYO_VAL) VALUES ('" & FK01.gstrKaiCd.Replace("'", "''") & "','" & FK01.gstrPgID.Replace("'", "''") & "','CALC_GENKA_KAISUU','1')", 0)
                    ' Only a negative RunSql result counts as failure here. Exit Sub still passes
                    ' through Finally, which shows the message.
                    If Com01ERR < 0 Then
                        ERR_MSG = "運用設定の更新に失敗しました"
                        Exit Sub
                    End If
                    MDL_Main.nCALC_GENKA_KAISUU = 1
                Case Else
                    MDL_Main.nCALC_GENKA_KAISUU = 1
                    ERR_MSG = "原価再計算の実行回数の取得に失敗しました"
                    Exit Sub
            End Select

            ' Without execute permission the form is aborted the same way as any other setup
            ' error.
            If FK01_Kengen_CanExecute(-1) = False Then
                ERR_MSG = "月次処理の実行権限がありません。"
                Return
            End If

            m_inpmanNm = ""
            ' A return of 0 means the operator was found; the name is then read from
            ' FK02.gusrFK02_Tanto.
            If FK02.FK02_Search_Tanto(FK01.gstrInpMan, False, FK02.FK02Siyokbn.SiyoAll, "", "") = 0 Then
                m_inpmanNm = FK02.gusrFK02_Tanto.TAN_NM
            End If
            '原価再計算の最終年月を表示する
            lblEndRecalcGenkaYM.Text = ""
            ' The stored value is treated as yyyyMM: characters 0-3 become the year and 4-5 the
            ' month. ErrCheck strips 年 and 月 from this label to get yyyyMM back, so both places
            ' must keep the same format.
            If gunyRECALCGENKA_END_YM.Trim <> "" Then
                lblEndRecalcGenkaYM.Text = gunyRECALCGENKA_END_YM.Substring(0, 4) & "年" & gunyRECALCGENKA_END_YM.Substring(4, 2) & "月"
            End If

            Dim wkKikanFrom As String
            wkKikanFrom = ""
            Dim wkKikanTo As String
            wkKikanTo = ""


            '既定の年月を入れる
            If gstrSetlYmd.Substring(6, 2) = "99" Then
                '「月の終わり」が設定されている場合
                txtYM.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                ' The month assigned just above is replaced: today's date is stepped back one
                ' month with DateAdd, so the default becomes last month in yyyyMM.
                wkKikanTo = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                wkKikanTo = Format(DateAdd("m", -1, CDate(wkKikanTo)), "yyyyMM")
                txtYM.Text = wkKikanTo
            Else
                ' The mid-month case starts from the server time, not the local clock. The
                ' yyyyMMdd-shaped result in wkKikanFrom is passed through Com06_99toDD, reshaped
                ' to yyyy/MM/dd so CDate can parse it, and stepped back one month.
                Call FK01.FK01_CalcMonSimYmd(Format(CDate(gcnnMain.GetSvrTime(False)), "yyyyMMdd"), wkKikanFrom)
                wkKikanFrom = Com06.Com06_99toDD(wkKikanFrom)
                wkKikanFrom = wkKikanFrom.Substring(0, 4) & "/" & wkKikanFrom.Substring(4, 2) & "/" & wkKikanFrom.Substring(6, 2)
                wkKikanFrom = Format(DateAdd("m", -1, CDate(wkKikanFrom)), "yyyyMM")
                txtYM.Text = wkKikanFrom
            End If

            '期間を取得する
            If GetKikan(txtYM.Text, ERR_MSG) <> 0 Then
                Exit Sub
            End If
            ' g_strKikanFrom and g_strKikanTo are yyyyMMdd strings written by GetKikan. Slicing
            ' them at 4 and 6 shows the period as yyyy/MM/dd ～ yyyy/MM/dd.
            lblKikan.Text = g_strKikanFrom.Substring(0, 4) & "/" & g_strKikanFrom.Substring(4, 2) & "/" & g_strKikanFrom.Substring(6, 2) & " ～ " &
                            g_strKikanTo.Substring(0, 4) & "/" & g_strKikanTo.Substring(4, 2) & "/" & g_strKikanTo.Substring(6, 2)

            '運用設定の入力可能年月日を表示する
            Dim v_InpMinYmd As String
            v_InpMinYmd = ""
            Dim v_InpMaxYmd As String
            v_InpMaxYmd = ""
            ' GetUnyoInpYmd fills both outputs. An empty output blanks its label rather than being
            ' passed to the formatter.
            If GetUnyoInpYmd(v_InpMinYmd, v_InpMaxYmd, ERR_MSG) <> 0 Then
                Exit Sub
            End If
            If v_InpMinYmd <> "" Then
                lblInpMinYmd.Text = Com06.Com06_DayFmt2(v_InpMinYmd)
            Else
                lblInpMinYmd.Text = ""
            End If
            If v_InpMaxYmd <> "" Then
                lblInpMaxYmd.Text = Com06.Com06_DayFmt2(v_InpMaxYmd)
            Else
                lblInpMaxYmd.Text = ""
            End If
        Catch ex As Exception
            ' GetFrame(0) of a StackTrace created here is the current method, so the message names
            ' this class and this method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERR_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally
            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, "月次処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
            ' Disposal has its own Try, so an exception while disposing is swallowed and cannot
            ' escape the constructor after the message has been shown.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch exSS As Exception
            End Try
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Turns a yyyyMM string into the closing period and stores it in the shared
    ''' g_strKikanFrom/g_strKikanTo. Returns 0 on success. If any step throws, it returns -255 with
    ''' PO_ErrMsg set and leaves the shared fields unchanged.
    ''' </summary>
    Private Function GetKikan(PI_sYm As String,
                              ByRef PO_ErrMsg As String) As Integer

        ' Stays the failure code unless every step below completes.
        GetKikan = -255
        Dim bufKikanFrom As String
        bufKikanFrom = ""
        Dim bufKikanTo As String
        bufKikanTo = ""

        Try
            PO_ErrMsg = ""

            ' When the closing day is 99, the period starts on the 1st of the month and ends at
            ' the value Com06_99toDD returns for yyyyMM99.
            If gstrSetlYmd.Substring(6, 2) = "99" Then
                '「月の終わり」が設定されている場合
                bufKikanFrom = PI_sYm & "01"
                bufKikanTo = Com06.Com06_99toDD(PI_sYm & "99")
            Else
                '）「月の終わり」ではない場合　
                Dim tmpStr As String = ""
                '抽出年月の月末日を求める
                '=====================================================================
                '呼出関数：月次処理FK連動日付計算取得
                '=====================================================================
                Call FK01_CalcMonSimYmd(Format(CDate(Com06.Com06_DayFmt(Com06.Com06_99toDD(PI_sYm & "99"))), "yyyyMMdd"), tmpStr)
                tmpStr = Format(CDate(Com06.Com06_DayFmt(Com06.Com06_99toDD(PI_sYm & "99"))), "")
                ' Keeps the first eight characters of the formatted month-end date and appends the
                ' two-character closing day from gstrSetlYmd. The formatted date must therefore
                ' start with a yyyy/MM/ style prefix for CDate to parse the result.
                tmpStr = tmpStr.Substring(0, 8) & gstrSetlYmd.Substring(6, 2)  '99を除く
                tmpStr = Com06.Com06_99toDD(tmpStr)

                '月末日を取得し　抽出年月の翌月初日を取得する
                bufKikanFrom = Format(DateAdd("m", -1, CDate(tmpStr)), "yyyyMMdd")
                ' Go back one month, then forward one day. With closing day 20 and target month M,
                ' the 20th of M-1 plus one day gives the 21st, so the period runs from the 21st of
                ' M-1 to the 20th of M.
                bufKikanFrom = Format(DateAdd("d", 1, CDate(Com06.Com06_DayFmt(bufKikanFrom))), "yyyyMMdd")

                '抽出年月の月末日を取得する
                bufKikanTo = Format(DateAdd("m", 0, CDate(tmpStr)), "yyyyMMdd")

            End If
            ' The fields are written only after both ends are built, so an exception above keeps
            ' the previous period.
            g_strKikanFrom = bufKikanFrom
            g_strKikanTo = bufKikanTo

            GetKikan = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally

        End Try

    End Function


    ''' <summary>
    ''' Recalculates only while Modified is True, then clears it. Clearing it raises this event
    ''' again, but the Modified check skips that second call.
    ''' </summary>
    Private Sub txtYM_ModifiedChanged(sender As Object, e As EventArgs) Handles txtYM.ModifiedChanged
        Dim ERR_MSG As String
        ERR_MSG = ""
        Try
            If txtYM.Modified Then
                '期間を取得する
                If GetKikan(txtYM.Text, ERR_MSG) <> 0 Then
                    lblKikan.Text = ""
                    Exit Sub
                End If
                ' GetKikan has already stored the period. When a date check fails here, only the
                ' label is cleared and the shared fields keep the rejected dates that ErrCheck and
                ' SubMainProc read.
                If Com06.Com06_CheckYmd(g_strKikanFrom) < 0 Then
                    lblKikan.Text = ""
                    Exit Sub
                End If
                If Com06.Com06_CheckYmd(g_strKikanTo) < 0 Then
                    lblKikan.Text = ""
                    Exit Sub
                End If
                lblKikan.Text = g_strKikanFrom.Substring(0, 4) & "/" & g_strKikanFrom.Substring(4, 2) & "/" & g_strKikanFrom.Substring(6, 2) & " ～ " &
                                g_strKikanTo.Substring(0, 4) & "/" & g_strKikanTo.Substring(4, 2) & "/" & g_strKikanTo.Substring(6, 2)

                txtYM.Modified = False
            End If
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERR_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name

        Finally
            ' Cleared on every path, including exceptions, so the next edit raises the event
            ' again.
            txtYM.Modified = False
            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, "月次処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Registers the active program, sets up shortcuts, restores the window geometry and enables F5
    ''' and F10. Any early exit or exception leaves bRtn False, so Finally switches to InitErr and
    ''' hides the panel.
    ''' </summary>
    Private Sub FRM_F10_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim ERR_MSG As String = ""
        Dim sTmp As String = ""
        Dim bRtn As Boolean = False

        Try
            ' A negative result aborts the load; ERR_MSG carries the reason into Finally.
            If FK01_UpdateActivePG(FK01.gstrPgID, Handle, ERR_MSG) < 0 Then
                Exit Sub
            End If

            '================================
            'ショートカットの設定
            '================================
            If SetShortcutsAll(ERR_MSG) <> 0 Then
                Exit Sub
            End If

            '================================
            '前回終了時のウィンドウ位置を復元する
            '================================
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name,
                                "WindowState", sTmp) = 0 Then
                ' Only numeric ini values are used. A saved Minimized state is ignored, so the
                ' form never reopens minimized. Maximized sets only WindowState. Any other state
                ' applies the four saved bounds one by one, skipping each one that is missing or
                ' not numeric.
                If IsNumeric(sTmp) Then
                    Select Case CInt(sTmp)
                        Case FormWindowState.Minimized
                        Case FormWindowState.Maximized
                            Me.WindowState = FormWindowState.Maximized
                        Case Else
                            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name,
                                                    "GamenLeft", sTmp) = 0 Then
                                If IsNumeric(sTmp) Then
                                    Me.Left = CInt(sTmp)
                                End If
                            End If
                            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name,
                                                    "GamenTop", sTmp) = 0 Then
                                If IsNumeric(sTmp) Then
                                    Me.Top = CInt(sTmp)
                                End If
                            End If
                            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name,
                                                    "GamenWidth", sTmp) = 0 Then
                                If IsNumeric(sTmp) Then
                                    Me.Width = CInt(sTmp)
                                End If
                            End If
                            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name,
                                                    "GamenHeight", sTmp) = 0 Then
                                If IsNumeric(sTmp) Then
                                    Me.Height = CInt(sTmp)
                                End If
                            End If
                    End Select
                End If
            End If

            ' These are the same key states as SubChangeMode(Init), but pnl1 visibility is left as
            ' it is.
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)   '実行
            SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)   '実行履歴
            SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

            bRtn = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERR_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name

        Finally

            ' Reached with bRtn False after any early exit or exception, so the screen ends in
            ' InitErr mode.
            If bRtn = False Then
                Call SubChangeMode(MyMode.InitErr)
            End If

            If ERR_MSG <> "" Then
                ' The form is shown first so the warning box appears over a visible window during
                ' Load.
                Show()
                MessageBox.Show(ERR_MSG, "月次処理",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' SubMainProc disables the whole form while it runs. This handler pairs that state with a wait
    ''' cursor and the progress animation, and restores both when the form is enabled again.
    ''' </summary>
    Private Sub FRM_F10_001_EnabledChanged(ByVal sender As Object,
                                            ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        If Me.Enabled = True Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' Saves the window state and bounds as integer strings that the Load handler parses back.
    ''' Exceptions are swallowed so closing cannot be blocked. Bounds are saved whatever the state,
    ''' but Load reads them back only for Normal.
    ''' </summary>
    Private Sub FRM_F10_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        Try
            Call FK01.FK01_WriteOpeLog("終了", "")

            '================================
            '終了時のウィンドウ位置を記憶する
            '================================
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name,
                                "WindowState",
                                CInt(Me.WindowState).ToString)
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name,
                                "GamenLeft",
                                Me.Left.ToString)
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name,
                                "GamenTop",
                                Me.Top.ToString)
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name,
                                "GamenWidth",
                                Me.Width.ToString)
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name,
                                "GamenHeight",
                                Me.Height.ToString)

            '最前面の画面にする
            If m_Yobidasimoto_Handle <> 0 Then
                ' The stored Integer handle is converted to IntPtr for the call.
                FK01_FncToTopGamenEx(CType(m_Yobidasimoto_Handle, IntPtr), "")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' F5 runs the whole monthly process.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        SubMainProc()
    End Sub

    ''' <summary>
    ''' F6 to F9 and F11 do nothing; Load and SubChangeMode keep their keys set to OutOfUse.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()

    End Sub

    Protected Overrides Sub SubF7Syori()

    End Sub

    Protected Overrides Sub SubF8Syori()

    End Sub

    Protected Overrides Sub SubF9Syori()

    End Sub

    ''' <summary>
    ''' Logs the action and shows the history form modally. The form is disposed on the normal path,
    ''' and disposed again in Finally only if an exception left it assigned.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim ERR_MSG As String = ""
        Dim frm As ExecutionHistoryForm = Nothing
        Try
            Call FK01.FK01_WriteOpeLog("履歴", "実行履歴の表示")
            frm = New ExecutionHistoryForm
            frm.ShowDialog(Me)
            frm.Dispose()
            ' Clearing the reference here stops Finally from disposing the form a second time.
            frm = Nothing

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERR_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally
            If Not frm Is Nothing Then
                Try
                    frm.Dispose()
                    frm = Nothing
                Catch exSS As Exception

                End Try
            End If
            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, "月次処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
    Protected Overrides Sub SubF11Syori()


    End Sub

    ''' <summary>
    ''' Passes an empty list of date-control names and GcShortcut1 to CtlDef.SetShortcuts. Returns 0
    ''' on success, or -255 with PO_ErrMsg set on an exception.
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer
        RtnCode = -255

        'ショートカットのEnableはフォーカスがコントロール上にあるときだけ使用可.

        Dim pStrArrNormal As New List(Of String)


        Try
            PO_ErrMsg = ""

            '================================
            '日付系TextBoxに対してのショートカット.
            '================================
            pStrArrNormal.Clear()

            '================================
            'ショートカット設定.
            '================================
            Call CtlDef.SetShortcuts(Me, GcShortcut1, pStrArrNormal.ToArray, False)

            RtnCode = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' Applies a MyMode to pnl1 and the function keys. An unknown value only produces a warning,
    ''' but m_Mode is still assigned because the assignment follows the Select.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim ERR_MSG As String = ""
        Try

            ' モード（表示制御）を入力可能にする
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
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    ERR_MSG = "入力パラメータが不正です。" & vbNewLine &
                                "PI_Mode = " & CInt(PI_Mode).ToString & "  SubChangeModeプロシージャ"
            End Select

            m_Mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERR_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally
            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, "月次処理",
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Checks the selected tasks against the target month. Returns 0 if all checks pass, otherwise
    ''' -255 with PO_ErrMsg set. Month limits are compared as six-digit yyyyMM strings, which sort
    ''' in the same order as the months they represent.
    ''' </summary>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        ErrCheck = -255

        Try
            ' At least one of the three tasks must be selected.
            If chkInpYmdUpdate.Checked = False AndAlso chkRecalcGenka.Checked = False AndAlso chkKeijoCheck.Checked = False Then
                PO_ErrMsg = "対象は１つ以上指定してください"
                Exit Function
            End If


            '原価再計算
            If chkRecalcGenka.Checked = True Then
                ' Cost recalculation needs a stock start date; its first six characters give the
                ' earliest month allowed.
                If gunyZAIKO_KAISI_YMD = "" Then
                    PO_ErrMsg = "原価再計算を行う場合は、運用設定の「開始在庫日」を登録してください"
                    Exit Function
                End If

                Dim kaisieYm As String
                kaisieYm = gunyZAIKO_KAISI_YMD.Substring(0, 6)
                Dim sSaisyuJikkoYM As String
                ' Turns the label back into yyyyMM, or an empty string when no recalculation has
                ' been recorded.
                sSaisyuJikkoYM = lblEndRecalcGenkaYM.Text.Replace("年", "").Replace("月", "")
                Dim targetYm As String
                targetYm = txtYM.Text
                Dim targetYMMax As String

                ' The latest allowed month is the month after the last recalculation. For example,
                ' a last run in December of year Y allows up to January of Y+1. With no recorded
                ' run, the latest allowed month is the start month.
                If sSaisyuJikkoYM <> "" Then
                    Dim jikkoDateWk As DateTime
                    jikkoDateWk = CType((sSaisyuJikkoYM.Substring(0, 4) & "/" & sSaisyuJikkoYM.Substring(4, 2) & "/01"), DateTime)
                    jikkoDateWk = jikkoDateWk.AddMonths(1)
                    targetYMMax = jikkoDateWk.ToString("yyyyMM")
                Else
                    targetYMMax = kaisieYm
                End If

                ' An empty last-run month compares lower than any start month, so with no run, or
                ' a run older than the start month, only the start month itself passes. Otherwise
                ' the target must lie between the start month and the month after the last run.
                If kaisieYm > sSaisyuJikkoYM Then
                    '在庫開始年月＞最終実行年月の場合
                    If targetYm = kaisieYm Then
                        'OK
                    Else
                        PO_ErrMsg = "在庫開始日を含む月で月次処理を実行してください"
                        Exit Function
                    End If
                Else
                    If targetYm > targetYMMax Then
                        'NG
                        PO_ErrMsg = "最終原価再計算年月の翌月を超える年月は指定できません"
                        Exit Function
                    End If

                    If targetYm < kaisieYm Then
                        'NG
                        PO_ErrMsg = "在庫開始日より前の年月は指定できません"
                        Exit Function
                    End If
                End If

            End If

            '入力可能年月日の更新
            If chkInpYmdUpdate.Checked = True AndAlso gunyINP_MAX_YMD <= g_strKikanTo Then
                ' Both sides are compared as yyyyMMdd strings. The new earliest input date will be
                ' the day after the period end, so the stored latest input date must be strictly
                ' later than the period end.
                PO_ErrMsg = "実行後の入力可能年月日自の日付が、至の日付を越えてしまいます。" & vbCr &
                            "先に、「運用設定」→「入力可能年月日至」の日付を変更してください"
                Exit Function
            End If

            ErrCheck = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Runs the selected tasks in a fixed order: unposted check, cost recalculation, input-date
    ''' advance, then the history record. Every exit goes through Finally. Finally re-enables the
    ''' form, moves focus, closes the progress window, shows any error and then the collected
    ''' success notes, so tasks finished before a failure are still reported.
    ''' </summary>
    Private Sub SubMainProc()

        Dim ERR_MSG As String = ""
        Dim cControl As Control = Nothing
        Dim OptimizeMsg As String = ""


        Try
            ' Disabling the form starts the wait cursor and animation through EnabledChanged;
            ' Finally re-enables it on every path.
            Me.Enabled = False
            If ErrCheck(ERR_MSG) <> 0 Then
                Exit Sub
            End If

            PeriodYearMonth = txtYM.Text.Trim

            Dim listMikeijou As New List(Of String)

            If chkKeijoCheck.Checked Then
                listMikeijou.Clear()
                Call FK01.FK01_WriteOpeLog("実行", "売上・仕入伝票未計上チェック, 指定年月:" & txtYM.Text)

                ' Return code 0 opens the list of unposted slips and 15 adds a "none found" note.
                ' Any other code moves on to the next task without checking ERR_MSG here.
                Dim rtnCode = GetMikeijouCheck(listMikeijou, ERR_MSG)
                If rtnCode = 0 Then
                    Dim frm As New MikeijouCheckForm(listMikeijou)
                    frm.ShowDialog(Me)
                    frm.Dispose()
                    frm = Nothing
                End If
                If rtnCode = 15 Then
                    OptimizeMsg = OptimizeMsg & "・未計上の伝票はありませんでした" & vbNewLine
                End If
            End If


            Dim G_strKikanTo_Zenzit As String

            If chkRecalcGenka.Checked Then
                ' The progress window created here is closed in Finally whether or not the run
                ' succeeds.
                m_frmSyori = New FRM_COM09_001(Me, False, {""})
                m_frmSyori.SetBarValue(1, 0, 0)
                m_frmSyori.CountUp(0)
                ' One month before the period end, as yyyyMMdd. For a period ending on the 20th of
                ' M this gives the 20th of M-1, and its yyyyMM part is passed to both
                ' MonthlyAverageTnk calls.
                G_strKikanTo_Zenzit = Format(DateAdd("m", -1, CDate(Com06.Com06_DayFmt(g_strKikanTo))), "yyyyMMdd")

                ' New empty lists replace any left from an earlier run. They are not reset between
                ' loop passes, so every pass shares them.
                m_UpdCutDataNo = New List(Of Integer)
                m_UpdNskDataNo = New List(Of Integer)
                m_UpdUriDataNo = New List(Of Integer)
                m_UpdPrdDataNo = New List(Of Integer)
                m_UpdMacZaiDataNo = New List(Of Integer)
                m_UpdMacBdDataNo = New List(Of Integer)

                Call FK01.FK01_WriteOpeLog("実行", "原価再計算, 指定年月:" & txtYM.Text)

                Dim nPrgCnt2 As Integer = 1

                ' Each pass has eight progress steps. With a repeat count of 2 the label counts
                ' from 1/16 to 16/16.
                Dim nLoopMax = nCALC_GENKA_KAISUU * 8

                ' Each pass runs Normal items, then Kanseihin items, then Normal again, each phase
                ' starting from InsertWF10_RUIKEI. m_CalcGenkaTaisyo and m_CalcGenkaSoukoAVG_Only
                ' are shared fields set before the calls instead of passed as arguments, so each
                ' assignment must stay ahead of the call it precedes.
                For nloop As Integer = 0 To nCALC_GENKA_KAISUU - 1

                    ' Any failing step exits at once. Steps already done are not undone here, and
                    ' RECALCGENKA_END_YM is not updated.
                    If InsertWF10_RUIKEI(g_strKikanFrom, g_strKikanTo, ERR_MSG) <> 0 Then
                        Exit Sub
                    End If

                    '-----------------------------------------
                    m_CalcGenkaTaisyo = genmKanseihinFl.Normal
                    '原価再計算(半製品のみ、再計算なし)
                    m_CalcGenkaSoukoAVG_Only = True
                    ' The first recalculation runs with m_CalcGenkaSoukoAVG_Only True; the later
                    ' call in this phase runs with it False.
                    If RecalcGenkaMain(False, Me, txtYM.Text, "処理カウント：" & nPrgCnt2 & "/" & nLoopMax, ERR_MSG) <> 0 Then

                        Exit Sub
                    End If
                    nPrgCnt2 = nPrgCnt2 + 1

                    '総平均単価の再計算（月次）
                    If MonthlyAverageTnk(Me, txtYM.Text, G_strKikanTo_Zenzit.Substring(0, 6), "処理カウント：" & nPrgCnt2 & "/" & nLoopMax, ERR_MSG) <> 0 Then
                        Exit Sub
                    End If
                    nPrgCnt2 = nPrgCnt2 + 1

                    '再計算しないで、原価再計算(半製品)
                    m_CalcGenkaSoukoAVG_Only = False
                    If RecalcGenkaMain(False, Me, txtYM.Text, "処理カウント：" & nPrgCnt2 & "/" & nLoopMax, ERR_MSG) <> 0 Then
                        Exit Sub
                    End If
                    nPrgCnt2 = nPrgCnt2 + 1

                    '再計算しないで、原価計算計算書を作成
                    m_CalcGenkaSoukoAVG_Only = False
                    If UpdateD61_PRD_HD_KIN(Me, g_strKikanFrom, g_strKikanTo, "処理カウント：" & nPrgCnt2 & "/" & nLoopMax, ERR_MSG) <> 0 Then
                        Exit Sub
                    End If
                    nPrgCnt2 = nPrgCnt2 + 1


                    ' The switch to Kanseihin affects the work table rebuilt just below and the
                    ' recalculation and average that follow.
                    m_CalcGenkaTaisyo = genmKanseihinFl.Kanseihin

                    If InsertWF10_RUIKEI(g_strKikanFrom, g_strKikanTo, ERR_MSG) <> 0 Then
                        Exit Sub
                    End If
                    '再計算しないで、原価再計算
                    m_CalcGenkaSoukoAVG_Only = True
                    If RecalcGenkaMain(False, Me, txtYM.Text, "処理カウント：" & nPrgCnt2 & "/" & nLoopMax, ERR_MSG) <> 0 Then
                        Exit Sub
                    End If
                    nPrgCnt2 = nPrgCnt2 + 1

                    '総平均単価計算（月次）
                    If MonthlyAverageTnk(Me, txtYM.Text, G_strKikanTo_Zenzit.Substring(0, 6), "処理カウント：" & nPrgCnt2 & "/" & nLoopMax, ERR_MSG) <> 0 Then
                        Exit Sub
                    End If
                    nPrgCnt2 = nPrgCnt2 + 1

                    m_CalcGenkaTaisyo = genmKanseihinFl.Normal
                    '再計算しないで、原価計算計算書を作成
                    If InsertWF10_RUIKEI(g_strKikanFrom, g_strKikanTo, ERR_MSG) <> 0 Then
                        Exit Sub
                    End If
                    m_CalcGenkaSoukoAVG_Only = True
                    If RecalcGenkaMain(False, Me, txtYM.Text, "処理カウント：" & nPrgCnt2 & "/" & nLoopMax, ERR_MSG) <> 0 Then
                        Exit Sub
                    End If
                    nPrgCnt2 = nPrgCnt2 + 1

                    '再計算しないで、原価再計算
                    m_CalcGenkaSoukoAVG_Only = False
                    ' Only the last call of each pass passes True as the first argument.
                    If RecalcGenkaMain(True, Me, txtYM.Text, "処理カウント：" & nPrgCnt2 & "/" & nLoopMax, ERR_MSG) <> 0 Then
                        Exit Sub
                    End If
                    nPrgCnt2 = nPrgCnt2 + 1

                Next
                '再計算後原価再計算最終年月
                lblEndRecalcGenkaYM.Text = txtYM.Text.Substring(0, 4) & "年" & txtYM.Text.Substring(4, 2) & "月"
                ' The label changes before the database row below. If that update fails, the
                ' screen already shows the new month, and ErrCheck reads this label rather than
                ' the database.
                OptimizeMsg = OptimizeMsg & "原価を再計算しました" & vbNewLine

                'UNYO
                Dim sb As New System.Text.StringBuilder
                sb.Length = 0
                ' This update filters only by UNYO_KEY and KAISYA_CD. Unlike the repeat-count
                ' query in the constructor, it has no PG_ID condition.
                sb.AppendLine("UPDATE C15_UNYO SET UNYO_VAL ='" & txtYM.Text.Replace("'", "''") & "' WHERE UNYO_KEY ='RECALCGENKA_END_YM' AND KAISYA_CD ='" & gstrKaiCd.Replace("'", "''") & "'　  ")

                ' Any nonzero result counts as failure here, while the constructor treats its
                ' insert as failed only when the result is negative.
                If gcnnMain.RunSql(sb.ToString, 0) <> 0 Then
                    ERR_MSG = "原価再計算日時の更新に失敗しました"
                    ' Returning skips the input-date task and the history record, but Finally
                    ' still runs and shows this message.
                    Return
                End If

                m_frmSyori.SetBarValue(6, 0, 6)
            End If


            If chkInpYmdUpdate.Checked Then
                '入力可能年月日自の更新
                Dim v_NewInpMinMm As String
                Dim v_NewInpMaxMm As String

                v_NewInpMinMm = ""
                v_NewInpMaxMm = ""
                ' The new earliest input date is the day after the period end. A period ending on
                ' the 20th of M gives the 21st of M.
                v_NewInpMinMm = Format(DateAdd("d", 1, CDate(Com06.Com06_DayFmt(g_strKikanTo))), "yyyyMMdd")

                If (UpdateUnyoINP_MIN_YMD(v_NewInpMinMm, ERR_MSG)) <> 0 Then
                    Exit Sub
                End If
                Call FK01.FK01_WriteOpeLog("実行", "入力可能年月日:" & txtYM.Text)
                ' GetUnyoInpYmd writes both arguments, replacing the date computed above with the
                ' stored values. A label keeps its old text when a value comes back empty.
                If GetUnyoInpYmd(v_NewInpMinMm, v_NewInpMaxMm, ERR_MSG) <> 0 Then
                    Exit Sub
                End If

                If v_NewInpMinMm <> "" Then
                    lblInpMinYmd.Text = Com06.Com06_DayFmt2(v_NewInpMinMm)
                End If
                If v_NewInpMaxMm <> "" Then
                    lblInpMaxYmd.Text = Com06.Com06_DayFmt2(v_NewInpMaxMm)
                End If

                OptimizeMsg = OptimizeMsg & "・入力可能年月日自を更新しました" + vbNewLine + vbNewLine
                ' The global copy takes whatever GetUnyoInpYmd returned, which can be empty, and
                ' only after both the update and the reload succeeded.
                gunyINP_MIN_YMD = v_NewInpMinMm

            End If

            ' The history text lists the tasks in a fixed order (input date, recalculation, check)
            ' that differs from the order they ran in.
            Dim sSelectItem As String
            sSelectItem = ""

            '選択した処理を履歴に書き込む
            If chkInpYmdUpdate.Checked Then
                If sSelectItem <> "" Then
                    sSelectItem = sSelectItem & "、入力可能年月日の更新"
                Else
                    sSelectItem = sSelectItem & "入力可能年月日の更新"
                End If
            End If
            If chkRecalcGenka.Checked Then
                If sSelectItem <> "" Then
                    sSelectItem = sSelectItem & "、原価再計算"
                Else
                    sSelectItem = sSelectItem & "原価再計算"
                End If
            End If
            If chkKeijoCheck.Checked Then
                If sSelectItem <> "" Then
                    sSelectItem = sSelectItem & "、売上・仕入未計上チェック"
                Else
                    sSelectItem = sSelectItem & "売上・仕入未計上チェック"
                End If
            End If

            ' A negative result is failure. The record holds a local-clock timestamp, the operator
            ' as code:name, and the trimmed target month.
            If FK01_WriteUnyoInfo("F10", "", "月次締処理履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", sSelectItem, ERR_MSG, False, False, gstrInpMan & ":" & m_inpmanNm, txtYM.Text.Trim, "", "") < 0 Then
                ERR_MSG = "運用設定マスタへの履歴の書き込みに失敗"
                Return
            End If

            ' Re-applies Init mode after a successful run, showing pnl1 with F5 and F10 usable.
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERR_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally
            FK01_FncToTopGamen(Me.Handle, "")
            Me.Enabled = True
            Try
                If cControl IsNot Nothing AndAlso cControl.Enabled = True Then
                    cControl.Focus()
                Else
                    ' Focus moves to the next tab stop after pnl1, searching forward into nested
                    ' controls and wrapping around. Any exception while focusing is ignored.
                    Me.SelectNextControl(pnl1, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                cControl = Nothing
            Catch ex2 As Exception
            End Try

            Try
                FK01_FncToTopGamen(Me.Handle, "")
                ' The progress window exists only if recalculation was selected, and it is closed
                ' on every path.
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex1 As Exception

            End Try
            ' The error is shown before the success notes, so when a later task fails after an
            ' earlier one finished, both messages appear.
            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, "月次処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If OptimizeMsg <> "" Then
                MessageBox.Show(OptimizeMsg, "月次処理", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adds an その他 menu with one item, then attaches TitleMenuItem_Click to every top-level
    ''' ToolStripMenuItem and each of its direct dropdown items, including any the base form added.
    ''' A second call would attach each handler twice.
    ''' </summary>
    Private Sub SetMyTitleMenu()
        Dim ERR_MSG As String = ""
        Try
            'その他TOPMENU
            Dim tTBSSonotaMenu As ToolStripMenuItem = New ToolStripMenuItem
            tTBSSonotaMenu.Text = "その他(&O)"
            titleMenu.Items.Add(tTBSSonotaMenu)

            Dim tUNYO As ToolStripMenuItem = New ToolStripMenuItem
            tUNYO.Text = "原価再計算実行回数(&U)"
            tTBSSonotaMenu.DropDownItems.Add(tUNYO)

            For i As Integer = 0 To titleMenu.Items.Count - 1
                If TypeOf titleMenu.Items.Item(i) Is ToolStripMenuItem Then
                    AddHandler CType(titleMenu.Items.Item(i), ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click
                    Dim tsmi_T As ToolStripMenuItem = CType(titleMenu.Items.Item(i), ToolStripMenuItem)
                    For j As Integer = 0 To tsmi_T.DropDownItems.Count - 1
                        AddHandler tsmi_T.DropDownItems.Item(j).Click, AddressOf TitleMenuItem_Click
                    Next
                End If
            Next

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERR_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally
            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, "月次処理",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Items with a Tag pass it as a string to FK01_OpenPg. Items without one are matched on their
    ''' exact Text, so changing the caption in SetMyTitleMenu also needs the Case here changed. The
    ''' top-level その他 item has neither, so clicking it does nothing here.
    ''' </summary>
    Private Sub TitleMenuItem_Click(ByVal sender As Object, e As EventArgs)

        Dim ERR_MSG As String = ""
        Dim frm As CostRecalcCountForm = Nothing
        Try
            Dim tTB_TopMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If tTB_TopMenu.Tag IsNot Nothing Then
                '何か処理をしてスレッドスリープ（AUTO_TASK）
                Me.Cursor = Cursors.WaitCursor
                Call FK01.FK01_OpenPg(CStr(tTB_TopMenu.Tag))
                ' Sleep blocks the UI thread for one second while the wait cursor is shown.
                Threading.Thread.Sleep(1000)
                Me.Cursor = Cursors.Default
            Else
                'メニューアイテムのTEXTにより
                Dim MenuItem_Text As String = tTB_TopMenu.Text
                Select Case MenuItem_Text
                    Case "原価再計算実行回数(&U)"
                        frm = New CostRecalcCountForm
                        frm.ShowDialog(Me)
                End Select
            End If
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERR_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
        Finally
            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, "月次処理",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' The dialog is disposed here on every path, including after an exception.
            If Not frm Is Nothing Then
                frm.Dispose()
                frm = Nothing
            End If
        End Try
    End Sub

End Class
