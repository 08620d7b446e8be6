' Builds the delivery document screen and can also run it unattended. The constructor restores the
' saved window state, size, position and preview setting from the program ini file, loads
' settings, defines the spread and clears the search fields. It also fills the business-site combo
' and shows the WebReport upload controls only when that option is enabled. On Load, the form
' registers itself as the active program. When it is launched with "売上即伝" and a data number, it
' hides itself, searches, may upload (SubF7Syori), may produce output (SubF10Syori), restores the
' preview checkbox and closes. Otherwise it enters the initial mode. Each step gathers errors into
' strMsg, and the Finally block shows them once.
Imports System.Runtime.InteropServices
Imports MiteRio.MDL_DL11_Main
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports VBFunc1
Imports Microsoft.WindowsAzure.Storage
Imports Microsoft.WindowsAzure.Storage.Auth
Imports Microsoft.WindowsAzure.Storage.Blob
Imports Microsoft.WindowsAzure.Storage.File
Imports Microsoft.WindowsAzure.Storage.Table

Partial Public Class DeliveryDocumentForm

    Inherits FRM_COM01_001

#Region "定数設定"

#End Region

#Region "宣言部"

    ''' <summary>
    ''' Set to True only on the unattended "売上即伝" path in Load; nothing in this part of the class
    ''' reads it.
    ''' </summary>
    Dim m_sokuden As Boolean = False

    Private m_TotalByZeirit As New List(Of typTotalByZeirit) '画面に表示した伝票リストについて、税率ごとの合計算出結果
    'W_TORIHIKIS関連
    Private m_WRUploadKin As Decimal = 0           '上部転送伝票金額
    Private m_WRUploadKaiNm As String = ""                '上部転送会社コード
    Private m_WRUploadTorihikiskCd As String = ""         '上部転送取引先コード
    Private m_WRUploadTorihikiskNm1 As String = ""        '上部転送取引先名１
    Private m_WRUploadTorihikiskNm2 As String = ""        '上部転送取引先名２

#End Region

#Region "フォームの初期表示処理"

    ''' <summary>
    ''' A failure in any step below leaves strMsg set; Finally then shows it and sets DialogResult
    ''' to Abort, so the caller can tell that setup did not finish.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Dim strMsg As String = ""
        Dim strWkUni As String = ""
        Dim intResult As Integer = 0

        Try

            ' 環境復元処理
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill
            ' The window state is stored as the enum's numeric text, which is what CStr gives for
            ' an enum, so Maximized is stored as "2". A failed read or an empty value keeps the
            ' designer size.
            intResult = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strWkUni)
            If intResult = 0 And strWkUni <> "" Then
                If strWkUni = CStr(System.Windows.Forms.FormWindowState.Maximized) Then
                    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                ElseIf strWkUni <> CStr(System.Windows.Forms.FormWindowState.Minimized) Then
                    intResult = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWkUni)
                    If intResult = 0 And strWkUni <> "" Then
                        ' CInt throws on non-numeric text; the Catch turns that into the abort
                        ' message.
                        Me.Width = CInt(strWkUni)
                    End If
                    intResult = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWkUni)
                    If intResult = 0 And strWkUni <> "" Then
                        Me.Height = CInt(strWkUni)
                    End If
                    intResult = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strWkUni)
                    If intResult = 0 And strWkUni <> "" Then
                        Me.Top = CInt(strWkUni)
                    End If
                    intResult = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWkUni)
                    If intResult = 0 And strWkUni <> "" Then
                        Me.Left = CInt(strWkUni)
                    End If
                End If
            End If

            'プレビュー表示するか
            chkPreview.Checked = True
            ' The return code is ignored, and only an exact "0" turns preview off; any other value
            ' keeps the default of checked.
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", strWkUni)
            If strWkUni = "0" Then chkPreview.Checked = False

            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"

            m_Joken.Initialize()
            ReadIni()

            ' Exit Sub inside Try still runs Finally, so a message from GetC12Program is shown and
            ' the form is aborted.
            If GetC12Program("DL11", strMsg) <> 0 Then Exit Sub

            ' Z-order decides docking precedence, and the control sent to the back last is laid
            ' out first.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            spdBody.Visible = False
            spdBody.Dock = DockStyle.Fill

            ' A nonzero result stops construction here; the controls below stay at their designer
            ' values.
            If SetSpdDefine() <> 0 Then Exit Sub

            rdoHakkoYet.Checked = True

            ChangeDateFrom.Text = ""
            ChangeDateTo.Text = ""
            txtDenYmdFr.Text = ""
            txtDenYmdTo.Text = ""
            txtDenNoFr.Text = ""
            txtDenNoTo.Text = ""
            txtTokskCd.Text = ""
            lblTokskNm.Text = ""

            ' 事業所リスト作成
            FK04_SetCombo_Jigyou(True, strMsg, BusinessCombo)
            ' Selects the entry matching m_Joken.JigyouCd, which is set after m_Joken.Initialize
            ' and ReadIni.
            FK04_GetComboSelectIndex(BusinessCombo, m_Joken.JigyouCd, True, -1, 0)

            'WR連携関連
            If gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                chkWRRenkei.Visible = True
                chkWRRenkei.Enabled = True
                chkWRRenkei.Checked = False
                btnF7.Text = "ｱｯﾌﾟﾛｰﾄﾞ"
                btnF7.Enabled = True
            Else
                chkWRRenkei.Visible = False
                chkWRRenkei.Enabled = False
                chkWRRenkei.Checked = False
                btnF7.Text = ""
                btnF7.Enabled = False
            End If

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message names the constructor
            ' and not the frame that threw.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    Private Sub FRM_DL11_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim strMsg As String = ""
        Dim answer As DialogResult

        Try

            ' A negative result leaves Load early; a message appears only if strMsg was filled.
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strMsg) < 0 Then Exit Sub

            SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' Index 3 is read, so at least four parameters are required.
            If gstrAddParam.Length > 3 Then
                If gstrAddParam(2) = "売上即伝" Then
                    If gstrAddParam(3).Trim = "" Then
                        ' Exit Try jumps to Finally, which shows this message and sets the error
                        ' mode.
                        strMsg = "即伝発行する売上データNoが指定されていません"
                        Exit Try
                    End If

                    '初期モード
                    SubChangeMode(MyMode.InitErr)
                    m_sokuden = True

                    ' The form stays hidden for the whole unattended run.
                    Me.Visible = False

                    '条件に書き込み
                    m_Joken.DataNo = gstrAddParam(3)

                    'デフォルト項目値設定
                    rdoHakkoAll.Checked = True
                    radKeijoAll.Checked = True

                    'チェックボックス待避
                    Dim keepChkPreview As Boolean = chkPreview.Checked

                    'チェックボックス設定
                    If m_Joken.SokudenPreviewOn = True Then
                        chkPreview.Checked = True
                    Else
                        chkPreview.Checked = False
                    End If

                    '検索
                    Call btnSearch_Click(Nothing, Nothing)

                    'WR連携関連
                    If gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then

                        ' A connection failure only warns. m_PriSkipFl is left unchanged, so
                        ' output still depends on its current value.
                        If ConnectToWebReportDB(strMsg) <> 0 Then
                            MessageBox.Show("WebReportデータベースに接続できません。" & vbNewLine & "アップロード処理はスキップします。", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ElseIf m_dtDenpyo IsNot Nothing AndAlso m_dtDenpyo.Rows.Count > 0 AndAlso GetWRUser(Convert.ToString(m_dtDenpyo.Rows(0).Item("WR_USER_NAME")).Trim, strMsg) = 0 Then
                            '発行元情報
                            If m_Joken.WrOn_Nouhin_Sd Or m_Joken.WrOn_Hikae_Sd Or m_Joken.WrOn_Seq_Sd Or m_Joken.WrOn_Nouhin2_Sd Or m_Joken.WrOn_Jyuryo2_Sd Or m_Joken.WrOn_Nouhin3_Sd Then
                                'WRアップロード処理を実行しますか？
                                answer = MessageBox.Show("電子帳簿「納品書」関連をアップロードしますか？", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                                If answer = Windows.Forms.DialogResult.Yes Then
                                    ' m_PriSkipFl is not set on this branch, so whether output
                                    ' follows depends on SubF7Syori or the earlier value.
                                    SubF7Syori()
                                Else
                                    answer = MessageBox.Show("続けて印刷処理を行いますか？？", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                                    If answer <> Windows.Forms.DialogResult.Yes Then
                                        ' A value of 1 suppresses SubF10Syori below, and 0 allows
                                        ' it.
                                        m_PriSkipFl = 1
                                    Else
                                        m_PriSkipFl = 0
                                    End If
                                End If
                            Else
                                m_PriSkipFl = 0
                            End If
                        End If
                    End If

                    If m_PriSkipFl = 0 Then
                        'PDF作成
                        SubF10Syori()
                    End If

                    'チェックボックス戻し
                    chkPreview.Checked = keepChkPreview

                    'プロ画面を閉じる
                    Me.Close()
                    ' Skips SubChangeMode(Init), because the form is already closing.
                    Exit Try
                End If
            End If

            '初期モード
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' After any error the screen is left in error mode rather than the initial mode.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

#End Region

End Class
