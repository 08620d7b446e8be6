' Startup, load, shutdown and key handling for a form that takes search conditions for a list
' report. The constructor restores window size, position and the preview setting from the
' program's ini file, under a section named after the form, and fills the condition controls with
' defaults. FormClosing writes those same keys back, so each session reopens the way the last one
' closed. Load then registers the form as the active program, attaches shortcuts and switches to
' the Init mode. Errors in the constructor and Load are gathered in strMsg and shown once from the
' Finally block.
Option Explicit On
Imports AdvanceSoftware.VBReport
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class FRM_DL18_001
    Inherits MiteRio.FRM_COM01_001

#Region "コンポーネント"
#End Region

    '365日対応
    Private m_TotalByZeirit As New List(Of typTotalByZeirit)
    'FK20連携
    Private m_WRUploadTorihikiskCd As String = ""
    Private m_WRUploadTorihikiskNm1 As String = ""
    Private m_WRUploadTorihikiskNm2 As String = ""

#Region "コンストラクタ"
    ''' <summary>
    ''' Each step that can fail writes into strMsg; an Exit Sub inside the Try still runs the
    ''' Finally block, which shows any message left there and sets DialogResult to Abort.
    ''' </summary>
    Sub New()
        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        Dim strMsg As String = ""
        Dim value As String = ""

        Try
            ' InitializeComponent() 呼び出しの後で初期化を追加します。

            Me.Text = Me.lblFrmTitle.Text

            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            'ウィンドウステータス
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", value) = 0 And value <> "" Then
                If value = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf value = CStr(FormWindowState.Minimized) Then
                Else
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", value) = 0 And value <> "" Then
                        Me.Width = CInt(value)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", value) = 0 And value <> "" Then
                        Me.Height = CInt(value)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", value) = 0 And value <> "" Then
                        Me.Top = CInt(value)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", value) = 0 And value <> "" Then
                        Me.Left = CInt(value)
                    End If
                End If
            End If

            chkPreview.Checked = True
            ' value is not cleared before this read, and the result code is not checked. Preview
            ' stays checked unless the stored text is exactly "0".
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", value)
            If value = "0" Then
                chkPreview.Checked = False
            End If

            ' The Excel template name is built from the program ID and program name, for example
            ' "FkHb_ListFmt" & ID & "_" & name & ".xlsx".
            Me.m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            '画面構造体初期化
            m_Joken.Initialize()

            ReadIni()

            'Web帳票機能無しの場合
            If GetC12Program("DL18", strMsg) <> 0 Then Exit Sub

            ' Each call moves a panel to the back, so pnlTitle ends up rearmost, then pnlFoot,
            ' then pnl1. WinForms lays out docked controls from the back first, so this order
            ' decides which panels claim edge space before the Fill panel takes the rest.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            Me.spdBody.Visible = False
            Me.spdBody.Dock = DockStyle.Fill

            'スプレッド列属性名の設定
            If SetSpdDefine() <> 0 Then Exit Sub

            '事業コンボボックス
            FK04_SetCombo_Jigyou(True, strMsg, Me.cboJigyou)
            FK04_GetComboSelectIndex(Me.cboJigyou, FK01.gstrInpJigyou, True, -1, 0)

            'Iniから前回起動時の締日を取得
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, "FRM_LU10_001", "SimeYmd", value) = 0 And value <> "" Then
                '今回モードはIniからの値をセットする
                Me.txtSimeDate.Text = value
            Else
                Me.txtSimeDate.Text = Com06.Com06_99toDD(DateTime.Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "99")
            End If

            '前回仮締済み得意先を発行のみにチェック
            chkOnlyPreSimeToksk.Checked = True

            '発行区分未発行にチェック
            rdoHakkoYet.Checked = True

            '発行日は本日
            Me.txtHakkoYmd.Text = DateTime.Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            'ソート順
            Me.cboSort.Items.Clear()
            ' Index 0 is the request-code order, so it is the default sort.
            Me.cboSort.AddList("請求先コード順", enmSort.SeqskCd)
            Me.cboSort.AddList("請求先カナ順", enmSort.SeqskKm)
            Me.cboSort.SelectedIndex = 0

            '請求先コードFrom To
            Me.txtSeqskCdFr.Text = ""
            Me.txtSeqskCdFr.CdCheck()         '値が異常セットされるため必要

            Me.txtSeqskCdTo.Text = ""
            Me.txtSeqskCdTo.CdCheck()         '値が異常セットされるため必要

            '入金グループ
            Me.cboNyukinGrpKbn.Items.Clear()
            FK04_SetCombo_NyukinGrp(True, strMsg, Me.cboNyukinGrpKbn)
            Me.cboNyukinGrpKbn.SelectedIndex = 0

            '【2021/04/01】「2.1.0 令和3年度対応」一覧発行 時のWEBアップロード処理機能追加 対応で追記 ADD START
            'WEB帳票機能ありの場合
            If FK01.gunyWEB_REPORT_OPTION = genmWebReportOption.Ari Then
                Me.chkWRRenkei.Visible = True
                Me.chkWRRenkei.Enabled = True
                Me.chkWRRenkei.Checked = False

                Me.btnF7.Text = "ｱｯﾌﾟﾛｰﾄﾞ"
                Me.btnF7.Enabled = True
            Else
                Me.chkWRRenkei.Visible = False
                Me.chkWRRenkei.Enabled = False
                Me.chkWRRenkei.Checked = False

                Me.btnF7.Text = ""
                Me.btnF7.Enabled = False
            End If
            '【2021/04/01】「2.1.0 令和3年度対応」一覧発行 時のWEBアップロード処理機能追加 対応で追記 ADD END

            Exit Sub

        Catch ex As Exception
            ' A StackTrace created inside the Catch has the constructor itself as frame 0, so the
            ' message names this class and method rather than the place the exception was thrown.
            Dim st As New StackTrace()
            strMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & st.GetFrame(0).GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub
#End Region


    ''' <summary>
    ''' A negative result from FK01_UpdateActivePG ends Load early; if it left a message in strMsg,
    ''' the Finally block shows it and switches to InitErr instead of Init.
    ''' </summary>
    Private Sub FRM_DL18_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strMsg As String = ""

        Try

            '起動元画面アクティブフラグ更新
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strMsg) < 0 Then Exit Sub

            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            SubChangeMode(MyMode.Init)

            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            strMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & st.GetFrame(0).GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    Private Sub FRM_DL18_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Call FK01.FK01_WriteOpeLog("終了", "")

        '今回モードをIniへセットする
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
        ' Preview is stored as "1" or "0", and the constructor only acts on "0".
        If chkPreview.Checked = True Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If
        ' WriteIni pairs with the ReadIni call in the constructor.
        WriteIni()

    End Sub

    ''' <summary>
    ''' F1 acts as the search key. Nothing happens while a combo dropdown is open or the form is
    ''' disabled.
    ''' </summary>
    Private Sub FRM_DL18_001_KeyDown(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.KeyEventArgs) _
                                Handles MyBase.KeyDown
        'ﾌｫｰｶｽがｺﾝﾎﾞに有り、ﾄﾞﾛｯﾌﾟﾀﾞｳﾝが表示中は下の処理は実行しない
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub

        'フォームが使用可能の場合キー入力を許可する　2019/4/22
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                ' Nothing is passed for sender and e, so the search handler must not depend on
                ' them.
                btnSearch_Click(Nothing, Nothing)
        End Select
        Exit Sub
    End Sub

End Class
