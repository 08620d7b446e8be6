Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' 帳票の出力先を見る: 画面が作った帳票(VB-Report の作業ファイル)、印刷ジョブ(プリンタのスタンドインの out/Print)、
''' エクセル出力(Com08.SetExceDirectOut が一時フォルダに書く .xlsx)。
''' </summary>
Public Module ReportOutput

    ''' <summary>印刷ジョブの出力先(stubs/Printer/start.sh と同じ: MITERIO_PRINT_OUT、なければ out/Print)</summary>
    Public ReadOnly Property PrintDir As String
        Get
            ' Reads the same variable as the printer start script, so the tests look where jobs
            ' are written. An empty value counts as unset.
            Dim dir As String = Environment.GetEnvironmentVariable("MITERIO_PRINT_OUT")
            Return If(String.IsNullOrEmpty(dir), Path.Combine(ProgramRunner.RootDir, "Print"), dir)
        End Get
    End Property

    Public Function PrintJobCount() As Integer
        ' Counts files of any extension. Returns 0 while the folder does not yet exist.
        Return If(Directory.Exists(PrintDir), Directory.GetFiles(PrintDir).Length, 0)
    End Function

    ''' <summary>印刷ジョブが PI_Before 件より増えるまで待つ(プリンタは非同期にファイルを書く)</summary>
    Public Function WaitPrintJob(ByVal PI_Before As Integer) As Boolean
        ' Gives up after 20 seconds and returns False, leaving the caller to fail the test. For
        ' example, with 3 files counted before printing, WaitPrintJob(3) returns True once a
        ' fourth appears.
        Dim limit As Date = Now.AddSeconds(20)
        Do While Now < limit
            If PrintJobCount() > PI_Before Then Return True
            Threading.Thread.Sleep(200)
        Loop
        Return False
    End Function

    ''' <summary>PI_Before 件より後に書き終わった印刷ジョブ(PostScript)の字を ghostscript の txtwrite で読む</summary>
    Public Function PrintedText(ByVal PI_Before As Integer) As String
        Dim limit As Date = Now.AddSeconds(20)
        ' Counts only .ps files. If none beyond PI_Before arrives within 20 seconds, the loop
        ' still ends and the newest existing .ps is read. First throws when there is none at all.
        Do While Directory.GetFiles(PrintDir, "*.ps").Length <= PI_Before AndAlso Now < limit
            Threading.Thread.Sleep(200)
        Loop
        ' Newest by last write time, not by name.
        Dim job As String = New DirectoryInfo(PrintDir).GetFiles("*.ps").OrderByDescending(Function(f) f.LastWriteTime).First().FullName
        ' txtwrite sends page text to standard output through -sOutputFile=-, and -q keeps
        ' Ghostscript's own messages out of it. The output is decoded as UTF-8 so Japanese text is
        ' kept.
        Dim psi As New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=txtwrite -sOutputFile=- """ & job & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using gs As Process = Process.Start(psi)
            ' Standard output is read to the end before WaitForExit, so gs cannot block on a full
            ' pipe.
            Dim txt As String = gs.StandardOutput.ReadToEnd()
            gs.WaitForExit()
            Return txt
        End Using
    End Function

    ''' <summary>ブックの全シートの、値のあるセルの表示文字列</summary>
    Public Function CellTexts(ByVal PI_File As String) As List(Of String)
        Using pkg As New OfficeOpenXml.ExcelPackage(New FileInfo(PI_File))
            ' Collects cells with a non-Nothing value from all sheets in turn. Text is the
            ' formatted display string, so a number comes back as the sheet shows it.
            Return pkg.Workbook.Worksheets.SelectMany(Function(ws) ws.Cells.Where(Function(c) c.Value IsNot Nothing).Select(Function(c) c.Text)).ToList()
        End Using
    End Function

    ''' <summary>フォルダの中で名前が PI_Prefix で始まる一番新しい .xlsx(エクセル出力のファイル名は日時付き)</summary>
    Public Function NewestXlsx(ByVal PI_Dir As String, ByVal PI_Prefix As String) As String
        ' Returns Nothing when no file matches. The newest by last write time is chosen because
        ' output names carry a timestamp.
        Return New DirectoryInfo(PI_Dir).GetFiles(PI_Prefix & "*.xlsx").OrderByDescending(Function(f) f.LastWriteTime).Select(Function(f) f.FullName).FirstOrDefault()
    End Function

    ''' <summary>
    ''' 開いたメッセージボックスを閉じ続ける(エクセル出力は表計算ソフトが無いと出力先をメッセージで知らせる)。
    ''' 返したタイマーを Dispose すると止まる。
    ''' </summary>
    Public Function CloseMessageBoxes() As Timer
        ' A WinForms Timer, so Tick runs on the UI thread, and only while that thread is pumping
        ' messages, such as inside a modal message box's loop.
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                ' OpenForms is copied to an array first, because closing a form
                                ' changes the collection being enumerated.
                                For Each fm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                    ' Matches by type name, so any form whose type name contains
                                    ' MessageBox is closed.
                                    If fm.GetType().Name.Contains("MessageBox") Then fm.Close()
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

End Module

''' <summary>
''' 画面を FK01_Initialize が置くのと同じ配置で開くための FK01 の設定(プログラムID・名、Xls・一時フォルダ、ini)。
''' Dispose で元に戻す。
''' </summary>
Public Class ProgramLayout
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before the constructor body, so these are the values in place before
    ''' they are overwritten below. Dispose restores them by the same index order.
    ''' </summary>
    Private ReadOnly m_old As String() = {FK01.gstrPgID, FK01.gstrPgNm, FK01.gstrXlsDirNm, FK01.gstrMyTmpDirNm, FK01.gstrMyPgIniFullPath, FK01.gstrMyIniFullPath}
    Private ReadOnly m_oldAddParam As String() = FK01.gstrAddParam

    Public Sub New(ByVal PI_PgId As String, ByVal PI_PgNm As String)
        ProgramRunner.InitFK01()
        FK01.gstrPgID = PI_PgId
        FK01.gstrPgNm = PI_PgNm
        FK01.gstrXlsDirNm = Path.Combine(ProgramRunner.RootDir, "Xls")
        FK01.gstrMyTmpDirNm = Path.Combine(ProgramRunner.RootDir, "Temp")
        FK01.gstrMyPgIniFullPath = Path.Combine(ProgramRunner.RootDir, "Temp", PI_PgId & "Test.ini")
        FK01.gstrMyIniFullPath = Path.Combine(ProgramRunner.RootDir, "Temp", PI_PgId & "TestMain.ini")
        FK01.gstrAddParam = New String() {""}      'メニューからの起動(追加パラメータなし)
        ' CreateDirectory does nothing when Temp already exists.
        Directory.CreateDirectory(FK01.gstrMyTmpDirNm)
        'FK01_Initialize が会社マスタと運用設定から読む値(会社名・会社略名、決算年月日、処理年月)
        Dim msg As String = ""
        ' Either call failing throws with its message, so a test using this class stops before any
        ' form is opened.
        If FK01.FK01_SetKaisyaNm(msg) <> 0 OrElse FK01.FK01_GetUnyoInfoComm(msg) <> 0 Then Throw New InvalidOperationException(msg)
        ' Today is formatted with the invariant culture, so the yyyyMMdd and yyyyMM digits do not
        ' depend on the machine's calendar settings.
        FK01.FK01_CalcKessanYmd(Today.ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo), FK01.gstrSetlYmd)
        FK01.FK01_CalcSyoriYmd(Today.ToString("yyyyMM", Globalization.DateTimeFormatInfo.InvariantInfo), FK01.gstrSyoriYmd)
        ' Set only when Nothing, so a value already present is kept.
        If FK01.gstrInpJigyou Is Nothing Then FK01.gstrInpJigyou = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The ini files are deleted before the paths are restored, because the fields still hold
        ' this instance's Temp paths at that point.
        For Each f As String In {FK01.gstrMyPgIniFullPath, FK01.gstrMyIniFullPath}
            If File.Exists(f) Then File.Delete(f)
        Next
        FK01.gstrPgID = m_old(0) : FK01.gstrPgNm = m_old(1) : FK01.gstrXlsDirNm = m_old(2)
        FK01.gstrMyTmpDirNm = m_old(3) : FK01.gstrMyPgIniFullPath = m_old(4) : FK01.gstrMyIniFullPath = m_old(5)
        FK01.gstrAddParam = m_oldAddParam
    End Sub

End Class
