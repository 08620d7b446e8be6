Imports Xunit

''' <summary>
''' DL31 入荷ラベル発行: 仕入伝票のラベル明細の読み込み(SlipQueryModule、画面と同じ呼び方: m_Joken に条件、GetData_Denpyo)
''' </summary>
Public Class DL31Tests
    Implements IDisposable

    ''' <summary>
    ''' Seeds two slips on one date. In slip 993102, LINE_NO runs opposite to MEI_SEQ, which makes
    ''' the line sort visible.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD) VALUES " &
                             "('0001', 993101, 993101, '20980102'), ('0001', 993102, 993102, '20980102')")
        '入荷(110, 120)だけがラベルになる。130 の明細は出ない
        FK01.gcnnMain.RunSql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD) VALUES " &
                             "('0001', 993101, 1, 1, '110', 'TDL31A1'), ('0001', 993101, 2, 2, '130', 'TDL31A2'), " &
                             "('0001', 993102, 1, 2, '110', 'TDL31B2'), ('0001', 993102, 2, 1, '120', 'TDL31B1')")
    End Sub

    Private Sub Cleanup()
        ' Bodies are deleted before headers.
        FK01.gcnnMain.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (993101, 993102)")
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (993101, 993102)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Loads through the same query the screen uses and returns item codes in table order. Trim
    ''' removes padding so the codes compare as plain strings.
    ''' </summary>
    Private Function Load() As String()
        Dim ds As New DataSet
        Dim msg As String = ""
        Assert.True(SlipQueryModule.GetData_Denpyo(ds, msg) = 0, msg)
        Return ds.Tables("Denpyo").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("HIN_CD")).Trim).ToArray()
    End Function

    <Fact>
    Public Sub Only_arrival_lines_are_listed_slip_number_descending_and_a_data_number_narrows_to_one_slip()
        MDL_DL31_Main.m_Joken.Initialize()
        MDL_DL31_Main.m_Joken.JigyouCd = ""
        MDL_DL31_Main.m_Joken.DenYmdFr = "20980102"
        MDL_DL31_Main.m_Joken.DenYmdTo = "20980102"
        Assert.Equal(New String() {"TDL31B1", "TDL31B2", "TDL31A1"}, Load())
        '仕入入力からの即発行: DATA_NO だけで絞る
        MDL_DL31_Main.m_Joken.Initialize()
        ' Initialize ran again first, so the earlier date range no longer applies and only the
        ' data number narrows the result.
        MDL_DL31_Main.m_Joken.DataNo = "993101"
        ' Only the arrival line of 993101 is listed; its 130 line stays hidden.
        Assert.Equal(New String() {"TDL31A1"}, Load())
    End Sub

End Class
