' Maintains several master lists in one Spread grid, with the master chosen through an array of
' radio buttons. The constructor defines the grid styles, creates one data-access object per
' master on the shared connection FK01.gcnnMain and empty per-master lists. Load then registers
' the program as open, restores the saved window size and shows the first master list.
' SetSpdCellLock turns the add, edit and delete permission flags, plus whether a row already has a
' registration timestamp, into per-cell edit states. FormClosing can ask for confirmation, then
' writes the window state and size back to the same ini keys that Load reads.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_M21_001
    Inherits FRM_COM01_001

#Region "定数/変数定義"
    '--------------------------------------------------------------------------------
    '定数定義
    '--------------------------------------------------------------------------------
    Private Const C_WIDTH_NM_BNR As Integer = 95
    Private Const C_WIDTH_NM_TANI As Integer = 55
    Private Const C_WIDTH_NM_MITTEKI As Integer = 300
    Private Const C_WIDTH_NM_HIN_BNR As Integer = 150
    Private Const C_WIDTH_NM_TEKIYOU As Integer = 160

    ''' <summary>
    ''' Names under which SetSpdDefine registers the named cell styles. Registration stops at the
    ''' first style that fails, so any style after a failed one is never registered.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"
    Private Const C_STYLENAME_METUKE As String = "styMetuke"

    ''' <summary>
    ''' The work and template file names start with a backslash so they can be appended directly to
    ''' a folder path.
    ''' </summary>
    Private Const C_LST_FMT_FILENM As String = "\FkHb_ListFmtMst.xlsm"
    Private Const C_WK_TXTFILE_NM As String = "\wk_補助分類登録.txt"
    Private Const C_WK_EXP_TXTFILE_NM As String = "\wk_補助分類登録Exp.txt"
    Private Const C_LST_EXP_MACRO_NM As String = "gSubMst_MakeExoprt"

    '--------------------------------------------------------------------------------
    '変数定義
    '--------------------------------------------------------------------------------
    Private m_bnrData As List(Of MstDef.gtypBnr)    'バナーマスタ（銀行・支社支店・倉庫・地区）
    ''' <summary>
    ''' Per-master caches of typed rows, all created empty in the constructor.
    ''' </summary>
    Private m_MitTekiData As List(Of CLS_M07_MitTekiyo.gtypMitTeki)     '摘要欄未設定マスタ
    Private m_tekiyouData As List(Of CLS_M08_Tekiyou.gtypTekiyou)       '摘要マスタ
    Private m_kousyuData As List(Of CLS_M11_KOUSYU.gtypKousyu) '工種マスタ
    Private m_keijouData As List(Of CLS_M12_KEIJOU.gtypKeijou) '形状マスタ
    Private m_HyoumenData As List(Of CLS_M67_HYOMEN.gtypHyoumen) '工事種別マスタ

    ''' <summary>
    ''' Data-access objects, each constructed on the same FK01.gcnnMain connection, so every master
    ''' is read and written through one shared connection.
    ''' </summary>
    Private m_clsTkBnr As CLS_M31_TokskBnr  '特殊取引バナークラス
    Private m_clsSkBnr As CLS_M41_SirskBnr      '仕入先バナークラス
    Private m_clsHnBnr As CLS_M51_HinBnr        '品名1バナークラス
    Private m_clsSoBnr As CLS_M49_SoukoBnr      '倉庫バナークラス
    Private m_clsTiku As CLS_M27_Tiku       '地区クラス
    Private m_clsTani As CLS_M21_Tani       '単位クラス
    Private m_clsKeisyo As CLS_M22_Keisyo     '敬称クラス
    Private m_clsMitTeki As CLS_M07_MitTekiyo  '摘要欄未設定クラス
    Private m_clsTekiyou As CLS_M08_Tekiyou  '摘要クラス
    Private m_clsKousyu As CLS_M11_KOUSYU   '工種クラス
    Private m_clsKeijou As CLS_M12_KEIJOU   '形状クラス
    Private m_clsTokskRank As CLS_M39_TokskRank '特殊ランククラス
    Private m_clsHyomen As CLS_M67_HYOMEN '工事種別クラス
    Private m_clsKakouSyu As CLS_M68_KakouSyu '加工種クラス

    ''' <summary>
    ''' Load always starts on enmTaisyo.TkBnr, whatever was shown in the previous session.
    ''' </summary>
    Private m_curTaisyo As enmTaisyo    '対象マスタ
    Private m_curSht As enmSht          '処理フェーズ

    ''' <summary>
    ''' Position of the selected cell, which FormClosing uses to reopen the editor when the user
    ''' cancels closing.
    ''' </summary>
    Private m_curRow As Integer         '選択セルの行
    Private m_curCol As Integer         '選択セルの列
    Private m_curEditor As Control      '選択セルのエディタコントロール

    Private m_SpdMouseDownFlg As Boolean = False

    ''' <summary>
    ''' Column indexes read by SetSpdCellLock. It unlocks from m_delCol+1 to the last column and
    ''' then relocks from m_trkCol to the last column, so it assumes the delete column sits left of
    ''' the data columns and the timestamp column sits right of them.
    ''' </summary>
    Private m_chgCol As Integer         '「変更」列のインデックス
    Private m_delCol As Integer         '「削除」列のインデックス
    Private m_cdCol As Integer          '「コード」列のインデックス
    Private m_nmCol As Integer          '「内容」列のインデックス
    Private m_rmCol As Integer          '「備考」列のインデックス
    Private m_trkCol As Integer         '「登録日時」列のインデックス

    Private m_mode As MyMode            'フォームの処理モード

    Private m_colorSelected As Color = Color.DarkSlateBlue   'フォーカス色

    ''' <summary>
    ''' Nineteen slots, indexes 0 to 18. The constructor fills them out of display order: the six
    ''' product-name banners go to 7 to 12, between the block at 2 to 6 and the block at 13 to 18.
    ''' </summary>
    Private m_bnrRad(18) As RadioButton
    Private m_List As New List(Of MstDef.gtypMstListKoumoku)      '項目設定リスト  2013/11/18 Ⅰ.8 Add

    Private components As System.ComponentModel.IContainer

#End Region

#Region "フォーム基板イベント"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期処理
        Dim strEM As String = ""

        ' Any exception here becomes a message naming this method, and Finally also sets
        ' DialogResult to Abort so construction failure is visible to whoever opened the form.
        Try

            Me.Text = Me.lblFrmTitle.Text
            Me.lblSetumei.Text = ""
            m_curEditor = Nothing

            Me.pnl1.Visible = False

            ' Captions for the six product-name banner buttons come from FK01 globals instead of
            ' the designer.
            Me.radHnBnr1.Text = FK01.gstrHIN_BNR1   '品名バナー１
            Me.radHnBnr2.Text = FK01.gstrHIN_BNR2   '品名バナー２
            Me.radHnBnr3.Text = FK01.gstrHIN_BNR3   '品名バナー３
            Me.radHnBnr4.Text = FK01.gstrHIN_BNR4   '品名バナー4
            Me.radHnBnr5.Text = FK01.gstrHIN_BNR5   '品名バナー5
            Me.radHnBnr6.Text = FK01.gstrHIN_BNR6   '品名バナー6

            'ﾌｫｰﾑ起動権限の取得でも特例処理によりの閲覧のみ権限が得られる場合があるので、
            'その場合はメイン画面の権限を無条件に付与する。
            '（マスタ設定は、システム管理者（ｸﾞﾙｰﾌﾟID=00000001）のみ見る事が出来る）
            MDL_M21_Main.m_kengenHyj = FK01.FK01_Kengen_CanSyokai(-1) 'メイン画面の閲覧権限（特例）
            ' These flags drive SetSpdCellLock: add governs rows without a registration timestamp,
            ' edit governs rows with one, and delete governs the delete checkbox.
            MDL_M21_Main.m_kengenAdd = FK01.FK01_Kengen_CanAdd(-1) '追加権限
            MDL_M21_Main.m_kengenEdt = FK01.FK01_Kengen_CanEdit(-1) '編集権限
            MDL_M21_Main.m_kengenDel = FK01.FK01_Kengen_CanDelete(-1) '削除権限

            '前面に配置すべき物のチェック
            Me.pnl1.SendToBack()                'ｽﾌﾟﾚｯﾄﾞ背景色設定パネルは一番後面に
            ' WinForms docks controls starting from the back of the z-order. Sending the panels to
            ' the back lets them claim their edges first, so the Fill-docked spread takes only the
            ' space that remains.
            Me.pnlSetumei.SendToBack()          '説明パネルは一番後面に
            Me.pnlFoot.SendToBack()             'フッターパネルは一番後面に
            Me.pnlTitle.SendToBack()            'タイトルパネルは一番後面に
            Me.spdMaster.Dock = DockStyle.Fill  'スプレッドは表示最前面（最背面に存在）

            'SPREADの初期定義（色々）
            If Me.SetSpdDefine() <> 0 Then Exit Try

            '各マスタの操作クラスのｲﾝｽﾀﾝｽ生成
            m_clsTkBnr = New CLS_M31_TokskBnr(FK01.gcnnMain)
            ' Reached only when SetSpdDefine returned 0; otherwise Exit Try skips everything
            ' below. SetSpdDefine shows its own message, so strEM stays empty here and
            ' DialogResult is not set to Abort.
            m_clsSkBnr = New CLS_M41_SirskBnr(FK01.gcnnMain)
            m_clsHnBnr = New CLS_M51_HinBnr(FK01.gcnnMain)
            m_clsSoBnr = New CLS_M49_SoukoBnr(FK01.gcnnMain)
            m_clsTiku = New CLS_M27_Tiku(FK01.gcnnMain)
            m_clsTani = New CLS_M21_Tani(FK01.gcnnMain)
            m_clsKeisyo = New CLS_M22_Keisyo(FK01.gcnnMain)
            m_clsMitTeki = New CLS_M07_MitTekiyo(FK01.gcnnMain)
            m_clsTekiyou = New CLS_M08_Tekiyou(FK01.gcnnMain)
            m_clsKousyu = New CLS_M11_KOUSYU(FK01.gcnnMain)
            m_clsKeijou = New CLS_M12_KEIJOU(FK01.gcnnMain)
            m_clsTokskRank = New CLS_M39_TokskRank(FK01.gcnnMain)
            m_clsHyomen = New CLS_M67_HYOMEN(FK01.gcnnMain)
            m_clsKakouSyu = New CLS_M68_KakouSyu(FK01.gcnnMain)

            '各マスタのデータ一時保存用コレクションのインスタンス生成
            m_bnrData = New List(Of MstDef.gtypBnr)
            m_MitTekiData = New List(Of CLS_M07_MitTekiyo.gtypMitTeki)
            m_tekiyouData = New List(Of CLS_M08_Tekiyou.gtypTekiyou)
            m_kousyuData = New List(Of CLS_M11_KOUSYU.gtypKousyu)  '工種管理コレクション生成
            m_keijouData = New List(Of CLS_M12_KEIJOU.gtypKeijou)  '形状管理コレクション生成
            m_HyoumenData = New List(Of CLS_M67_HYOMEN.gtypHyoumen)  '工事種別管理コレクション生成

            '選択リストの作成
            MakeSentakuList()

            'ラジオボタン配列に設定
            Me.m_bnrRad(0) = Me.radTkBnr      '特殊
            Me.m_bnrRad(1) = Me.radSkBnr      '仕入
            Me.m_bnrRad(7) = Me.radHnBnr1     '品名バナー１
            Me.m_bnrRad(8) = Me.radHnBnr2     '品名バナー２
            Me.m_bnrRad(9) = Me.radHnBnr3     '品名バナー３
            Me.m_bnrRad(10) = Me.radHnBnr4     '品名バナー4
            Me.m_bnrRad(11) = Me.radHnBnr5     '品名バナー5
            Me.m_bnrRad(12) = Me.radHnBnr6     '品名バナー6
            Me.m_bnrRad(2) = Me.radSoBnr      '倉庫
            Me.m_bnrRad(3) = Me.radTiku       '地区
            Me.m_bnrRad(4) = Me.radTani       '単位
            Me.m_bnrRad(5) = Me.radKeisyo     '敬称
            Me.m_bnrRad(6) = Me.radMitTeki    '摘要欄未設定
            Me.m_bnrRad(13) = Me.radTekiyou   '摘要
            Me.m_bnrRad(14) = Me.radKousyu    '工種
            Me.m_bnrRad(15) = Me.radKeijou    '形状
            Me.m_bnrRad(16) = Me.radHyoumen    '工事種別
            Me.m_bnrRad(17) = Me.radKakouSyu    '加工種
            Me.m_bnrRad(18) = Me.radTokskRank   '特殊ランク

        Catch ex As Exception
            ' The StackTrace is built inside the Catch, so frame 0 is this constructor itself. The
            ' message therefore names this method, not whichever nested call threw.
            Dim stkTrace As StackTrace = New StackTrace
            Dim stkFrm As StackFrame = stkTrace.GetFrame(0)
            strEM = ex.Message & "" & vbCrLf & vbCrLf & stkFrm.GetMethod.ReflectedType.ToString & "" & vbCrLf & stkFrm.GetMethod.Name
        Finally
            If strEM <> "" Then
                MessageBox.Show(strEM, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Set only when strEM was filled, which in this method happens only through the
                ' Catch.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If

        End Try

    End Sub
    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    Private Sub FRM_M21_001_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Dim strEM As String = ""
        Dim strValue As String = ""

        ' A negative result from FK01_UpdateActivePG skips the shortcut setup, the size restore
        ' and the first list display. Any message that call puts in strEM is shown in Finally.
        Try
            'ｵｰﾌﾟン状態にする
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strEM) < 0 Then Exit Try

            '自フォームのショートカットキーを設定する。
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, New String() {"txtItiranCd", "txtItiranNm",
                                                    "txtItiranNm2", "cboItiranCombo",
                                                    "txtItiranHijyu", "txtItiranMetuke"}, True)

            '前回終了時のウィンドウサイズを取得する。
            If COM05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strValue) = 0 And strValue <> "" Then
                ' FormClosing saved WindowState as an integer. A value of 2 (Maximized) maximizes
                ' and ignores the saved size. A value of 0 (Normal) or 1 (Minimized) only applies
                ' width and height, so a form closed while minimized reopens in normal state at
                ' its restored size.
                If CInt(strValue) = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Maximized
                Else
                    ' And evaluates both operands, but CInt runs only inside the If, so an empty
                    ' value never reaches it.
                    If COM05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strValue) = 0 And strValue <> "" Then
                        Me.Width = CInt(strValue) : End If
                    If COM05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strValue) = 0 And strValue <> "" Then
                        Me.Height = CInt(strValue) : End If
                End If
            End If

            '初期処理起動
            m_curTaisyo = enmTaisyo.TkBnr
            ' Shows the TkBnr master first, matching m_curTaisyo so later handlers see the same
            ' target.
            Me.FncShowItiran(m_curTaisyo)

        Catch ex As Exception
            Dim stkTrace As StackTrace = New StackTrace
            Dim stkFrm As StackFrame = stkTrace.GetFrame(0)
            strEM = ex.Message & "" & vbCrLf & vbCrLf & stkFrm.GetMethod.ReflectedType.ToString & "" & vbCrLf & stkFrm.GetMethod.Name
        Finally
            If strEM <> "" Then
                MessageBox.Show(strEM, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
    ''' <summary>
    ''' 終了ボタン押下時処理
    ''' </summary>
    Private Sub FRM_M21_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Confirmation is asked only while btnF5 is enabled. Otherwise closing goes straight on to
        ' logging and saving the window settings.
        If Me.btnF5.Enabled Then
            If MessageBox.Show("終了してよろしいですか？", "補助分類登録",
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                ' After a cancel, focus returns to the editor of the last selected cell. A
                ' negative m_curRow means no cell is tracked, so row 0's code column is used
                ' instead.
                If m_curRow < 0 Then
                    Me.ShowEditor(0, m_cdCol)
                Else
                    Me.ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            End If
        End If

        ' Reached only when closing goes ahead; a cancel exits above, so no log line or ini write
        ' happens for it.
        FK01.FK01_WriteOpeLog("終了", "")

        COM05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name,
                           "WindowState", CInt(WindowState))
        ' While minimized, Size is only the collapsed window, so RestoreBounds is saved instead.
        ' For example, a 1024x768 form closed while minimized stores 1024 and 768, which Load
        ' reapplies because state 1 is not Maximized.
        Dim szSave As Size = If(Me.WindowState = FormWindowState.Minimized, Me.RestoreBounds.Size, Me.Size)
        COM05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name,
                           "GamenWidth", CStr(szSave.Width))
        COM05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name,
                           "GamenHeight", CStr(szSave.Height))
    End Sub
#End Region

#Region "スプレッド共通定義"
    ''' <summary>
    ''' Spreadの初期設定を行う
    ''' </summary>
    Private Function SetSpdDefine() As Integer

        Dim strEM As String = ""        'エラーメッセージ
        ' Stays at -255 unless every step succeeds, so the constructor only needs to test for 0.
        Dim iRtn As Integer = -255      '返り値
        Dim iRet As Integer             '関数戻り値
        Try

            Me.spdMaster.TabStripPolicy = TabStripPolicy.Never      'シートタブを表示しない
            SpdComm.SetFocusIndicator(Me.spdMaster)                 'フォーカス行　設定処理
            SpdComm.ChangeInputmap(Me.spdMaster)                    'エンターキー押下時に編集モードへイン

            'シートの行選択ブロックを「しない」設定にする
            Me.spdMaster.SelectionBlockOptions = SelectionBlockOptions.None
            'セルの座標をR1C1形式にする
            Me.spdMaster.ActiveSheet.ReferenceStyle = ReferenceStyle.R1C1
            ' One selectable cell at a time keeps a single active cell for the editor and
            ' row/column tracking.
            With Me.spdMaster.ActiveSheet.Models.Selection
                .SelectionPolicy = SelectionPolicy.Single
                .SelectionUnit = SelectionUnit.Cell
            End With
            'シートの操作モードは標準
            Me.spdMaster.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            'スタイルを登録
            iRet = SpdComm.AddNamedStyle_CheckBox(Me.spdMaster, C_STYLENAME_DELCHK, strEM, False,
                                                  CellHorizontalAlignment.Center, CellVerticalAlignment.Center)
            ' Each SpdComm call reports through strEM. A non-zero result jumps to Finally, which
            ' shows that message, and the remaining styles stay unregistered.
            If iRet <> 0 Then Exit Try
            iRet = SpdComm.AddNamedStyle_Text(Me.spdMaster, C_STYLENAME_TEXT, strEM,
                                              255, True,
                                              CellHorizontalAlignment.Left, CellVerticalAlignment.Center)
            If iRet <> 0 Then Exit Try
            iRet = SpdComm.AddNamedStyle_DateTime(Me.spdMaster, C_STYLENAME_YMD, strEM,
                                                  DateTimeFormat.ShortDate, True,
                                                  CellHorizontalAlignment.Center, CellVerticalAlignment.Center)
            If iRet <> 0 Then Exit Try
            ' In each currency style, the first numeric argument equals the number of fractional
            ' digits in its upper bound: 0, 6 and 3.
            iRet = SpdComm.AddNamedStyle_Currency(Me.spdMaster, C_STYLENAME_INTEGER,
                                                  0, 0, 999999999,
                                                  True, strEM,
                                                  True, True, True,
                                                  CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                                  LeadingZero.Yes)
            If iRet <> 0 Then Exit Try
            iRet = SpdComm.AddNamedStyle_Currency(Me.spdMaster, C_STYLENAME_HIJYU,
                                                  6, 0, 9999.999999,
                                                  True, strEM,
                                                  True, True, True,
                                                  CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                                  LeadingZero.Yes)
            If iRet <> 0 Then Exit Try
            iRet = SpdComm.AddNamedStyle_Currency(Me.spdMaster, C_STYLENAME_METUKE,
                                                  3, 0, 9.999,
                                                  True, strEM,
                                                  True, True, True,
                                                  CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
                                                  LeadingZero.Yes)
            If iRet <> 0 Then Exit Try

            '列を隠す
            Me.spdMaster.ActiveSheet.Columns(0).Visible = False
            ' These hidden columns use fixed indexes 0, 9 and 10, independent of the m_*Col index
            ' fields.
            Me.spdMaster.ActiveSheet.Columns(9).Visible = False
            Me.spdMaster.ActiveSheet.Columns(10).Visible = False

            iRtn = 0

        Catch ex As Exception
            Dim stkTrace As StackTrace = New StackTrace
            Dim stkFrm As StackFrame = stkTrace.GetFrame(0)
            strEM = ex.Message & "" & vbCrLf & vbCrLf & stkFrm.GetMethod.ReflectedType.ToString & "" & vbCrLf & stkFrm.GetMethod.Name
        Finally
            If strEM <> "" Then
                MessageBox.Show(strEM, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return iRtn

    End Function
    ''' <summary>
    ''' スプレッドシートのセルロック制御
    ''' </summary>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer,
                                    ByRef PO_ErrMsg As String) As Integer

        Dim stc As Integer
        Dim enc As Integer
        Dim iRtn As Integer = -255   '関数戻り値

        ' Only PI_FirstRow's timestamp cell is tested, yet the result is applied to every row up
        ' to PI_LastRow. A multi-row range must therefore hold rows that are all unregistered or
        ' all registered.
        Try
            PO_ErrMsg = ""

            '削除
            If True = m_kengenDel Or spdMaster.ActiveSheet.Cells(PI_FirstRow, m_trkCol).Text = "" Then
                ' The delete checkbox is made usable with delete permission, and on a row without
                ' a timestamp even without that permission. Locked is also set directly alongside
                ' SetCellState.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, m_delCol, PI_LastRow, m_delCol,
                                              SpdComm.genmCellState.Editable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, m_delCol, PI_LastRow, m_delCol).Locked = False
            Else
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, m_delCol, PI_LastRow, m_delCol,
                                              SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, m_delCol, PI_LastRow, m_delCol).Locked = True
            End If

            'データ入力欄
            If (m_kengenAdd = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, m_trkCol).Text = "") Or
                (m_kengenEdt = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, m_trkCol).Text <> "") Then
                '新規追加権限があり、未登録項目の場合　または
                '　編集権限があり、既存データの時
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, m_delCol + 1, PI_LastRow,
                                     spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)
                ' On registered rows the code column is locked again right after the data columns
                ' are opened, so an existing key cannot be changed. Example: for a registered row
                ' and a user with edit permission but no delete permission, the delete column is
                ' locked, the columns after it are editable except the code column, and the
                ' timestamp column onward is read-only.
                If spdMaster.ActiveSheet.Cells(PI_FirstRow, m_trkCol).Text <> "" Then
                    '既存データの場合は、項目コードは編集不可
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, m_cdCol, PI_LastRow, m_cdCol,
                        SpdComm.genmCellState.UnEditable_Skip)
                End If

                '登録日時列は全行編集不可
                stc = m_trkCol
                ' This relocks from m_trkCol to the last column, overriding the Editable_NoSkip
                ' state applied above to those columns.
                enc = spdMaster.ActiveSheet.ColumnCount - 1
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, stc, PI_LastRow, enc,
                                     SpdComm.genmCellState.UnEditable_Skip)
            Else
                ' Without the matching add or edit permission, everything from the delete column
                ' rightward becomes read-only. This includes the delete column that the first
                ' block may just have made editable.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, m_delCol, PI_LastRow,
                                     spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
            End If

            iRtn = 0

        Catch ex As Exception
            Dim stkTrace As StackTrace = New StackTrace
            Dim stkFrm As StackFrame = stkTrace.GetFrame(0)
            ' Errors are returned through PO_ErrMsg together with -255. Unlike SetSpdDefine, this
            ' method shows no message box, so reporting is left to the caller.
            PO_ErrMsg = ex.Message & "" & vbCrLf & vbCrLf & stkFrm.GetMethod.ReflectedType.ToString & "" & vbCrLf & stkFrm.GetMethod.Name
        End Try

        Return iRtn

    End Function

#End Region


End Class
