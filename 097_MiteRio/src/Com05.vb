Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text

''' <summary>
''' 共通関数：パス、フォルダ、ファイル、INIファイル
''' INIファイルはWindowsのINI形式([セクション] キー=値)、Shift-JISで読み書きする。
''' </summary>
Public Module Com05

    ''' <summary>
    ''' The one encoding for every INI read and write here, and for the empty file made by
    ''' Com05_CheckFileExist, so text written by Com05_IniSet reads back unchanged through
    ''' Com05_IniGet.
    ''' </summary>
    Private ReadOnly m_encIni As Encoding = Encoding.GetEncoding(932)

    ''' <summary>
    ''' フォルダとファイル名からパスを作成する(区切り文字はOSのもの)
    ''' </summary>
    ''' <returns>0:正常 -1:異常</returns>
    Public Function Com05_PathBuild(ByVal PI_DirNm As String, ByVal PI_FileNm As String, ByRef PO_Path As String) As Integer
        ' The path is built by joining strings only, so neither the folder nor the file needs to
        ' exist.
        Try
            PO_Path = ""
            ' An empty or Nothing folder gives -1 with PO_Path left "". A Nothing file name joins
            ' as "", which gives the folder with a trailing separator.
            If PI_DirNm Is Nothing OrElse PI_DirNm = "" Then Return -1
            ' Both separator kinds are trimmed on each side of the join, whatever the OS, so
            ' "C:\tmp\" and "\a.xlsx" give "C:\tmp" + separator + "a.xlsx" with exactly one
            ' separator.
            PO_Path = PI_DirNm.TrimEnd("\"c, "/"c) & Path.DirectorySeparatorChar & If(PI_FileNm, "").TrimStart("\"c, "/"c)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' パスをフォルダとファイル名(最後の要素)に分ける
    ''' </summary>
    ''' <returns>0:正常 -1:異常</returns>
    Public Function Com05_PathSeparate(ByVal PI_Path As String, ByRef PO_DirNm As String, ByRef PO_FileNm As String) As Integer
        Try
            PO_DirNm = ""
            PO_FileNm = ""
            If PI_Path Is Nothing Then Return -1
            ' Trailing separators are dropped first, so "C:\data\" splits into folder "C:" and
            ' name "data" instead of an empty name.
            Dim strPath As String = PI_Path.TrimEnd("\"c, "/"c)
            Dim intPos As Integer = strPath.LastIndexOfAny(New Char() {"\"c, "/"c})
            ' A bare name with no separator, such as "a.txt", is an error rather than a file in an
            ' empty folder.
            If intPos < 0 Then Return -1
            PO_DirNm = strPath.Substring(0, intPos)
            PO_FileNm = strPath.Substring(intPos + 1)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' フォルダの存在チェック(PI_Create=Trueなら無い時に作成)
    ''' </summary>
    ''' <returns>0:存在する(作成した) -1:存在しない、作成できない</returns>
    Public Function Com05_CheckFolderExist(ByVal PI_DirNm As String, ByVal PI_Create As Boolean) As Integer
        Try
            ' Both an existing folder and a newly created one return 0. CreateDirectory also
            ' creates any missing parent folders.
            If Directory.Exists(PI_DirNm) Then Return 0
            If Not PI_Create Then Return -1
            Directory.CreateDirectory(PI_DirNm)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' ファイルの存在チェック(PI_Create=Trueなら無い時に空のファイルを作成)
    ''' </summary>
    ''' <returns>0:存在する(作成した) -1:存在しない、作成できない</returns>
    Public Function Com05_CheckFileExist(ByVal PI_FileNm As String, ByVal PI_Create As Boolean) As Integer
        Try
            If File.Exists(PI_FileNm) Then Return 0
            If Not PI_Create Then Return -1
            File.WriteAllText(PI_FileNm, "", m_encIni)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' フォルダパスの末尾を区切り文字にそろえる
    ''' </summary>
    Public Function ConvertFilePath(ByVal PI_DirNm As String) As String
        ' Empty input stays "" rather than becoming a lone separator. "C:\a", "C:\a\" and "C:\a/"
        ' all end with one OS separator.
        If PI_DirNm Is Nothing OrElse PI_DirNm = "" Then Return ""
        Return PI_DirNm.TrimEnd("\"c, "/"c) & Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' INIファイルから値を読む
    ''' </summary>
    ''' <returns>0:取得 15:キーなし -1:異常</returns>
    Public Function Com05_IniGet(ByVal PI_FileNm As String, ByVal PI_Section As String, ByVal PI_Key As String, ByRef PO_Value As String) As Integer
        Try
            PO_Value = ""
            ' A missing file returns 15, the same code as a missing section or key, not -1.
            If Not File.Exists(PI_FileNm) Then Return 15
            Dim blnInSection As Boolean = False
            For Each strLine As String In File.ReadAllLines(PI_FileNm, m_encIni)
                Dim strTrim As String = strLine.Trim
                ' Each header turns blnInSection on or off, so key lines count only inside the
                ' wanted section. Names are compared trimmed and case-insensitively, so "[ Print
                ' ]" matches "print".
                If strTrim.StartsWith("[") AndAlso strTrim.EndsWith("]") Then
                    blnInSection = String.Equals(strTrim.Substring(1, strTrim.Length - 2).Trim, PI_Section, StringComparison.OrdinalIgnoreCase)
                ElseIf blnInSection Then
                    ' intPos > 0 skips lines without "=" and lines that start with it. The first
                    ' "=" splits the line, so "a=b=c" gives key "a" and value "b=c".
                    Dim intPos As Integer = strTrim.IndexOf("="c)
                    If intPos > 0 AndAlso String.Equals(strTrim.Substring(0, intPos).Trim, PI_Key, StringComparison.OrdinalIgnoreCase) Then
                        PO_Value = strTrim.Substring(intPos + 1).Trim
                        Return 0
                    End If
                End If
            Next
            Return 15
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' INIファイルに値を書く(ファイル、セクション、キーが無ければ追加)
    ''' </summary>
    ''' <returns>0:正常 -1:異常</returns>
    Public Function Com05_IniSet(ByVal PI_FileNm As String, ByVal PI_Section As String, ByVal PI_Key As String, ByVal PI_Value As String) As Integer
        Try
            Dim lstLine As New List(Of String)
            ' The whole file is held in memory and rewritten in full. A missing file starts as an
            ' empty list and is created by the write.
            If File.Exists(PI_FileNm) Then lstLine.AddRange(File.ReadAllLines(PI_FileNm, m_encIni))
            Dim intSection As Integer = -1
            Dim intEnd As Integer = lstLine.Count
            For i As Integer = 0 To lstLine.Count - 1
                Dim strTrim As String = lstLine(i).Trim
                If strTrim.StartsWith("[") AndAlso strTrim.EndsWith("]") Then
                    ' Only the first section with the wanted name is used, because the next header
                    ' after it ends the scan.
                    If intSection >= 0 Then
                        intEnd = i
                        Exit For
                    End If
                    If String.Equals(strTrim.Substring(1, strTrim.Length - 2).Trim, PI_Section, StringComparison.OrdinalIgnoreCase) Then intSection = i
                ElseIf intSection >= 0 Then
                    Dim intPos As Integer = strTrim.IndexOf("="c)
                    If intPos > 0 AndAlso String.Equals(strTrim.Substring(0, intPos).Trim, PI_Key, StringComparison.OrdinalIgnoreCase) Then
                        ' Only the matched line is rewritten, using the caller's key spelling with
                        ' no spaces, so "Key = old" becomes "Key=new".
                        lstLine(i) = PI_Key & "=" & PI_Value
                        File.WriteAllLines(PI_FileNm, lstLine, m_encIni)
                        Return 0
                    End If
                End If
            Next
            If intSection < 0 Then
                lstLine.Add("[" & PI_Section & "]")
                lstLine.Add(PI_Key & "=" & PI_Value)
            Else
                '空行の前(セクションの最後のキーの後)に追加
                Do While intEnd > intSection + 1 AndAlso lstLine(intEnd - 1).Trim = ""
                    intEnd -= 1
                Loop
                ' With "[A]","x=1","","[B]", intEnd starts at 3 and backs over the blank line to
                ' 2. Inserting "y=2" there keeps the blank line before "[B]". An empty section
                ' gets the key straight after its header.
                lstLine.Insert(intEnd, PI_Key & "=" & PI_Value)
            End If
            File.WriteAllLines(PI_FileNm, lstLine, m_encIni)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

End Module
