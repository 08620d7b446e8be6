Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO

Partial Public Module FK01

    '操作ログファイルの接頭辞
    Public Const GC_PREFIX_OPE_LOG As String = "Ope"
    'ShowWindowの表示状態
    Private Const SW_SHOWMINIMIZED As Integer = 2
    Private Const SW_RESTORE As Integer = 9

    ''' <summary>
    ''' 会社マスタから会社名を取得する
    ''' </summary>
    ''' <param name="PO_ErrMsg">失敗の場合、エラーメッセージが設定される</param>
    ''' <returns>0:正常 それ以外:異常</returns>
    Public Function FK01_SetKaisyaNm(ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        Dim typErrInfo As Com01Def.Com01Err
        Try
            PO_ErrMsg = ""
            typErrInfo = gcnnMain.ExecuteAdapter("SELECT KAISYA_NM FROM M02_KAISYA WHERE KAISYA_CD = @KAISYA_CD", ds, "", _
                                                 New SqlParameter() {New SqlParameter("@KAISYA_CD", gstrKaiCd)})
            If typErrInfo = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "会社マスタにデータがありません。(会社コード：" & gstrKaiCd & ")"
                Return -255
            ElseIf typErrInfo <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "会社マスタの読み込みに失敗しました。" & vbCrLf & gcnnMain.ErrorMessage
                Return -255
            End If
            gstrKaiMei = Trim(ds.Tables(0).Rows(0).Item("KAISYA_NM").ToString)
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' 操作ログを出力する(ログフォルダの Ope_yyyyMM.log)
    ''' </summary>
    ''' <param name="PI_Syori">処理(起動、終了、登録、出力...)</param>
    ''' <param name="PI_Naiyou">内容</param>
    Public Sub FK01_WriteOpeLog(ByVal PI_Syori As String, Optional ByVal PI_Naiyou As String = "")
        Dim strFilePath As String = ""
        Try
            If Com05_PathBuild(gstrMyLogDirNm, GC_PREFIX_OPE_LOG & "_" & Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & ".log", strFilePath) <> 0 Then
                Exit Sub
            End If
            Using sw As New StreamWriter(strFilePath, True)
                sw.WriteLine(Now.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) & vbTab & gstrKaiCd & vbTab & gstrInpMan & vbTab & gstrTanmatu & vbTab & gstrPgID & vbTab & PI_Syori & vbTab & PI_Naiyou)
            End Using
        Catch ex As Exception
            'エラーは発生させない。
        End Try
    End Sub

    ''' <summary>
    ''' 起動中プログラムにウィンドウハンドルを登録する(メインメニューが起動完了を確認する)
    ''' </summary>
    ''' <returns>0:正常 -255:異常</returns>
    Public Function FK01_UpdateActivePG(ByVal PI_PgId As String, ByVal PI_Handle As IntPtr, ByRef PO_ErrMsg As String) As Integer
        Dim intCnt As Integer
        Try
            PO_ErrMsg = ""
            If gstrTanmatu = GC_NO_LICENCE_TANMATU_ID Then Return 0
            If gcnnMain.RunSql("UPDATE C14_ACTIVE_PG SET HWND = @HWND, MNT_YMD = GETDATE() WHERE KAISYA_CD = @KAISYA_CD AND TANID = @TANID AND PG_ID = @PG_ID", intCnt, _
                               New SqlParameter() {New SqlParameter("@HWND", PI_Handle.ToInt64), New SqlParameter("@KAISYA_CD", gstrKaiCd), _
                                                   New SqlParameter("@TANID", gstrTanmatu), New SqlParameter("@PG_ID", Trim(PI_PgId))}) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "起動PGテーブルの更新に失敗しました。"
                Return -255
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 表示中のプログラムを調べる(PI_PgIdが空白なら、この端末のいずれかのプログラム)
    ''' </summary>
    ''' <param name="PO_Handle">表示中のプログラムのウィンドウハンドル</param>
    ''' <returns>0:表示中でない 15:表示中 -255:異常</returns>
    Public Function FK01_FncCheckHyojiPG(ByVal PI_PgId As String, ByRef PO_Handle As IntPtr, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        Dim strSQL As String
        Dim typErrInfo As Com01Def.Com01Err
        Try
            PO_ErrMsg = ""
            PO_Handle = IntPtr.Zero
            strSQL = "SELECT HWND FROM C14_ACTIVE_PG WHERE HWND <> 0 AND KAISYA_CD = @KAISYA_CD AND TANID = @TANID"
            If Trim(PI_PgId) <> "" Then strSQL &= " AND PG_ID = @PG_ID"
            typErrInfo = gcnnMain.ExecuteAdapter(strSQL, ds, "", _
                                                 New SqlParameter() {New SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlParameter("@TANID", gstrTanmatu), _
                                                                     New SqlParameter("@PG_ID", Trim(PI_PgId))})
            If typErrInfo = Com01Def.Com01Err.Inv Then Return 0
            If typErrInfo <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Return -255
            End If
            PO_Handle = New IntPtr(CLng(ds.Tables(0).Rows(0).Item("HWND")))
            Return 15
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' ウィンドウを前面に表示する
    ''' </summary>
    ''' <returns>0:正常 -255:異常</returns>
    Public Function FK01_FncToTopGamen(ByRef PI_Handle As IntPtr, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        Try
            'このプロセスのフォームならフォームとして前面に出す
            For Each frm As Form In Application.OpenForms
                If frm.IsHandleCreated AndAlso frm.Handle = PI_Handle Then
                    If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
                    frm.BringToFront()
                    frm.Activate()
                    Return 0
                End If
            Next
            '他のプロセスのウィンドウ
            Dim wp As New WINDOWPLACEMENT
            wp.length = System.Runtime.InteropServices.Marshal.SizeOf(wp)
            If GetWindowPlacement(PI_Handle, wp) <> 0 AndAlso wp.showCmd = SW_SHOWMINIMIZED Then
                wp.showCmd = SW_RESTORE
                SetWindowPlacement(PI_Handle, wp)
            End If
            BringWindowToTop(PI_Handle)
            SetForegroundWindow(PI_Handle)
            Return 0
        Catch ex As Exception
            'ウィンドウ操作のAPIが使用できない環境では前面表示を行わない
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' ウィンドウを前面に表示する(呼び出し元の画面など、値渡しのハンドル)
    ''' </summary>
    Public Function FK01_FncToTopGamenEx(ByVal PI_Handle As IntPtr, ByRef PO_ErrMsg As String) As Integer
        Return FK01_FncToTopGamen(PI_Handle, PO_ErrMsg)
    End Function

End Module
