Imports Xunit

''' <summary>
''' C15 運用設定: 運用設定の読込・更新（自社分／全社分・キー追加）、追加入金伝区の更新、ロット商品の確認
''' (MDL_C15_001、画面と同じ呼び方)
''' </summary>
Public Class C15Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        ' KEY1 is shown and KEY2 hidden (HYOJI_OK 0); TC15_ALL exists in both 0001 and the
        ' template company 9999 so the all-company update can be checked in each.
        FK01.gcnnMain.RunSql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, HENKO_OK, HYOJI_OK, KEY_NM, CAPTION) VALUES " &
                             "('0001', '', '', 'TC15_KEY1', N'10', 1, 1, N'テスト項目１', N'説明１'), " &
                             "('0001', '', '', 'TC15_KEY2', N'20', 1, 0, N'テスト項目２', N'説明２'), " &
                             "('0001', '', '', 'TC15_ALL', N'0', 1, 1, N'テスト全社', N''), " &
                             "('9999', '', '', 'TC15_ALL', N'0', 1, 1, N'テスト全社', N'')")
        ' A slip type of kind 6, not in use, which the save test switches to in use with a new
        ' short name.
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, DENKU_RM, DEN_BNR_CD, SIYO_KBN) VALUES " &
                             "('0001', 'T6A', N'テスト入金', N'テスト', '6', 0)")
        ' The module list outlives test instances, so it is emptied here and in Dispose to keep
        ' entries from leaking into other tests.
        MDL_C15_Main.m_nykAddDenkuList.Clear()
    End Sub

    Private Sub Cleanup()
        ' Resets the company code because one test switches to T15X; Dispose runs this too.
        FK01.gstrKaiCd = ProgramRunner.C_KAISYA_CD
        ' The LIKE pattern also removes TC15_KEY3, which the save test creates, for every company.
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE PG_ID = '' AND TAN_CD = '' AND UNYO_KEY LIKE 'TC15%'")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'T6A'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TC15LOT'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MDL_C15_Main.m_nykAddDenkuList.Clear()
        Cleanup()
    End Sub

    ''' <summary>
    ''' Returns Nothing if the query fails; a missing row throws at Rows(0).
    ''' </summary>
    Private Function Val(ByVal PI_Kaisya As String, ByVal PI_Key As String) As String
        Dim ds As DataSet = Nothing
        If FK01.gcnnMain.ExecuteAdapter("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = '" & PI_Kaisya & "' AND PG_ID = '' AND TAN_CD = '' AND UNYO_KEY = '" & PI_Key & "'", ds, "") <> Com01Def.Com01Err.Ok Then Return Nothing
        Return CStr(ds.Tables(0).Rows(0)("UNYO_VAL")).Trim
    End Function

    <Fact>
    Public Sub Settings_are_read_with_name_caption_and_flags()
        Dim msg As String = ""
        Assert.Equal(0, MDL_C15_001.GetUnyoInfo(msg, False))
        Dim dt As DataTable = MDL_C15_Main.m_unyoData.Tables(0)
        ' Rows.Find needs a primary key, so UNYO_KEY is set as one on the loaded table.
        dt.PrimaryKey = {dt.Columns("UNYO_KEY")}
        Assert.Equal("10", CStr(dt.Rows.Find("TC15_KEY1")("UNYO_VAL")).Trim)
        Assert.Equal("説明１", CStr(dt.Rows.Find("TC15_KEY1")("CAPTION")).Trim)
        Assert.Equal("0", CStr(dt.Rows.Find("TC15_KEY2")("HYOJI_OK")))
        ' A setting not inserted by the test is read alongside the test keys, expected as 0399 for
        ' company 0001.
        Assert.Equal("0399", CStr(dt.Rows.Find("KESSAN_MD")("UNYO_VAL")).Trim)
    End Sub

    <Fact>
    Public Sub Saving_updates_own_keys_adds_new_ones_and_all_company_keys_and_slip_types()
        MDL_C15_Main.m_nykAddDenkuList.Add(New MDL_C15_Main.typAddNykDenku("T6A", 1, "新略名"))
        Dim msg As String = ""
        ' The first list pair is own-company keys and values, where TC15_KEY3 does not exist yet
        ' and must be added; the second pair is all-company keys.
        Assert.Equal(0, MDL_C15_001.KousinUnyoDB(New List(Of String) From {"TC15_KEY1", "TC15_KEY3"}, New List(Of String) From {"11", "33"},
                                                 New List(Of String) From {"TC15_ALL"}, New List(Of String) From {"1"}, msg))
        Assert.Equal("11", Val("0001", "TC15_KEY1"))
        ' KEY2 was not passed, so it keeps 20.
        Assert.Equal("20", Val("0001", "TC15_KEY2"))
        Assert.Equal("33", Val("0001", "TC15_KEY3"))
        Assert.Equal("1", Val("0001", "TC15_ALL"))
        ' The all-company value reaches the template company too.
        Assert.Equal("1", Val("9999", "TC15_ALL"))
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT SIYO_KBN, DENKU_RM FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'T6A'", ds, "")
        Assert.Equal(1, CInt(ds.Tables(0).Rows(0)("SIYO_KBN")))
        Assert.Equal("新略名", CStr(ds.Tables(0).Rows(0)("DENKU_RM")).Trim)
    End Sub

    <Fact>
    Public Sub Lot_items_are_found_only_when_the_item_master_has_one()
        Dim msg As String = ""
        ' 15 means no lot product for company 0001; once one row with LOT_FL 1 is added the result
        ' is 0.
        Assert.Equal(15, MDL_C15_001.Seek_M52_LOT_HIN(msg))
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, LOT_FL) VALUES ('0001', 'TC15LOT', N'テストロット品', 1)")
        Assert.Equal(0, MDL_C15_001.Seek_M52_LOT_HIN(msg))
    End Sub

    <Fact>
    Public Sub A_company_without_settings_is_refused()
        Dim msg As String = ""
        ' A company code with no settings rows; Cleanup puts the code back.
        FK01.gstrKaiCd = "T15X"
        Assert.Equal(-255, MDL_C15_001.GetUnyoInfo(msg, False))
        Assert.Equal("運用設定データがありません。", msg)
    End Sub
End Class
