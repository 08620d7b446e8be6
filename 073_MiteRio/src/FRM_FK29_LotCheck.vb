' Lists, in a Spread grid, the lots relayed from the slip in m_CheckLotRenban whose lot unit cost
' has changed, and lets the user open the slip behind any row in its own input program. The
' constructor reads the inputter's permission and builds an executable path for each of six input
' programs. MyInitialize then lays out the grid, fills the label and loads rows through
' GetRelayLotInfo, CheckRelayLotInfo and SpdDataSetting. A double-click checks permission by the
' row's hidden slip code, starts the matching program with the row's hidden data number, and polls
' ReadPgHandle until that program appears in the active program table. Each handler collects
' errors into one message string and shows it in its Finally block.
Option Strict On

Imports System.Threading.Thread
Imports System.Text

''' <summary>
''' Dialog form whose lot list and permission levels are read only once, during construction, so
''' they reflect the moment the form was created.
''' </summary>
Public Class FRM_FK29_LotCheck
    '----------------------------------------------
    '定数宣言
    '----------------------------------------------
    '*リレー先プログラムID
    Private Const C_GAMEN_NAME As String = "リレー済Lot確認"   '子画面の

    ''' <summary>
    ''' Each input program has a pair of constants: the ID is passed to FK01_GetKengen,
    ''' FK01_FncCheckHyojiPG, FK01_FncEntry_PGID and ReadPgHandle, and the EXE name is joined to
    ''' gstrExeDirNm to form the path given to Process.Start.
    ''' </summary>
    Private Const C_URIINP_PGID As String = "D11"            '売上入力
    Private Const C_URIINP_EXENAME As String = "FkHb_D11.exe" '売上入力EXE名

    Private Const C_SIRINP_PGID As String = "D31"            '仕入入力
    Private Const C_SIRINP_EXENAME As String = "FkHb_D31.exe" '仕入入力EXE名

    Private Const C_NSKINP_PGID As String = "D41"            '入出庫入力
    Private Const C_NSKINP_EXENAME As String = "FkHb_D41.exe" '入出庫入力EXE名

    Private Const C_CUTINP_PGID As String = "D63"            '切断入力
    Private Const C_CUTINP_EXENAME As String = "FkHb_D63.exe" '切断入力EXE名

    Private Const C_PRDINP_PGID As String = "D61"            '生産入力
    Private Const C_PRDINP_EXENAME As String = "FkHb_D61.exe" '生産入力EXE名

    Private Const C_MACINP_PGID As String = "D65"            '加工入力
    Private Const C_MACINP_EXENAME As String = "FkHb_D65.exe" '加工入力EXE名

    '列インデックス定義
    Private Enum colIdx
        ''' <summary>
        ''' Column positions in spd1_Main. The last member also sets ColumnCount in MyInitialize, so
        ''' a new visible column must go before DEN_BNR_CD or the count will not cover it.
        ''' </summary>
        LOT_NO = 0       'LOT#
        LOT_RENBAN       'LOT連番
        DEN_BNR_NM       '伝票
        DEN_YMD          '伝票日付
        DEN_NO           '伝票No
        LINE_NO          '行No
        G_TANKA_KBN      '原
        GENTANKA         ' 原単価'
        DATA_NO          'データNo
        MEI_SEQ          '明細seq
        ''' <summary>
        ''' Holds the row's slip classification code; the double-click handler maps "5", "1", "711",
        ''' "712", "D", "A" and "K" to a program and ignores any other value.
        ''' </summary>
        DEN_BNR_CD
      End Enum



    '----------------------------------------------
    '変数宣言
    '----------------------------------------------
    Private m_nGentankaSyosuKeta As Int32 = 0                       '原単価小数桁数
    Private m_ds As DataSet
    ''' <summary>
    ''' Replaced by a new list on every GetRelayLotInfo call and filled by CheckRelayLotInfo before
    ''' it is copied into the grid.
    ''' </summary>
    Private m_LotLst As List(Of gtypeLotRelayInfo)

    '----------------------------------------------
    '画面間データ受渡し用変数宣言
    '--メインで必要な情報を抽出してメインへ返す
    '----------------------------------------------
    Public m_frmSyori As FRM_COM09_001 = Nothing
    ''' <summary>
    ''' Set from DEN_BNR_CD in MyInitialize and reused in the label and the Excel header; it stays
    ''' empty for a code the Select Case does not list.
    ''' </summary>
    Public m_DenNm As String = ""

    '入力画面起動
    Private m_nKyokaKbn_UriInp As Int32  '売上入力
    ''' <summary>
    ''' Permission levels returned by FK01_GetKengen, one per program, and tested by
    ''' FK01_Kengen_CanEdit and FK01_Kengen_CanSyokai on double-click. A program whose check was
    ''' never reached keeps the Int32 default of 0.
    ''' </summary>
    Private m_nKyokaKbn_SirInp As Int32  '仕入入力
    Private m_nKyokaKbn_NskInp As Int32  '入出庫入力
    Private m_nKyokaKbn_CutInp As Int32  '切断入力
    Private m_nKyokaKbn_PrdInp As Int32  '生産入力
    Private m_nKyokaKbn_MacInp As Int32  '加工入力

    '権限チェック
    Private m_exePath_UriInp As String '売上入力
    ''' <summary>
    ''' Executable paths built by Com05_PathBuild after that program's permission read succeeds; a
    ''' path is left unset when the constructor stopped earlier.
    ''' </summary>
    Private m_exePath_SirInp As String '仕入入力
    Private m_exePath_NskInp As String '入出庫入力
    Private m_exePath_CutInp As String '切断入力
    Private m_exePath_PrdInp As String '生産入力
    Private m_exePath_MacInp As String '加工入力

    ''' <summary>
    ''' Runs MyInitialize, then reads permission and builds the path for each of the six programs in
    ''' a fixed order. The first failure leaves by Exit Try and skips every later program, and
    ''' Finally shows the message and sets DialogResult to Abort.
    ''' </summary>
    Public Sub New()

        '' この呼び出しは、Windows フォーム デザイナで必要です。
        '' InitializeComponent() 呼び出しの後で初期化を追加してください。
        InitializeComponent()

        '' 初期処理
        Dim strErrMsg As String = ""
        Try

            '' 初期処理
            If MyInitialize(strErrMsg) <> 0 Then
                ' MyInitialize returns its reason in strErrMsg, so Finally shows it without
                ' further handling here.
                Exit Try
            End If

            '権限チェック（売上入力）
            If FK01_GetKengen(C_URIINP_PGID, gstrInpMan, m_nKyokaKbn_UriInp, strErrMsg) <> 0 Then
                Exit Try
            End If
            ' The path is built only after the permission read for the same program succeeds.
            Call Com05_PathBuild(gstrExeDirNm, C_URIINP_EXENAME, m_exePath_UriInp)

            '権限チェック（仕入入力）
            If FK01_GetKengen(C_SIRINP_PGID, gstrInpMan, m_nKyokaKbn_SirInp, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call Com05_PathBuild(gstrExeDirNm, C_SIRINP_EXENAME, m_exePath_SirInp)

            '権限チェック（入出庫入力）
            If FK01_GetKengen(C_NSKINP_PGID, gstrInpMan, m_nKyokaKbn_NskInp, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call Com05_PathBuild(gstrExeDirNm, C_NSKINP_EXENAME, m_exePath_NskInp)

            '権限チェック（切断入力）
            If FK01_GetKengen(C_CUTINP_PGID, gstrInpMan, m_nKyokaKbn_CutInp, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call Com05_PathBuild(gstrExeDirNm, C_CUTINP_EXENAME, m_exePath_CutInp)

            '権限チェック（生産入力）
            If FK01_GetKengen(C_PRDINP_PGID, gstrInpMan, m_nKyokaKbn_PrdInp, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call Com05_PathBuild(gstrExeDirNm, C_PRDINP_EXENAME, m_exePath_PrdInp)

            '権限チェック（加工入力）
            If FK01_GetKengen(C_MACINP_PGID, gstrInpMan, m_nKyokaKbn_MacInp, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call Com05_PathBuild(gstrExeDirNm, C_MACINP_EXENAME, m_exePath_MacInp)

            '' 正常終了
            Exit Try

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is the method that creates it, so the message ends with
            ' this class name and method name; the same pattern recurs in every Catch below.
            Dim objStck As New StackTrace()
            Dim objThisMthd As StackFrame = objStck.GetFrame(0)

            strErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & objThisMthd.GetMethod.ReflectedType.ToString & vbNewLine _
                      & objThisMthd.GetMethod.Name

        Finally
            ' Finally also runs after a success, where the message is still empty, so no box
            ' appears and DialogResult is left alone.
            If strErrMsg <> "" Then
                '' 表示を行う
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    '● 初期処理
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Int32

        '' 初期処理
        MyInitialize = Com01Def.C_ERR

        ' The return value stays C_ERR until the last step sets C_OK, so leaving by GoTo ExitSub
        ' or by an exception reports failure, with PO_ErrMsg holding the reason.
        Try

            '' ByRef 変数を初期化する
            PO_ErrMsg = ""

            'spd1にタブが表示されないようにする
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.AsNeeded

            '' フォーカス外れしても色持ち
            SpdComm.SetFocusIndicator(spd1)

            '' IMEの起動をコントロール
            SpdComm.ChangeInputmap(spd1)

            '----------------------------------
            'スプレッド初期化
            '----------------------------------
            With spd1_Main

                ''列設定
                .Columns(-1).Resizable = False    'ヘッダー列の幅変更不可'
                ' Column widths and row heights are locked below, so the grid layout stays fixed.
                .RowHeader.Columns(-1).Resizable = False     '行ヘッダー幅変更不可

                '' 行設定
                .Rows.Default.Height = 20 'デフォルト行高さ
                .Rows(-1).Resizable = False    '行高さ変更不可
                .ColumnHeader.Rows(-1).Resizable = False   '列ヘッダー行の幅変更不可

                ' Whole-row selection and RowMode make a click act on a row; the double-click
                ' handler reads cells only through e.Row.
                spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows
                .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode

                '' 列数は固定
                .AutoGenerateColumns = False            '自動生成を行わない
                ' Columns are fixed and not generated from data: ColumnCount below is DEN_BNR_CD +
                ' 1, that is 10 + 1 = 11, one column per enum member counting from LOT_NO = 0.
                .DataAutoCellTypes = False              'データおまかせタイプをはやくする
                .DataAutoSizeColumns = False            'サイズ調整をしない

                '' 列数を設定する
                .ColumnCount = CInt(colIdx.DEN_BNR_CD) + 1

                ''非表示列
                .Columns(CInt(colIdx.DATA_NO)).Visible = False
                ' The hidden columns are still filled in SpdDataSetting, and the double-click
                ' handler reads DEN_BNR_CD and DATA_NO from them.
                .Columns(CInt(colIdx.MEI_SEQ)).Visible = False
                .Columns(CInt(colIdx.DEN_BNR_CD)).Visible = False

            End With

            '小数点以下桁数
            m_nGentankaSyosuKeta = FK01.gKetaTANKA_SYOSU_DISP

            ' On failure this jumps past the remaining setup, and MyInitialize still returns C_ERR
            ' with the message SetShortcutsAll wrote.
            If SetShortcutsAll(PO_ErrMsg) <> Com01Def.C_OK Then
                GoTo ExitSub
            End If

            '----------------------------------
            'フォーム内容設定
            '----------------------------------
            Select Case m_CheckLotRenban.DEN_BNR_CD
                ' The code comes from m_CheckLotRenban, which is read here and in btnExcel_Click;
                ' for example "5" gives 売上, so the label reads 売上伝票No:<number>.
                Case "1"
                    m_DenNm = "仕入"
                Case "5"
                    m_DenNm = "売上"
                Case "7"
                    m_DenNm = "入出庫"
                Case "A"
                    m_DenNm = "生産"
                Case "K"
                    m_DenNm = "加工"
                Case "D"
                    m_DenNm = "切断"
                Case Else
                    ' For an unknown code the name is empty, so the label starts directly with
                    ' 伝票No:.
                    m_DenNm = ""
            End Select
            ' The grid is loaded on the next line, still inside the constructor, so the rows are
            ' already present when the form is first shown.
            lblSetumei.Text = m_DenNm & "伝票No:" & m_CheckLotRenban.DEN_NO & " に登録されているLOT原単価が変更されました。"

            'スプレッドは画面表示時にクリア
            GetRelayLotInfo()

            '' フォーカスの設定
            Me.ActiveControl = btnExcel

            '' 正常終了
            MyInitialize = Com01Def.C_OK

            '' 終了処理
ExitSub:

        Catch ex As Exception

            Dim objStck As New StackTrace()
            Dim objThisMthd As StackFrame = objStck.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & objThisMthd.GetMethod.ReflectedType.ToString & vbNewLine _
                        & objThisMthd.GetMethod.Name

        End Try

    End Function

    '●ショートカットキー設定
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Int32

        '' フォームKeyPreviews=trueプロパティとGcShortcutコンポーネントの
        '' 両方を使う場合、重複するKey操作はサイレントエラーになるため
        '' setShortcutsメソッド、setShortcutsToSpreadメソッドで設定できないKey操作を登録する


        '' 初期処理
        Dim strNoCtrlKeys As New List(Of String)

        ' Passes an empty exclusion list, so no key is withheld from CtlDef.SetShortcuts. The
        ' function returns C_ERR only when that call throws.
        SetShortcutsAll = Com01Def.C_ERR

        Try

            '' ByRef 変数を初期化する
            PO_ErrMsg = ""

            'GcShortcutで設定しないキー操作
            strNoCtrlKeys.Clear()

            '' FORM引数,GcShortcutName引数は戻り値を使用
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, strNoCtrlKeys.ToArray, True)

            '' 正常終了
            SetShortcutsAll = Com01Def.C_OK

            '' 終了処理
ExitSub:

        Catch ex As Exception

            Dim objStck As New StackTrace()
            Dim objThisMthd As StackFrame = objStck.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & objThisMthd.GetMethod.ReflectedType.ToString & vbNewLine _
                        & objThisMthd.GetMethod.Name

        End Try


    End Function

    ''' <summary>
    ''' Centers the dialog both horizontally and vertically via COM09_LocateForm each time it loads.
    ''' </summary>
    Private Sub FRM_FK29_LotCheck_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '' フォーム位置移動
        Call COM09_LocateForm(Me, Com09_PosH.Center, Com09_PosV.Center)
    End Sub

    ''' <summary>
    ''' Escape closes the dialog the same way btnCancel does, but only while btnCancel is enabled;
    ''' e.Handled stops the key from being processed further.
    ''' </summary>
    Private Sub FRM_FK29_LotCheck_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape   'Escキーで終了
                If btnCancel.Enabled = True Then

                    '' Returnキーの色々な動作を無効にする
                    e.Handled = True

                    '' ボタン、押下
                    btnCancel.Focus()
                    Me.Close()

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Opens the slip of the double-clicked row in its input program. Permission is checked first,
    ''' and the row is skipped when the user may neither edit nor view that program or the code is
    ''' unknown. The program is then started with the row's DATA_NO, and the handler waits until the
    ''' program registers itself. Every Exit Sub still passes through Finally, which re-enables the
    ''' form and shows any message.
    ''' </summary>
    Private Sub spd1_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        Dim strErrMsg As String = ""

        ' The And means the row is refused only when both edit and view permission are missing;
        ' either one is enough to continue.
        Try
            '権限がある伝票は開けるようにする
            If spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "5" Then
                '権限チェック（売上入力)
                If (FK01_Kengen_CanEdit(m_nKyokaKbn_UriInp) = False) And (FK01_Kengen_CanSyokai(m_nKyokaKbn_UriInp) = False) Then
                    Exit Sub
                End If
            ElseIf spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "1" Then
                '権限チェック（仕入入力)
                If (FK01_Kengen_CanEdit(m_nKyokaKbn_SirInp) = False) And (FK01_Kengen_CanSyokai(m_nKyokaKbn_SirInp) = False) Then
                    Exit Sub
                End If
            ElseIf spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "711" _
                Or spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "712" Then
                '権限チェック（入出庫入力)
                If (FK01_Kengen_CanEdit(m_nKyokaKbn_NskInp) = False) And (FK01_Kengen_CanSyokai(m_nKyokaKbn_NskInp) = False) Then
                    Exit Sub
                End If
            ElseIf spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "D" Then
                '権限チェック（切断入力)
                If (FK01_Kengen_CanEdit(m_nKyokaKbn_CutInp) = False) And (FK01_Kengen_CanSyokai(m_nKyokaKbn_CutInp) = False) Then
                    Exit Sub
                End If
            ElseIf spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "A" Then
                '権限チェック（生産入力)
                If (FK01_Kengen_CanEdit(m_nKyokaKbn_PrdInp) = False) And (FK01_Kengen_CanSyokai(m_nKyokaKbn_PrdInp) = False) Then
                    Exit Sub
                End If
            ElseIf spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "K" Then
                '権限チェック（加工入力)
                If (FK01_Kengen_CanEdit(m_nKyokaKbn_MacInp) = False) And (FK01_Kengen_CanSyokai(m_nKyokaKbn_MacInp) = False) Then
                    Exit Sub
                End If
            Else
                ' Any code outside the listed ones ends here, so the launch branches below see
                ' only those codes.
                Exit Sub
            End If

            ' A row with no data number, or with 0, has no slip to open, so Exit Try goes straight
            ' to Finally without starting anything.
            Select Case spd1.ActiveSheet.Cells(e.Row, colIdx.DATA_NO).Text
                Case "", "0"
                    Exit Try
                Case Else
                    '処理継続
            End Select

            '操作禁止にする
            Me.Enabled = False
            ' The form stays disabled with a wait cursor for the whole launch and poll, and
            ' Finally restores both on every exit path.
            Me.Cursor = Cursors.WaitCursor

            Dim nRet As Int32
            Dim hWnd As IntPtr

            Dim strParams As String
            ' Seven space-separated fields are sent to the input program; for a row with DATA_NO
            ' 1234 the string ends with "0 即時修正 1234".
            strParams = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & "0" & " " & "即時修正" & " " & spd1.ActiveSheet.Cells(e.Row, colIdx.DATA_NO).Text

            ' Each branch below runs the same five steps for its program: check whether it is
            ' shown, register the program ID, start the EXE, release the Process object, and poll
            ' the active program table.
            If spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "5" Then

                '売上入力表示チェック
                nRet = FK01_FncCheckHyojiPG(C_URIINP_PGID, hWnd, strErrMsg)
                ' A negative result means the check failed, and the message it set in strErrMsg is
                ' shown by Finally.
                If nRet < 0 Then
                    'エラーが発生しているため終了
                    Exit Sub
                Else
                    ' A result of 15 means the program is already displayed on this terminal, so
                    ' the user is warned and nothing new is started.
                    If nRet = 15 Then
                        '隠ぺいPGの場合、１５が戻る
                        '売上入力起動中チェック
                        MessageBox.Show("売上入力画面は表示中です。先に閉じてください", "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    Else
                        '処理続行
                    End If
                End If

                'プログラム登録
                Dim strErrMsgLOC As String = ""
                Dim strActNmLOC As String = ""
                Dim bHimituFlg As Boolean = False
                ' A positive non-OK result means another terminal is running the program named in
                ' strActNmLOC, so a specific message replaces strErrMsg; a negative result keeps
                ' the message the call set.
                nRet = FK01_FncEntry_PGID(C_URIINP_PGID, strErrMsgLOC, strActNmLOC, strErrMsg, bHimituFlg)
                If nRet <> Com01Def.C_OK Then
                    If nRet > 0 Then
                        strErrMsg = "他の端末で 『" & strActNmLOC & "』 が起動されているため、" & vbNewLine _
                                        & "この端末で 『売上入力』 を起動することはできません。"
                    End If

                    Exit Sub
                End If

                '' プログラムの起動
                Dim prcInp As System.Diagnostics.Process
                prcInp = Process.Start(m_exePath_UriInp, strParams)
                ' A Nothing result is treated as a failed start, and its message is shown by
                ' Finally.
                If prcInp Is Nothing = True Then
                    strErrMsg = "プログラムの起動に失敗しました。" & vbNewLine & strErrMsg
                    '起動失敗時
                    Exit Sub
                End If
                ' Dispose releases only this Process object; the started program keeps running.
                prcInp.Dispose()

                '起動データを読込む(取得できるまでループ)
                Dim iCount As Integer = 0
                ' Polls every 100 ms until ReadPgHandle finds a nonzero window handle for this
                ' program. On the 51st miss iCount becomes 51, after about 5.1 seconds of sleep on
                ' the UI thread, and the handler exits with no message because a miss sets none.
                Do While True
                    'プログラムの起動確認を行う時間にする為
                    Sleep(100)

                    nRet = ReadPgHandle(C_URIINP_PGID, strErrMsg)

                    Select Case nRet
                        Case Com01Def.C_OK
                            '' 正常終了
                            Exit Do
                        Case 15
                            '起動データが無い場合、一定回数Loopしてレコードを読み込む
                            '------------------------------
                            iCount = iCount + 1
                            If iCount > 50 Then
                                '50回を超えた場合終了
                                Exit Sub
                            End If
                        ' ReadPgHandle has already shown its own error and cleared strErrMsg, so
                        ' Finally does not show it a second time.
                        Case Else
                            '' エラー
                            Exit Sub
                    End Select

                Loop

            ElseIf spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "1" Then

                '仕入入力表示チェック
                nRet = FK01_FncCheckHyojiPG(C_SIRINP_PGID, hWnd, strErrMsg)
                ' Same steps as the 売上 branch, but using C_SIRINP_PGID and m_exePath_SirInp.
                If nRet < 0 Then
                    'エラーが発生しているため終了
                    Exit Sub
                Else
                    If nRet = 15 Then
                        '隠ぺいPGの場合、１５が戻る
                        '仕入入力起動中チェック
                        MessageBox.Show("仕入入力画面は表示中です。先に閉じてください", "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    Else
                        '処理続行
                    End If
                End If

                'プログラム登録
                Dim strErrMsgLOC As String = ""
                Dim strActNmLOC As String = ""
                Dim bHimituFlg As Boolean = False
                nRet = FK01_FncEntry_PGID(C_SIRINP_PGID, strErrMsgLOC, strActNmLOC, strErrMsg, bHimituFlg)
                If nRet <> Com01Def.C_OK Then
                    If nRet > 0 Then
                        strErrMsg = "他の端末で 『" & strActNmLOC & "』 が起動されているため、" & vbNewLine _
                                        & "この端末で 『仕入入力』 を起動することはできません。"
                    End If

                    Exit Sub
                End If

                '' プログラムの起動
                Dim prcInp As System.Diagnostics.Process
                prcInp = Process.Start(m_exePath_SirInp, strParams)
                If prcInp Is Nothing = True Then
                    strErrMsg = "プログラムの起動に失敗しました。" & vbNewLine & strErrMsg
                    '起動失敗時
                    Exit Sub
                End If
                prcInp.Dispose()

                '起動データを読込む(取得できるまでループ)
                Dim iCount As Integer = 0
                Do While True
                    'プログラムの起動確認を行う時間にする為
                    Sleep(100)

                    nRet = ReadPgHandle(C_SIRINP_PGID, strErrMsg)

                    Select Case nRet
                        Case Com01Def.C_OK
                            '' 正常終了
                            Exit Do
                        Case 15
                            '起動データが無い場合、一定回数Loopしてレコードを読み込む
                            '------------------------------
                            iCount = iCount + 1
                            If iCount > 50 Then
                                '50回を超えた場合終了
                                Exit Sub
                            End If
                        Case Else
                            '' エラー
                            Exit Sub
                    End Select

                Loop

            ElseIf spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "711" _
                            Or spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "712" Then
                '入出庫入力表示チェック
                nRet = FK01_FncCheckHyojiPG(C_NSKINP_PGID, hWnd, strErrMsg)
                ' Both slip codes, 711 and 712, open the same 入出庫 program using C_NSKINP_PGID.
                If nRet < 0 Then
                    'エラーが発生しているため終了
                    Exit Sub
                Else
                    If nRet = 15 Then
                        '隠ぺいPGの場合、１５が戻る
                        '入出庫入力起動中チェック
                        MessageBox.Show("入出庫入力画面は表示中です。先に閉じてください", "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    Else
                        '処理続行
                    End If
                End If

                'プログラム登録
                Dim strErrMsgLOC As String = ""
                Dim strActNmLOC As String = ""
                Dim bHimituFlg As Boolean = False
                nRet = FK01_FncEntry_PGID(C_NSKINP_PGID, strErrMsgLOC, strActNmLOC, strErrMsg, bHimituFlg)
                If nRet <> Com01Def.C_OK Then
                    If nRet > 0 Then
                        strErrMsg = "他の端末で 『" & strActNmLOC & "』 が起動されているため、" & vbNewLine _
                                        & "この端末で 『入出庫入力』 を起動することはできません。"
                    End If

                    Exit Sub
                End If

                '' プログラムの起動
                Dim prcInp As System.Diagnostics.Process
                prcInp = Process.Start(m_exePath_NskInp, strParams)
                If prcInp Is Nothing = True Then
                    strErrMsg = "プログラムの起動に失敗しました。" & vbNewLine & strErrMsg
                    '起動失敗時
                    Exit Sub
                End If
                prcInp.Dispose()

                '起動データを読込む(取得できるまでループ)
                Dim iCount As Integer = 0
                Do While True
                    'プログラムの起動確認を行う時間にする為
                    Sleep(100)

                    nRet = ReadPgHandle(C_NSKINP_PGID, strErrMsg)

                    Select Case nRet
                        Case Com01Def.C_OK
                            '' 正常終了
                            Exit Do
                        Case 15
                            '起動データが無い場合、一定回数Loopしてレコードを読み込む
                            '------------------------------
                            iCount = iCount + 1
                            If iCount > 50 Then
                                '50回を超えた場合終了
                                Exit Sub
                            End If
                        Case Else
                            '' エラー
                            Exit Sub
                    End Select

                Loop

            ElseIf spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "D" Then
                '切断入力表示チェック
                nRet = FK01_FncCheckHyojiPG(C_CUTINP_PGID, hWnd, strErrMsg)
                ' Same steps for 切断入力, using C_CUTINP_PGID and m_exePath_CutInp.
                If nRet < 0 Then
                    'エラーが発生しているため終了
                    Exit Sub
                Else
                    If nRet = 15 Then
                        '隠ぺいPGの場合、１５が戻る
                        '切断入力起動中チェック
                        MessageBox.Show("切断入力画面は表示中です。先に閉じてください", "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    Else
                        '処理続行
                    End If
                End If

                'プログラム登録
                Dim strErrMsgLOC As String = ""
                Dim strActNmLOC As String = ""
                Dim bHimituFlg As Boolean = False
                nRet = FK01_FncEntry_PGID(C_CUTINP_PGID, strErrMsgLOC, strActNmLOC, strErrMsg, bHimituFlg)
                If nRet <> Com01Def.C_OK Then
                    If nRet > 0 Then
                        strErrMsg = "他の端末で 『" & strActNmLOC & "』 が起動されているため、" & vbNewLine _
                                        & "この端末で 『切断入力』 を起動することはできません。"
                    End If

                    Exit Sub
                End If

                '' プログラムの起動
                Dim prcInp As System.Diagnostics.Process
                prcInp = Process.Start(m_exePath_CutInp, strParams)
                If prcInp Is Nothing = True Then
                    strErrMsg = "プログラムの起動に失敗しました。" & vbNewLine & strErrMsg
                    '起動失敗時
                    Exit Sub
                End If
                prcInp.Dispose()

                '起動データを読込む(取得できるまでループ)
                Dim iCount As Integer = 0
                Do While True
                    'プログラムの起動確認を行う時間にする為
                    Sleep(100)

                    nRet = ReadPgHandle(C_CUTINP_PGID, strErrMsg)

                    Select Case nRet
                        Case Com01Def.C_OK
                            '' 正常終了
                            Exit Do
                        Case 15
                            '起動データが無い場合、一定回数Loopしてレコードを読み込む
                            '------------------------------
                            iCount = iCount + 1
                            If iCount > 50 Then
                                '50回を超えた場合終了
                                Exit Sub
                            End If
                        Case Else
                            '' エラー
                            Exit Sub
                    End Select

                Loop

            ElseIf spd1.ActiveSheet.Cells(e.Row, colIdx.DEN_BNR_CD).Text = "A" Then
                '生産入力表示チェック
                nRet = FK01_FncCheckHyojiPG(C_PRDINP_PGID, hWnd, strErrMsg)
                ' Same steps for 生産入力, using C_PRDINP_PGID and m_exePath_PrdInp.
                If nRet < 0 Then
                    'エラーが発生しているため終了
                    Exit Sub
                Else
                    If nRet = 15 Then
                        '隠ぺいPGの場合、１５が戻る
                        '生産入力起動中チェック
                        MessageBox.Show("生産入力画面は表示中です。先に閉じてください", "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    Else
                        '処理続行
                    End If
                End If

                'プログラム登録
                Dim strErrMsgLOC As String = ""
                Dim strActNmLOC As String = ""
                Dim bHimituFlg As Boolean = False
                nRet = FK01_FncEntry_PGID(C_PRDINP_PGID, strErrMsgLOC, strActNmLOC, strErrMsg, bHimituFlg)
                If nRet <> Com01Def.C_OK Then
                    If nRet > 0 Then
                        strErrMsg = "他の端末で 『" & strActNmLOC & "』 が起動されているため、" & vbNewLine _
                                        & "この端末で 『生産入力』 を起動することはできません。"
                    End If

                    Exit Sub
                End If

                '' プログラムの起動
                Dim prcInp As System.Diagnostics.Process
                prcInp = Process.Start(m_exePath_PrdInp, strParams)
                If prcInp Is Nothing = True Then
                    strErrMsg = "プログラムの起動に失敗しました。" & vbNewLine & strErrMsg
                    '起動失敗時
                    Exit Sub
                End If
                prcInp.Dispose()

                '起動データを読込む(取得できるまでループ)
                Dim iCount As Integer = 0
                Do While True
                    'プログラムの起動確認を行う時間にする為
                    Sleep(100)

                    nRet = ReadPgHandle(C_PRDINP_PGID, strErrMsg)

                    Select Case nRet
                        Case Com01Def.C_OK
                            '' 正常終了
                            Exit Do
                        Case 15
                            '起動データが無い場合、一定回数Loopしてレコードを読み込む
                            '------------------------------
                            iCount = iCount + 1
                            If iCount > 50 Then
                                '50回を超えた場合終了
                                Exit Sub
                            End If
                        Case Else
                            '' エラー
                            Exit Sub
                    End Select

                Loop

            Else
                '加工入力表示チェック
                nRet = FK01_FncCheckHyojiPG(C_MACINP_PGID, hWnd, strErrMsg)
                ' Only code "K" can reach this branch, because the permission chain above already
                ' exited for every code without a branch of its own.
                If nRet < 0 Then
                    'エラーが発生しているため終了
                    Exit Sub
                Else
                    If nRet = 15 Then
                        '隠ぺいPGの場合、１５が戻る
                        '加工入力起動中チェック
                        MessageBox.Show("加工入力画面は表示中です。先に閉じてください", "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    Else
                        '処理続行
                    End If
                End If

                'プログラム登録
                Dim strErrMsgLOC As String = ""
                Dim strActNmLOC As String = ""
                Dim bHimituFlg As Boolean = False
                nRet = FK01_FncEntry_PGID(C_MACINP_PGID, strErrMsgLOC, strActNmLOC, strErrMsg, bHimituFlg)
                If nRet <> Com01Def.C_OK Then
                    If nRet > 0 Then
                        strErrMsg = "他の端末で 『" & strActNmLOC & "』 が起動されているため、" & vbNewLine _
                                        & "この端末で 『加工入力』 を起動することはできません。"
                    End If

                    Exit Sub
                End If

                '' プログラムの起動
                Dim prcInp As System.Diagnostics.Process
                prcInp = Process.Start(m_exePath_MacInp, strParams)
                If prcInp Is Nothing = True Then
                    strErrMsg = "プログラムの起動に失敗しました。" & vbNewLine & strErrMsg
                    '起動失敗時
                    Exit Sub
                End If
                prcInp.Dispose()

                '起動データを読込む(取得できるまでループ)
                Dim iCount As Integer = 0
                Do While True
                    'プログラムの起動確認を行う時間にする為
                    Sleep(100)

                    nRet = ReadPgHandle(C_MACINP_PGID, strErrMsg)

                    Select Case nRet
                        Case Com01Def.C_OK
                            '' 正常終了
                            Exit Do
                        Case 15
                            '起動データが無い場合、一定回数Loopしてレコードを読み込む
                            '------------------------------
                            iCount = iCount + 1
                            If iCount > 50 Then
                                '50回を超えた場合終了
                                Exit Sub
                            End If
                        Case Else
                            '' エラー
                            Exit Sub
                    End Select

                Loop

            End If

ExitSub:

        Catch ex As Exception

            Dim objStck As New StackTrace()
            Dim objThisMthd As StackFrame = objStck.GetFrame(0)

            strErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & objThisMthd.GetMethod.ReflectedType.ToString & vbNewLine _
                        & objThisMthd.GetMethod.Name

        Finally

            ' Runs on every path, including each Exit Sub above, so the form is never left
            ' disabled.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                ' 表示を行う
                MessageBox.Show(strErrMsg, "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '----------------------------------------------------
    '処理概要：エクセル出力ボタン押下
    '処　　理：一覧をエクセルへ出力する
    '成　　功：
    '失　　敗：エラーメッセージ
    '----------------------------------------------------
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click

        ''目的：Excel出力処理
        ''処理概要：一覧データをExcelに出力する
        '' 初期処理
        Dim strErrMsg As String = ""
        ' Builds the header lines that are written above the grid data in the Excel output.
        Dim sb As New StringBuilder
        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            sb.Length = 0
            sb.AppendLine("伝票：" & m_DenNm)
            sb.AppendLine("伝票No：" & m_CheckLotRenban.DEN_NO)
            ' Only the time of day is written, with no date.
            sb.AppendLine("出力時間：" & Now.ToString("HH:mm:ss"))

            ' Exports the current contents of spd1 under the title LOTリレー一覧, together with the
            ' header built above; any error comes back in strErrMsg.
            Com08.SetExceDirectOut(Me, "LOTリレー一覧", spd1, sb, strErrMsg)

            ' 正常終了
            Exit Try

        Catch ex As Exception

            Dim objStck As New StackTrace()
            Dim objThisMthd As StackFrame = objStck.GetFrame(0)

            strErrMsg = ex.Message & vbNewLine & vbNewLine _
                    & objThisMthd.GetMethod.ReflectedType.ToString & vbNewLine _
                    & objThisMthd.GetMethod.Name

            Exit Try
        Finally
            Try
                ' After an export the processing form held in m_frmSyori is closed and cleared,
                ' and this form's handle is passed to FK01_FncToTopGamen. A second export finds
                ' Nothing and skips this step.
                If Me.m_frmSyori IsNot Nothing Then

                    Dim strErrMsgLoc As String = ""
                    Call FK01_FncToTopGamen(Me.Handle, strErrMsgLoc)

                    ' メイン画面を表示無しへ
                    Me.m_frmSyori.Close()
                    Me.m_frmSyori = Nothing

                End If

            Catch ex As Exception
            End Try

            ' The inner Try swallows any error from closing m_frmSyori, so re-enabling the form
            ' and showing the export message always happen.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                ' 表示を行う
                MessageBox.Show(strErrMsg, "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------
    '処理概要：終了
    '処　　理：
    '成　　功：
    '失　　敗：エラーメッセージ
    '----------------------------------------------------
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' The Escape key in the KeyDown handler follows the same path.
        Me.Close()
    End Sub

    '---------------------------------------------------------------------------------------
    '   機能：スプレッドに一覧をセットする
    '   引数：    PI_List   spd1へセットするリスト
    '---------------------------------------------------------------------------------------
    Private Function SpdDataSetting(ByVal PI_List As List(Of gtypeLotRelayInfo), ByVal PO_ErrMsg As String) As Int32

        '' 初期化
        Dim nCurRow As Int32 = -1               '空行の行数
        ' Rebuilds the grid from PI_List, one row per element in list order. The caller ignores
        ' the result, and errors are shown here because PO_ErrMsg is passed ByVal and cannot carry
        ' the text back.
        Try

            ''初期化
            PO_ErrMsg = ""

            With spd1_Main

                'スプレッドセル初期化
                Dim dt As FarPoint.Win.Spread.CellType.CurrencyCellType =
                                           CType(.Columns(CInt(colIdx.GENTANKA)).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType)
                ' The 原単価 column's decimal places come from gKetaTANKA_SYOSU_DISP, read in
                ' MyInitialize; the CType cast throws, and the Catch reports it, if that column's
                ' cell type is not a CurrencyCellType.
                dt.DecimalPlaces = m_nGentankaSyosuKeta        '小数点
                ' Setting RowCount to 0 first discards old rows, so no stale values survive. A
                ' list of 3 lots then gives rows 0 to 2, and an empty list gives an empty grid.
                .RowCount = 0         'スプレッドクリア
                .RowCount = PI_List.Count    '必要行数確保

                '明細行展開
                For idx As Integer = 0 To PI_List.Count - 1 Step 1

                    Dim oneLot As gtypeLotRelayInfo = PI_List(idx)

                    'LOT情報
                    SpdComm.SetCellValue_String(spd1_Main, idx, CInt(colIdx.LOT_NO), oneLot.LOT_NO, False)                'LOT#
                    SpdComm.SetCellValue_Integer(spd1_Main, idx, CInt(colIdx.LOT_RENBAN), oneLot.LOT_RENBAN, False)       'LOT連番
                    SpdComm.SetCellValue_String(spd1_Main, idx, CInt(colIdx.DEN_BNR_NM), oneLot.DEN_BNR_NM, False)        '伝票
                    SpdComm.SetCellValue_String(spd1_Main, idx, CInt(colIdx.DEN_NO), oneLot.DEN_NO, False)                '伝票No
                    ' The slip date is formatted by Com06_DayFmt and stored as text.
                    SpdComm.SetCellValue_String(spd1_Main, idx, CInt(colIdx.DEN_YMD), Com06_DayFmt(oneLot.DEN_YMD), False)          '伝票日付
                    ' LINE_NO is stored as a string, unlike LOT_RENBAN, DATA_NO and MEI_SEQ, which
                    ' are stored as integers.
                    SpdComm.SetCellValue_String(spd1_Main, idx, CInt(colIdx.LINE_NO), CStr(oneLot.LINE_NO), False)         '行No
                    SpdComm.SetCellValue_String(spd1_Main, idx, CInt(colIdx.G_TANKA_KBN), oneLot.G_TANKA_KBN, False)      '原
                    SpdComm.SetCellValue_Decimal(spd1_Main, idx, CInt(colIdx.GENTANKA), oneLot.GENTANKA, False)           '' 原単価

                    'データ情報
                    SpdComm.SetCellValue_Integer(spd1_Main, idx, CInt(colIdx.DATA_NO), oneLot.DATA_NO, False)             'データNo
                    SpdComm.SetCellValue_Integer(spd1_Main, idx, CInt(colIdx.MEI_SEQ), oneLot.MEI_SEQ, False)             '明細SEQ
                    ' These hidden cells are the keys the double-click handler uses to choose a
                    ' program and pass the data number.
                    SpdComm.SetCellValue_String(spd1_Main, idx, CInt(colIdx.DEN_BNR_CD), oneLot.DEN_BNR_CD, False)        '伝票分類

                    oneLot = Nothing
                Next

                '空行があれば、先頭の行を選択しておく
                If nCurRow >= 0 Then
                    Me.ActiveControl = Me.spd1
                    spd1_Main.SetActiveCell(nCurRow, 0)
                End If
            End With

        Catch ex As Exception

            Dim objStck As New StackTrace()
            Dim objThisMthd As StackFrame = objStck.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & objThisMthd.GetMethod.ReflectedType.ToString & vbNewLine _
                        & objThisMthd.GetMethod.Name
            ' Reports the failure immediately; rows written before the exception stay in the grid.
            MessageBox.Show(PO_ErrMsg, "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Function


    '----------------------------------------------------
    '処理概要：リレー済LOT情報取得
    '処　　理：
    '成　　功：
    '失　　敗：エラーメッセージ
    '----------------------------------------------------
    Private Sub GetRelayLotInfo()

        Dim strErrMsg As String = ""
        ' Loads the relayed lots for m_CheckLotRenban into a fresh m_LotLst and shows them.
        Try

            ' 初期処理

            m_LotLst = New List(Of gtypeLotRelayInfo)

            'リレー済LOT情報取得
            If CheckRelayLotInfo(m_CheckLotRenban, m_LotLst, strErrMsg) < Com01Def.C_OK Then
                ' On failure the grid keeps its previous rows, and any message CheckRelayLotInfo
                ' wrote is shown by Finally.
                Exit Sub
            End If

            'スプレッドへ表示
            Call SpdDataSetting(m_LotLst, strErrMsg)

        Catch ex As Exception

            Dim objStck As New StackTrace()
            Dim objThisMthd As StackFrame = objStck.GetFrame(0)

            strErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & objThisMthd.GetMethod.ReflectedType.ToString & vbNewLine _
                        & objThisMthd.GetMethod.Name

        Finally
            ' Finally enables the form and resets the cursor even though this method does not
            ' disable them itself.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                '' 表示を行う
                MessageBox.Show(strErrMsg, "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '起動PGデータを元に起動中のデータを読み込む
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Int32

        '戻り値
        '  0  - 起動データあり
        '  15 - 起動データなし
        ' -1  - エラーあり

        Dim dsLoc As System.Data.DataSet = Nothing
        ' Starts as C_ERR, so a missing program ID, a failed query or an exception all return the
        ' error value.
        ReadPgHandle = Com01Def.C_ERR           'エラーあり

        Try

            PO_ErrMsg = ""

            'パラメータのトリム
            PI_PgId = Trim(PI_PgId)

            PO_ErrMsg = ""

            'パラメータチェック
            If PI_PgId = "" Then
                ' After a Trim, an ID made only of spaces also counts as missing.
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            'SQL文
            Dim strSQL As String = ""
            ' Matches rows for this program, this terminal and this company whose window handle is
            ' nonzero. The handle value itself is not read; only whether any row exists matters.
            strSQL = strSQL & "SELECT HWND FROM C14_ACTIVE_PG "
            strSQL = strSQL & " WHERE"
            strSQL = strSQL & "   HWND <> 0 AND "
            ' Single quotes in each value are doubled so that they stay inside the SQL string
            ' literal.
            strSQL = strSQL & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            dsLoc = New DataSet
            Dim argErr As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(strSQL, dsLoc, "")

            ' Checked before Inv, so only results below C_OK are treated as read errors.
            If argErr < Com01Def.C_OK Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            ' Inv marks a query that found no row, and that is reported as 15 so the caller keeps
            ' polling.
            If argErr = Com01Def.Com01Err.Inv Then
                '起動データがなかった場合
                ReadPgHandle = 15
                Exit Try
            End If

            '正常終了
            ReadPgHandle = Com01Def.C_OK

        Catch ex As Exception
            Dim objStck As New StackTrace()
            Dim objThisMthd As StackFrame = objStck.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & objThisMthd.GetMethod.ReflectedType.ToString & vbNewLine _
                        & objThisMthd.GetMethod.Name

        Finally
            ' Errors are shown here and PO_ErrMsg is cleared, so callers see an empty message and
            ' do not show the same error again.
            If PO_ErrMsg <> "" Then
                '' 表示を行う
                MessageBox.Show(PO_ErrMsg, "生産入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                PO_ErrMsg = ""
            End If
        End Try

    End Function
End Class
