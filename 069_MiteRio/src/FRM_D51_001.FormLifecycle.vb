' Builds up, restores and closes the FRM_D51_001 form. The constructor sets controls, grid styles
' and permissions, and the Load handler runs a chain of setup steps that each return a status
' code. The chain stops at the first failure, and Finally shows whatever message is in Msg. The
' window's state and bounds round-trip through the program's ini file under the form's Name: they
' are read at Load and written at FormClosing. DropDownOpening, full-width-space KeyPress and F4
' on the lookup code boxes all route into the same per-control KeyDown methods, so keyboard and
' dropdown triggers share one search path. m_Mode decides whether lookups run and whether closing
' asks first.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.SubItems
Imports GrapeCity.Win.CalendarControl
Imports GrapeCity.Win.ElTabControl
Imports GrapeCity.Win.MultiRow
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Imports FkCommon
Imports FkCommon.FKCom06
Imports FkCommon.FKCom08
Imports FkCommon.FKCom09
Imports FarPoint.Win.Spread.Model

Imports r4_common
Imports FkCommon.FKCom05

Partial Public Class FRM_D51_001
    Inherits FRM_COM01_001

    ''共通コントロール定義＞＞

#Region "起動時"

#Region "イベント"

    ''' <summary>
    ''' VB only allows RaiseEvent inside the declaring class, so this public wrapper lets other code
    ''' fire AfterBgwKousin with this form as the argument.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub

    ''' <summary>
    ''' Same wrapper pattern for AfterBgwKick: outside code calls this to raise the event on the
    ''' form's behalf.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub


#End Region


#Region "コンストラクタ"

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        'それでは、InitializeComponent() 呼び出しの後で初期化を追加します。

        Dim Msg As String = ""
        ' A failure in any step below leaves Msg nonempty. Finally then shows it and sets
        ' DialogResult to Abort, but the object is still constructed and returned to the caller.
        Try

            ' The window caption is copied from the title label so the two always match.
            Me.Text = Me.lblFrmTitle.Text  'ｳｨﾝﾄﾞｳﾀｲﾄﾙの再設定
            Me.lblSetumei.Text = ""
            Me.SetNrmCtlProperty()

            ' SpdMakeNamedStyle and SetSpdInfo report failure by a nonzero return plus text in
            ' Msg. Exit Sub skips the remaining setup, but Finally still runs and shows that text.
            If SpdMakeNamedStyle(Msg) <> 0 Then
                Exit Sub
            End If

            If SetSpdInfo(Msg) <> 0 Then
                Exit Sub
            End If

            '一覧の中で画面が変わるプロパティを変更する
            If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                ' Label11 and pnlHazai are visible only when gunyLOT_YOUHI equals Need. Any other
                ' setting hides both.
                Me.Label11.Visible = True
                Me.pnlHazai.Visible = True
            Else
                Me.Label11.Visible = False
                Me.pnlHazai.Visible = False
            End If

            '起動元より、自画面の使用権限を取得する
            With Me.m_Kengen
                ' Each permission query is called with -1, and the four results are stored in
                ' m_Kengen for the rest of the form to read.
                .Syokai = FK01.FK01_Kengen_CanSyokai(-1)
                .Add = FK01.FK01_Kengen_CanAdd(-1)
                .Edit = FK01.FK01_Kengen_CanEdit(-1)
                .Delete = FK01.FK01_Kengen_CanDelete(-1)
            End With

            Me.m_clsNsk = New CLS_D41_Nsk(FK01.gcnnMain)

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is the current method. The message therefore names
            ' this class and method rather than the point where the exception was thrown.
            Dim Sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            Msg = ex.Message _
                        & vbCrLf & vbCrLf & Sf.GetMethod.ReflectedType.ToString _
                        & vbCrLf & Sf.GetMethod.Name
        Finally
            If Msg <> "" Then

                MessageBox.Show(Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

#End Region

#Region "Form_Load時"

    ''' <summary>
    ''' Runs the startup chain. Every step is tried in order, and the form ends in Add_1 mode on
    ''' success or InitErr mode on any failure.
    ''' </summary>
    Private Sub FRM_D51_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim iRet As Int32               'INT関数戻り値
        Dim Msg As String = ""          'ﾒｯｾｰｼﾞ
        Dim sValue As String = ""       'iniの値
        ' Set to True only as the last statement of the Try. Any early Exit Sub or exception
        ' leaves it False, so Finally switches to InitErr.
        Dim Syokika_Succeeded As Boolean = False    '初期化正常終了か（成功したときのみTrueに変更し、falseならShowしない）

        ' Exit Sub inside this Try still runs Finally, so every early return below gets both the
        ' InitErr mode change and the message box when Msg holds text.
        Try
            ''************************************************
            ' ''アクティブページに自身を登録する
            ''************************************************
            iRet = FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, Msg)
            ' Unlike the other steps, which fail on any nonzero return, FK01_UpdateActivePG is
            ' treated as failed only when its return is negative.
            If iRet < 0 Then
                Exit Sub
            End If

            'ショートカットキーを設定する
            iRet = SetShortcutsAll(Msg)
            If iRet <> 0 Then
                Exit Sub
            End If

            '伝区情報更新
            iRet = FK07.FK07_SetDenkuLst("7", m_DenkuNskAll, Nothing, Msg, 1, "", False)
            If iRet <> 0 Then
                ' A return of 15 from FK07_SetDenkuLst replaces Msg with a fixed system-error
                ' text. Every other nonzero code keeps whatever Msg the call produced.
                If iRet = 15 Then
                    Msg = "システムエラーです。" & vbCrLf & _
                          "（伝区マスタのデータが不足しています。）"
                End If
                Exit Sub
            End If

            ' The server time becomes the default date. It is the date handed to FK01_GetSaiban
            ' below and the initial text of txtDenYmd.
            m_sTanaYmd_Def = FK01.gcnnMain.GetSvrTime(True)
            m_GamenKyoka.Initialize()

            ' m_sKnskInitJigyouCd is set from gstrInpJigyou only under the LoginJigyou setting. It
            ' is later passed to the FK02_Search_Souko lookups.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                Me.m_sKnskInitJigyouCd = FK01.gstrInpJigyou
            End If

            '初期処理をする（採番関数の呼び出し）
            With m_Saiban
                ' The numbering call runs after m_sTanaYmd_Def is set, because that date is one of
                ' its inputs. Its results are passed through the fields of m_Saiban.
                iRet = FK01.FK01_GetSaiban(False, "7", m_sTanaYmd_Def, .SAIBANHOU, .DATA_NO, .DEN_NO, Msg, .MIN_NO, .MAX_NO)
            End With
            If iRet <> 0 Then
                Exit Sub
            End If

            ' The display, skip, header and grid setups run in this fixed order. Each one aborts
            ' the chain on a nonzero return.
            iRet = DispSetting_By_DenpyoKinou(Msg)
            If iRet <> 0 Then
                Exit Sub
            End If

            iRet = SkipSetting_By_C11_KOUMOKU(Msg)
            If iRet <> 0 Then
                Exit Sub
            End If

            'ヘッダー項目部分のコントロールの状態を初期に戻す
            iRet = ShrinkHeaderPanel(Msg)
            If iRet <> 0 Then
                Exit Sub
            End If

            '明細グリッドを初期化する
            iRet = SpdInitialize(Msg)
            If iRet <> 0 Then
                Exit Sub
            End If

            'インィファイルに記録されていればフォームを前回の状態に戻す
            iRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", sValue)
            ' A missing key or a non-numeric value leaves the designer's placement. For example, a
            ' stored "2" (Maximized) maximizes the form, "1" (Minimized) is ignored so the form
            ' never opens minimized, and "0" or any other number restores the saved bounds.
            If iRet = 0 Then
                If IsNumeric(sValue) Then     '前回の画面状態（通常/最小化/最大化）
                    Select Case CInt(sValue)
                        Case FormWindowState.Minimized
                            '最小化なら何もしない

                        Case FormWindowState.Maximized
                            Me.WindowState = FormWindowState.Maximized

                        Case Else
                            '通常なら、左Top幅高も設定する
                            iRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", sValue)
                            If iRet = 0 Then
                                If IsNumeric(sValue) Then       'Left
                                    Me.Left = CInt(sValue)
                                End If
                            End If
                            iRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", sValue)
                            If iRet = 0 Then
                                If IsNumeric(sValue) Then       'Top
                                    Me.Top = CInt(sValue)
                                End If
                            End If
                            iRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", sValue)
                            If iRet = 0 Then
                                If IsNumeric(sValue) Then       'Width
                                    Me.Width = CInt(sValue)
                                End If
                            End If
                            iRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", sValue)
                            If iRet = 0 Then
                                If IsNumeric(sValue) Then       'Height
                                    Me.Height = CInt(sValue)
                                End If
                            End If
                    End Select
                End If
            End If

            'テキストボックスの初期化
            Me.txtSoukoCd.Text = ""
            ' The cached m_Souko record is reset along with its text box and name label, so no
            ' earlier lookup survives into the new session.
            m_Souko.Initialize()        '倉庫情報
            Me.lblSoukoRm.Text = ""      '倉庫名
            ' The date box starts at the server date fetched above, not the client clock.
            Me.txtDenYmd.Text = m_sTanaYmd_Def     '出庫日
            Me.lblZenTanaYmd.Text = ""
            Me.txtHinCd_Fr.Text = ""        '品名コード
            Me.lblHinRm_Fr.Text = ""      '品名コードの品名名
            Me.txtHinCd_To.Text = ""        '品名コードtoの内容
            Me.lblHinRm_To.Text = ""      '品名コードtoの品名名


            ' The numeric limits are configured before the eight dimension boxes are cleared
            ' below.
            SetMaxMinValueKeta()

            Me.txtSunpou1_Fr.Text = ""
            Me.txtSunpou2_Fr.Text = ""
            Me.txtSunpou3_Fr.Text = ""
            Me.txtSunpou4_Fr.Text = ""
            Me.txtSunpou1_To.Text = ""
            Me.txtSunpou2_To.Text = ""
            Me.txtSunpou3_To.Text = ""
            Me.txtSunpou4_To.Text = ""

            '------------------------------------------------------------------------------
            'ﾓｰﾄﾞ変更（新規（条件入力）モード）
            '------------------------------------------------------------------------------
            SubChangeMode(MyMode.Add_1)
            ' The flag is set after SubChangeMode, so an exception while entering Add_1 still
            ' leads Finally to InitErr.
            Syokika_Succeeded = True
        Catch ex As Exception
            Dim Sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            Msg = ex.Message _
                        & vbCrLf & vbCrLf & Sf.GetMethod.ReflectedType.ToString _
                        & vbCrLf & Sf.GetMethod.Name
        Finally
            ' InitErr is applied before the message box, so the form is already in its error state
            ' when the user reads the message.
            If Syokika_Succeeded = False Then
                '------------------------------------------------------------------------------
                'ﾓｰﾄﾞ変更（異常終了モード）
                '------------------------------------------------------------------------------
                SubChangeMode(MyMode.InitErr)
            End If
            If Msg <> "" Then
                ' Show is called before MessageBox so the form is on screen behind the message
                ' even though Load has not finished.
                Me.Show()
                MessageBox.Show(Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary> 入力域の各項目のMax、Min、小数点以下桁数を設定します。 </summary>
    Private Sub SetMaxMinValueKeta()

        ' All eight dimension boxes get identical settings: values from 0 to 999999.99, and input
        ' and display arguments that match six integer digits and two decimals.
        With txtSunpou1_Fr
            .orgMaxValue = 999999.99D
            .orgMinValue = 0.0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True

        End With

        With txtSunpou1_To
            .orgMaxValue = 999999.99D
            .orgMinValue = 0.0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With

        With txtSunpou2_Fr
            .orgMaxValue = 999999.99D
            .orgMinValue = 0.0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True

        End With

        With txtSunpou2_To
            .orgMaxValue = 999999.99D
            .orgMinValue = 0.0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With


        With txtSunpou3_Fr
            .orgMaxValue = 999999.99D
            .orgMinValue = 0.0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True

        End With

        With txtSunpou3_To
            .orgMaxValue = 999999.99D
            .orgMinValue = 0.0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With


        With txtSunpou4_Fr
            .orgMaxValue = 999999.99D
            .orgMinValue = 0.0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True

        End With

        With txtSunpou4_To
            .orgMaxValue = 999999.99D
            .orgMinValue = 0.0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With
    End Sub

#End Region


#Region "EnabledChanged時"

    ''' <summary>
    ''' Disabling the form switches to the wait cursor and starts Ani_ProgressRev1, and re-enabling
    ''' reverses both. Any code that disables the form during work therefore gets the busy indicator
    ''' with no extra calls.
    ''' </summary>
    Private Sub FRM_D51_001_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        '砂時計表示
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

#End Region


#Region "FormClosing時"

    ''' <summary>
    ''' Only in Add_2 with btnF5 enabled does closing ask for confirmation. Answering No sets
    ''' e.Cancel and exits before the ini writes, so nothing is saved for a cancelled close.
    ''' </summary>
    Private Sub FRM_D51_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        '（「10.起動元パラメータ／_001仮想_入荷案内画面設計書.XLSX」参照）
        Select Case m_Mode
            Case MyMode.Add_2       '入力中

                If btnF5.Enabled Then
                    '----------------------------------------------------------------------------
                    'F5:「更新」ボタン押下可能（データ有り）
                    'Escボタン押下時、入力内容があれば以下のメッセージを表示する
                    '----------------------------------------------------------------------------

                    If MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？", C_GAMEN_NAME,
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        '----------------------------------------------------------------------------
                        'MessageBox.Show「YES」時　：　終了
                        '----------------------------------------------------------------------------
                        '何もしない
                    Else
                        '----------------------------------------------------------------------------
                        'MessageBox.Show「NO」時　　：　処理を止める
                        '----------------------------------------------------------------------------

                        e.Cancel = True
                        Exit Sub
                    End If

                End If


            Case Else
        End Select

        ' The empty Catch swallows any failure in this cleanup, so an error in logging or ini
        ' writing never blocks the form from closing.
        Try
            ''ｵｱｰの参照を終了する
            SlipLookup.EndSansyo()
            FK01.FK01_WriteOpeLog("終了", "")
            ''ウィンドウの状態（通常/最小化/最大化）をiniに記録する
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
            ' Bounds are saved whatever the WindowState is. Load reads them back only when the
            ' saved state is neither Minimized nor Maximized.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))             '画面左端
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))               '画面上端
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))           '画面幅
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))         '画面高

            ' A handle of 0 means no caller window is recorded, so the bring-to-front call is
            ' skipped.
            If m_Yobidasimoto_Handle <> 0 Then                   '起動元を前面に表示する
                FK01.FK01_FncToTopGamenEx(CType(m_Yobidasimoto_Handle, IntPtr), "")
            End If
        Catch
        End Try
    End Sub

#End Region

#End Region

#Region "DropDownOpening"

    ''' <summary>ドロップダウンが表示される寸前の挙動</summary>
    Private Sub NrmCtrl_DropDownOpening(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtSoukoCd.DropDownOpening, txtTanCd.DropDownOpening, txtTekiCd.DropDownOpening
        '------------------------------------------------------------------------------
        '２．○○コードの場合（○○名称入力先が「画面項目」テーブルにない場合）
        '------------------------------------------------------------------------------
        '（「10.起動元パラメータ／_001仮想_入荷案内画面設計書.XLSX」参照）

        'このイベントは常にコントロールにフォーカスがある
        'GcTextBoxのボタンクリックとは判定方法が異なる

        e.Cancel = True     '本処理の場合、ドロップダウンしたように見せない
        ' An F4 key event is built and sent to the matching KeyDown handler. Opening the dropdown
        ' therefore runs the same search as pressing F4, while e.Cancel keeps the list itself from
        ' appearing.
        Dim ke As New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.F4)
        ' The sender is matched by control Name. A control handled here but missing from the
        ' Select would be silently ignored.
        Select Case CType(sender, Control).Name
            Case txtSoukoCd.Name
                txtSoukoCd_KeyDown(sender, ke)
            Case txtTanCd.Name
                txtTanCd_KeyDown(sender, ke)
            Case txtTekiCd.Name
                txtTekiCd_KeyDown(sender, ke)
        End Select
    End Sub

#End Region

#Region "GotFocus"

    ''' <summary>コントロールへフォーカスが入ったときの挙動</summary>
    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtTanCd.GotFocus, txtTekiCd.GotFocus,
                txtSoukoCd.GotFocus, txtDenNo.GotFocus, txtDenYmd.GotFocus,
                txtHinCd_Fr.GotFocus, txtHinCd_To.GotFocus,
                txtSunpou1_To.GotFocus, txtSunpou2_To.GotFocus, txtSunpou3_To.GotFocus, txtSunpou4_To.GotFocus,
                txtSunpou1_Fr.GotFocus, txtSunpou2_Fr.GotFocus, txtSunpou3_Fr.GotFocus, txtSunpou4_Fr.GotFocus,
                btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus,
                btnF11.GotFocus, btnF12.GotFocus,
                btnHyoji.GotFocus,
                txtTekiNm1.GotFocus,
                 txtTekiNm2.GotFocus

        ' Every focused control updates the help text through ShowSetumei, passing -1 for both
        ' trailing arguments.
        ShowSetumei(CType(sender, Control).Name, -1, -1)

        ' TypeName compares the exact runtime class name, so only Ctl_GcColorDate itself matches
        ' here, not a class derived from it.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            Dim ctl As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)
            '日付コントロールは年月日が既に入力された状態で処理開始。
            If Not IsNothing(ctl.Value) Then
                ' When a value exists, the two characters starting at index 4 of the text are
                ' selected, so typing replaces just that segment.
                ctl.SelectionStart = 4
                ctl.SelectionLength = 2
            End If
            ctl = Nothing
        End If
    End Sub

#End Region

#Region "ModifiedChanged"

    Private Sub NrmCtl_ModifiedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanCd.ModifiedChanged, txtTekiNm2.ModifiedChanged, txtTekiNm1.ModifiedChanged, txtTekiCd.ModifiedChanged, txtSunpou1_To.ModifiedChanged, txtSunpou2_To.ModifiedChanged, txtSunpou3_To.ModifiedChanged, txtSunpou4_To.ModifiedChanged, txtSoukoCd.ModifiedChanged, txtSunpou1_Fr.ModifiedChanged, txtSunpou2_Fr.ModifiedChanged, txtSunpou3_Fr.ModifiedChanged, txtSunpou4_Fr.ModifiedChanged, txtHinCd_To.ModifiedChanged, txtHinCd_Fr.ModifiedChanged, txtDenYmd.ModifiedChanged, txtDenNo.ModifiedChanged

    End Sub

#End Region

#Region "KeyDown"

    ''' <summary>キー入力時の挙動</summary>
    Private Sub NrmCtl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles txtDenNo.KeyDown _
                , txtDenYmd.KeyDown _
                , txtHinCd_Fr.KeyDown, txtHinCd_To.KeyDown _
                , txtSunpou1_To.KeyDown, txtSunpou2_To.KeyDown, txtSunpou3_To.KeyDown, txtSunpou4_To.KeyDown _
                , txtSunpou1_Fr.KeyDown, txtSunpou2_Fr.KeyDown, txtSunpou3_Fr.KeyDown, txtSunpou4_Fr.KeyDown _
                , btnHyoji.KeyDown _
                , radLotFl_Lot.KeyDown, radLotFl_Normal.KeyDown _
                , txtTekiNm1.KeyDown _
                , txtTekiNm2.KeyDown

        ' While a custom control's dropdown is open, keys are left to the dropdown and none of the
        ' handling below runs.
        If CtlDef.GetCustomControlIsDroppedDown(sender) Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                ' Enter on btnHyoji runs txtHinCd_To.CdCheck before SubModeAdd_2. Enter on any
                ' other control moves focus instead: forward, or backward with Shift.
                If CType(sender, Control).Name = btnHyoji.Name Then
                    txtHinCd_To.CdCheck()
                    SubModeAdd_2()
                Else
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End If


            Case Windows.Forms.Keys.F1
                ''------------------------------------------------------------------------------
                ''ボタンを押す（クリック処理へ飛ばす）
                ''------------------------------------------------------------------------------
                e.Handled = True

                ' F1 runs the display button's click handler directly, passing Nothing for both
                ' sender and event args.
                btnHyoji_Click(Nothing, Nothing)
        End Select

    End Sub

    Private Sub txtNrmCtrl_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles _
                txtTanCd.KeyPress, txtTekiCd.KeyPress, txtSoukoCd.KeyPress

        ' A full-width space is swallowed and turned into a Space KeyDown, so these lookup boxes
        ' open their search for either kind of space.
        If e.KeyChar = "　" Then
            e.Handled = True
            Dim ke As New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.Space)
            '辞書参照系項目は全角スペースでも処理を行う
            Select Case CType(sender, Control).Name
                Case txtSoukoCd.Name
                    txtSoukoCd_KeyDown(sender, ke)
                Case txtTanCd.Name
                    txtTanCd_KeyDown(sender, ke)
                Case txtTekiCd.Name
                    txtTekiCd_KeyDown(sender, ke)
            End Select
        End If

    End Sub

#End Region

#Region "Validating"
    Private Sub txtNrmCtl_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTekiNm1.Validating, txtTekiNm2.Validating
        ''前後のスペースは削除
        With CType(sender, GrapeCity.Win.Editors.GcTextBox)
            ' Leading and trailing spaces are removed when the box is validated, so the stored
            ' text never carries them.
            .Text = .Text.Trim
        End With
    End Sub

    ''' <summary>空白が無いコンボの値をDeleteキー/BackSpaceキーで変更する</summary>
    Private Sub cboUnEditableFirstBlank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboEditor_Hinsyu.KeyDown
        If CtlDef.GetCustomControlIsDroppedDown(sender) Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Windows.Forms.Keys.Delete, Windows.Forms.Keys.Back
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ''▼＿選択中のコンボを未選択状態にする（0:空白行）
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                e.Handled = True

                ' Delete or Backspace resets the combo to index 0, the blank row. This happens
                ' only when the combo is enabled, editable and not already at 0, so Modified is
                ' set only on a real change.
                With DirectCast(sender, Ctl_GcColorCombo)
                    If .Enabled = True AndAlso
                       .ReadOnly = False AndAlso
                       .SelectedIndex <> 0 Then

                        .SelectedIndex = 0
                        .Modified = True
                    End If
                End With
        End Select
    End Sub

#End Region

#Region "倉庫コード　KeyDownイベント"

    ''' <summary>
    ''' Lookups run only in Add_1. Enter validates first and searches only on a blank code, while
    ''' Space and F4 always search from the current text.
    ''' </summary>
    Private Sub txtSoukoCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSoukoCd.KeyDown

        '検索は追加時のみ

        Select Case e.KeyCode

            Case (Windows.Forms.Keys.Enter)
                If m_Mode = MyMode.Add_1 Then

                    ' Validation runs first with Nothing as its event args, so a typed code is
                    ' processed before the blank check below.
                    txtSoukoCd_Validating(sender, Nothing)

                    ' The search opens only when the box is still blank. A code that is already
                    ' present is left to the validation above.
                    If Trim(txtSoukoCd.Text) = "" Then

                        ' e.Handled is set before the search. Focus therefore stays in the box
                        ' after a search, even one the user cancels.
                        e.Handled = True

                        '検索画面で選択した倉庫の倉庫名を画面に表示する
                        Dim iRet As Integer = FK02.FK02_Search_Souko(txtSoukoCd.Text, True, FK02.FK02Siyokbn.SiyoOn, Me.m_sKnskInitJigyouCd)
                        If iRet = 0 Then
                            m_Souko = FK02.gusrFK02_Souko
                            With m_Souko
                                txtSoukoCd.Text = .SOUKO_CD
                                Me.txtSoukoCd.Modified = False
                                lblSoukoRm.Text = .SOUKO_RM
                                lblZenTanaYmd.Text = Com06.ToYMDFormat(GetZenTanaYmd(Me.m_Souko.SOUKO_CD), Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                            End With

                        End If
                    End If
                End If

                ' Focus moves on only when no search ran: outside Add_1, or when a code was
                ' already present. Shift reverses the direction.
                If Not e.Handled Then
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End If

            ' Outside Add_1 these keys are not handled here, so they fall through to the control's
            ' default behavior.
            Case Windows.Forms.Keys.Space, Windows.Forms.Keys.F4

                If m_Mode = MyMode.Add_1 Then

                    e.Handled = True

                    ' The current text is passed as the starting value. A nonzero return leaves
                    ' the box, m_Souko and the labels unchanged.
                    Dim iRet As Integer = FK02.FK02_Search_Souko(Me.txtSoukoCd.Text, True, FK02.FK02Siyokbn.SiyoOn, Me.m_sKnskInitJigyouCd)
                    If iRet = 0 Then

                        ' On success the search's result record is copied into m_Souko. The code
                        ' is written back with Modified reset, and the name and the date from
                        ' GetZenTanaYmd are shown, formatted with slashes.
                        Me.m_Souko = FK02.gusrFK02_Souko
                        With m_Souko
                            txtSoukoCd.Text = .SOUKO_CD
                            Me.txtSoukoCd.Modified = False
                            Me.lblSoukoRm.Text = .SOUKO_RM
                            Me.lblZenTanaYmd.Text = Com06.ToYMDFormat(GetZenTanaYmd(Me.m_Souko.SOUKO_CD), Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                        End With
                    End If
                End If

        End Select

    End Sub

#End Region

End Class
