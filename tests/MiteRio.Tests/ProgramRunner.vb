Imports System.IO
Imports Xunit

''' <summary>
''' プログラムの起動をメインメニューと同じ手順で行う(起動中PGへの登録、FkHb_PGID.exeの起動、ウィンドウハンドルの待ち合わせ)。
''' 起動したプログラムは Dispose で終了させ、登録を消す。
''' </summary>
Public Class ProgramRunner
    Implements IDisposable

    ''' <summary>
    ''' Defaults written into FK01 by InitFK01, also passed by Start as the four start arguments:
    ''' company, staff and the terminal twice.
    ''' </summary>
    Public Const C_KAISYA_CD As String = "0001"
    Public Const C_TAN_CD As String = "9999"
    Public Const C_TANMATU As String = "TEST01"

    Private ReadOnly m_pgId As String
    Private m_proc As Process

    ''' <summary>out/(インストール先のルート)</summary>
    Public Shared ReadOnly Property RootDir As String
        Get
            ' Parent of the test binaries' folder. Reg, Bin, Print, Xls and Temp are all resolved
            ' under it.
            Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ".."))
        End Get
    End Property

    ''' <summary>FK01を、メインメニューが起動した状態にする(会社、担当者、端末、DB接続)</summary>
    Public Shared Sub InitFK01()
        FK01.gstrKaiCd = C_KAISYA_CD
        FK01.gstrInpMan = C_TAN_CD
        FK01.gstrTanmatu = C_TANMATU
        FK01.gstrTanmatuName = C_TANMATU
        ' The connection is created once and then reused for the rest of the process. The company,
        ' staff and terminal values are rewritten on every call.
        If FK01.gcnnMain Is Nothing Then
            FK01.gcnnMain = New Com01
            ' SetConnectionString must return 0. Otherwise the assertion fails inside whichever
            ' constructor called InitFK01.
            Assert.Equal(0, FK01.gcnnMain.SetConnectionString("", Path.Combine(RootDir, "Reg", "MainDB.udl")))
        End If
    End Sub

    Public Sub New(ByVal PI_PgId As String)
        m_pgId = PI_PgId
        InitFK01()
    End Sub

    ''' <summary>
    ''' 起動して、メイン画面がハンドルを登録するまで待つ
    ''' </summary>
    ''' <returns>表示された画面のハンドル(待ち切れなければ IntPtr.Zero)</returns>
    Public Function Start(Optional ByVal PI_Args As String = Nothing, Optional ByVal PI_TimeoutSec As Integer = 90) As IntPtr
        Dim kinsiId As String = "", kinsiNm As String = "", msg As String = ""
        ' Clears any entry left under this program ID before registering it again. kinsiId and
        ' kinsiNm are filled by the entry call but not checked.
        FK01.FK01_FncClear_PGID(m_pgId, msg)
        Assert.Equal(0, FK01.FK01_FncEntry_PGID(m_pgId, kinsiId, kinsiNm, msg))
        ' Runs FkHb_<id>.exe under mono with its path quoted. A non-Nothing PI_Args replaces all
        ' four default arguments, so a caller must supply the whole list.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(RootDir, "Bin", "FkHb_" & m_pgId & ".exe") & """ " &
                                        If(PI_Args, C_KAISYA_CD & " " & C_TAN_CD & " " & C_TANMATU & " " & C_TANMATU))
        psi.UseShellExecute = False
        ' Lets Mono resolve Windows-style paths, ignoring letter case and accepting backslashes.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        m_proc = Process.Start(psi)
        Dim handle As IntPtr = IntPtr.Zero
        Dim limit As DateTime = Now.AddSeconds(PI_TimeoutSec)
        ' Polls every 300 ms until FncCheckHyojiPG returns 15 with the handle, the timeout passes,
        ' or the process exits.
        Do While Now < limit AndAlso Not m_proc.HasExited
            If FK01.FK01_FncCheckHyojiPG(m_pgId, handle, msg) = 15 Then Return handle
            Threading.Thread.Sleep(300)
        Loop
        ' Zero covers both a timeout and an early exit. Callers tell the two apart with
        ' Process.HasExited.
        Return IntPtr.Zero
    End Function

    Public ReadOnly Property Process As Process
        Get
            Return m_proc
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Dim msg As String = ""
        Try
            ' Errors from Kill or WaitForExit are swallowed, so the registration below is cleared
            ' in every case.
            If m_proc IsNot Nothing AndAlso Not m_proc.HasExited Then
                m_proc.Kill()
                m_proc.WaitForExit(10000)
            End If
        Catch ex As Exception
        End Try
        FK01.FK01_FncClear_PGID(m_pgId, msg)
    End Sub

End Class
