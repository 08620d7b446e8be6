Imports Xunit

''' <summary>
''' DL65 加工依頼書発行: 未発行の依頼の読み込みと発行済みの記録(KakouPrintQueries、画面と同じ呼び方)
''' </summary>
Public Class DL65Tests
    Implements IDisposable

    ''' <summary>
    ''' Runs before every test. It seeds a supplier and four request headers. It sets the shared
    ''' m_Joken to no office and this supplier; each test sets the kind and issue state.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD) VALUES ('0001', 'TDL65SIR')")
        'A, B: 未発行の依頼。C: 実績。D: 発行済みの依頼
        FK01.gcnnMain.RunSql("INSERT INTO D65_KAKOU_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, KAKOU_FL, SHIJISYO_FL) VALUES " &
                             "('0001', 996501, 996501, '20980101', 'TDL65SIR', 0, 0), " &
                             "('0001', 996502, 996502, '20980102', 'TDL65SIR', 0, 0), " &
                             "('0001', 996503, 996503, '20980103', 'TDL65SIR', 1, 0), " &
                             "('0001', 996504, 996504, '20980104', 'TDL65SIR', 0, 1)")
        ' 996501 has two lines, but it must still be listed once.
        FK01.gcnnMain.RunSql("INSERT INTO D67_KAKOU_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO) VALUES " &
                             "('0001', 996501, 1, 1), ('0001', 996501, 2, 2), ('0001', 996502, 1, 1), " &
                             "('0001', 996503, 1, 1), ('0001', 996504, 1, 1)")
        MDL_DL65_Main.m_Joken.Initialize()
        MDL_DL65_Main.m_Joken.JigyouCd = ""
        MDL_DL65_Main.m_Joken.SirskCd = "TDL65SIR"
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D67_KAKOU_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996501 AND 996504")
        FK01.gcnnMain.RunSql("DELETE FROM D65_KAKOU_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996501 AND 996504")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TDL65SIR'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Loads through the screen's query function and returns the data numbers in the order the
    ''' table holds them.
    ''' </summary>
    Private Function Load() As Integer()
        Dim ds As New DataSet
        Dim msg As String = ""
        Assert.True(KakouPrintQueries.GetData_Denpyo(ds, msg) = 0, msg)
        Return ds.Tables("Denpyo").Rows.Cast(Of DataRow).Select(Function(r) CInt(r("DATA_NO"))).ToArray()
    End Function

    ''' <summary>
    ''' Reads the issue flag straight from the header. Rows(0) throws if the slip is missing.
    ''' </summary>
    Private Function ShijisyoFl(ByVal PI_DataNo As Integer) As Integer
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT SHIJISYO_FL FROM D65_KAKOU_HD WHERE KAISYA_CD = '0001' AND DATA_NO = " & PI_DataNo, ds, "")
        Return CInt(ds.Tables(0).Rows(0)("SHIJISYO_FL"))
    End Function

    <Fact>
    Public Sub Unissued_requests_are_listed_newest_first_and_printing_marks_only_the_printed_one()
        ' Requests that are not yet issued: 996503 is left out as a result (KAKOU_FL 1), and
        ' 996504 as already issued.
        MDL_DL65_Main.m_Joken.KakouFl = KakouPrintQueries.enmKakouFl.Irai
        MDL_DL65_Main.m_Joken.HakkoKbn = KakouPrintQueries.enmHakkoKbn.Yet
        Assert.Equal(New Integer() {996502, 996501}, Load())
        '画面は選んだ行だけを m_dtPrintOn に写す
        MDL_DL65_Main.m_dtPrintOn = MDL_DL65_Main.m_dtDenpyo.Clone
        ' Newest first, so Rows(1) is 996501. Only that row goes to the print table.
        MDL_DL65_Main.m_dtPrintOn.ImportRow(MDL_DL65_Main.m_dtDenpyo.Rows(1))
        Dim msg As String = ""
        Assert.True(KakouPrintQueries.Update_SHIJISYO_FL(msg) = 0, msg)
        Assert.Equal(1, ShijisyoFl(996501))
        ' 996501 is now issued, so only 996502 stays in the unissued list.
        Assert.Equal(New Integer() {996502}, Load())
    End Sub

    <Fact>
    Public Sub Printing_rolls_back_when_one_slip_was_deleted_meanwhile()
        ' The kind stays as the constructor's Initialize left it; only the issue state is set.
        MDL_DL65_Main.m_Joken.HakkoKbn = KakouPrintQueries.enmHakkoKbn.Yet
        Load()
        ' Copy brings every loaded row with its data, so the whole list is to be marked.
        MDL_DL65_Main.m_dtPrintOn = MDL_DL65_Main.m_dtDenpyo.Copy
        FK01.gcnnMain.RunSql("DELETE FROM D65_KAKOU_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 996501")
        Dim msg As String = ""
        ' -255 is the error result, and the message names the deleted slip number.
        Assert.Equal(-255, KakouPrintQueries.Update_SHIJISYO_FL(msg))
        Assert.Contains("削除されています（伝票データNo= 996501）", msg)
        Assert.Equal(0, ShijisyoFl(996503))
    End Sub

End Class
