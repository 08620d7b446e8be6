' Sets up and tears down the stock list form and routes its F1 key to the search. The constructor
' restores window geometry and the preview choice from INI keys under the form's name, defines the
' grid, and fetches the stock-ledger permission. It then resets the shared MDL_LZ11_Main.m_Joken
' conditions, reloads them through ReadIni, and fills the layout list from them. Load registers
' the program as active and enters Init mode. Closing writes back the same INI keys and calls
' WriteIni, so the next construction reads what this session left.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread

'
'商品在庫一覧表
'
'履歴   2013/09/路 : 新規作成
'
'
'
Partial Public Class FRM_LZ11_001
    Inherits FRM_COM01_001

#Region "コントロール定義"

#End Region

#Region "メンバー定数定義"


#End Region

#Region "メンバー変数定義"

    Private m_prtJoken As New System.Text.StringBuilder
    Private C_LST_MACRO_NM_ZAIKO As String = ""
#End Region

#Region "コンストラクタ"

    '処理概要：フォーム生成時に実行
    '    引数：なし
    '  戻り値：なし
    '
    Public Sub New()

        InitializeComponent()

        ' Any text left here by the end of the Try is shown by the Finally block, and the dialog
        ' result is set to Abort.
        Dim w_sMsg As String = ""
        Dim w_sValue As String = ""

        Try

            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            '自画面のINIから画面位置・サイズを復元する
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", w_sValue) = 0 And w_sValue <> "" Then
                ' CStr of an enum gives its numeric text, which must match what FormClosing
                ' stored. A saved Minimized state skips the whole size and position restore, so
                ' the form opens at its designer size.
                If w_sValue = CStr(FormWindowState.Maximized) Then
                    WindowState = FormWindowState.Maximized
                ElseIf w_sValue <> CStr(FormWindowState.Minimized) Then
                    ' Each dimension is applied only when its key was read successfully and is
                    ' non-empty, so a missing key keeps the designer value.
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", w_sValue) = 0 And w_sValue <> "" Then
                        Me.Width = CInt(w_sValue)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", w_sValue) = 0 And w_sValue <> "" Then
                        Me.Height = CInt(w_sValue)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", w_sValue) = 0 And w_sValue <> "" Then
                        Me.Top = CInt(w_sValue)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", w_sValue) = 0 And w_sValue <> "" Then
                        Me.Left = CInt(w_sValue)
                    End If
                End If
            End If

            'プレビュー有無
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", w_sValue) = 0 And w_sValue = "0" Then
                ' Preview stays on unless the key was read and holds exactly "0", the value
                ' FormClosing writes when the box is unchecked.
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill

            'スプレッド定義
            If SetSpdDefine() <> 0 Then Exit Sub

            '在庫台帳の権限取得
            If FK01.FK01_GetKengen(C_URIDAI_PGID, FK01.gstrInpMan, m_nKyokaKbn_Zaidai, w_sMsg) <> 0 Then Exit Sub
            Com05_PathBuild(FK01.gstrExeDirNm, C_URIDAI_EXENAME, m_exePath_Zaidai)

            '条件の初期化
            MDL_LZ11_Main.m_Joken.Initialize()
            ' m_Joken is reset first so that any setting ReadIni does not supply keeps its initial
            ' value.
            ReadIni()

            ' InvariantInfo keeps the eight digits in Gregorian form whatever the user's culture
            ' is.
            txtKijunYmd.Text = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            '帳票
            With cboTyohyo
                .AddList("商品別", 0)
                .AddList("商品寸法別", 0)
                ' The third item exists only with lot management. Without it the list has just
                ' two entries, and ReadIni has already replaced a saved lot layout by index 0.
                If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                    .AddList("ロット別", 0)
                End If
                ' The saved layout index selects one of the entries just added, so the list must
                ' be filled before this line.
                .SelectedIndex = MDL_LZ11_Main.m_Joken.Tyohyo
            End With

            chkLotFl_Fukumu.Checked = MDL_LZ11_Main.m_Joken.LotFlFukumu

            txtSoukoCd.Text = ""
            lblSoukoNm.Text = ""
            txtKousyuCdFr.Text = ""
            lblKousyuNmFr.Text = ""
            txtKousyuCdTo.Text = ""
            lblKousyuNmTo.Text = ""
            txtKeijouCdFr.Text = ""
            lblKeijyouNmFr.Text = ""
            txtKeijouCdTo.Text = ""
            lblKeijyouNmTo.Text = ""
            txtHinCdFr.Text = ""
            lblHinRmFr.Text = ""
            txtHinCdTo.Text = ""
            lblHinRmTo.Text = ""
            txtLotNo_Aimai.Text = ""

            ' Called directly after the fields are cleared so that the layout-dependent state
            ' matches the restored selection.
            cboTyohyo_SelectedIndexChanged(Nothing, Nothing)

            'ロット管理なしの場合はロット関連項目を隠す
            If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.NotNeed Then
                lblTitleLotFl.Visible = False
                chkLotFl_Fukumu.Visible = False
                ' This overrides the saved LotFlFukumu value applied above, so lot data is never
                ' included when lots are not managed.
                chkLotFl_Fukumu.Checked = False
                lblTitleLotNo.Visible = False
                txtLotNo_Aimai.Visible = False
                lblLotFukumu.Visible = False
            End If

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                ' Frame 0 is the constructor itself, so the message shows the form type and the
                ' method name after the exception text.
                w_sMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            If w_sMsg <> "" Then
                MessageBox.Show(w_sMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub
#End Region

#Region "FRM_LZ11_001 - Load"

    '処理概要：フォームロード時に実行
    '    引数：ｓｅｎｄｅｒ        : イベントソース
    '        ：ｅ ( EventArgs )   :
    '  戻り値：なし
    '
    Private Sub FRM_LZ11_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim w_sMsg As String = ""

        Try

            '自PGアクティブ設定
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, w_sMsg) < 0 Then Exit Sub

            'ショートカット設定
            SetShortcuts(Me, GcShortcut1, Nothing, True)

            '画面モードの設定
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                w_sMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            If w_sMsg <> "" Then
                MessageBox.Show(w_sMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' InitErr mode follows any failure message, either from the Catch block or from
                ' UpdateActivePG.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub
#End Region

#Region "FRM_LZ11_001 - FormClosing"

    '処理概要：フォームを閉じる時に実行
    '    引数：ｓｅｎｄｅｒ                         : イベントソース
    '        ：ｅ ( FormClosingEventArgs ) :
    '  戻り値：なし
    '
    Private Sub FRM_LZ11_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'ログ出力
        FK01_WriteOpeLog("終了", "")


        '自画面のINIを更新する Start
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        ' These values are saved even when the form is minimized, but the constructor ignores them
        ' in that case.
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
        If chkPreview.Checked Then
            ' Stored as "1" or "0" to match the constructor's test for "0".
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If
        '自画面のINIを更新する End

        '最後のINI書き込み
        WriteIni()

    End Sub
#End Region

#Region "FRM_LZ11_001 - KeyDown"

    '処理概要：フォームでキーが押された時に実行
    '引数：ｓｅｎｄｅｒ : イベントソース
    '：ｅ ( EventArgs ) :
    '戻り値：なし
    '
    Private Sub FRM_LZ11_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' While a dropdown of the active custom control is open, keys are left to that control and
        ' F1 does not start a search.
        If GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub

        If Me.Enabled Then
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.F1
                    ' F1 is marked handled and runs the same handler as the search button, but
                    ' only while the form is enabled.
                    e.Handled = True
                    btnSearch_Click(Nothing, Nothing)
            End Select
        End If

    End Sub
#End Region

End Class
