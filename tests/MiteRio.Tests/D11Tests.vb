Imports Xunit

''' <summary>
''' D11 売上入力: 売上伝票の登録・削除と、呼び出し元チェック(CLS_D11_Uri、FRM_D11_001 のワーカー
''' bgwKousin_DoWork / 読込 .18 と同じ呼び方)
''' </summary>
Public Class D11Tests
    Implements IDisposable

    Private ReadOnly m_Cls As CLS_D11_Uri
    Private m_C03DataNo As Integer
    Private m_C03EiqNo As Integer
    Private m_DataNo As Integer
    Private ReadOnly m_Ymd As String = Format(Now, "yyyyMMdd")

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '採番(売上 5)の現在値を控え、Dispose で戻す
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '5'", ds, "")
        m_C03DataNo = CInt(ds.Tables(0).Rows(0)("DATA_NO"))
        m_C03EiqNo = CInt(ds.Tables(0).Rows(0)("EIQ_NO"))
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM, SEQSK_CD) VALUES ('0001', 'TD11T', N'テスト得意', 'TD11T')")
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES ('0001', 'TD11', N'テスト倉庫', N'テスト倉庫')")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM) VALUES ('0001', 'TD11HINA', N'テスト品A'), ('0001', 'TD11HINB', N'テスト品B')")
        m_Cls = New CLS_D11_Uri(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T')")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'")
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD11'")
        FK01.gcnnMain.RunSql("DELETE FROM R32_YUKO_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD11'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD11HINA', 'TD11HINB')")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD11'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If m_C03DataNo >= 0 Then
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_C03DataNo & ", EIQ_NO = " & m_C03EiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '5'")
        End If
    End Sub

    ''' <summary>画面(ReadHdControlsToStruct / UpdateBdList)と同じく、ヘッダーと２明細を組み立てる</summary>
    Private Function NewDenpyo() As CLS_D11_Uri.gtypUriHd
        Dim hd As New CLS_D11_Uri.gtypUriHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.DEN_YMD = m_Ymd : hd.HAIT_YMD = m_Ymd : hd.SIME_YMD = m_Ymd
        hd.TOKSK_CD = "TD11T" : hd.SEQSK_CD = "TD11T" : hd.TAN_CD = "9999" : hd.INPMAN = "9999"
        hd.KEIJO_FL = FKDef.genmKeijoFl.Mi
        hd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
        hd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.DeleteOnly
        For i As Integer = 1 To 2
            Dim bd As New CLS_D11_Uri.gtypUriBd
            bd.Initialize()
            bd.MEI_SEQ = i : bd.LINE_NO = i : bd.DENKU_CD = "510" : bd.SOUKO_CD = "TD11"
            bd.HIN_CD = If(i = 1, "TD11HINA", "TD11HINB") : bd.HIN_NM1 = If(i = 1, "テスト品A", "テスト品B")
            bd.SUR = i : bd.TANKA = 100 : bd.KIN = 100 * i
            bd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub A_sales_slip_is_registered_and_deleted()
        Dim msg As String = "", wrn As String = ""
        Dim mnt As String = FK01.gcnnMain.GetSvrTime(False)
        Dim hd As CLS_D11_Uri.gtypUriHd = NewDenpyo()
        '登録(bgKousinType.DataInsert)
        Assert.True(m_Cls.InsertOneDenpyo(hd, mnt, True, msg, wrn, True) = 0, msg)
        Assert.True(hd.DATA_NO > 0)
        Dim ds As DataSet = Nothing
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter("SELECT MEI_SEQ, HIN_CD, KIN FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hd.DATA_NO & " ORDER BY MEI_SEQ", ds, ""))
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        Assert.Equal("TD11HINB", CStr(ds.Tables(0).Rows(1)("HIN_CD")).Trim())
        '削除(bgKousinType.DataDelete)。画面は読んだ伝票 m_UriOld から消すが、共有クラスの読込(GetOneDenpyo)は
        ' まだ列・行種の食い違いで失敗するため、登録した伝票から
        hd.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
        Assert.True(m_Cls.DeleteOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, True) = 0, msg)
        ds = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) AS CNT FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hd.DATA_NO, ds, "")
        Assert.Equal(0, CInt(ds.Tables(0).Rows(0)("CNT")))
    End Sub

    <Fact>
    Public Sub A_lump_tax_slip_is_refused_by_the_normal_insert()
        Dim msg As String = "", wrn As String = ""
        Dim hd As CLS_D11_Uri.gtypUriHd = NewDenpyo()
        hd.DEN_NO = 999999999   '請求時一括消費税伝票
        Assert.NotEqual(0, m_Cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn, True))
        Assert.Contains("InsertOneDenpyo_IkkatuZei", msg)
    End Sub
End Class
