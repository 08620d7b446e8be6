Imports Xunit

''' <summary>
''' D06 受注入力: 受注伝票の登録・読込・削除を、FRM_D06_001 (OrderInputForm) と同じ呼び方で共有クラス CLS_D06_Jyu から
''' (bgwKousin_DoWork .34 の InsertOneDenpyo / DeleteOneDenpyo、読込 .14 の GetOneDenpyo)。
''' </summary>
Public Class D06Tests
    Implements IDisposable

    Private ReadOnly m_Cls As CLS_D06_Jyu
    Private m_C03DataNo As Integer = -1
    Private m_C03EiqNo As Integer
    Private ReadOnly m_Ymd As String = Format(Now, "yyyyMMdd")

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '採番(受注 4)の現在値を控え、Dispose で戻す
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '4'", ds, "")
        m_C03DataNo = CInt(ds.Tables(0).Rows(0)("DATA_NO"))
        m_C03EiqNo = CInt(ds.Tables(0).Rows(0)("EIQ_NO"))
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM, SEQSK_CD) VALUES ('0001', 'TD06T', N'テスト得意', 'TD06T')")
        m_Cls = New CLS_D06_Jyu(FK01.gcnnMain)   '画面 (.5.designer) と同じ
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO IN (SELECT JDATA_NO FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06T')")
        FK01.gcnnMain.RunSql("DELETE FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06T'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD06T'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If m_C03DataNo >= 0 Then
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_C03DataNo & ", EIQ_NO = " & m_C03EiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '4'")
        End If
    End Sub

    ''' <summary>画面 (m_JyuNew) と同じく、ヘッダーと２明細を組み立てる</summary>
    Private Function NewDenpyo() As CLS_D06_Jyu.gtypJyuHd
        Dim hd As New CLS_D06_Jyu.gtypJyuHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.DEN_YMD = m_Ymd : hd.NOUKI_YMD = m_Ymd
        hd.TOKSK_CD = "TD06T" : hd.SEQSK_CD = "TD06T" : hd.TAN_CD = "9999" : hd.INPMAN = "9999"
        hd.IsGetNewDenNo = True
        hd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Add
        For i As Integer = 1 To 2
            Dim bd As New CLS_D06_Jyu.gtypJyuBd
            bd.Initialize()
            bd.JMEI_SEQ = i : bd.LINE_NO = i
            bd.HIN_CD = If(i = 1, "TD06HINA", "TD06HINB") : bd.HIN_NM1 = If(i = 1, "テスト品A", "テスト品B")
            bd.SUR = i : bd.TANKA = 100 : bd.KIN = 100 * i
            bd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub An_order_is_registered_read_and_deleted()
        Dim msg As String = "", wrn As String = ""
        Dim hd As CLS_D06_Jyu.gtypJyuHd = NewDenpyo()
        '登録 (bgKousinType.DataInsert)
        Assert.True(m_Cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn, False) = 0, msg)
        Assert.True(hd.JDATA_NO > 0)
        '読込 (伝票№読み込み)
        Dim old As New CLS_D06_Jyu.gtypJyuHd
        old.Initialize()
        Assert.True(m_Cls.GetOneDenpyo(hd.JDATA_NO, old, msg, False, Nothing) = Com01Def.C_OK, msg)
        Assert.Equal("TD06T", old.TOKSK_CD.Trim())
        Assert.Equal(hd.JYU_NO.Trim(), old.JYU_NO.Trim())
        Assert.Equal(2, old.Bd.Count)
        Assert.Equal("TD06HINB", old.Bd(1).HIN_CD.Trim())
        '削除 (bgKousinType.DataDelete: 読んだ m_JyuOld から)
        old.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del
        Assert.True(m_Cls.DeleteOneDenpyo(old, FK01.gcnnMain.GetSvrTime(False), True, msg, False) = 0, msg)
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) AS CNT FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO = " & hd.JDATA_NO, ds, "")
        Assert.Equal(0, CInt(ds.Tables(0).Rows(0)("CNT")))
    End Sub

    <Fact>
    Public Sub Reading_a_missing_order_gives_no_data()
        '画面は C_ERR_NODATA (15) で「入力された受注Noは存在しません。」とする
        Dim msg As String = ""
        Dim hd As New CLS_D06_Jyu.gtypJyuHd
        hd.Initialize()
        Assert.Equal(Com01Def.C_ERR_NODATA, m_Cls.GetOneDenpyo(-9064, hd, msg, False, Nothing))
    End Sub
End Class
