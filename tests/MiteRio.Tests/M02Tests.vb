Imports Xunit

''' <summary>
''' M02 会社登録: 会社情報の登録・変更(FRM_M02_001)、販売年度の一覧・追加・削除(FRM_M02_002 / FRM_M02_004 /
''' CLS_C02_HanbNdo)。テスト専用の会社コード T902 を使い、0001 の会社情報には触れない。
''' </summary>
Public Class M02Tests
    Implements IDisposable

    Private Const C_TEST_KAI As String = "T902"
    Private ReadOnly m_orgKaiCd As String

    Public Sub New()
        ProgramRunner.InitFK01()
        m_orgKaiCd = FK01.gstrKaiCd
        Cleanup()
        MDL_M02_Main.m_clsHanbNdo = New CLS_C02_HanbNdo(FK01.gcnnMain)
        FK01.gcnnMain.RunSql("INSERT INTO C02_HANB_NDO (KAISYA_CD, SETL_YMD, KISU, FROM_YMD, TO_YMD) VALUES " &
                             "('T902', '20240399', 1, '20230401', '20240331'), ('T902', '20250399', 2, '20240401', '20250331')")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM C02_HANB_NDO WHERE KAISYA_CD = 'T902'")
        FK01.gcnnMain.RunSql("DELETE FROM M02_KAISYA WHERE KAISYA_CD = 'T902'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        FK01.gstrKaiCd = m_orgKaiCd
        Cleanup()
    End Sub

    <Fact>
    Public Sub Company_is_registered_then_changed()
        Dim msg As String = ""
        FK01.gstrKaiCd = C_TEST_KAI
        Using f As New FRM_M02_001
            Assert.Equal(1, f.FncShowKaisya(msg))
            f.txtKaisyaNm.Text = "テスト会社"
            f.txtTelNo.Text = "03-0000-0000"
            Assert.True(f.FncUpdate(msg) = 0, msg)
            f.txtKaisyaNm.Text = "テスト会社２"
            Assert.True(f.FncUpdate(msg) = 0, msg)
        End Using
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter("SELECT KAISYA_NM, TELNO, CNTER FROM M02_KAISYA WHERE KAISYA_CD = 'T902'", ds, "K")
        Assert.Equal("テスト会社２", CStr(ds.Tables("K").Rows(0)("KAISYA_NM")))
        Assert.Equal("03-0000-0000", CStr(ds.Tables("K").Rows(0)("TELNO")))
        Assert.Equal(1, CInt(ds.Tables("K").Rows(0)("CNTER")))
    End Sub

    <Fact>
    Public Sub Company_without_name_is_refused()
        Dim msg As String = ""
        FK01.gstrKaiCd = C_TEST_KAI
        Using f As New FRM_M02_001
            f.FncShowKaisya(msg)
            Assert.Equal(-1, f.FncUpdate(msg))
        End Using
    End Sub

    <Fact>
    Public Sub HanbNdo_screen_lists_the_periods_in_order()
        Using f As New FRM_M02_002
            f.m_kaisyaCd = C_TEST_KAI
            f.Show()
            Assert.Equal(2, f.spdMain.ActiveSheet.RowCount)
            Assert.Equal("20240399", f.spdMain.ActiveSheet.Cells(0, 1).Text)
            Assert.Equal("20250399", f.spdMain.ActiveSheet.Cells(1, 1).Text)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Next_period_is_computed_and_added()
        Dim msg As String = ""
        MDL_M02_Main.m_usrHanb.Initialize()
        MDL_M02_Main.m_usrHanb.SETL_YMD = "20260399"
        MDL_M02_Main.m_usrHanb.FROM_YMD = "20250401"
        MDL_M02_Main.m_usrHanb.KISU = 3
        Using f As New FRM_M02_004
            f.m_zenToYmd = "20250331"
            f.txtSetlYmd.Text = "20260399"
            Assert.True(f.FncKakutei(msg) = 0, msg)
        End Using
        Assert.Equal("20260331", MDL_M02_Main.m_usrHanb.TO_YMD)
        Assert.NotEqual("", Trim(MDL_M02_Main.m_usrHanb.MON_SIMYMD_12))
        Assert.True(MDL_M02_Main.m_clsHanbNdo.FncInsert(MDL_M02_Main.m_usrHanb, True, msg, C_TEST_KAI) = 0, msg)
        Dim lst As New List(Of CLS_C02_HanbNdo.gtypHanbNdo)
        Assert.True(MDL_M02_Main.m_clsHanbNdo.GetHanbNdo(lst, msg, C_TEST_KAI) = 0, msg)
        Assert.Equal(3, lst.Count)
        Assert.Equal(3, lst(2).KISU)
        Assert.Equal("20250401", lst(2).FROM_YMD)
    End Sub

    <Fact>
    Public Sub Empty_closing_date_is_refused()
        Dim msg As String = ""
        MDL_M02_Main.m_usrHanb.Initialize()
        MDL_M02_Main.m_usrHanb.FROM_YMD = "20250401"
        Using f As New FRM_M02_004
            f.txtSetlYmd.Text = ""
            Assert.Equal(-1, f.FncKakutei(msg))
        End Using
    End Sub

    <Fact>
    Public Sub Last_period_is_deleted()
        Dim msg As String = ""
        Assert.True(MDL_M02_Main.m_clsHanbNdo.FncDelete("20250399", True, msg, C_TEST_KAI) = 0, msg)
        Assert.Equal(-1, MDL_M02_Main.m_clsHanbNdo.FncDelete("20250399", True, msg, C_TEST_KAI))
        Dim lst As New List(Of CLS_C02_HanbNdo.gtypHanbNdo)
        MDL_M02_Main.m_clsHanbNdo.GetHanbNdo(lst, msg, C_TEST_KAI)
        Assert.Equal(1, lst.Count)
    End Sub

End Class
