Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' M50 倉庫登録: 倉庫マスタの登録・更新(CLS_M50_Souko)と在庫設定のインポート(WarehouseStockForm、画面と同じ呼び方)
''' </summary>
Public Class M50Tests
    Implements IDisposable

    ''' <summary>
    ''' The class under test, created in the constructor on the shared main connection only after
    ''' Cleanup has removed rows left by an earlier run.
    ''' </summary>
    Private ReadOnly m_cls As CLS_M50_Souko
    ''' <summary>
    ''' A temp path unique to each test instance, so runs never share an import file; Dispose
    ''' deletes it.
    ''' </summary>
    Private ReadOnly m_file As String = Path.Combine(Path.GetTempPath(), "M50Tests_" & Guid.NewGuid().ToString("N") & ".txt")

    Public Sub New()
        ' InitFK01 comes first because Cleanup and the class both use FK01.gcnnMain.
        ProgramRunner.InitFK01()
        Cleanup()
        m_cls = New CLS_M50_Souko(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        ' Rows are removed in the order stock settings, item, then warehouses, so a failed earlier
        ' run cannot make the inserts below hit duplicates.
        FK01.gcnnMain.RunSql("DELETE FROM M53_SOUKO_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TM50HIN'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TM50HIN'")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD IN ('T50A', 'T50Z')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If File.Exists(m_file) Then File.Delete(m_file)
    End Sub

    Private Function NewSouko() As CLS_M50_Souko.gtypSouko
        Dim rec As New CLS_M50_Souko.gtypSouko
        rec.Initialize()
        rec.Code = "T50A"
        rec.Name = "テスト倉庫"
        rec.Remark = "テスト"
        rec.INPMAN = ProgramRunner.C_TAN_CD
        Return rec
    End Function

    <Fact>
    Public Sub Warehouse_is_added_and_changed_and_a_duplicate_or_stale_change_is_refused()
        Dim msg As String = ""
        Assert.True(m_cls.FncInsert(NewSouko(), True, msg) = 0, msg)
        ' Inserting the same code a second time must return -100.
        Assert.Equal(-100, m_cls.FncInsert(NewSouko(), True, msg))
        Dim rd As New CLS_M50_Souko.gtypSouko
        Assert.True(m_cls.GetOneSouko("T50A", rd, msg) = 0, msg)
        ' Kept and sent to FncUpdate after rd's change is saved; that later update must be refused
        ' with -100.
        Dim stale As CLS_M50_Souko.gtypSouko = rd
        rd.Name = "変更後"
        Assert.True(m_cls.FncUpdate(rd, True, msg) = 0, msg)
        Assert.Equal(0, m_cls.GetOneSouko("T50A", rd, msg))
        Assert.Equal("変更後", rd.Name.Trim)
        '読んだ後に他の端末が更新した倉庫は更新できない
        Assert.Equal(-100, m_cls.FncUpdate(stale, True, msg))
        ' A code with no warehouse row returns Inv rather than 0.
        Assert.Equal(CInt(Com01Def.Com01Err.Inv), m_cls.GetOneSouko("T50Z", rd, msg))
    End Sub

    <Fact>
    Public Sub Stock_import_names_the_line_of_an_unknown_warehouse_and_nothing_is_kept()
        Dim msg As String = ""
        Assert.True(m_cls.FncInsert(NewSouko(), True, msg) = 0, msg)
        ' The item must exist so the first import line refers to a known item and warehouse.
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TM50HIN', N'テスト商品', 1)")
        '1行目は登録できる行、2行目は倉庫マスタにない倉庫
        File.WriteAllText(m_file, "T50A" & vbTab & "TM50HIN" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "1" & vbTab & "9" & vbCrLf &
                                  "T50Z" & vbTab & "TM50HIN" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "1" & vbTab & "9" & vbCrLf)
        Using frm As New WarehouseStockForm()
            'F7(SubF7Syori)と同じ: トランザクションの中で取り込み、失敗したらロールバック
            Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.BeginTrans())
            ' Invoke copies ByRef results back into this array, so the import's message comes back
            ' in args(1).
            Dim args As Object() = {m_file, ""}
            ' SoukoHinImport is not public, so it is called by reflection on the form instance.
            Dim ret As Integer = CInt(GetType(WarehouseStockForm).GetMethod("SoukoHinImport", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, args))
            Dim ds1 As DataSet = Nothing
            Dim line1 As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter("SELECT * FROM M53_SOUKO_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TM50HIN'", ds1, "")
            ' Rolled back before any assertion, so a failing assert cannot leave the transaction
            ' open.
            FK01.gcnnMain.RollBack()
            Assert.Equal(-255, ret)
            Assert.Equal(Com01Def.Com01Err.Ok, line1)    '1行目は書かれていた
            Assert.Equal("2行目 の倉庫コードが倉庫マスタに登録されていません", CStr(args(1)))
        End Using
        Dim ds As DataSet = Nothing
        Assert.Equal(Com01Def.Com01Err.Inv, FK01.gcnnMain.ExecuteAdapter("SELECT * FROM M53_SOUKO_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TM50HIN'", ds, ""))
    End Sub

End Class
