Imports System.Data
Imports Xunit

''' <summary>
''' F24 大臣仕訳設定: 大臣仕訳マスタ(C84_DAIJIN)の表示・登録(MDL_F24_001、FRM_F24_001 と同じ呼び方)
''' </summary>
Public Class F24Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this runs before each one and clears any
    ''' leftover T-prefixed settings so that row counts start from zero.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
    End Sub

    Private Sub Cleanup()
        ' Only company 0001 rows whose DENKU_CD starts with T are removed, which is why every test
        ' here uses codes beginning with T.
        FK01.gcnnMain.RunSql("DELETE FROM C84_DAIJIN WHERE KAISYA_CD = '0001' AND DENKU_CD LIKE 'T%'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Returns the first table of the read for one tenki kind and fails the test with the module's
    ''' message on a non-zero code. The Rows.Add calls below pass values by position, and the
    ''' asserts read them back as DENKU_CD, KARI_KMK, KASI_KMK in that order.
    ''' </summary>
    Private Shared Function ReadRows(ByVal kbn As KzFunction.genmTenkiKbn) As DataTable
        Dim ds As DataSet = Nothing, msg As String = ""
        Assert.True(MDL_F24_001.Read_C84_DAIJIN(kbn, ds, msg) = 0, msg)
        Return ds.Tables(0)
    End Function

    <Fact>
    Public Sub Settings_are_registered_changed_and_read_per_tenki_kbn()
        Dim msg As String = ""
        ' Rows are added to the table the read returned, so Save receives them as added rows of
        ' that same table.
        Dim dt As DataTable = ReadRows(KzFunction.genmTenkiKbn.Uri)
        dt.Rows.Add("T01", "KARI01", "KASI01")
        dt.Rows.Add("T02", "KARI02", "KASI02")
        Assert.True(MDL_F24_001.Save_C84_DAIJIN(KzFunction.genmTenkiKbn.Uri, dt, msg) = 0, msg)

        dt = ReadRows(KzFunction.genmTenkiKbn.Uri)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("KASI02", dt.Rows(1)("KASI_KMK").ToString())
        ' The Sir kind must show none of the rows saved under Uri, so settings are kept apart per
        ' tenki kind.
        Assert.Equal(0, ReadRows(KzFunction.genmTenkiKbn.Sir).Select("DENKU_CD LIKE 'T%'").Length)

        ' On the re-read table one row is edited and the other is deleted, so the second Save has
        ' to apply an update and a delete together. Afterwards only T01 remains, holding KARI09.
        dt.Rows(0)("KARI_KMK") = "KARI09"
        ' Delete only marks the row as deleted; it stays in the table so Save can see it.
        dt.Rows(1).Delete()
        Assert.True(MDL_F24_001.Save_C84_DAIJIN(KzFunction.genmTenkiKbn.Uri, dt, msg) = 0, msg)
        dt = ReadRows(KzFunction.genmTenkiKbn.Uri)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("KARI09", dt.Rows(0)("KARI_KMK").ToString())
    End Sub

    <Fact>
    Public Sub Form_shows_the_chosen_kind_and_saves_it()
        ' Two rows are seeded with TENKI_KBN 2. The test expects combo index 1 on the form and a
        ' read with Sir to both return exactly these rows.
        FK01.gcnnMain.RunSql("INSERT INTO C84_DAIJIN (KAISYA_CD, DENKU_CD, KARI_KMK, KASI_KMK, TENKI_KBN) VALUES ('0001', 'T11', 'A1', 'B1', 2), ('0001', 'T12', 'A2', 'B2', 2)")
        Using f As New FRM_F24_001()
            f.Show()
            f.cboTenkiKbn.SelectedIndex = 1
            Dim dt As DataTable = CType(f.dgvMain.DataSource, DataTable)
            Assert.Equal(2, dt.Rows.Count)
            dt.Rows(1)("KASI_KMK") = "B9"
            Dim msg As String = ""
            ' SaveData is called directly and returns 0 on success, otherwise a message in msg.
            Assert.True(f.SaveData(msg) = 0, msg)
            f.Close()
        End Using
        ' Row 1 is expected to be T12, so this relies on the read returning T11 before T12.
        Assert.Equal("B9", ReadRows(KzFunction.genmTenkiKbn.Sir).Rows(1)("KASI_KMK").ToString())
    End Sub

    <Fact>
    Public Sub An_empty_denku_is_refused_and_nothing_is_written()
        Dim msg As String = ""
        Dim dt As DataTable = ReadRows(KzFunction.genmTenkiKbn.Uri)
        dt.Rows.Add("T21", "A", "B")
        ' The empty code sits next to a valid row. Save must return -1 with a message, and the
        ' zero count below shows that even T21 was not written, so the save is all or nothing.
        dt.Rows.Add("", "A", "B")
        Assert.Equal(-1, MDL_F24_001.Save_C84_DAIJIN(KzFunction.genmTenkiKbn.Uri, dt, msg))
        Assert.NotEqual("", msg)
        Assert.Equal(0, ReadRows(KzFunction.genmTenkiKbn.Uri).Rows.Count)
    End Sub
End Class
