' Runs the follow-up steps after the background update worker finishes. It may issue a shipping
' slip, then starts or continues launching the purchase-order input program once per linked entry.
' Each external program is started on bgwKick: its DoWork completes the command line, starts the
' executable and waits for it to exit, and OrderInputForm_AfterBgwKick then picks the next launch
' from m_BgKick.TaskType and that type's index. m_BgKick holds the state shared by these calls:
' task type, target PGID, path, base command line, the entry and launch flags, and one index per
' sequence. Every launch is preceded by CheckHyojiPG and a PGID registration, and
' SubAfterKousinBtn runs only once no launched program is left running.
Option Explicit On 
Imports GrapeCity.Win.Editors

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "定数定義"
    ''' <summary>
    ''' Program ID checked and registered before each purchase-order launch; used with the
    ''' executable name below by DoujiHtu, DoujiEditHtu and DoujiDeleteHtu.
    ''' </summary>
    Private Const C_HTUINP_PGID As String = "D21"
    Private Const C_HTUINP_EXENAME As String = "SeldaFen_D21.exe"
    ''' <summary>
    ''' Program ID and executable of the shipping-slip program that Sokuden_Syukko launches.
    ''' </summary>
    Private Const C_SYUKKOLST_PGID As String = "DL02"
    Private Const C_SYUKKOLST_EXENAME As String = "SeldaFen_DL02.exe"
#End Region

#Region "メンバー変数の定義"

#End Region

#Region "バックグラウンドワーカー（Kick）"

#Region "出庫伝票の即時発行"
    Private Sub bgwKousin_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKousin.ProgressChanged

    End Sub

    ''' <summary>
    ''' Passes control to OrderInputForm_AfterBgwKousin through the AfterBgwKousin event once the
    ''' update worker has ended.
    ''' </summary>
    Private Sub bgwKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted
        RaiseEvent_AfterBgwKousin()
    End Sub

    ''' <summary>
    ''' Decides what follows a finished update: it shows any warning, stops on a failed result, then
    ''' offers the shipping slip and the purchase-order step selected by _simultaneousShipType.
    ''' bWindowClose turns True when a helper has started a child program; the method then ends
    ''' without further steps, and OrderInputForm_AfterBgwKick carries on when that program exits.
    ''' </summary>
    Private Sub OrderInputForm_AfterBgwKousin(ByRef sender As Object) Handles Me.AfterBgwKousin
        Dim wkMsg As String = ""
        Dim bWindowClose As Boolean = False

        Try
            ' The warning is shown even when the result checked below is an error.
            If (m_BgKousin.SaiWrnMsg <> "") Then
                MessageBox.Show(m_BgKousin.SaiWrnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' A nonzero result stops every follow-up step. The message stays in m_BgKousin.ErrMsg
            ' and is not copied to m_BgKick.ErrMsg, because wkMsg is still empty;
            ' SubAfterKousinBtn still runs from Finally.
            If (m_BgKousin.Result <> 0) Then
                If (m_BgKousin.ErrMsg = "") Then
                    m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Try
            End If

            If (m_bLetSokudenSyukko = True) Then
                ' The shipping slip comes before any purchase-order step. If the slip program was
                ' launched, the purchase-order question is asked from the KickSyukko branch of
                ' OrderInputForm_AfterBgwKick after it closes. If the slip is declined or refused,
                ' the question follows here at once.
                bWindowClose = Sokuden_Syukko(wkMsg)
                If (bWindowClose = True) Then
                    Exit Try
                End If
            End If

            ' The prompt counts Length - 1 because the helpers start at index 1 and never read
            ' index 0. With _sameSlipSuppliers of length 4 the user is asked about 3 suppliers.
            If (_simultaneousShipType = DoujiHtuType.EachSirsk) Then
                If (MessageBox.Show(CStr(_sameSlipSuppliers.Length - 1) & "件の仕入先への同時発注処理を行いますか？",
                                    C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                    bWindowClose = DoujiHtu(wkMsg)
                    If (bWindowClose = True) Then
                        Exit Try
                    End If
                End If
            ElseIf (_simultaneousShipType = DoujiHtuType.DoujiEditHtu) Then
                If (MessageBox.Show("この受注伝票には" & CStr(m_DoujiEditHtu.Length - 1) & "件の同時発注伝票が存在します。" & vbCrLf &
                                    "同時発注伝票の修正も行いますか？",
                                    C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                    bWindowClose = DoujiEditHtu(wkMsg)
                    If (bWindowClose = True) Then
                        Exit Try
                    End If
                End If
            ElseIf (_simultaneousShipType = DoujiHtuType.DoujiDeleteHtu) Then
                ' Last branch, so its result needs no early exit; it only decides whether
                ' SubAfterKousinBtn runs in Finally.
                If (MessageBox.Show("削除した受注伝票には" & CStr(m_DoujiDeleteHtuDataNo.Length - 1) & "件の同時発注伝票が存在します。" & vbCrLf &
                                    "同時発注伝票の削除も行いますか？",
                                    C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                    bWindowClose = DoujiDeleteHtu(wkMsg)
                End If
            End If
        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)    'GetFrame(0)で現在のメソッド情報を取得

            ' The message carries the exception text plus the declaring type and name of this
            ' handler.
            wkMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            ' Errors from the whole chain are gathered in m_BgKick.ErrMsg and separated by a blank
            ' line, so messages from several steps add up rather than overwrite each other.
            If (wkMsg <> "") Then
                'エラーメッセージセット
                If (m_BgKick.ErrMsg <> "") Then
                    m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg &= wkMsg
            End If

            ' SubAfterKousinBtn follows the same rule here. It is deferred while a launched
            ' program is still running, and then runs from OrderInputForm_AfterBgwKick.
            If (bWindowClose = False) Then
                SubAfterKousinBtn()
            End If

        End Try
    End Sub


    ''' <summary>
    ''' Offers to issue the shipping slip and, if the user accepts and the program can be
    ''' registered, launches it on bgwKick. Returns True only when the worker was started.
    ''' Declining, an open program or a failed registration return False, with the reason in
    ''' PO_ErrMsg, which stays empty when the user simply declined.
    ''' </summary>
    Private Function Sokuden_Syukko(ByRef PO_ErrMsg As String) As Boolean
        Dim wkResult As Boolean = False
        Dim wkRet As Integer
        Dim wkPg As String = ""
        Dim wkMsg As String = ""

        Try
            PO_ErrMsg = ""

            ' m_BgKick is reset and typed before the question is asked, so TaskType is KickSyukko
            ' even when the user declines.
            With m_BgKick
                .Initialize()
                .TaskType = bgKickType.KickSyukko
                .TargetPgId = C_SYUKKOLST_PGID
            End With

            'トップ画面に遷移
            FK01.FK01_FncToTopGamenEx(Me.Handle, "")

            ' The top-screen call and Show bring this form forward before the confirmation dialog
            ' appears.
            Me.Show()

            '確認メッセージ
            If (MessageBox.Show("出庫伝票を即時発行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes) Then
                Exit Try
            End If

            ' 実行パスの作成(デフォルトのままカレントディレクトリが実行するプログラムのディレクトリになった)
            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_SYUKKOLST_EXENAME, m_BgKick.ExeFullPath)

            '起動パラメータの作成
            m_BgKick.ExeCmdLine = FK01.gstrKaiCd & Space(1) & FK01.gstrInpMan & Space(1) & FK01.gstrTanmatu & Space(1) & FK01.gstrTanmatuName & Space(1) & CStr(Me.Handle) & " 受注即伝 " & CStr(m_JyuNew.JDATA_NO)

            '既に起動されているかのチェック
            If (CheckHyojiPG(C_SYUKKOLST_PGID, "出庫伝票", "出庫伝票の即時発行", PO_ErrMsg) <> 0) Then
                ' A nonzero result means the user cancelled or the check failed. No registration
                ' has been made yet, so nothing needs clearing.
                Exit Try
            End If

            'PGIDの登録
            wkRet = FK01.FK01_FncEntry_PGID(m_BgKick.TargetPgId, wkPg, wkMsg, PO_ErrMsg, False)

            ' FK01_FncEntry_PGID returns 0 on success. A positive value is treated as the program
            ' already running on some terminal, with its name in wkMsg. For a negative value the
            ' callee's own PO_ErrMsg is kept. In both cases the advice to handle it later from the
            ' menu is appended.
            If (wkRet <> 0) Then
                If (wkRet > 0) Then
                    PO_ErrMsg = "他端末もしくは自端末で 『" & wkMsg & "』 が起動されているため、" & vbCrLf &
                                "この端末で 『出庫伝票』 を起動することはできません。"
                End If
                PO_ErrMsg &= vbCrLf & vbCrLf & "即時発行できませんので、後で[メニュー]→[出庫伝票]で処理して下さい。"
                Exit Try
            End If

            ' This flag is set only after registration succeeded. OrderInputForm_AfterBgwKick relies
            ' on it to clear a registration only when one exists.
            m_BgKick.IsEntryOk = True

            '操作ログ出力
            FK01.FK01_WriteOpeLog("発行", "出庫伝票" & ", 受注No: " & OrderNoEditor.Text)
            ' RunWorkerAsync returns at once. The launch and the wait happen in bgwKick_DoWork,
            ' and the chain resumes in OrderInputForm_AfterBgwKick.
            bgwKick.RunWorkerAsync()
            wkResult = True

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)    'GetFrame(0)で現在のメソッド情報を取得

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        End Try

        Return wkResult
    End Function

    ''' <summary>
    ''' Starts the next purchase-order launch for the suppliers in _sameSlipSuppliers, one launch
    ''' per call. The position is kept in m_BgKick.DoujiHtuIdx, so each call made after a child
    ''' exits moves on to the next supplier. Returns True only when a launch was started, and False
    ''' when no entries remain or a step failed.
    ''' </summary>
    Private Function DoujiHtu(ByRef PO_ErrMsg As String) As Boolean
        Dim wkResult As Boolean = False
        Dim wkRet As Integer
        Dim wkPg As String = ""
        Dim wkMsg As String = ""

        Try
            PO_ErrMsg = ""

            ' Only a non-positive index sets up the sequence: m_BgKick is reset, the task type is
            ' set, and the path and shared part of the command line are built. Later calls keep
            ' these values and only move the index; bgwKick_DoWork appends the supplier code for
            ' each launch.
            If (m_BgKick.DoujiHtuIdx <= 0) Then
                With m_BgKick
                    .Initialize()
                    .TaskType = bgKickType.KickHtu
                    .TargetPgId = C_HTUINP_PGID
                    .DoujiHtuIdx = 0
                End With

                ' 実行パスの作成(デフォルトのままカレントディレクトリが実行するプログラムのディレクトリになった)
                Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_HTUINP_EXENAME, m_BgKick.ExeFullPath)

                '起動パラメータの作成
                m_BgKick.ExeCmdLine = FK01.gstrKaiCd & Space(1) & FK01.gstrInpMan & Space(1) & FK01.gstrTanmatu & Space(1) & FK01.gstrTanmatuName & Space(1) & CStr(Me.Handle) & " 受注同時発注 " & CStr(m_JyuNew.JDATA_NO)
            End If

            ' Index 0 is skipped and the last index used is Length - 1. Example with Length 4:
            ' successive calls step 0→1, 1→2, 2→3 and launch each time. With the index at 3 the
            ' test 3 > 2 holds, so the body is skipped and False is returned, which ends the
            ' sequence.
            Do Until (m_BgKick.DoujiHtuIdx > _sameSlipSuppliers.Length - 2)
                m_BgKick.DoujiHtuIdx += 1

                'トップ画面に遷移
                FK01.FK01_FncToTopGamenEx(Me.Handle, "")

                Me.Show()

                '既に起動されているかのチェック
                If (CheckHyojiPG(C_HTUINP_PGID, "発注入力", "同時発注処理", PO_ErrMsg) <> 0) Then
                    ' Setting the index to 256 puts it past the loop bound for any array shorter
                    ' than 258 entries, so a later call with this state launches nothing.
                    m_BgKick.DoujiHtuIdx = 256
                    Exit Try
                End If

                'PGIDの登録
                wkRet = FK01.FK01_FncEntry_PGID(m_BgKick.TargetPgId, wkPg, wkMsg, PO_ErrMsg, False)

                If (wkRet <> 0) Then
                    If (wkRet > 0) Then
                        PO_ErrMsg = "他端末もしくは自端末で 『" & wkMsg & "』 が起動されているため、" & vbCrLf &
                                "この端末で 『発注入力』 を起動することはできません。"
                    End If
                    PO_ErrMsg &= vbCrLf & vbCrLf & "同時発注できませんので、後で[メニュー]→[発注入力]で処理して下さい。"
                    m_BgKick.DoujiHtuIdx = 256
                    Exit Try
                End If

                ' Set before the worker starts, so a launch that fails in DoWork leaves this
                ' registration to be cleared by OrderInputForm_AfterBgwKick.
                m_BgKick.IsEntryOk = True
                bgwKick.RunWorkerAsync()
                wkResult = True
                ' Only one child program runs at a time, so the function returns right after
                ' RunWorkerAsync. The next entry is started from OrderInputForm_AfterBgwKick once
                ' this worker completes.
                Exit Do
            Loop

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)    'GetFrame(0)で現在のメソッド情報を取得

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
            ' An exception ends the sequence in the same way as a refused check.
            m_BgKick.DoujiHtuIdx = 256

        End Try

        Return wkResult
    End Function

    ''' <summary>
    ''' Same stepping scheme as DoujiHtu, applied to the existing linked purchase orders in
    ''' m_DoujiEditHtu. It uses its own index DoujiEditHtuIdx and the task type KickEditHtu.
    ''' </summary>
    Private Function DoujiEditHtu(ByRef PO_ErrMsg As String) As Boolean
        Dim wkResult As Boolean = False
        Dim wkRet As Integer
        Dim wkPg As String = ""
        Dim wkMsg As String = ""

        Try
            PO_ErrMsg = ""

            ' The base command line carries no order number here; bgwKick_DoWork appends the
            ' HDATA_NO of the current entry.
            If (m_BgKick.DoujiEditHtuIdx <= 0) Then
                With m_BgKick
                    .Initialize()
                    .TaskType = bgKickType.KickEditHtu
                    .TargetPgId = C_HTUINP_PGID
                    .DoujiEditHtuIdx = 0
                End With

                ' 実行パスの作成(デフォルトのままカレントディレクトリが実行するプログラムのディレクトリになった)
                Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_HTUINP_EXENAME, m_BgKick.ExeFullPath)

                '起動パラメータの作成
                m_BgKick.ExeCmdLine = FK01.gstrKaiCd & Space(1) & FK01.gstrInpMan & Space(1) & FK01.gstrTanmatu & Space(1) & FK01.gstrTanmatuName & Space(1) & CStr(Me.Handle) & " 受注同時発注修正"

            End If

            ' Same bound as DoujiHtu: entries 1 to Length - 1, one launch per call.
            Do Until (m_BgKick.DoujiEditHtuIdx > m_DoujiEditHtu.Length - 2)
                m_BgKick.DoujiEditHtuIdx += 1

                'トップ画面に遷移
                FK01.FK01_FncToTopGamenEx(Me.Handle, "")

                Me.Show()

                '既に起動されているかのチェック
                If (CheckHyojiPG(C_HTUINP_PGID, "発注入力", "同時発注修正処理", PO_ErrMsg) <> 0) Then
                    m_BgKick.DoujiEditHtuIdx = 256
                    Exit Try
                End If

                'PGIDの登録
                wkRet = FK01.FK01_FncEntry_PGID(m_BgKick.TargetPgId, wkPg, wkMsg, PO_ErrMsg, False)

                If (wkRet <> 0) Then
                    If (wkRet > 0) Then
                        PO_ErrMsg = "他端末もしくは自端末で 『" & wkMsg & "』 が起動されているため、" & vbCrLf &
                                "この端末で 『発注入力』 を起動することはできません。"
                    End If
                    PO_ErrMsg &= vbCrLf & vbCrLf & "同時発注修正できませんので、後で[メニュー]→[発注入力]で処理して下さい。"
                    ' Ends the edit sequence; OrderInputForm_AfterBgwKick is not raised, because
                    ' no worker was started.
                    m_BgKick.DoujiEditHtuIdx = 256
                    Exit Try
                End If

                m_BgKick.IsEntryOk = True
                bgwKick.RunWorkerAsync()
                wkResult = True
                Exit Do
            Loop

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)    'GetFrame(0)で現在のメソッド情報を取得

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
            m_BgKick.DoujiEditHtuIdx = 256

        End Try

        Return wkResult
    End Function

    ''' <summary>
    ''' Same scheme for the purchase orders linked to a deleted order. It steps DoujiDeleteHtuIdx
    ''' over m_DoujiDeleteHtuDataNo, and bgwKick_DoWork appends each entry's data number to the
    ''' command line.
    ''' </summary>
    Private Function DoujiDeleteHtu(ByRef PO_ErrMsg As String) As Boolean
        Dim wkResult As Boolean = False
        Dim wkRet As Integer
        Dim wkPg As String = ""
        Dim wkMsg As String = ""

        Try
            PO_ErrMsg = ""

            If (m_BgKick.DoujiDeleteHtuIdx <= 0) Then
                With m_BgKick
                    .Initialize()
                    .TaskType = bgKickType.KickDeleteHtu
                    .TargetPgId = C_HTUINP_PGID
                    .DoujiDeleteHtuIdx = 0
                End With

                ' 実行パスの作成(デフォルトのままカレントディレクトリが実行するプログラムのディレクトリになった)
                Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_HTUINP_EXENAME, m_BgKick.ExeFullPath)

                '起動パラメータの作成
                m_BgKick.ExeCmdLine = FK01.gstrKaiCd & Space(1) & FK01.gstrInpMan & Space(1) & FK01.gstrTanmatu & Space(1) & FK01.gstrTanmatuName & Space(1) & CStr(Me.Handle) & " 受注同時発注削除"

            End If

            ' With Length 1 the first call tests 0 > -1, which holds, so nothing is launched and
            ' False is returned.
            Do Until (m_BgKick.DoujiDeleteHtuIdx > m_DoujiDeleteHtuDataNo.Length - 2)
                m_BgKick.DoujiDeleteHtuIdx += 1

                'トップ画面に遷移
                FK01.FK01_FncToTopGamenEx(Me.Handle, "")

                Me.Show()

                '既に起動されているかのチェック
                If (CheckHyojiPG(C_HTUINP_PGID, "発注入力", "同時発注削除処理", PO_ErrMsg) <> 0) Then
                    m_BgKick.DoujiDeleteHtuIdx = 256
                    Exit Try
                End If

                'PGIDの登録
                wkRet = FK01.FK01_FncEntry_PGID(m_BgKick.TargetPgId, wkPg, wkMsg, PO_ErrMsg, False)

                If (wkRet <> 0) Then
                    If (wkRet > 0) Then
                        PO_ErrMsg = "他端末もしくは自端末で 『" & wkMsg & "』 が起動されているため、" & vbCrLf &
                                "この端末で 『発注入力』 を起動することはできません。"
                    End If
                    PO_ErrMsg &= vbCrLf & vbCrLf & "同時発注削除できませんので、後で[メニュー]→[発注入力]で処理して下さい。"
                    m_BgKick.DoujiDeleteHtuIdx = 256
                    Exit Try
                End If

                m_BgKick.IsEntryOk = True
                bgwKick.RunWorkerAsync()
                wkResult = True
                Exit Do
            Loop

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)    'GetFrame(0)で現在のメソッド情報を取得

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
            m_BgKick.DoujiDeleteHtuIdx = 256

        End Try

        Return wkResult
    End Function

#End Region

    ''' <summary>
    ''' Waits until the target program is no longer shown, returning 0 when launching may go ahead
    ''' and -255 otherwise. It loops on FK01_FncCheckHyojiPG: 0 ends the wait; 15 brings the open
    ''' window nwid forward, asks the user to close it and checks again after OK. Any other code, a
    ''' Cancel or a failed top-screen call returns -255, with whatever message the callee put in
    ''' PO_ErrMsg.
    ''' </summary>
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String,
                                  ByVal PI_TargetPgNm As String,
                                  ByVal PI_SyoriNm As String,
                                  ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 on every path that leaves through Exit Try or the Catch; only leaving the
        ' loop normally sets 0.
        Dim wkRet As Integer = -255
        Dim nwid As IntPtr

        Try
            PO_ErrMsg = ""

            Do
                'すでに起動されているかチェック
                Select Case FK01.FK01_FncCheckHyojiPG(PI_TargetPgId, nwid, PO_ErrMsg)

                    Case 0
                        Exit Do

                    Case 15
                        '画面のモーダル処理でこの処理がコールされるため、
                        'この処理フローでは以下の警告メッセージを表示させることが出来ない
                        'モーダル処理を解除させるためにトップ画面に遷移させる
                        If (FK01.FK01_FncToTopGamen(nwid, PO_ErrMsg) < 0) Then
                            Exit Try
                        End If

                        If (MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf &
                                            PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください",
                                            C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel) Then

                            Exit Try
                        End If

                    ' Any other result counts as failure, and PO_ErrMsg keeps what the check set.
                    Case Else
                        Exit Try
                End Select
            Loop

            wkRet = 0

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)    '0で現在のメソッド、1で一つ前に呼ばれたメソッド

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        End Try

        Return wkRet

    End Function

    ''' <summary>
    ''' Completes the command line for the current entry, starts the executable and blocks until it
    ''' exits. Because of that wait, RunWorkerCompleted fires only after the child program has
    ''' closed.
    ''' </summary>
    Private Sub bgwKick_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork
        Dim PL_ErrMsg As String = ""

        Try
            With m_BgKick
                Dim PL_ExeCmdLine As String = .ExeCmdLine

                ' Only the purchase-order task types add a per-entry argument, read at the current
                ' index; KickSyukko uses the command line as built. On the first KickHtu launch
                ' the index is 1, so _sameSlipSuppliers(1).SIRSK_CD is appended.
                If (.TaskType = bgKickType.KickHtu) Then
                    PL_ExeCmdLine &= Space(1) & _sameSlipSuppliers(.DoujiHtuIdx).SIRSK_CD
                ElseIf (.TaskType = bgKickType.KickEditHtu) Then
                    PL_ExeCmdLine &= Space(1) & CStr(m_DoujiEditHtu(.DoujiEditHtuIdx).HDATA_NO)
                ElseIf (.TaskType = bgKickType.KickDeleteHtu) Then
                    PL_ExeCmdLine &= Space(1) & CStr(m_DoujiDeleteHtuDataNo(.DoujiDeleteHtuIdx))
                End If

                '起動
                Using wkProc As Process = Process.Start(m_BgKick.ExeFullPath, PL_ExeCmdLine)
                    ' IsKickOk is True only while the child runs. If Process.Start throws,
                    ' IsKickOk stays False while IsEntryOk stays True, and
                    ' OrderInputForm_AfterBgwKick uses that state to clear the registration.
                    m_BgKick.IsKickOk = True
                    wkProc.WaitForExit()
                End Using

                ' After a normal exit both flags are cleared, so OrderInputForm_AfterBgwKick does
                ' not clear the registration itself.
                m_BgKick.IsKickOk = False
                m_BgKick.IsEntryOk = False
            End With

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)    'GetFrame(0)で現在のメソッド情報を取得

            PL_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            ' Errors are appended to m_BgKick.ErrMsg rather than rethrown, so the completed
            ' handler still runs.
            If (PL_ErrMsg <> "") Then
                'エラーメッセージセット
                If (m_BgKick.ErrMsg <> "") Then
                    m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg &= PL_ErrMsg
            End If
        End Try
    End Sub

    Private Sub bgwKick_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick.ProgressChanged
        '進捗報告
    End Sub

    ''' <summary>
    ''' Passes control to OrderInputForm_AfterBgwKick through the AfterBgwKick event once the child
    ''' program has exited.
    ''' </summary>
    Private Sub bgwKick_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted
        RaiseEvent_AfterBgwKick()
    End Sub

    ''' <summary>
    ''' Continues the chain after a launched program ends. It clears a registration left by a failed
    ''' launch, then picks the next step from the task type of the program that just ended.
    ''' Questions are asked only after KickMit or KickSyukko; the purchase-order types continue
    ''' their own sequence without asking.
    ''' </summary>
    Private Sub OrderInputForm_AfterBgwKick(ByRef sender As Object) Handles Me.AfterBgwKick
        Dim PL_ErrMsg As String = ""
        Dim bWindowClose As Boolean = False

        Try
            ' True only when the launch failed before DoWork reset the flags. For a purchase-order
            ' task the sequence stops here, and any error from the clear is still appended in
            ' Finally. For other types the message is added now and PL_ErrMsg is emptied, so
            ' Finally does not append it twice.
            If (m_BgKick.IsEntryOk = True AndAlso m_BgKick.IsKickOk = False) Then
                m_BgKick.IsKickOk = False
                m_BgKick.IsEntryOk = False

                FK01.FK01_FncClear_PGID(m_BgKick.TargetPgId, PL_ErrMsg)

                If (m_BgKick.TaskType = bgKickType.KickHtu OrElse m_BgKick.TaskType = bgKickType.KickEditHtu OrElse m_BgKick.TaskType = bgKickType.KickDeleteHtu) Then
                    Exit Try

                ElseIf (PL_ErrMsg <> "") Then
                    If (m_BgKick.ErrMsg <> "") Then
                        m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                    End If
                    m_BgKick.ErrMsg &= PL_ErrMsg
                    PL_ErrMsg = ""
                End If
            End If

            ' After a KickMit or KickSyukko program, the same questions as in
            ' OrderInputForm_AfterBgwKousin are asked. A No ends the chain and lets
            ' SubAfterKousinBtn run.
            Select Case m_BgKick.TaskType
                Case bgKickType.KickMit
                    If (_simultaneousShipType = DoujiHtuType.EachSirsk) Then
                        If (MessageBox.Show(CStr(_sameSlipSuppliers.Length - 1) & "件の仕入先への同時発注処理を行いますか？",
                                            C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes) Then
                            Exit Try
                        End If
                        bWindowClose = DoujiHtu(PL_ErrMsg)
                        If (bWindowClose = True) Then
                            Exit Try
                        End If

                    ElseIf (_simultaneousShipType = DoujiHtuType.DoujiEditHtu) Then
                        If (MessageBox.Show("この受注伝票には" & CStr(m_DoujiEditHtu.Length - 1) & "件の同時発注伝票が存在します。" & vbCrLf &
                                            "同時発注伝票の修正も行いますか？",
                                            C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes) Then
                            Exit Try
                        End If
                        bWindowClose = DoujiEditHtu(PL_ErrMsg)
                        If (bWindowClose = True) Then
                            Exit Try
                        End If

                    ElseIf (_simultaneousShipType = DoujiHtuType.DoujiDeleteHtu) Then
                        If (MessageBox.Show("削除した受注伝票には" & CStr(m_DoujiDeleteHtuDataNo.Length - 1) & "件の同時発注伝票が存在します。" & vbCrLf &
                                            "同時発注伝票の削除も行いますか？",
                                            C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes) Then
                            Exit Try
                        End If
                        bWindowClose = DoujiDeleteHtu(PL_ErrMsg)
                        If (bWindowClose = True) Then
                            Exit Try
                        End If
                    End If

                Case bgKickType.KickSyukko
                    If (_simultaneousShipType = DoujiHtuType.EachSirsk) Then
                        If (MessageBox.Show(CStr(_sameSlipSuppliers.Length - 1) & "件の仕入先への同時発注処理を行いますか？",
                                            C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes) Then
                            Exit Try
                        End If
                        bWindowClose = DoujiHtu(PL_ErrMsg)
                        If (bWindowClose = True) Then
                            Exit Try
                        End If

                    ElseIf (_simultaneousShipType = DoujiHtuType.DoujiEditHtu) Then
                        If (MessageBox.Show("この受注伝票には" & CStr(m_DoujiEditHtu.Length - 1) & "件の同時発注伝票が存在します。" & vbCrLf &
                                            "同時発注伝票の修正も行いますか？",
                                            C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes) Then
                            Exit Try
                        End If
                        bWindowClose = DoujiEditHtu(PL_ErrMsg)
                        If (bWindowClose = True) Then
                            Exit Try
                        End If

                    ElseIf (_simultaneousShipType = DoujiHtuType.DoujiDeleteHtu) Then
                        If (MessageBox.Show("削除した受注伝票には" & CStr(m_DoujiDeleteHtuDataNo.Length - 1) & "件の同時発注伝票が存在します。" & vbCrLf &
                                            "同時発注伝票の削除も行いますか？",
                                            C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes) Then
                            Exit Try
                        End If
                        bWindowClose = DoujiDeleteHtu(PL_ErrMsg)
                        If (bWindowClose = True) Then
                            Exit Try
                        End If
                    End If

                ' Moves on to the next supplier. When DoujiHtu finds no entries left it returns
                ' False and the chain ends.
                Case bgKickType.KickHtu
                    bWindowClose = DoujiHtu(PL_ErrMsg)
                    If (bWindowClose = True) Then
                        Exit Try
                    End If

                Case bgKickType.KickEditHtu
                    ' While edit entries remain, the next one is launched. After the last one, the
                    ' supplier orders in _sameSlipSuppliers follow if it holds any entry past
                    ' index 0. Example: with Length 3 and DoujiEditHtuIdx 2, the test 2 < 2 is
                    ' false, so DoujiHtu is called.
                    If (m_BgKick.DoujiEditHtuIdx < m_DoujiEditHtu.Length - 1) Then
                        bWindowClose = DoujiEditHtu(PL_ErrMsg)
                        If (bWindowClose = True) Then
                            Exit Try
                        End If

                    Else
                        If (_sameSlipSuppliers.Length > 1) Then
                            bWindowClose = DoujiHtu(PL_ErrMsg)
                            If (bWindowClose = True) Then
                                Exit Try
                            End If
                        End If
                    End If

                Case bgKickType.KickDeleteHtu
                    ' Last branch, so its result only governs whether SubAfterKousinBtn runs.
                    bWindowClose = DoujiDeleteHtu(PL_ErrMsg)

            End Select

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)    'GetFrame(0)で現在のメソッド情報を取得

            PL_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            If (PL_ErrMsg <> "") Then
                'エラーメッセージセット
                If (m_BgKick.ErrMsg <> "") Then
                    m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg &= PL_ErrMsg
            End If

            ' SubAfterKousinBtn runs once the chain has no child program running: after a No
            ' answer, an error, or the end of a sequence.
            If (bWindowClose = False) Then
                SubAfterKousinBtn()
            End If

        End Try
    End Sub

#End Region

End Class
