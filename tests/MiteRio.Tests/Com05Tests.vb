Imports System.IO
Imports Xunit

''' <summary>Com05: INIファイルの読み書き、パスの組み立てと分解</summary>
Public Class Com05Tests

    ''' <summary>
    ''' Each call builds a file name in the temp folder from a new GUID in "N" form (32 hex digits,
    ''' no hyphens), so two tests never share a file. The file is not created here: these tests rely
    ''' on the first Com05_IniSet to produce it.
    ''' </summary>
    Private Function NewIniPath() As String
        Return Path.Combine(Path.GetTempPath(), "MiteRioTest_" & Guid.NewGuid.ToString("N") & ".ini")
    End Function

    <Fact>
    Public Sub IniSet_then_IniGet_reads_back_values_per_section()
        Dim strIni As String = NewIniPath()
        Try
            ' A return value of 0 means the write succeeded. Two keys go into one section and the
            ' same key goes into a second section, so the reads below can show that sections stay
            ' apart.
            Assert.Equal(0, Com05.Com05_IniSet(strIni, "FRM_LZ21_001", "GamenLeft", "120"))
            Assert.Equal(0, Com05.Com05_IniSet(strIni, "FRM_LZ21_001", "ZenkaiPrinterName", "営業部プリンタ"))
            Assert.Equal(0, Com05.Com05_IniSet(strIni, "FRM_LS03_001", "GamenLeft", "40"))
            '既存キーの上書き
            Assert.Equal(0, Com05.Com05_IniSet(strIni, "FRM_LZ21_001", "GamenLeft", "130"))

            ' strVal gets each value that is read, and every read overwrites it. It must start as
            ' a valid string because it is passed in as well as out.
            Dim strVal As String = ""
            Assert.Equal(0, Com05.Com05_IniGet(strIni, "FRM_LZ21_001", "GamenLeft", strVal))
            Assert.Equal("130", strVal)
            ' The section name is given in lower case but still finds the entry written in upper
            ' case, so section lookup ignores case.
            Assert.Equal(0, Com05.Com05_IniGet(strIni, "frm_lz21_001", "ZenkaiPrinterName", strVal))
            Assert.Equal("営業部プリンタ", strVal)
            Assert.Equal(0, Com05.Com05_IniGet(strIni, "FRM_LS03_001", "GamenLeft", strVal))
            Assert.Equal("40", strVal)
            'Windows形式で、Shift-JISで書かれている
            Dim strText As String = File.ReadAllText(strIni, System.Text.Encoding.GetEncoding(932))
            ' These checks look at the file text itself, not only at the round trip: a bracketed
            ' section header and key=value lines.
            Assert.Contains("[FRM_LZ21_001]", strText)
            Assert.Contains("ZenkaiPrinterName=営業部プリンタ", strText)
        Finally
            ' Runs even when an assertion fails, so no temp file is left behind.
            File.Delete(strIni)
        End Try
    End Sub

    <Fact>
    Public Sub IniGet_of_missing_key_or_file_returns_not_found_and_empty_value()
        Dim strIni As String = NewIniPath()
        Dim strVal As String = "x"
        ' The file does not exist yet. The read still returns the not-found code 15 and clears the
        ' output to "", so no stale "x" is left in it.
        Assert.Equal(15, Com05.Com05_IniGet(strIni, "S", "K", strVal))
        Assert.Equal("", strVal)
        Try
            Com05.Com05_IniSet(strIni, "S", "K", "1")
            strVal = "x"
            ' A missing key in a section that exists gives the same 15 and empty value as a
            ' missing file. A missing section, checked next, gives 15 as well.
            Assert.Equal(15, Com05.Com05_IniGet(strIni, "S", "Other", strVal))
            Assert.Equal("", strVal)
            Assert.Equal(15, Com05.Com05_IniGet(strIni, "T", "K", strVal))
        Finally
            File.Delete(strIni)
        End Try
    End Sub

    <Fact>
    Public Sub PathSeparate_splits_off_the_last_element_and_PathBuild_joins()
        Dim strDir As String = "", strFile As String = "", strPath As String = ""
        ' The last path element is split off whether the separator is '/' or '\'. A trailing
        ' separator is ignored: "C:\FkHanbai\Bin\" gives dir "C:\FkHanbai" and file "Bin".
        Assert.Equal(0, Com05.Com05_PathSeparate("/opt/miterio/Bin", strDir, strFile))
        Assert.Equal("/opt/miterio", strDir)
        Assert.Equal("Bin", strFile)
        Assert.Equal(0, Com05.Com05_PathSeparate("C:\FkHanbai\Bin\", strDir, strFile))
        Assert.Equal("C:\FkHanbai", strDir)
        Assert.Equal("Bin", strFile)
        ' A path with no separator cannot be split, so the result is -1.
        Assert.Equal(-1, Com05.Com05_PathSeparate("FkHanbai", strDir, strFile))
        ' The trailing backslash of the directory is dropped and the join uses the platform
        ' separator. On Linux this gives "C:\FkHanbai/Reg".
        Assert.Equal(0, Com05.Com05_PathBuild("C:\FkHanbai\", "Reg", strPath))
        Assert.Equal("C:\FkHanbai" & Path.DirectorySeparatorChar & "Reg", strPath)
        Assert.Equal(-1, Com05.Com05_PathBuild("", "Reg", strPath))
    End Sub

End Class
