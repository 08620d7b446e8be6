Imports Xunit

''' <summary>
''' M80 期日変換登録: 期日変換マスタの登録・更新・削除(DueDateConversion、画面と同じ呼び方)
''' </summary>
Public Class M80Tests
    Implements IDisposable

    ''' <summary>
    ''' Built after InitFK01 and Cleanup, so it uses the connection they set up and starts with no
    ''' 2099 rows for company 0001.
    ''' </summary>
    Private ReadOnly m_cls As DueDateConversion

    Public Sub New()
        ProgramRunner.InitFK01()
        ' Cleanup runs here as well as in Dispose. Rows with a 2099 due date left by an
        ' interrupted earlier run would otherwise make the first insert fail as a duplicate.
        Cleanup()
        m_cls = New DueDateConversion(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM M80_KIJITU WHERE KAISYA_CD = '0001' AND KIJITU_MAE LIKE '2099%'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Initialize runs before the two dates are set, so fields the test leaves alone keep their
    ''' initialized values. KousinSiji is set to Add, as FncInsert is given here.
    ''' </summary>
    Private Function NewRecord(ByVal PI_Mae As String, ByVal PI_Ato As String) As DueDateConversion.DueDateRecord
        Dim rec As New DueDateConversion.DueDateRecord
        rec.Initialize()
        rec.KIJITU_MAE = PI_Mae
        rec.KIJITU_ATO = PI_Ato
        rec.KousinSiji = MstDef.defKousin.Add
        Return rec
    End Function

    <Fact>
    Public Sub Conversion_is_added_changed_and_deleted_and_a_stale_change_is_refused()
        Dim msg As String = ""
        Assert.Equal(0, m_cls.FncInsert(NewRecord("20990131", "20990203"), True, msg))
        '同じ変換前期日は二重に登録できない
        Assert.NotEqual(0, m_cls.FncInsert(NewRecord("20990131", "20990205"), True, msg))
        Dim rd As New DueDateConversion.DueDateRecord
        Assert.Equal(0, m_cls.GetOneKijitu("20990131", rd, msg))
        Assert.Equal("20990203", rd.KIJITU_ATO.Trim)
        ' stale is taken from rd before rd is changed and saved below. Saving stale afterwards is
        ' expected to return -100, because the row changed after stale was read.
        Dim stale As DueDateConversion.DueDateRecord = rd
        rd.KIJITU_ATO = "20990204"
        rd.KousinSiji = MstDef.defKousin.Upd
        Assert.Equal(0, m_cls.FncUpdate(rd, True, msg))
        '読んだ後に他の端末が更新したデータは更新できない
        stale.KIJITU_ATO = "20990206"
        stale.KousinSiji = MstDef.defKousin.Upd
        Assert.Equal(-100, m_cls.FncUpdate(stale, True, msg))
        Assert.Equal(0, m_cls.FncDelete("20990131", True, msg))
        ' After the delete, the lookup is expected to return 15 instead of 0. That is the code the
        ' test treats as no row for 20990131.
        Assert.Equal(15, m_cls.GetOneKijitu("20990131", rd, msg))
    End Sub

End Class
