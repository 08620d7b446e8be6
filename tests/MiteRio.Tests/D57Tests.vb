Imports Xunit

''' <summary>
''' D57 整備売上入力: 検収伝票(D53/D54)から整備売上伝票(D57/D58)を登録・読込・変更・削除し、伝票Noで検索する。
''' 画面の更新処理(bgwKousin_DoWork)と伝票No検索(txtSeibiUriNo_Validating)と同じく CLS_D57_SeibiUri を呼ぶ。
''' </summary>
Public Class D57Tests
    Implements IDisposable

    ''' <summary>
    ''' Used as both customer code and billing-customer code in the fixture and in the slip headers.
    ''' </summary>
    Private Const C_TOK As String = "TD57TOK"
    ''' <summary>
    ''' Acceptance data number of the fixture; Cleanup also uses 997701 as the data number of the
    ''' sales slip the first test inserts by hand.
    ''' </summary>
    Private Const C_KEN_DATA_NO As Integer = 997701
    ''' <summary>
    ''' Holds DATA_NO then EIQ_NO of the 'G' row; Dispose writes them back only when both were
    ''' captured.
    ''' </summary>
    Private ReadOnly m_C03 As New List(Of Integer)     '採番(整備売上 G)の現在値: Dispose で戻す
    Private ReadOnly m_Ymd As String = Format(Now, "yyyyMMdd")

    Public Sub New()
        ProgramRunner.InitFK01()
        Dim emsg As String = ""
        ' Loads the shared operation settings before any class under test is built; the result is
        ' not checked.
        FK01.FK01_GetUnyoInfoComm(emsg)
        Cleanup()
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'G'", ds, "")
        m_C03.Add(CInt(ds.Tables(0).Rows(0)("DATA_NO")))
        m_C03.Add(CInt(ds.Tables(0).Rows(0)("EIQ_NO")))
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, SEQSK_CD, TOKSK_NM1, TOKSK_RM) VALUES ('0001', '" & C_TOK & "', '" & C_TOK & "', N'テスト得意先', N'テスト得意先')")
        '検収伝票: 二行(滅損・全損の品を持つ)
        FK01.gcnnMain.RunSql("INSERT INTO D53_KENSYU_HD (KAISYA_CD, KENSYU_DATA_NO, KENSYU_NO, TOKSK_CD, TOKSK_NM1) VALUES ('0001', " & C_KEN_DATA_NO & ", '997701', '" & C_TOK & "', N'テスト得意先')")
        ' Two acceptance lines: TD57HINA with quantity 2 and TD57HINB with quantity 1; the slips
        ' below refer to them by KENSYU_MEI_SEQ.
        FK01.gcnnMain.RunSql("INSERT INTO D54_KENSYU_BD (KAISYA_CD, KENSYU_DATA_NO, KENSYU_MEI_SEQ, HIN_CD, HIN_NM1, SUR) VALUES " &
                             "('0001', " & C_KEN_DATA_NO & ", 1, 'TD57HINA', N'テスト品A', 2), ('0001', " & C_KEN_DATA_NO & ", 2, 'TD57HINB', N'テスト品B', 1)")
    End Sub

    Private Sub Cleanup()
        ' Sales rows are removed first, since they refer to the maintenance sales slip.
        FK01.gcnnMain.RunSql("DELETE FROM DR12_URI_BD_LOG WHERE KAISYA_CD = '0001' AND DATA_NO = 997701")
        FK01.gcnnMain.RunSql("DELETE FROM DR11_URI_HD_LOG WHERE KAISYA_CD = '0001' AND DATA_NO = 997701")
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 997701")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 997701")
        ' This log is found through DR57_SEIBIURI_HD_LOG, so it has to be deleted before that
        ' header log, or the subquery would find nothing.
        FK01.gcnnMain.RunSql("DELETE FROM DR58_SEIBIURI_BD_SEIBI_LOG WHERE KAISYA_CD = '0001' AND SEIBIURI_DATA_NO IN (SELECT SEIBIURI_DATA_NO FROM DR57_SEIBIURI_HD_LOG WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO = " & C_KEN_DATA_NO & ")")
        FK01.gcnnMain.RunSql("DELETE FROM DR58_SEIBIURI_BD_LOG WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO = " & C_KEN_DATA_NO)
        FK01.gcnnMain.RunSql("DELETE FROM DR57_SEIBIURI_HD_LOG WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO = " & C_KEN_DATA_NO)
        FK01.gcnnMain.RunSql("DELETE FROM D58_SEIBIURI_BD WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO = " & C_KEN_DATA_NO)
        FK01.gcnnMain.RunSql("DELETE FROM D57_SEIBIURI_HD WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO = " & C_KEN_DATA_NO)
        FK01.gcnnMain.RunSql("DELETE FROM D54_KENSYU_BD WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO = " & C_KEN_DATA_NO)
        FK01.gcnnMain.RunSql("DELETE FROM D53_KENSYU_HD WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO = " & C_KEN_DATA_NO)
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOK & "'")
        ' Idle periods are removed by customer, which covers the G1 and G10 rows of the
        ' idle-period test.
        FK01.gcnnMain.RunSql("DELETE FROM M35_GENBA_IDLE_KIKAN WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOK & "'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If m_C03.Count = 2 Then
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_C03(0) & ", EIQ_NO = " & m_C03(1) & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'G'")
        End If
    End Sub

    ''' <summary>検収明細一行分の整備売上明細(ReadSpdToList が作るもの)</summary>
    Private Function MakeBd(ByVal PI_Seq As Integer, ByVal PI_Sur As Decimal, ByVal PI_Tanka As Decimal) As CLS_D57_SeibiUri.gtypSeibiUriBd
        ' Both sequence numbers come from PI_Seq, so sales line n points at acceptance line n; the
        ' line is marked as already handled and has KousinSiji Add.
        Dim bd As New CLS_D57_SeibiUri.gtypSeibiUriBd
        bd.Initialize()
        bd.KENSYU_DATA_NO = C_KEN_DATA_NO
        bd.KENSYU_MEI_SEQ = PI_Seq
        bd.SEIBIURI_MEI_SEQ = PI_Seq
        bd.MESSON_SUR = PI_Sur
        bd.MESSON_HIN_NM = "滅損" & PI_Seq
        bd.MESSON_TANKA = PI_Tanka
        bd.SyoriSumi_Messon = True
        bd.KousinSiji = CLS_D57_SeibiUri.enmKouSiji.Add
        Return bd
    End Function

    <Fact>
    Public Sub Register_read_back_search_change_and_delete_a_maintenance_sales_slip()
        ' A new class per test, so search conditions left in m_Joken by one test do not carry into
        ' another.
        Dim cls As New CLS_D57_SeibiUri(FK01.gcnnMain)
        Dim msg As String = "", wrn As String = ""
        ' Passed to insert and update; this test only passes it along and never reads it.
        Dim uri As New List(Of CLS_D11_Uri.gtypUriHd)

        '登録(ReadHdControlsToStruct が置く項目)
        Dim hd As New CLS_D57_SeibiUri.gtypSeibiUriHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.KENSYU_DATA_NO = C_KEN_DATA_NO : hd.URI_YMD = m_Ymd : hd.TAN_CD = "9999"
        hd.INPMAN = "9999" : hd.D53_TOKSK_CD = C_TOK : hd.M32_SEQSK_CD = C_TOK
        hd.Bd.Add(MakeBd(1, 2, 1000))
        hd.Bd.Add(MakeBd(2, 1, 500))
        ' 0 means success, an empty msg means no error text, and SEIBIURI_DATA_NO must have been
        ' written back into hd.
        Assert.Equal(0, cls.InsertOneDenpyo(hd, uri, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn))
        Assert.Equal("", msg)
        Assert.True(hd.SEIBIURI_DATA_NO > 0)

        '読込(二行)
        Dim rd As New CLS_D57_SeibiUri.gtypSeibiUriHd
        rd.Initialize()
        ' Lines come back in sequence order: Bd(0) carries price 1000 from MakeBd(1, 2, 1000) and
        ' Bd(1) quantity 1 from MakeBd(2, 1, 500).
        Assert.Equal(0, cls.GetOneDenpyo(hd.SEIBIURI_DATA_NO, rd, msg))
        Assert.Equal(C_KEN_DATA_NO, rd.KENSYU_DATA_NO)
        Assert.Equal(2, rd.Bd.Count)
        Assert.Equal(1000D, rd.Bd(0).MESSON_TANKA)
        Assert.Equal(1D, rd.Bd(1).MESSON_SUR)
        '検収明細に整備売上データNoが付く
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT MESSON_SEIBIURI_DATA_NO FROM D54_KENSYU_BD WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO = " & C_KEN_DATA_NO & " ORDER BY KENSYU_MEI_SEQ", ds, "")
        Assert.Equal(hd.SEIBIURI_DATA_NO, CInt(ds.Tables(0).Rows(1)(0)))

        '伝票No検索(txtSeibiUriNo_Validating と同じ)
        Dim lst As New List(Of CLS_D57_SeibiUri.gtypSeibiUriHd)
        ' From and To are the same slip number, so the search should return exactly this slip in
        ' lst(0).
        cls.m_Joken.Initialize()
        cls.m_Joken.SeibiUriNo_Fr = rd.SEIBIURI_NO
        cls.m_Joken.SeibiUriNo_To = rd.SEIBIURI_NO
        Assert.Equal(0, cls.GetDenpyoLst(lst, msg, True))
        Assert.Equal(hd.SEIBIURI_DATA_NO, lst(0).SEIBIURI_DATA_NO)

        '整備売上から作られた売上伝票(画面では UriListMake_Seibi が作る): 変更・削除で消える
        FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, TOKSK_CD, SEQSK_CD, SEIBIURI_DATA_NO, KENSYU_DATA_NO) VALUES ('0001', 997701, 997701, '" & m_Ymd & "', '" & C_TOK & "', '" & C_TOK & "', " & hd.SEIBIURI_DATA_NO & ", " & C_KEN_DATA_NO & ")")
        FK01.gcnnMain.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, HIN_NM1, SUR, TANKA, KIN) VALUES ('0001', 997701, 1, 1, 'TD57HINA', N'滅損1', 2, 1000, 2000)")

        '変更: 一行目の単価を変え、二行目をやめる
        Dim upd As CLS_D57_SeibiUri.gtypSeibiUriHd = rd
        upd.Bd = New List(Of CLS_D57_SeibiUri.gtypSeibiUriBd) From {MakeBd(1, 3, 1200)}
        upd.M32_SEQSK_CD = C_TOK
        upd.KousinSiji = CLS_D57_SeibiUri.enmKouSiji.Upd
        Assert.Equal(0, cls.UpdateOneDenpyo(upd, uri, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn))
        Assert.Equal("", msg)
        rd.Initialize()
        Assert.Equal(0, cls.GetOneDenpyo(hd.SEIBIURI_DATA_NO, rd, msg))
        Assert.Equal(1, rd.Bd.Count)
        Assert.Equal(1200D, rd.Bd(0).MESSON_TANKA)
        Assert.Equal(3D, rd.Bd(0).MESSON_SUR)
        ds = Nothing
        ' After the update, the linked sales header 997701 must be gone.
        FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 997701", ds, "")
        Assert.Equal(0, CInt(ds.Tables(0).Rows(0)(0)))

        '削除
        Assert.Equal(0, cls.DeleteOneDenpyo(rd, FK01.gcnnMain.GetSvrTime(False), True, msg))
        rd.Initialize()
        ' After deletion a read by the old data number must return 15 rather than 0.
        Assert.Equal(15, cls.GetOneDenpyo(hd.SEIBIURI_DATA_NO, rd, msg))
    End Sub

    ''' <summary>現場・倉庫で検索すると、その現場・倉庫の伝票だけが見つかる(コードが前に並ぶ他の現場・倉庫の伝票は出ない)</summary>
    <Fact>
    Public Sub Search_by_site_or_warehouse_finds_only_that_site_or_warehouse()
        Dim cls As New CLS_D57_SeibiUri(FK01.gcnnMain)
        Dim msg As String = "", wrn As String = ""
        Dim uri As New List(Of CLS_D11_Uri.gtypUriHd)
        ' The acceptance header gets site TD57G1 and warehouse 9971 before the slip is registered,
        ' so the slip is searchable by them.
        FK01.gcnnMain.RunSql("UPDATE D53_KENSYU_HD SET GENBA_CD = 'TD57G1', SOUKO_CD = '9971' WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO = " & C_KEN_DATA_NO)
        Dim hd As New CLS_D57_SeibiUri.gtypSeibiUriHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.KENSYU_DATA_NO = C_KEN_DATA_NO : hd.URI_YMD = m_Ymd : hd.TAN_CD = "9999"
        hd.INPMAN = "9999" : hd.D53_TOKSK_CD = C_TOK : hd.M32_SEQSK_CD = C_TOK
        hd.Bd.Add(MakeBd(1, 2, 1000))
        Assert.Equal(0, cls.InsertOneDenpyo(hd, uri, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn))

        Dim lst As New List(Of CLS_D57_SeibiUri.gtypSeibiUriHd)
        cls.m_Joken.Initialize()
        cls.m_Joken.TokskCd = C_TOK
        cls.m_Joken.GenbaCd = "TD57G1"
        ' Customer plus site TD57G1 must find exactly the one slip.
        Assert.Equal(0, cls.GetDenpyoLst(lst, msg, True))
        Assert.Equal(1, lst.Count)
        '同じ得意先の別の現場
        lst.Clear()
        cls.m_Joken.GenbaCd = "TD57G2"
        ' A site with no slips returns Com01Err.Inv and leaves the list empty.
        Assert.Equal(CInt(Com01Def.Com01Err.Inv), cls.GetDenpyoLst(lst, msg, True))
        Assert.Equal(0, lst.Count)
        '別の倉庫
        cls.m_Joken.Initialize()
        cls.m_Joken.TokskCd = C_TOK
        cls.m_Joken.SoukoCd = "9972"
        Assert.Equal(CInt(Com01Def.Com01Err.Inv), cls.GetDenpyoLst(lst, msg, True))
        Assert.Equal(0, lst.Count)
    End Sub

    ''' <summary>現場別遊休期間は、その現場の分だけを読む(現場コードを含む別の現場の期間は入らない)</summary>
    <Fact>
    Public Sub Idle_periods_of_a_site_leave_out_other_sites_whose_code_contains_it()
        ' G10 contains G1, so a partial match on site code would also return the September period.
        FK01.gcnnMain.RunSql("INSERT INTO M35_GENBA_IDLE_KIKAN (KAISYA_CD, TOKSK_CD, GENBA_CD, IDLE_KIKAN_FROM, IDLE_KIKAN_TO) VALUES " &
                             "('0001', '" & C_TOK & "', 'G1', '20240801', '20240810'), ('0001', '" & C_TOK & "', 'G10', '20240901', '20240930')")
        Dim cls As New CLS_M35_GenbaIdleKikan(FK01.gcnnMain)
        Dim lst As New List(Of CLS_M35_GenbaIdleKikan.gtypGenbaIdleKikan)
        Dim msg As String = ""
        cls.m_Joken.Initialize()
        cls.m_Joken.TokskCd = C_TOK
        cls.m_Joken.GenbaCd = "G1"
        ' Any result of 0 or more is accepted; the list contents decide the outcome.
        Assert.True(cls.GetGenbaIdleKikan(lst, msg) >= 0, msg)
        Assert.Equal(1, lst.Count)
        ' Only the G1 period may remain, identified by its end date; Trim tolerates padding in the
        ' stored value.
        Assert.Equal("20240810", lst(0).IDLE_KIKAN_TO.Trim())
    End Sub

    ''' <summary>無い伝票Noは「該当なし」(画面は Com01Err.Inv で新規とみなす)</summary>
    <Fact>
    Public Sub Search_by_an_unknown_slip_number_finds_nothing()
        Dim cls As New CLS_D57_SeibiUri(FK01.gcnnMain)
        Dim lst As New List(Of CLS_D57_SeibiUri.gtypSeibiUriHd)
        Dim msg As String = ""
        cls.m_Joken.Initialize()
        ' A slip number that no fixture creates.
        cls.m_Joken.SeibiUriNo_Fr = 999999990
        cls.m_Joken.SeibiUriNo_To = 999999990
        Assert.Equal(CInt(Com01Def.Com01Err.Inv), cls.GetDenpyoLst(lst, msg, True))
        Assert.Equal(0, lst.Count)
    End Sub

    <Fact>
    Public Sub Closing_the_slip_search_leaves_the_slip_screen_usable()
        '伝票No F4 と同じく整備売上参照(FK03SEU)を開き、取消で閉じる: 閉じたダイアログは隠されるだけなので、呼び出し元が使えるままか
        Using owner As New Form
            owner.Show()
            ' Polls every 200 ms; it stops itself before clicking Cancel so the click happens only
            ' once.
            Dim t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   If FK03SEU.m_SansyoForm IsNot Nothing AndAlso FK03SEU.m_SansyoForm.Visible Then
                                       t.Stop()
                                       FK03SEU.m_SansyoForm.btnCancel.PerformClick()
                                   End If
                               End Sub
            t.Start()
            Dim lst As New List(Of FK03SEU.gtypFK03Seu)
            ' ShowSansyo runs modally while the timer cancels it; 100 is the result this test
            ' expects for a cancelled dialog.
            Assert.Equal(100, FK03SEU.ShowSansyo(owner, lst))
            t.Dispose()
            ' The owner must not stay disabled after the dialog closes.
            Assert.True(owner.Enabled)
        End Using
    End Sub

    ''' <summary>検収No が複数該当したときの参照一覧(txtKensyuNo_Validating が開く): 返却日の列には返却日が出る</summary>
    <Fact>
    Public Sub The_inspection_number_list_shows_the_return_date_under_return_date()
        Const C_FLAGS As System.Reflection.BindingFlags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic
        Dim kh As New CLS_D53_Kensyu.gtypKensyuHd
        kh.Initialize()
        ' Return date 20240805 differs from acceptance date 20240801 and lease end 20240731, so
        ' only the return date reads 2024/08/05.
        kh.KENSYU_NO = "997701" : kh.KENSYU_YMD = "20240801" : kh.HENK_YMD = "20240805" : kh.LEASE_END_YMD = "20240731"
        Dim shown As String = Nothing
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each fm As Form In Application.OpenForms
                                   ' Takes the first visible list form, reads cell (0, 4) as the
                                   ' return-date cell, then cancels so the reflected call can
                                   ' return.
                                   If fm.Visible AndAlso fm.GetType().Name = "FRM_FK05" Then
                                       t.Stop()
                                       Dim ft As Type = fm.GetType()
                                       Dim spd As FarPoint.Win.Spread.FpSpread = CType(If(ft.GetField("spdList", C_FLAGS), ft.GetField("_spdList", C_FLAGS)).GetValue(fm), FarPoint.Win.Spread.FpSpread)
                                       shown = spd.ActiveSheet.Cells(0, 4).Text
                                       fm.DialogResult = DialogResult.Cancel
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Using f As New FRM_D57_001()
            ' Passing two entries makes the method show its choice list; the header is given
            ' twice.
            f.GetType().GetMethod("ShowSansyoForKensyuNo", C_FLAGS).Invoke(f, New Object() {New List(Of CLS_D53_Kensyu.gtypKensyuHd) From {kh, kh}, 0})
        End Using
        t.Dispose()
        Assert.Equal("2024/08/05", shown)
    End Sub
End Class
