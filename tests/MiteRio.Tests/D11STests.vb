Imports Xunit

''' <summary>
''' D11S 売上参照: 呼び出し元が渡したデータNoの売上伝票をクイック表示する(ReceiptEntryForm、起動引数と同じ渡し方)
''' </summary>
Public Class D11STests
    Implements IDisposable

    ''' <summary>
    ''' Captures the global extra-parameter array before the test overwrites it, so Dispose can
    ''' restore it and later tests in the same process see the earlier value.
    ''' </summary>
    Private ReadOnly m_oldAddParam As String() = FK01.gstrAddParam

    Public Sub New()
        ProgramRunner.InitFK01()
        ' Clears leftovers from an interrupted earlier run first, because the inserts below reuse
        ' the same data number and customer code and would otherwise collide.
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2) VALUES ('0001', 'TD11S', N'テスト得意先', N'第一')")
        FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIME_YMD, HAIT_YMD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, KEIJO_FL) VALUES " &
                             "('0001', 995101, 995101, '20980110', '20980131', '20980111', 'TD11S', N'テスト得意先', N'第一', 1)")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 995101")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11S'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        FK01.gstrAddParam = m_oldAddParam
        Cleanup()
    End Sub

    <Fact>
    Public Sub The_slip_passed_by_the_caller_is_shown()
        '起動引数の5番目以降: 呼び出し元のハンドル、データNo
        FK01.gstrAddParam = New String() {"", "0", "995101"}
        Using frm As New ReceiptEntryForm
            frm.Show()
            Assert.Equal("995101", frm.txtDenNo.Text.Trim)
            Assert.Equal("TD11S", frm.lblTokskCd.Text.Trim)
            Assert.Equal("テスト得意先", frm.lblTokskNm1.Text.Trim)
            Assert.True(frm.chkKeijoFl.Checked)
        End Using
    End Sub

End Class
