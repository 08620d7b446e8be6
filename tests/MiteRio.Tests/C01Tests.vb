Imports Xunit

''' <summary>
''' C01 会社データ作成: 規定会社(9999)から新会社のデータを作る(FRM_C01_001.FncMakeKaisya、実行ボタンと同じ呼び方)
''' </summary>
Public Class C01Tests
    Implements IDisposable

    ''' <summary>
    ''' Every table in m_Tables has this company's rows deleted before and after each test, so each
    ''' run starts with no data for it.
    ''' </summary>
    Private Const C_NEW_KAISYA As String = "T059"
    Private ReadOnly m_Tables() As String = {"M02_KAISYA", "C03_SAIBANOYA", "C06_DENKU", "C11_KOUMOKU", "C12_PROGRAM", "C13_KINSI_PG",
                                             "C15_UNYO", "C81_YAYOI", "C83_BUGYO", "C84_DAIJIN", "M07_MIT_TEKIYO", "M20_JIGYOUSYO",
                                             "M21_TANI", "M22_KEISYO", "M23_KAISYU", "M30_KENGEN", "M50_SOUKO", "M28_BUKA",
                                             "M29_TANTO", "M31_TOKSK_BNR", "M41_SIRSK_BNR"}

    ''' <summary>
    ''' xUnit builds a new instance per test and disposes it afterwards, so Cleanup brackets every
    ''' test; the first call also clears rows left by an interrupted run.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
    End Sub

    Private Sub Cleanup()
        For Each t As String In m_Tables
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '" & C_NEW_KAISYA & "'")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Reads the first column of the first row, so PI_Sql must return a single value such as
    ''' COUNT(*).
    ''' </summary>
    Private Function Count(ByVal PI_Sql As String) As Integer
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function

    ''' <summary>
    ''' Reads the company-wide setting, the row with empty PG_ID and TAN_CD; Rows(0) throws if the
    ''' key is missing.
    ''' </summary>
    Private Function UnyoVal(ByVal PI_Key As String) As String
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = '" & C_NEW_KAISYA & "' AND UNYO_KEY = '" & PI_Key & "' AND PG_ID = '' AND TAN_CD = ''", ds, "")
        Return ds.Tables(0).Rows(0)(0).ToString
    End Function

    <Fact>
    Public Sub FncMakeKaisya_copies_the_template_company()
        Dim msg As String = ""
        Using f As New FRM_C01_001
            f.txtKaisyaCd.Text = C_NEW_KAISYA
            f.txtKaisyaNm.Text = "テスト会社"
            f.numKessanM.Value = 6
            f.numTankaSyosuDisp.Value = 2
            Assert.True(f.FncMakeKaisya(msg) = 0, msg)
        End Using
        Assert.Equal(1, Count("SELECT COUNT(*) FROM M02_KAISYA WHERE KAISYA_CD = '" & C_NEW_KAISYA & "'"))
        ' Requiring at least one template person keeps the equality check below from passing as
        ' zero against zero.
        Dim nTanto As Integer = Count("SELECT COUNT(*) FROM M29_TANTO WHERE KAISYA_CD = '9999'")
        Assert.True(nTanto >= 1)
        Assert.Equal(nTanto, Count("SELECT COUNT(*) FROM M29_TANTO WHERE KAISYA_CD = '" & C_NEW_KAISYA & "'"))
        Assert.Equal(Count("SELECT COUNT(*) FROM C12_PROGRAM WHERE KAISYA_CD = '9999'"), Count("SELECT COUNT(*) FROM C12_PROGRAM WHERE KAISYA_CD = '" & C_NEW_KAISYA & "'"))
        ' A closing month of 6 is expected to be stored as the two-digit month followed by 99.
        Assert.Equal("0699", UnyoVal("KESSAN_MD"))
        Assert.Equal("2", UnyoVal("TANKA_SYOSU_DISP"))
    End Sub

    <Fact>
    Public Sub FncMakeKaisya_refuses_an_empty_or_existing_code()
        Dim msg As String = ""
        Using f As New FRM_C01_001
            f.txtKaisyaNm.Text = "テスト会社"
            ' Without a code the call returns 1 with the message below; the existing code 0001 is
            ' refused the same way, and neither call creates the test company.
            Assert.Equal(1, f.FncMakeKaisya(msg))
            Assert.Equal("会社コードを入力して下さい", msg)
            f.txtKaisyaCd.Text = "0001"
            Assert.Equal(1, f.FncMakeKaisya(msg))
        End Using
        Assert.Equal(0, Count("SELECT COUNT(*) FROM M02_KAISYA WHERE KAISYA_CD = '" & C_NEW_KAISYA & "'"))
    End Sub

End Class
