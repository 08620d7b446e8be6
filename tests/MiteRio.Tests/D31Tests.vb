Imports Xunit

''' <summary>
''' D31 仕入入力: 仕入伝票の登録・読込・削除と、登録時のチェック(CLS_D31_Sir、FRM_D31_001 のワーカー
''' bgwKousin_DoWork (.50) / 読込 .18 と同じ呼び方)
''' </summary>
Public Class D31Tests
    Implements IDisposable

    Private Const C_SIRSK As String = "TD31S"
    Private ReadOnly m_Cls As CLS_D31_Sir
    Private m_C03DataNo As Integer = -1
    Private m_C03EiqNo As Integer
    Private ReadOnly m_Ymd As String = Format(Now, "yyyyMMdd")

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '採番(仕入 1)の現在値を控え、Dispose で戻す
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '1'", ds, "")
        m_C03DataNo = CInt(ds.Tables(0).Rows(0)("DATA_NO"))
        m_C03EiqNo = CInt(ds.Tables(0).Rows(0)("EIQ_NO"))
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM, SIHSK_CD, SIYO_KBN) VALUES ('0001', '" & C_SIRSK & "', N'テスト仕入先', N'テスト仕入先', '" & C_SIRSK & "', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES ('0001', 'TD31', N'テスト倉庫', N'テスト倉庫')")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM) VALUES ('0001', 'TD31HINA', N'テスト品A'), ('0001', 'TD31HINB', N'テスト品B')")
        m_Cls = New CLS_D31_Sir(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        Dim sel As String = "SELECT DATA_NO FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'"
        FK01.gcnnMain.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (" & sel & ")")
        FK01.gcnnMain.RunSql("DELETE FROM DR32_SIR_BD_LOG WHERE KAISYA_CD = '0001' AND DATA_NO IN (SELECT DATA_NO FROM DR31_SIR_HD_LOG WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "')")
        FK01.gcnnMain.RunSql("DELETE FROM DR31_SIR_HD_LOG WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM R23_KESAI_YOTEI WHERE KAISYA_CD = '0001' AND SIHSK_CD = '" & C_SIRSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD31'")
        FK01.gcnnMain.RunSql("DELETE FROM R32_YUKO_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD31'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD31HINA', 'TD31HINB')")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD31'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If m_C03DataNo >= 0 Then
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_C03DataNo & ", EIQ_NO = " & m_C03EiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '1'")
        End If
    End Sub

    ''' <summary>画面と同じく、ヘッダーと２明細(掛仕入 110)を組み立てる</summary>
    Private Function NewDenpyo() As CLS_D31_Sir.gtypSirHd
        Dim hd As New CLS_D31_Sir.gtypSirHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.DEN_YMD = m_Ymd : hd.HAIT_YMD = m_Ymd : hd.SIME_YMD = m_Ymd
        hd.SIRSK_CD = C_SIRSK : hd.SIHSK_CD = C_SIRSK : hd.SIRSK_NM1 = "テスト仕入先" : hd.TAN_CD = "9999" : hd.INPMAN = "9999"
        hd.KEIJO_FL = FKDef.genmKeijoFl.Mi
        hd.KousinSiji = CLS_D31_Sir.enmKouSiji.Add
        hd.AutoMake_KesaiYoteiData = CLS_D31_Sir.enmAutoMakeKesaiYotei.DeleteOnly
        For i As Integer = 1 To 2
            Dim bd As New CLS_D31_Sir.gtypSirBd
            bd.Initialize()
            bd.MEI_SEQ = i : bd.LINE_NO = i : bd.DENKU_CD = "110" : bd.SOUKO_CD = "TD31"
            bd.HIN_CD = If(i = 1, "TD31HINA", "TD31HINB") : bd.HIN_NM1 = If(i = 1, "テスト品A", "テスト品B")
            bd.SUR = i : bd.TANKA = 100 : bd.KIN = 100 * i
            bd.KousinSiji = CLS_D31_Sir.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub A_purchase_slip_is_registered_read_and_deleted()
        Dim msg As String = "", wrn As String = ""
        Dim hd As CLS_D31_Sir.gtypSirHd = NewDenpyo()
        '登録(bgKousinType.DataInsert: InsertOneDenpyo(m_SirNew, .MntYmd, True, .ErrMsg, .SaiWrnMsg, True))
        Assert.True(m_Cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn, True) = 0, msg)
        Assert.True(hd.DATA_NO > 0)
        Dim ds As DataSet = Nothing
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter("SELECT MEI_SEQ, HIN_CD, KIN FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hd.DATA_NO & " ORDER BY MEI_SEQ", ds, ""))
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        Assert.Equal("TD31HINB", CStr(ds.Tables(0).Rows(1)("HIN_CD")).Trim())
        '読込(.18: GetOneDenpyo(m_Target.DATA_NO, m_SirOld, PO_ErrMsg, False, m_NyuukaInfo))
        Dim got As New CLS_D31_Sir.gtypSirHd
        Dim nyuuka As New List(Of CLS_D21_Htu.gtypNyuukaInfo)
        Assert.True(m_Cls.GetOneDenpyo(hd.DATA_NO, got, msg, False, nyuuka) = 0, msg)
        Assert.Equal(C_SIRSK, got.SIRSK_CD.Trim())
        Assert.Equal(2, got.Bd.Count)
        '削除(bgKousinType.DataDelete: DeleteOneDenpyo(m_SirOld, .MntYmd, True, .ErrMsg, True))
        got.KousinSiji = CLS_D31_Sir.enmKouSiji.Del
        Assert.True(m_Cls.DeleteOneDenpyo(got, FK01.gcnnMain.GetSvrTime(False), True, msg, True) = 0, msg)
        Assert.Equal(15, m_Cls.GetOneDenpyo(hd.DATA_NO, New CLS_D31_Sir.gtypSirHd, msg, False, nyuuka))
    End Sub

    <Fact>
    Public Sub A_lump_tax_slip_is_refused_by_the_normal_insert()
        Dim msg As String = "", wrn As String = ""
        Dim hd As CLS_D31_Sir.gtypSirHd = NewDenpyo()
        hd.DEN_NO = 999999999   '支払時一括消費税伝票
        Assert.NotEqual(0, m_Cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn, True))
        Assert.Contains("InsertOneDenpyo_IkkatuZei", msg)
    End Sub
End Class
