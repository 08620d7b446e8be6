Imports System.Data.SqlClient
Imports System.IO
Imports Xunit

''' <summary>
''' Com01: SQL Server(スタンドイン)への接続、結果コード、トランザクション、パラメータ
''' stubs/SqlServer/start.sh で起動したデータベース MiteRio を使う。
''' </summary>
Public Class Com01Tests
    Implements IDisposable

    ''' <summary>
    ''' The GUID makes the temporary .udl path unique to each test instance.
    ''' </summary>
    Private ReadOnly m_udl As String
    ''' <summary>
    ''' Each test gets its own instance, so this connection is never shared between tests.
    ''' </summary>
    Private ReadOnly m_cnn As New Com01

    Public Sub New()
        m_udl = Path.Combine(Path.GetTempPath(), "MiteRioTest_" & Guid.NewGuid.ToString("N") & ".udl")
        ' The text follows the .udl layout: an [oledb] header, a comment line, then the provider
        ' string. It is written as UTF-16. The port comes from MITERIO_SQL_PORT and falls back to
        ' 1433 when that variable is unset.
        File.WriteAllText(m_udl, "[oledb]" & vbCrLf & "; Everything after this line is an OLE DB initstring" & vbCrLf &
                          "Provider=SQLOLEDB.1;Password=miterio;Persist Security Info=True;User ID=sa;Initial Catalog=MiteRio;Data Source=127.0.0.1," &
                          If(Environment.GetEnvironmentVariable("MITERIO_SQL_PORT"), "1433") & vbCrLf, System.Text.Encoding.Unicode)
        ' SetConnectionString returns 0 once it has read the file given as its second argument.
        Assert.Equal(0, m_cnn.SetConnectionString("", m_udl))
        ' Clears T999 rows left by an aborted run, so the first insert in the RunSql test does not
        ' hit a duplicate key.
        m_cnn.RunSql("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'T999'")
    End Sub

    ''' <summary>
    ''' The rows are deleted while the connection is still open; only then are the connection and
    ''' the file disposed of.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_cnn.RunSql("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'T999'")
        m_cnn.Dispose()
        File.Delete(m_udl)
    End Sub

    <Fact>
    Public Sub SetConnectionString_reads_the_udl_and_fails_on_a_missing_file()
        ' DatabaseNm matches the Initial Catalog value written into the .udl file.
        Assert.Equal("MiteRio", m_cnn.DatabaseNm)
        Assert.Equal(Com01Def.genmDBServerFl.Lan, m_cnn.m_DBServerFl)
        Dim cnn2 As New Com01
        ' A fresh instance pointed at a file that does not exist returns a negative code and sets
        ' ErrorMessage.
        Assert.True(cnn2.SetConnectionString("", m_udl & ".none") < 0)
        Assert.NotEqual("", cnn2.ErrorMessage)
    End Sub

    <Fact>
    Public Sub ExecuteAdapter_returns_Ok_with_rows_and_Inv_without()
        Dim ds As DataSet = Nothing
        ' The third argument names the DataTable, so the rows are read back through Tables("M02").
        Assert.Equal(Com01Def.Com01Err.Ok, m_cnn.ExecuteAdapter("SELECT KAISYA_NM FROM M02_KAISYA WHERE KAISYA_CD = '0001'", ds, "M02"))
        Assert.Equal(1, ds.Tables("M02").Rows.Count)
        Assert.NotEqual("", ds.Tables("M02").Rows(0)("KAISYA_NM").ToString.Trim)
        Dim ds2 As DataSet = Nothing
        ' A query that returns no rows yields Inv rather than Err, and the connection is still
        ' reported as open.
        Assert.Equal(Com01Def.Com01Err.Inv, m_cnn.ExecuteAdapter("SELECT KAISYA_NM FROM M02_KAISYA WHERE KAISYA_CD = 'ZZZZ'", ds2, ""))
        Assert.True(m_cnn.m_OpenSucceeded)
    End Sub

    <Fact>
    Public Sub RunSql_counts_rows_and_reports_duplicate_key_and_errors()
        Dim intCnt As Integer
        Dim strIns As String = "INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND, TRK_YMD, MNT_YMD, INPMAN) VALUES ('T999', 'T01', 'M50', 0, GETDATE(), GETDATE(), '9999')"
        ' intCnt receives the number of affected rows.
        Assert.Equal(Com01Def.Com01Err.Ok, m_cnn.RunSql(strIns, intCnt))
        Assert.Equal(1, intCnt)
        ' Repeating the same insert breaks the primary key and gives PrKeyErr, which is kept apart
        ' from the Err a missing table gives.
        Assert.Equal(Com01Def.Com01Err.PrKeyErr, m_cnn.RunSql(strIns, intCnt))
        Assert.Equal(Com01Def.Com01Err.Err, m_cnn.RunSql("UPDATE NO_SUCH_TABLE SET X = 1", intCnt))
        Assert.NotEqual("", m_cnn.ErrorMessage)
        '異常の後も同じ接続で続けられる
        Assert.Equal(Com01Def.Com01Err.Ok, m_cnn.RunSql("UPDATE C14_ACTIVE_PG SET HWND = @HWND WHERE KAISYA_CD = 'T999'", intCnt,
                                                        New SqlParameter() {New SqlParameter("@HWND", 1234L)}))
        ' Exactly one row, because the failed duplicate insert added nothing.
        Assert.Equal(1, intCnt)
    End Sub

    <Fact>
    Public Sub RollBack_undoes_and_Commit_keeps_the_work_of_a_transaction()
        Dim ds As DataSet = Nothing
        ' The insert is rolled back, so the select finds no T999 row and returns Inv. This relies
        ' on the constructor having cleared T999.
        Assert.Equal(Com01Def.Com01Err.Ok, m_cnn.BeginTrans())
        m_cnn.RunSql("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND, TRK_YMD, MNT_YMD, INPMAN) VALUES ('T999', 'T01', 'D11', 0, GETDATE(), GETDATE(), '9999')")
        m_cnn.RollBack()
        Assert.Equal(Com01Def.Com01Err.Inv, m_cnn.ExecuteAdapter("SELECT PG_ID FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'T999'", ds, ""))
        ' The same insert, this time committed, makes the select return Ok. Dispose removes the
        ' row afterwards.
        Assert.Equal(Com01Def.Com01Err.Ok, m_cnn.BeginTrans())
        m_cnn.RunSql("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND, TRK_YMD, MNT_YMD, INPMAN) VALUES ('T999', 'T01', 'D11', 0, GETDATE(), GETDATE(), '9999')")
        m_cnn.Commit()
        Assert.Equal(Com01Def.Com01Err.Ok, m_cnn.ExecuteAdapter("SELECT PG_ID FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'T999'", ds, ""))
    End Sub

    <Fact>
    Public Sub GetSvrTime_formats_the_server_time()
        ' With False the server time comes back as date and time, yyyy/MM/dd HH:mm:ss. With True
        ' it comes back as eight digits.
        Assert.Matches("^\d{4}/\d{2}/\d{2} \d{2}:\d{2}:\d{2}$", m_cnn.GetSvrTime(False))
        Assert.Matches("^\d{8}$", m_cnn.GetSvrTime(True))
    End Sub

End Class
