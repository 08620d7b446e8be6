Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' データベース共通クラス
''' 接続はUDLファイルから作成し、SQLの実行、トランザクション、サーバ日時の取得を行う。
''' 結果はCom01Def.Com01Errで返す(該当なし=Inv、ロック=LockErr、主キー重複=PrKeyErr)。
''' </summary>
Public Class Com01
    Implements IDisposable

    ''' <summary>
    ''' Created once on first use and reused by every later command; it is disposed only in Dispose.
    ''' </summary>
    Private m_cnn As SqlConnection
    ''' <summary>
    ''' Set between BeginTrans and Commit or RollBack; while it is set, CreateCommand attaches it to
    ''' every command and Close keeps the connection open.
    ''' </summary>
    Private m_trn As SqlTransaction
    ''' <summary>
    ''' Replaced only when SetConnectionString succeeds, and read only when the connection object is
    ''' first created, so a later change does not reach a connection that already exists.
    ''' </summary>
    Private m_strConnection As String = ""

    ''' <summary>エラーログの出力フォルダ</summary>
    Public m_logDir As String = ""
    ''' <summary>一度でも接続に成功したか</summary>
    Public m_OpenSucceeded As Boolean = False
    ''' <summary>接続先サーバの種別</summary>
    Public m_DBServerFl As Com01Def.genmDBServerFl = Com01Def.genmDBServerFl.Lan

    Private m_ErrorMessage As String = ""
    Private m_DatabaseNm As String = ""

    ''' <summary>直前のエラーメッセージ</summary>
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return m_ErrorMessage
        End Get
    End Property

    ''' <summary>接続先データベース名</summary>
    Public ReadOnly Property DatabaseNm() As String
        Get
            Return m_DatabaseNm
        End Get
    End Property

    ''' <summary>
    ''' UDLファイルから接続文字列を設定する
    ''' </summary>
    ''' <param name="PI_Server">接続先サーバ(空白時はUDLのData Source)</param>
    ''' <param name="PI_UdlPath">UDLファイルのフルパス</param>
    ''' <returns>0:正常 -1:異常</returns>
    Public Function SetConnectionString(ByVal PI_Server As String, ByVal PI_UdlPath As String) As Integer
        ' Holds the last qualifying line of the file; it stays empty when there is none, which
        ' then fails the data source check below.
        Dim strInit As String = ""
        Try
            m_ErrorMessage = ""
            If Not File.Exists(PI_UdlPath) Then
                m_ErrorMessage = "接続設定ファイル(" & PI_UdlPath & ")がありません。"
                Return -1
            End If
            'UDLは [oledb] の後の、コメント(;)でない行が初期化文字列
            For Each strLine As String In File.ReadAllLines(PI_UdlPath)
                ' Blank lines, ';' comments and '[...]' section headers are skipped; if several
                ' lines remain, the last one wins.
                If strLine.Trim <> "" AndAlso Not strLine.Trim.StartsWith(";") AndAlso Not strLine.Trim.StartsWith("[") Then
                    strInit = strLine.Trim
                End If
            Next
            Dim csb As New SqlConnectionStringBuilder
            For Each strPart As String In strInit.Split(";"c)
                ' Each part is split at its first '=', so a value that itself contains '=' is kept
                ' whole; a part with no '=' or an empty key (intPos <= 0) is skipped. For example,
                ' 'Data Source=S1;Initial Catalog=D1' sets DataSource to S1 and InitialCatalog to
                ' D1.
                Dim intPos As Integer = strPart.IndexOf("="c)
                If intPos <= 0 Then Continue For
                Dim strKey As String = strPart.Substring(0, intPos).Trim
                Dim strVal As String = strPart.Substring(intPos + 1).Trim
                Select Case strKey.ToLower
                    Case "provider", "persist security info", "auto translate", "packet size", "use procedure for prepare", "use encryption for data", "tag with column collation when possible", "workstation id"
                        'OLE DB固有の指定は使用しない
                    Case "data source", "server"
                        csb.DataSource = strVal
                    Case "initial catalog", "database"
                        csb.InitialCatalog = strVal
                    Case "user id", "uid"
                        csb.UserID = strVal
                    Case "password", "pwd"
                        csb.Password = strVal
                    Case "integrated security"
                        ' Only SSPI or True, in any case, turns on Windows authentication; any
                        ' other value turns it off.
                        csb.IntegratedSecurity = (strVal.ToLower = "sspi" OrElse strVal.ToLower = "true")
                    Case "connect timeout"
                        ' A non-numeric value throws here and ends in the Catch below, which
                        ' returns -1.
                        csb.ConnectTimeout = CInt(strVal)
                End Select
            Next
            ' A server passed by the caller overrides the file's Data Source.
            If PI_Server <> "" Then csb.DataSource = PI_Server
            If csb.DataSource = "" Then
                m_ErrorMessage = "接続設定ファイル(" & PI_UdlPath & ")に接続先がありません。"
                Return -1
            End If
            m_DatabaseNm = csb.InitialCatalog
            ' The server type is decided from the host name alone: a name containing
            ' .database.windows.net is treated as Cloud and anything else as Lan; Self is never
            ' set here.
            If csb.DataSource.ToLower.Contains(".database.windows.net") Then
                m_DBServerFl = Com01Def.genmDBServerFl.Cloud
            Else
                m_DBServerFl = Com01Def.genmDBServerFl.Lan
            End If
            m_strConnection = csb.ConnectionString
            Return 0
        Catch ex As Exception
            m_ErrorMessage = "接続設定ファイル(" & PI_UdlPath & ")の読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' 接続を開く(開いていれば何もしない)
    ''' </summary>
    Private Sub OpenConnection()
        ' The connection is created lazily on the first command and then reused; after Dispose it
        ' is Nothing again, so the next command builds a new one from the current string.
        If m_cnn Is Nothing Then
            m_cnn = New SqlConnection(m_strConnection)
        End If
        If m_cnn.State <> ConnectionState.Open Then
            m_cnn.Open()
            ' Set only after Open returns without throwing, and never reset.
            m_OpenSucceeded = True
        End If
    End Sub

    Private Function CreateCommand(ByVal PI_Sql As String, Optional ByVal PI_Params() As SqlParameter = Nothing) As SqlCommand
        OpenConnection()
        Dim cmd As New SqlCommand(PI_Sql, m_cnn)
        If PI_Params IsNot Nothing Then cmd.Parameters.AddRange(PI_Params)
        ' C_sqlTimeout is a public field rather than a constant, so changing it affects every
        ' command created afterwards.
        cmd.CommandTimeout = Com01Def.C_sqlTimeout
        ' ADO.NET refuses to run a command on a connection with a pending local transaction unless
        ' the command carries that transaction, so every command is enlisted here automatically.
        If m_trn IsNot Nothing Then cmd.Transaction = m_trn
        Return cmd
    End Function

    ''' <summary>
    ''' SELECT文を実行し、結果をデータセットに格納する
    ''' </summary>
    ''' <param name="PI_Sql">SQL文</param>
    ''' <param name="PO_ds">結果を格納するデータセット(Nothingの場合は作成)</param>
    ''' <param name="PI_TableNm">格納するテーブル名(空白時は"Table")</param>
    ''' <param name="PI_Params">SQL文の@パラメータ(省略可)</param>
    ''' <returns>Ok:データあり Inv:該当なし その他:エラー</returns>
    Public Function ExecuteAdapter(ByVal PI_Sql As String, ByRef PO_ds As DataSet, Optional ByVal PI_TableNm As String = "", Optional ByVal PI_Params() As SqlParameter = Nothing) As Com01Def.Com01Err
        Try
            m_ErrorMessage = ""
            If PO_ds Is Nothing Then PO_ds = New DataSet
            If PI_TableNm = "" Then PI_TableNm = "Table"
            Using cmd As SqlCommand = CreateCommand(PI_Sql, PI_Params)
                Using da As New SqlDataAdapter(cmd)
                    ' Fill appends to the named table when it already exists in PO_ds, and the
                    ' count it returns covers only the rows added by this call, so Inv means this
                    ' query found nothing even if the table already held rows.
                    Dim intCnt As Integer = da.Fill(PO_ds, PI_TableNm)
                    ' No rows is Inv, not an error: ErrorMessage stays empty and nothing is
                    ' logged.
                    If intCnt = 0 Then Return Com01Def.Com01Err.Inv
                End Using
            End Using
            Return Com01Def.Com01Err.Ok
        Catch ex As Exception
            Return SetError(ex, PI_Sql)
        End Try
    End Function

    ''' <summary>
    ''' 更新系SQL文を実行する
    ''' </summary>
    ''' <param name="PI_Sql">SQL文</param>
    ''' <param name="PO_Cnt">処理件数</param>
    ''' <param name="PI_Params">SQL文の@パラメータ(省略可)</param>
    ''' <returns>Ok:正常 その他:エラー</returns>
    Public Function RunSql(ByVal PI_Sql As String, Optional ByRef PO_Cnt As Integer = 0, Optional ByVal PI_Params() As SqlParameter = Nothing) As Com01Def.Com01Err
        Try
            m_ErrorMessage = ""
            ' Zeroed first so that PO_Cnt is 0 when the statement fails.
            PO_Cnt = 0
            Using cmd As SqlCommand = CreateCommand(PI_Sql, PI_Params)
                ' Ok is returned even when no row was affected; callers that need a hit must check
                ' PO_Cnt, which ExecuteNonQuery sets to -1 for statements that report no row
                ' count.
                PO_Cnt = cmd.ExecuteNonQuery()
            End Using
            Return Com01Def.Com01Err.Ok
        Catch ex As Exception
            Return SetError(ex, PI_Sql)
        End Try
    End Function

    ''' <summary>
    ''' サーバの日時を取得する
    ''' </summary>
    ''' <param name="PI_DateOnly">True:日付のみ(yyyyMMdd) False:日時(yyyy/MM/dd HH:mm:ss)</param>
    Public Function GetSvrTime(Optional ByVal PI_DateOnly As Boolean = False) As String
        Dim dtmNow As DateTime
        Try
            Using cmd As SqlCommand = CreateCommand("SELECT GETDATE()")
                dtmNow = CDate(cmd.ExecuteScalar())
            End Using
        Catch ex As Exception
            SetError(ex, "SELECT GETDATE()")
            ' On any failure the local PC clock is used instead, so the method always returns a
            ' string; the only trace of the fallback is ErrorMessage and the error log.
            dtmNow = Now
        End Try
        If PI_DateOnly Then
            ' Invariant culture keeps the digits and the '/' and ':' separators fixed whatever the
            ' PC's regional settings are.
            Return dtmNow.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        End If
        Return dtmNow.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
    End Function

    ''' <summary>トランザクション開始</summary>
    Public Function BeginTrans() As Com01Def.Com01Err
        Try
            m_ErrorMessage = ""
            OpenConnection()
            ' The connection is opened first if needed, and the transaction stays on it until
            ' Commit or RollBack.
            m_trn = m_cnn.BeginTransaction()
            Return Com01Def.Com01Err.Ok
        Catch ex As Exception
            Return SetError(ex, "BEGIN TRANSACTION")
        End Try
    End Function

    ''' <summary>コミット</summary>
    Public Function Commit() As Com01Def.Com01Err
        Try
            ' With no transaction pending, this does nothing and still returns Ok.
            If m_trn IsNot Nothing Then m_trn.Commit()
            Return Com01Def.Com01Err.Ok
        Catch ex As Exception
            Return SetError(ex, "COMMIT")
        Finally
            ' Cleared even when Commit throws, so later commands run outside any transaction and
            ' Close can close the connection again.
            m_trn = Nothing
        End Try
    End Function

    ''' <summary>ロールバック</summary>
    Public Function RollBack() As Com01Def.Com01Err
        Try
            If m_trn IsNot Nothing Then m_trn.Rollback()
            Return Com01Def.Com01Err.Ok
        Catch ex As Exception
            Return SetError(ex, "ROLLBACK")
        Finally
            m_trn = Nothing
        End Try
    End Function

    ''' <summary>接続を閉じる(トランザクション中は閉じない)</summary>
    Public Sub Close()
        ' Closing a connection with a pending transaction would roll it back, so the call is
        ' ignored until Commit or RollBack.
        If m_trn IsNot Nothing Then Exit Sub
        If m_cnn IsNot Nothing Then
            m_cnn.Close()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A pending transaction is rolled back before disposal; a failing rollback is swallowed so
        ' that the connection is still disposed.
        If m_trn IsNot Nothing Then
            Try
                m_trn.Rollback()
            Catch ex As Exception
            End Try
            m_trn = Nothing
        End If
        If m_cnn IsNot Nothing Then
            m_cnn.Dispose()
            m_cnn = Nothing
        End If
    End Sub

    ''' <summary>
    ''' 例外を処理結果に変換し、エラーログに書く
    ''' </summary>
    Private Function SetError(ByVal ex As Exception, ByVal PI_Sql As String) As Com01Def.Com01Err
        ' Anything that is not a SqlException, or a SQL error number not listed below, maps to
        ' Err.
        Dim rtn As Com01Def.Com01Err = Com01Def.Com01Err.Err
        Dim sqlEx As SqlException = TryCast(ex, SqlException)
        If sqlEx IsNot Nothing Then
            Select Case sqlEx.Number
                Case 1222, -2, 1205
                    'ロック要求タイムアウト、コマンドタイムアウト、デッドロック
                    rtn = Com01Def.Com01Err.LockErr
                Case 2627, 2601
                    '主キー、一意インデックスの重複
                    rtn = Com01Def.Com01Err.PrKeyErr
            End Select
        End If
        m_ErrorMessage = ex.Message
        ' The logged SQL text shows @parameter names, not their values.
        WriteErrLog(ex.Message & vbCrLf & PI_Sql)
        Return rtn
    End Function

    Private Sub WriteErrLog(ByVal PI_Message As String)
        Try
            If m_logDir = "" Then Exit Sub
            ' One file per month, named from the prefix constant and yyyyMM, and every error is
            ' appended to it; logging is off while m_logDir is empty.
            Dim strPath As String = m_logDir & "\" & FK01.GC_PREFIX_ERR_LOG & "_" & Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & ".log"
            ' The file is opened in append mode for each entry and closed right away; any write
            ' failure is swallowed so that logging never changes the result SetError returns.
            Using sw As New StreamWriter(strPath, True)
                sw.WriteLine("<" & Now.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "> " & PI_Message)
            End Using
        Catch ex As Exception
            'ログ出力のエラーは無視
        End Try
    End Sub

End Class
