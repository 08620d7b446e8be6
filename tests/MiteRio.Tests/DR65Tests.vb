Imports Xunit

''' <summary>
''' DR65 加工更新履歴照会: 伝票№から加工データを探す(FK03Mac、画面と同じ呼び方)
''' </summary>
Public Class DR65Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '現在の伝票(20240502)、削除された伝票(LOG_FL 4, 20240501)、同じ伝票№の更新履歴(LOG_FL 2)
        FK01.gcnnMain.RunSql("INSERT INTO D65_KAKOU_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, KAKOU_FL) VALUES ('0001', 996502, 996501, '20240502', 'TDR65', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO DR65_KAKOU_HD_LOG (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, LOG_FL) VALUES " &
                             "('0001', 996501, 996501, '20240501', 'TDR65', 4), " &
                             "('0001', 996503, 996501, '20240503', 'TDR65', 2)")
    End Sub

    Private Sub Cleanup()
        ' The range runs to 996504 because one test inserts a live header 996504. The D67 delete
        ' clears the detail row added by the item-name test.
        FK01.gcnnMain.RunSql("DELETE FROM D65_KAKOU_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996501 AND 996504")
        FK01.gcnnMain.RunSql("DELETE FROM DR65_KAKOU_HD_LOG WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996501 AND 996504")
        FK01.gcnnMain.RunSql("DELETE FROM D67_KAKOU_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996501 AND 996504")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub GetDenpyoLstWithLog_finds_live_and_deleted_slips_newest_first()
        Dim lst As New List(Of FK03Mac.gtypFK03Mac)
        Dim msg As String = ""
        Assert.True(FK03Mac.GetDenpyoLstWithLog(996501, lst, msg) = 0, msg)
        ' The list holds live 996502, then deleted 996501. The 996503 update row is not listed.
        Assert.Equal(New Integer() {996502, 996501}, lst.Select(Function(r) r.DATA_NO).ToArray())
        ' KAKOU_FL 1 confirms that the first entry was read from the live header.
        Assert.Equal(1, lst(0).KAKOU_FL)
        Assert.Equal(FKDef.genmLogKbn.Delete, lst(1).LOG_FL)
        ' An unknown slip number returns 15 and leaves the passed list empty.
        Assert.Equal(15, FK03Mac.GetDenpyoLstWithLog(996599, lst, msg))
        Assert.Empty(lst)
    End Sub

    ''' <summary>DR65 と同じ開き方(全て、削除伝票を含める)の加工伝票検索で、条件を入れて検索 SQL を作り、出たデータNoを返す</summary>
    Private Shared Function SearchDataNos(ByVal PI_SetJoken As Action(Of FRM_FK03_MAC)) As Integer()
        ' The form is built with the given conditions, but its SQL is produced by calling
        ' MakeSqlRead directly and run with ExecuteAdapter, so the background worker is not used.
        ' The caller's action runs after the fixed conditions, so it can add to them or override
        ' them.
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        Dim cond As New FK03Mac.gtypFK03MacInitialCond
        cond.Default_KakouFl = FK03Mac.genmFK03InitialCond_KakouFl.Any
        cond.Default_LogData = FK03Mac.genmFK03MacInitialCond_LogData.Include
        Using f As New FRM_FK03_MAC(cond)
            ' DialogResult.Abort after construction would mean the form could not start, so the
            ' conditions below would never be read.
            Assert.NotEqual(DialogResult.Abort, f.DialogResult)
            Assert.True(f.radLogData_Include.Checked)
            f.txtSirskCd.Text = "TDR65"
            ' The start date is cleared so a default date range cannot leave out the 2024 test
            ' slips.
            f.txtDenYmd_Fr.Text = ""
            PI_SetJoken(f)
            ' MakeSqlRead puts the SQL into args(0) and any message into args(1).
            Dim args() As Object = {"", ""}
            Assert.True(CInt(f.GetType().GetMethod("MakeSqlRead", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, args)) = 0, CStr(args(1)))
            Dim ds As New DataSet
            Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter(CStr(args(0)), ds, ""))
            ' Every DATA_NO in the result is returned, in the order the SQL sorts them.
            Return ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("DATA_NO"))).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub Search_with_deleted_slips_and_a_limit_keeps_the_newest_slip()
        '上位1件、伝票日付・伝票No順の降順(画面の既定): 最新は後から入った現在の伝票(20240504)
        FK01.gcnnMain.RunSql("INSERT INTO D65_KAKOU_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, KAKOU_FL) VALUES ('0001', 996504, 996504, '20240504', 'TDR65', 1)")
        ' The search top count is a shared setting. It is saved here and put back in Finally.
        Dim keepTop As Integer = FK01.gunyDEN_SEARCH_TOP
        Try
            ' The count is set inside the action, which runs before MakeSqlRead, so the SQL is
            ' built with a limit of 1. Sorted descending, only 996504 is left.
            Assert.Equal(New Integer() {996504}, SearchDataNos(Sub(f) FK01.gunyDEN_SEARCH_TOP = 1))
        Finally
            FK01.gunyDEN_SEARCH_TOP = keepTop
        End Try
    End Sub

    <Fact>
    Public Sub Search_by_item_name_words_split_by_a_full_width_space()
        ' Only data no 996502 gets an item line, named 丸鋼 SS400.
        FK01.gcnnMain.RunSql("INSERT INTO D67_KAKOU_BD (KAISYA_CD, DATA_NO, MEI_SEQ, HIN_CD, HIN_NM1) VALUES ('0001', 996502, 1, 'TDR65H', N'丸鋼 SS400')")
        ' The search text gives the two words in reverse order, joined by a full-width space
        ' (U+3000). It still finds 996502, so each word is matched on its own and not as one
        ' phrase.
        Assert.Equal(New Integer() {996502}, SearchDataNos(Sub(f) f.txtHinNm_Like.Text = "SS400" & ChrW(&H3000) & "丸鋼"))
    End Sub

    <Fact>
    Public Sub Search_that_cannot_read_the_database_says_so()
        Dim msg As String = ""
        ' The shared settings are loaded before the search form is constructed.
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        Dim cond As New FK03Mac.gtypFK03MacInitialCond
        cond.Default_KakouFl = FK03Mac.genmFK03InitialCond_KakouFl.Any
        cond.Default_LogData = FK03Mac.genmFK03MacInitialCond_LogData.Include
        ' The ini path and the connection are shared; both are restored in Finally.
        Dim keepIni As String = FK01.gstrMyPgIniFullPath
        Dim keepCnn As Com01 = FK01.gcnnMain
        Dim texts As New List(Of String)
        Try
            ' This test's ini path points at a file under Temp.
            FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "DR65Test.ini")
            ' The box-closing timer is set up with the form, so boxes raised during the first
            ' search are answered too.
            Using owner As New Form With {.Name = "DR65Test"}, f As New FRM_FK03_MAC(cond), tm As Timer = CloseMessageBoxes(texts)
                f.Owner = owner
                f.Show()
                WaitSearch(f)
                Assert.Empty(texts)
                '開いたあとでデータベースに届かなくなり(サーバ停止)、検索(F1)を押す
                Dim down As New Com01
                ' The connection string is accepted with a return of 0, but nothing answers on
                ' port 1, so only the next read fails.
                Assert.Equal(0, down.SetConnectionString("127.0.0.1,1", IO.Path.Combine(ProgramRunner.RootDir, "Reg", "MainDB.udl")))
                FK01.gcnnMain = down
                ' The search runs on the worker, and WaitSearch pumps messages until it is done.
                f.btnSearch.PerformClick()
                WaitSearch(f)
                Assert.Contains("データの読み込みに失敗しました。", texts)
            End Using
        Finally
            ' Restored in Finally so that a failed assertion does not leave the dead connection in
            ' place.
            FK01.gcnnMain = keepCnn
            FK01.gstrMyPgIniFullPath = keepIni
        End Try
    End Sub

    ''' <summary>背景の検索が終わって画面が戻るまで、画面のメッセージを回す</summary>
    Private Shared Sub WaitSearch(ByVal f As FRM_FK03_MAC)
        ' The loop gives up after 60 seconds. It runs while the worker is busy or the form is
        ' still disabled, and DoEvents lets completion and timer ticks be handled on this thread.
        Dim limit As DateTime = Now.AddSeconds(60)
        Do While (f.bgwKnsk.IsBusy OrElse Not f.Enabled) AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Application.DoEvents()
    End Sub

    ''' <summary>画面が開く MessageBox を閉じ、その文を残す（閉じなければテストが止まる）</summary>
    Private Shared Function CloseMessageBoxes(ByVal PO_Texts As List(Of String)) As Timer
        ' Every 100 ms the first unanswered visible box is recorded and closed; one box per tick.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each fm As Form In Application.OpenForms
                                    If fm.Visible AndAlso fm.GetType().Name.Contains("MessageBox") AndAlso fm.DialogResult = DialogResult.None Then
                                        Dim fi As Reflection.FieldInfo = fm.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                        PO_Texts.Add(If(fi Is Nothing, fm.Text, CStr(fi.GetValue(fm))))
                                        fm.DialogResult = DialogResult.OK
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

End Class
