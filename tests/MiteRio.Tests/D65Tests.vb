Imports Xunit

''' <summary>
''' D65 加工入力: 加工伝票を画面と同じ呼び方で CLS_D65_Mac に登録・読込・削除する
''' (ProcessingInputForm: New CLS_D65_Mac(gcnnMain) → InsertOneDenpyo / GetOneDenpyo / DeleteOneDenpyo、
''' bgwKousin_DoWork と同じ引数)。
''' </summary>
Public Class D65Tests
    Implements IDisposable

    Private m_SaveDataNo As Integer
    Private m_SaveEiqNo As Integer
    Private m_HasC03 As Boolean
    Private ReadOnly m_old As String() = {FK01.gstrPgID, FK01.gstrMyPgIniFullPath}

    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    Private Shared Function Query(ByVal PI_Sql As String) As DataTable
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return ds.Tables(0)
    End Function

    Public Sub New()
        ProgramRunner.InitFK01()
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "D65"
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "D65Test.ini")
        Cleanup()
        Dim c03 As DataTable = Query("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'K'")
        m_HasC03 = c03.Rows.Count > 0
        If m_HasC03 Then
            m_SaveDataNo = CInt(c03.Rows(0)("DATA_NO"))
            m_SaveEiqNo = CInt(c03.Rows(0)("EIQ_NO"))
        End If
        Seed("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM) VALUES ('0001', 'TD65S', N'テスト加工先', N'テスト加工')")
    End Sub

    Private Sub Cleanup()
        For Each t As String In New String() {"D66_KAKOU_ZI", "D67_KAKOU_BD", "DR66_KAKOU_ZI_LOG", "DR67_KAKOU_BD_LOG", "D65_KAKOU_HD"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND DATA_NO IN (SELECT DATA_NO FROM D65_KAKOU_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TD65S' UNION SELECT DATA_NO FROM DR65_KAKOU_HD_LOG WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TD65S')")
        Next
        FK01.gcnnMain.RunSql("DELETE FROM DR65_KAKOU_HD_LOG WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TD65S'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TD65S'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If m_HasC03 Then
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_SaveDataNo & ", EIQ_NO = " & m_SaveEiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'K'")
        End If
        FK01.gstrPgID = m_old(0)
        FK01.gstrMyPgIniFullPath = m_old(1)
    End Sub

    Private Shared Function NewSlip() As CLS_D65_Mac.gtypMacHd
        Dim hd As New CLS_D65_Mac.gtypMacHd
        hd.Initialize()
        hd.KAISYA_CD = "0001"
        hd.SIRSK_CD = "TD65S"
        hd.SIRSK_NM1 = "テスト加工先"
        hd.KAKOU_FL = FKDef.genmMacFl.Irai   ' 依頼: 在庫(R31)は動かさない
        hd.DEN_YMD = "20240510"
        hd.NOUKI_YMD = "20240520"
        hd.TAN_CD = "9999"
        hd.HD_BIKOU = "D65 test"
        hd.INPMAN = "9999"
        hd.KousinSiji = CLS_D65_Mac.EditAction.Add
        Dim zai As New CLS_D65_Mac.gtypMacZai
        zai.Initialize()
        zai.LINE_NO = 1
        zai.HIN_NM1 = "テスト材料"
        zai.INSU = 2
        zai.JUR = 10.5D
        zai.GENTANKA = 100
        zai.GENKA = 1050
        zai.KousinSiji = CLS_D65_Mac.EditAction.Add
        hd.StockLines.Add(zai)
        Dim bd As New CLS_D65_Mac.gtypMacBd
        bd.Initialize()
        bd.MEI_SEQ = 1
        bd.LINE_NO = 1
        bd.DENKU_CD = "K13"
        bd.HIN_NM1 = "テスト製品"
        bd.INSU = 2
        bd.JUR = 9.5D
        bd.GENKA = 1050
        bd.KousinSiji = CLS_D65_Mac.EditAction.Add
        hd.DetailLines.Add(bd)
        Return hd
    End Function

    <Fact>
    Public Sub Insert_read_and_delete_a_processing_slip()
        Dim cls As New CLS_D65_Mac(FK01.gcnnMain)
        Dim msg As String = "", wrn As String = ""
        Dim mnt As String = FK01.gcnnMain.GetSvrTime()

        Dim hdNew As CLS_D65_Mac.gtypMacHd = NewSlip()
        Dim rc As Integer = cls.InsertOneDenpyo(hdNew, mnt, True, msg, wrn)
        Assert.True(rc = 0, rc & " " & msg)
        Assert.True(hdNew.DATA_NO > 0, "DATA_NO " & hdNew.DATA_NO & " DEN_NO " & hdNew.DEN_NO & " " & wrn)

        Dim hdOld As New CLS_D65_Mac.gtypMacHd
        rc = cls.GetOneDenpyo(hdNew.DATA_NO, hdOld, msg, False)
        Assert.True(rc = 0, rc & " " & msg)
        Assert.Equal("TD65S", hdOld.SIRSK_CD.Trim())
        Assert.Equal("20240510", hdOld.DEN_YMD)
        Assert.Equal(hdNew.DEN_NO, hdOld.DEN_NO)
        Assert.Equal(1, hdOld.StockLines.Count)
        Assert.Equal(10.5D, hdOld.StockLines(0).JUR)
        Assert.Equal(1, hdOld.DetailLines.Count)
        Assert.Equal("テスト製品", hdOld.DetailLines(0).HIN_NM1.Trim())

        ' 削除は読み込んだ伝票(m_MacOld)で、画面と同じく KousinSiji = Del
        hdOld.KousinSiji = CLS_D65_Mac.EditAction.Del
        Assert.True(cls.DeleteOneDenpyo(hdOld, mnt, True, msg) = 0, msg)
        Assert.Equal(0, Query("SELECT DATA_NO FROM D65_KAKOU_HD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hdNew.DATA_NO).Rows.Count)
        Assert.Equal(0, Query("SELECT DATA_NO FROM D66_KAKOU_ZI WHERE KAISYA_CD = '0001' AND DATA_NO = " & hdNew.DATA_NO).Rows.Count)
        Assert.Equal(0, Query("SELECT DATA_NO FROM D67_KAKOU_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hdNew.DATA_NO).Rows.Count)
    End Sub

    <Fact>
    Public Sub Reading_a_missing_slip_returns_not_found()
        Dim cls As New CLS_D65_Mac(FK01.gcnnMain)
        Dim msg As String = ""
        Dim hd As New CLS_D65_Mac.gtypMacHd
        Assert.NotEqual(0, cls.GetOneDenpyo(99996599, hd, msg, False))
    End Sub

End Class
