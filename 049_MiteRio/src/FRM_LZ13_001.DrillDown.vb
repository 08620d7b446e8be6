' Opens a follow-up screen when a row of the stock inquiry grid spdMain is double-clicked. When
' MDL_LZ13_Main.m_Joken.Tyohyo is 0, the handler copies the row's item, warehouse and four
' dimension values into MDL_LZ13_Main.m_JokenZanMeisai and shows FRM_LZ13_003 as a modal dialog.
' In every other case it reads the row's lot document number and uses GetLotInDenpyo to turn it
' into a business code and a sequence number. It then checks the user's rights, and starts the
' matching external input program in a fixed order: check whether that program is already
' displayed, register it in the running-program table, start the executable, then poll
' ReadPgHandle until the new program has stored its window handle. Error text collects in one
' variable and is shown once, in the Finally block.
Imports MiteRio.Com01Def

Partial Public Class FRM_LZ13_001
    Inherits FRM_COM01_001

#Region " Constants "

#End Region

#Region " Enums "

    ''' <summary>
    ''' 表示モード列挙体
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum MyMode As Integer
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

    ''' <summary>
    ''' スプレッドのカラム定義列挙体
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum enmCol As Integer
        ''' <summary>
        ''' HinCd is 0 and every later member takes the next integer, so these values are the grid's
        ''' column indices. Inserting or reordering a member shifts every column after it. For
        ''' example, LotRenban, which the double-click handler reads, is 5 + 4 dimensions + LotNo =
        ''' 10.
        ''' </summary>
        HinCd = 0
        HinNm1
        SoukoCd
        SoukoRm
        HazaiFl

        'Rev11.00 Alter Start 2014/03/27
        Sunpou1
        Sunpou2
        Sunpou3
        Sunpou4

        LotNo
        LotRenban
        'RevNo.13 Alter Start 2014/12/25
        InYMD
        'RevNo.13 Alter End   2014/12/25
        Bikou       'RevNo.13 Add 2014/12/25
        Insu
        Jur
        YukoInsu
        YukoJur
        'Rev11.00 Alter E n d   2014/03/27

        'RevNo.12 Add Start 2014/12/25
        SaiteiInsu
        SaidaiInsu
        'RevNo.12 Add End   2014/12/25

        ListEnd
    End Enum

#End Region

#Region " Variables "

    '各入力画面の部課区分

    '各入力画面の実行ファイルフルパス

#End Region

#Region " Methods "

    ''' <summary>
    ''' Every Exit Sub and GoTo inside the Try still passes through the Finally block. That block
    ''' shows any text left in strMsg, disposes the dialog if one was created, and re-enables the
    ''' form, so no early exit leaves the form disabled or the wait cursor showing.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        Dim nRet As Integer
        Dim strMsg As String = ""
        Dim PI_PgId As String
        Dim PO_Hwnd As IntPtr
        Dim labelOfForm As FRM_LZ13_003 = Nothing

        Try
            ' Clicks on the column header carry no data row, so they are ignored before the form
            ' is disabled.
            If e.ColumnHeader Then
                Exit Sub
            End If
            ' The form stays disabled while a dialog is open or an external program is starting,
            ' which stops a second double-click from starting another launch.
            Me.Enabled = False

            Me.Cursor = Cursors.WaitCursor       'Rev11.00 Add 2015/06/18

            'Rev10.10 Add Start 2015/03/17
            '帳票設定値により分岐
            If MDL_LZ13_Main.m_Joken.Tyohyo = 0 Then
                ' The detail dialog is given its search conditions through this shared module
                ' structure rather than constructor arguments, so the structure must be filled
                ' before FRM_LZ13_003 is created.
                With MDL_LZ13_Main.m_JokenZanMeisai
                    .Initialize()
                    .KijunYmd = txtKikan.Text
                    .SoukoCd = Trim(spdMain.ActiveSheet.Cells(e.Row, enmCol.SoukoCd).Text)
                    .HinCd = Trim(spdMain.ActiveSheet.Cells(e.Row, enmCol.HinCd).Text)
                    ' A row with an empty item code exits here before any dialog is created. The
                    ' structure is left initialized and only partly filled.
                    If .HinCd = "" Then Exit Sub
                    .HinNm1 = Trim(spdMain.ActiveSheet.Cells(e.Row, enmCol.HinNm1).Text)
                    'Rev11.00 Add Start 2014/03/26
                    .Sunpou_1 = CType(spdMain.ActiveSheet.Cells(e.Row, enmCol.Sunpou1).Value, Decimal)
                    .Sunpou_2 = CType(spdMain.ActiveSheet.Cells(e.Row, enmCol.Sunpou2).Value, Decimal)
                    .Sunpou_3 = CType(spdMain.ActiveSheet.Cells(e.Row, enmCol.Sunpou3).Value, Decimal)
                    .Sunpou_4 = CType(spdMain.ActiveSheet.Cells(e.Row, enmCol.Sunpou4).Value, Decimal)
                    'Rev11.00 Add End   2014/03/26
                End With

                ' The dialog result is only tested for OK, and both outcomes end the handler.
                ' Finally disposes the form because ShowDialog does not dispose it.
                labelOfForm = New FRM_LZ13_003
                If labelOfForm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
                GoTo Non_Err

            End If
            'Rev10.10 Add End   2015/03/17


            'ロット在庫伝票No
            If IsNumeric(spdMain.ActiveSheet.Cells(e.Row, enmCol.LotRenban).Value) = False Then Exit Sub
            ' IsNumeric on the line above guarantees this conversion succeeds. A non-numeric or
            ' empty sequence cell ends the handler with no message.
            Dim LotInDenpyoNo As Integer = CType(spdMain.ActiveSheet.Cells(e.Row, enmCol.LotRenban).Value, Integer)

            'ロット在庫伝票№により各処理を呼び出す
            Dim GyomCode As String = ""     '業務コード
            Dim Renban As Integer = 0       '業務連番
            ' GetLotInDenpyo fills GyomCode and Renban through ByRef arguments. Any nonzero result
            ' ends the handler, and any text it put in strMsg is shown by Finally.
            nRet = GetLotInDenpyo(LotInDenpyoNo, GyomCode, Renban, strMsg)
            If nRet <> 0 Then Exit Sub

            ' A row is opened only if the user may either edit or view the matching input screen.
            ' A code outside the six listed exits silently. Because of this, the final Else branch
            ' of the launch chain below is reached only for code "A".
            Select Case GyomCode
                Case "5"        '売上
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_UriInp) = False) And (FK01_Kengen_CanSyokai(m_nKyokaKbn_UriInp) = False) Then
                        Exit Sub
                    End If

                Case "1"        '仕入
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_SirInp) = False) And (FK01_Kengen_CanSyokai(m_nKyokaKbn_SirInp) = False) Then
                        Exit Sub
                    End If

                Case "7"        '入出庫
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_NskInp) = False) And (FK01_Kengen_CanSyokai(m_nKyokaKbn_NskInp) = False) Then
                        Exit Sub
                    End If

                Case "D"        '切断
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_CutInp) = False) And (FK01_Kengen_CanSyokai(m_nKyokaKbn_CutInp) = False) Then
                        Exit Sub
                    End If


                Case "A"        '製品生産
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_PrdInp) = False) And (FK01_Kengen_CanSyokai(m_nKyokaKbn_PrdInp) = False) Then
                        Exit Sub
                    End If

                Case "K"        '加工
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_MacInp) = False) And (FK01_Kengen_CanSyokai(m_nKyokaKbn_MacInp) = False) Then
                        Exit Sub
                    End If

                Case Else
                    Exit Sub
            End Select

            ' Renban becomes the last space-separated token of the start parameter string built
            ' next. That string is company code, input person, terminal code, terminal name, the
            ' fixed "0" and the immediate-correction keyword, then Renban. A record with no
            ' sequence number therefore launches nothing.
            If GyomCode = "" Or Renban = 0 Then Exit Sub    'No.1270


            '実行する起動パラメータを作成
            '０固定(即時)
            '引数(1)(部課区分のコード)
            '引数(2)(ユーザーコード)
            '引数(3)(端末コード)
            '引数(4)(端末名称)
            '引数(5)(サービス目標)
            '引数(6)(処理No)
            '引数(7)(処理連番)
            Dim strParam As String
            'Rev11.00 Mod Start 2012/04/27
            'Rev11.00 Mod Start 2012/04/02
            strParam = FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName & " " & "0 即時修正 " & Renban
            'Rev11.00 Mod End   2012/04/27

            If GyomCode = "5" Then      '5:売上

                '---------------------------------------------
                '売上入力の起動
                '---------------------------------------------
                '既に起動中かチェックする
                nRet = FK01_FncCheckHyojiPG(C_URIINP_PGID, PO_Hwnd, strMsg)
                ' A negative result from the displayed-program check is an error, and any message
                ' it left in strMsg appears in Finally. Com01Err.Inv means the sales input screen
                ' is already open on this terminal, so the user is asked to close it first.
                If nRet < 0 Then Exit Sub
                If nRet = Com01Err.Inv Then                     '既に起動中だった
                    MessageBox.Show("売上入力画面は表示中です。先に閉じてください", "在庫照会", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                '起動PGテーブルに登録
                PI_PgId = ""
                Dim PO_ProcessId_UriInp As String
                PO_ProcessId_UriInp = ""
                ' Registration has to happen before the process starts. A positive result means
                ' another terminal holds the program, and the message names the process ID
                ' returned in PO_ProcessId_UriInp. A negative result exits with whatever text the
                ' call left in strMsg.
                nRet = FK01_FncEntry_PGID(C_URIINP_PGID, PI_PgId, PO_ProcessId_UriInp, strMsg, False)       'Ver11.52 Add
                If nRet <> 0 Then
                    If nRet > 0 Then
                        strMsg = "他の端末で 『" & PO_ProcessId_UriInp & "』 が起動されているため、" & vbCrLf & _
                                 "この端末で 『売上入力』 を起動することはできません。"
                    End If
                    Exit Sub
                End If

                'Ver11.53 Add Start 2015/07/22
                '実行ファイルが見つかりません
                If Process.Start(m_exePath_UriInp, strParam) Is Nothing Then

                    ' Process.Start returns Nothing when no new process was started. The
                    ' launch-failure text is placed before any earlier message, and both are shown
                    ' by Finally.
                    strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                    Exit Sub
                End If
                'Ver11.53 Add End   2015/07/22

                '起動PGテーブルにHWND登録がされるまで待機
                Dim nWait_UriInp As Integer
                ' The loop sleeps 100 ms before each poll. Each Com01Err.Inv result counts once,
                ' and the loop gives up after the 51st, about 5.1 s in total, then falls through
                ' to a normal exit without a message. Success leaves at once. Any other result
                ' exits the handler, and because ReadPgHandle has already shown and cleared its
                ' own message, no second message box appears.
                While True
                    '指定時間待機
                    System.Threading.Thread.Sleep(100)

                    'プログラムのHWNDを取得する
                    nRet = ReadPgHandle(C_URIINP_PGID, strMsg)
                    If nRet = 0 Then
                        'PG_HWND登録確認
                        Exit While
                    End If
                    If nRet = Com01Err.Inv Then
                        '５秒待つ
                        nWait_UriInp = nWait_UriInp + 1
                        ' The counter starts at 0 as an Integer default and is declared inside the
                        ' branch, so each launch gets its own full wait.
                        If nWait_UriInp > 50 Then Exit While
                    Else
                        'Err
                        Exit Sub
                    End If
                End While

            ElseIf GyomCode = "1" Then      '1:仕入

                '---------------------------------------------
                '仕入入力の起動
                '---------------------------------------------
                '既に起動中かチェックする
                nRet = FK01_FncCheckHyojiPG(C_SIRINP_PGID, PO_Hwnd, strMsg)
                ' The purchase branch follows the same check, register, start and poll sequence as
                ' the sales branch, using the purchase program ID, executable path and screen
                ' name.
                If nRet < 0 Then Exit Sub
                If nRet = Com01Err.Inv Then                     '既に起動中だった
                    MessageBox.Show("仕入入力画面は表示中です。先に閉じてください", "在庫照会", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                '起動PGテーブルに登録
                PI_PgId = ""
                Dim PO_ProcessId_SirInp As String
                'Rev11.00 Mod Start 2012/04/27
                'Rev11.00 Mod Start 2012/04/02
                PO_ProcessId_SirInp = ""
                ' The process ID of the program holding the purchase input on another terminal
                ' comes back in PO_ProcessId_SirInp and is used only for the message.
                nRet = FK01_FncEntry_PGID(C_SIRINP_PGID, PI_PgId, PO_ProcessId_SirInp, strMsg, False)         'Ver11.52 Add
                If nRet <> 0 Then
                    If nRet > 0 Then
                        strMsg = "他の端末で 『" & PO_ProcessId_SirInp & "』 が起動されているため、" & vbCrLf & _
                                 "この端末で 『仕入入力』 を起動することはできません。"
                    End If
                    Exit Sub
                End If
                'Rev11.00 Mod End   2012/04/02

                'Ver11.53 Add Start 2015/07/22
                '実行ファイルが見つかりません
                If Process.Start(m_exePath_SirInp, strParam) Is Nothing Then

                    strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                    Exit Sub
                End If
                'Ver11.53 Add End   2015/07/22

                '起動PGテーブルにHWND登録がされるまで待機
                Dim nWait_SirInp As Integer
                ' The polling is the same as for sales: about 5.1 s of Com01Err.Inv results before
                ' it stops waiting.
                While True
                    '指定時間待機
                    System.Threading.Thread.Sleep(100)

                    'プログラムのHWNDを取得する
                    nRet = ReadPgHandle(C_SIRINP_PGID, strMsg)
                    If nRet = 0 Then
                        'PG_HWND登録確認
                        Exit While
                    End If
                    If nRet = Com01Err.Inv Then
                        '５秒待つ
                        nWait_SirInp = nWait_SirInp + 1
                        If nWait_SirInp > 50 Then Exit While
                    Else
                        'Err
                        Exit Sub
                    End If
                End While

            ElseIf GyomCode = "7" Then      '7:入出庫

                '---------------------------------------------
                '入出庫入力の起動
                '---------------------------------------------
                '既に起動中かチェックする
                nRet = FK01_FncCheckHyojiPG(C_NSKINP_PGID, PO_Hwnd, strMsg)
                ' The stock in/out input launch follows the same sequence, keyed by C_NSKINP_PGID.
                If nRet < 0 Then Exit Sub
                If nRet = Com01Err.Inv Then                     '既に起動中だった
                    MessageBox.Show("入出庫入力画面は表示中です。先に閉じてください", "在庫照会", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                '起動PGテーブルに登録
                PI_PgId = ""
                Dim PO_ProcessId_NskInp As String
                'Rev11.00 Mod Start 2012/04/27
                'Rev11.00 Mod Start 2012/04/02
                PO_ProcessId_NskInp = ""
                nRet = FK01_FncEntry_PGID(C_NSKINP_PGID, PI_PgId, PO_ProcessId_NskInp, strMsg, False)         'Ver11.52 add
                If nRet <> 0 Then
                    If nRet > 0 Then
                        strMsg = "他の端末で 『" & PO_ProcessId_NskInp & "』 が起動されているため、" & vbCrLf & _
                                 "この端末で 『入出庫入力』 を起動することはできません。"
                    End If
                    Exit Sub
                End If
                'Rev11.00 Mod End   2012/04/02

                'Ver11.53 Add Start 2015/07/22
                '実行ファイルが見つかりません
                If Process.Start(m_exePath_NskInp, strParam) Is Nothing Then

                    strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                    Exit Sub
                End If
                'Ver11.53 Add End   2015/07/22

                '起動PGテーブルにHWND登録がされるまで待機
                Dim nWait_NskInp As Integer
                ' The loop stops once the stock in/out program has recorded a nonzero handle for
                ' this terminal and company, or after the same limit of 51 polls.
                While True
                    '指定時間待機
                    System.Threading.Thread.Sleep(100)

                    'プログラムのHWNDを取得する
                    nRet = ReadPgHandle(C_NSKINP_PGID, strMsg)
                    If nRet = 0 Then
                        'PG_HWND登録確認
                        Exit While
                    End If
                    If nRet = Com01Err.Inv Then
                        '５秒待つ
                        nWait_NskInp = nWait_NskInp + 1
                        If nWait_NskInp > 50 Then Exit While
                    Else
                        'Err
                        Exit Sub
                    End If
                End While

            ElseIf GyomCode = "D" Then      '切断

                '---------------------------------------------
                '切断入力の起動
                '---------------------------------------------
                '既に起動中かチェックする
                nRet = FK01_FncCheckHyojiPG(C_CUTINP_PGID, PO_Hwnd, strMsg)
                ' The cutting input launch follows the same sequence, keyed by C_CUTINP_PGID.
                If nRet < 0 Then Exit Sub
                If nRet = Com01Err.Inv Then                     '既に起動中だった
                    MessageBox.Show("切断入力画面は表示中です。先に閉じてください", "在庫照会", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                '起動PGテーブルに登録
                PI_PgId = ""
                Dim PO_ProcessId_CutInp As String
                'Rev11.00 Mod Start 2012/04/27
                'Rev11.00 Mod Start 2012/04/02
                PO_ProcessId_CutInp = ""
                nRet = FK01_FncEntry_PGID(C_CUTINP_PGID, PI_PgId, PO_ProcessId_CutInp, strMsg, False)         'Ver11.52 Add
                If nRet <> 0 Then
                    If nRet > 0 Then
                        strMsg = "他の端末で 『" & PO_ProcessId_CutInp & "』 が起動されているため、" & vbCrLf & _
                                 "この端末で 『切断入力』 を起動することはできません。"
                    End If
                    Exit Sub
                End If
                'Rev11.00 Mod End   2012/04/02

                'Ver11.53 Add Start 2015/07/22
                '実行ファイルが見つかりません
                If Process.Start(m_exePath_CutInp, strParam) Is Nothing Then

                    strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                    Exit Sub
                End If
                'Ver11.53 Add End   2015/07/22

                '起動PGテーブルにHWND登録がされるまで待機
                Dim nWait_CutInp As Integer
                ' Each branch keeps its own counter variable, but the limit and sleep interval
                ' match the other branches. A change to the wait time has to be made in all six
                ' loops.
                While True
                    '指定時間待機
                    System.Threading.Thread.Sleep(100)

                    'プログラムのHWNDを取得する
                    nRet = ReadPgHandle(C_CUTINP_PGID, strMsg)
                    If nRet = 0 Then
                        'PG_HWND登録確認
                        Exit While
                    End If
                    If nRet = Com01Err.Inv Then
                        '５秒待つ
                        nWait_CutInp = nWait_CutInp + 1
                        If nWait_CutInp > 50 Then Exit While
                    Else
                        'Err
                        Exit Sub
                    End If
                End While

            ElseIf GyomCode = "K" Then      '加工入力

                '---------------------------------------------
                '加工入力の起動
                '---------------------------------------------
                '既に起動中かチェックする
                nRet = FK01_FncCheckHyojiPG(C_MACINP_PGID, PO_Hwnd, strMsg)
                ' The processing input launch follows the same sequence, keyed by C_MACINP_PGID.
                If nRet < 0 Then Exit Sub
                If nRet = Com01Err.Inv Then                     '既に起動中だった
                    MessageBox.Show("加工入力画面は表示中です。先に閉じてください", "在庫照会", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                '起動PGテーブルに登録
                PI_PgId = ""
                Dim PO_ProcessId_MacInp As String
                PO_ProcessId_MacInp = ""
                nRet = FK01_FncEntry_PGID(C_MACINP_PGID, PI_PgId, PO_ProcessId_MacInp, strMsg, False)         'Ver11.52 Add
                If nRet <> 0 Then
                    If nRet > 0 Then
                        strMsg = "他の端末で 『" & PO_ProcessId_MacInp & "』 が起動されているため、" & vbCrLf & _
                                 "この端末で 『加工入力』 を起動することはできません。"
                    End If
                    Exit Sub
                End If

                'Ver11.53 Add Start 2015/07/22
                '実行ファイルが見つかりません
                If Process.Start(m_exePath_MacInp, strParam) Is Nothing Then

                    strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                    Exit Sub
                End If
                'Ver11.53 Add End   2015/07/22

                '起動PGテーブルにHWND登録がされるまで待機
                Dim nWait_MacInp As Integer
                ' A result other than 0 or Com01Err.Inv from ReadPgHandle ends the handler here,
                ' as it does in the other branches.
                While True
                    '指定時間待機
                    System.Threading.Thread.Sleep(100)

                    'プログラムのHWNDを取得する
                    nRet = ReadPgHandle(C_MACINP_PGID, strMsg)
                    If nRet = 0 Then
                        'PG_HWND登録確認
                        Exit While
                    End If
                    If nRet = Com01Err.Inv Then
                        '５秒待つ
                        nWait_MacInp = nWait_MacInp + 1
                        If nWait_MacInp > 50 Then Exit While
                    Else
                        'Err
                        Exit Sub
                    End If
                End While


            Else      '製品生産

                '---------------------------------------------
                '生産入力の起動 
                '---------------------------------------------
                '既に起動中かチェックする
                nRet = FK01_FncCheckHyojiPG(C_PRDINP_PGID, PO_Hwnd, strMsg)
                ' Only GyomCode "A" gets here, because the permission Select already rejected
                ' every other code. The production input program is launched with the same
                ' sequence.
                If nRet < 0 Then Exit Sub
                If nRet = Com01Err.Inv Then                     '既に起動中だった
                    MessageBox.Show("生産入力画面は表示中です。先に閉じてください", "在庫照会", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                '起動PGテーブルに登録
                PI_PgId = ""
                Dim PO_ProcessId_PrdInp As String
                PO_ProcessId_PrdInp = ""
                nRet = FK01_FncEntry_PGID(C_PRDINP_PGID, PI_PgId, PO_ProcessId_PrdInp, strMsg, False)      'Ver11.52 Add
                If nRet <> 0 Then
                    If nRet > 0 Then
                        strMsg = "他の端末で 『" & PO_ProcessId_PrdInp & "』 が起動されているため、" & vbCrLf & _
                                 "この端末で 『生産入力』 を起動することはできません。"
                    End If
                    Exit Sub
                End If

                'Ver11.53 Add Start 2015/07/22
                '実行ファイルが見つかりません
                If Process.Start(m_exePath_PrdInp, strParam) Is Nothing Then

                    strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                    Exit Sub
                End If
                'Ver11.53 Add End   2015/07/22

                '起動PGテーブルにHWND登録がされるまで待機
                Dim nWait_PrdInp As Integer
                ' This is the last wait loop. Whether it succeeds or times out, control falls to
                ' the Non_Err label and leaves the Try normally.
                While True
                    '指定時間待機
                    System.Threading.Thread.Sleep(100)

                    'プログラムのHWNDを取得する
                    nRet = ReadPgHandle(C_PRDINP_PGID, strMsg)
                    If nRet = 0 Then
                        'PG_HWND登録確認
                        Exit While
                    End If
                    If nRet = Com01Err.Inv Then
                        '５秒待つ
                        nWait_PrdInp = nWait_PrdInp + 1
                        If nWait_PrdInp > 50 Then Exit While
                    Else
                        'Err
                        Exit Sub
                    End If
                End While
            End If

' The label gives the dialog path a common exit point. Leaving through here still runs the Finally
' block.
Non_Err:
            Exit Sub

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this handler itself, so the message adds this class's
            ' name and the method name to the exception text. Finally then displays it.
            Dim stkTrace As System.Diagnostics.StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod.ReflectedType.ToString & vbCrLf & stkTrace.GetMethod.Name
            Exit Sub
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '残明細画面の解放
            If Not labelOfForm Is Nothing Then
                labelOfForm.Dispose()
                labelOfForm = Nothing
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default       'Rev11.00 Add 2015/06/18

        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when the running-program table holds a nonzero handle for the given program ID on
    ''' this terminal and company. It returns Com01Err.Inv when the adapter reports that result,
    ''' which callers treat as "not registered yet". It returns -255 for an empty ID, a failed read
    ''' or an exception. Any error message is shown here and then cleared, so callers always receive
    ''' an empty PO_ErrMsg.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        Dim StrSQL As String
        Dim ds As DataSet = Nothing
        Dim nRet As Com01Err

        ' Starting from -255 means every early Exit Function reports failure unless a later line
        ' overwrites it.
        ReadPgHandle = -255

        Try
            PO_ErrMsg = ""

            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""
            ' Trim runs first, so an ID made only of spaces is also rejected.
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Function
            End If

            StrSQL = ""
            StrSQL = StrSQL & "SELECT HWND FROM C14_ACTIVE_PG "
            StrSQL = StrSQL & " WHERE"
            StrSQL = StrSQL & "   HWND <> 0 AND "
            ' Each single quote is doubled so that the value fits inside a quoted SQL literal. The
            ' terminal and company come from the shared FK01 session values, which limits the
            ' match to programs started from this terminal.
            StrSQL = StrSQL & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            StrSQL = StrSQL & "   TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            StrSQL = StrSQL & "   KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            ds = New DataSet
            ' The rows placed in ds are never read. Only the adapter's return code decides the
            ' result.
            nRet = FK01.gcnnMain.ExecuteAdapter(StrSQL, ds, "")
            If nRet < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Function
            End If
            ' This check comes after the negative check, so Com01Err.Inv is passed back to the
            ' caller as a non-error status without setting a message.
            If nRet = Com01Err.Inv Then
                ReadPgHandle = Com01Err.Inv
                Exit Function
            End If

            ReadPgHandle = 0

        Catch ex As System.Exception
            Dim stkTrace As System.Diagnostics.StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod.ReflectedType.ToString & vbCrLf & stkTrace.GetMethod.Name
        Finally
            ' The message is shown here rather than by the caller, and clearing it afterwards is
            ' what stops the double-click handler's Finally from showing the same text a second
            ' time.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                PO_ErrMsg = ""
            End If
        End Try
    End Function

#End Region

End Class
