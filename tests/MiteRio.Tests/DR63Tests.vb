Imports Xunit

''' <summary>
''' DR63 切断更新履歴照会: 伝票№から切断データを探す(CutLookup、画面と同じ呼び方)
''' </summary>
Public Class DR63Tests
    Implements IDisposable

    ''' <summary>
    ''' Live cut row 996302 and log rows 996301 and 996303 all have DEN_NO 996301, and each row has
    ''' its own JYU_NO (B, A, C).
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '現在の伝票(20240502)、削除された伝票(LOG_FL 4, 20240501)、同じ伝票№の更新履歴(LOG_FL 2)
        FK01.gcnnMain.RunSql("INSERT INTO D63_CUT (KAISYA_CD, DATA_NO, MEI_SEQ, DEN_NO, DEN_YMD, JYU_NO) VALUES ('0001', 996302, 1, 996301, '20240502', 'TDR63B')")
        FK01.gcnnMain.RunSql("INSERT INTO DR63_CUT_LOG (KAISYA_CD, DATA_NO, MEI_SEQ, DEN_NO, DEN_YMD, JYU_NO, LOG_FL) VALUES " &
                             "('0001', 996301, 1, 996301, '20240501', 'TDR63A', 4), " &
                             "('0001', 996303, 1, 996301, '20240503', 'TDR63C', 2)")
    End Sub

    Private Sub Cleanup()
        ' Both tables are cleared over the 996301–996303 data no range, which covers every seeded
        ' row.
        FK01.gcnnMain.RunSql("DELETE FROM D63_CUT WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996301 AND 996303")
        FK01.gcnnMain.RunSql("DELETE FROM DR63_CUT_LOG WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996301 AND 996303")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub GetDenpyoLstWithLog_finds_live_and_deleted_slips_newest_first()
        Dim lst As New List(Of CutLookup.CutRecord)
        Dim msg As String = ""
        Assert.True(CutLookup.GetDenpyoLstWithLog(996301, lst, msg) = 0, msg)
        ' The result is the live row 996302, then the deleted log row 996301. The LOG_FL 2 row
        ' 996303 is not listed, although its date 20240503 is the newest.
        Assert.Equal(New Integer() {996302, 996301}, lst.Select(Function(r) r.DATA_NO).ToArray())
        ' JYU_NO TDR63B shows that the first entry comes from the live D63_CUT row.
        Assert.Equal("TDR63B", lst(0).JYU_NO)
        '知らない伝票№は 15 (画面は黙って欄を空にする)
        Assert.Equal(15, CutLookup.GetDenpyoLstWithLog(996399, lst, msg))
        ' The list that was filled above comes back empty after the failed lookup.
        Assert.Empty(lst)
    End Sub

    <Fact>
    Public Sub Search_that_cannot_read_the_database_says_so()
        Dim msg As String = ""
        ' The shared settings are loaded before the search form is opened.
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        ' The search opens with every state and with deleted slips included, the same conditions
        ' as the DR63 screen.
        Dim cond As New CutLookup.gtypFK03CutInitialCond
        cond.Default_KeijoFl = CutLookup.genmFK03InitialCond_KeijoFl.Any
        cond.Default_LogData = CutLookup.genmFK03CutInitialCond_LogData.Include
        ' The ini path and the main connection are shared fields. They are saved here and put back
        ' in Finally, so later tests still see the working connection.
        Dim keepIni As String = FK01.gstrMyPgIniFullPath
        Dim keepCnn As Com01 = FK01.gcnnMain
        Dim texts As New List(Of String)
        Try
            ' For this test the program's ini path is pointed at a file under Temp.
            FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "DR63Test.ini")
            ' The timer is created together with the form, so boxes that appear while the form
            ' opens are caught too. Leaving Using disposes the timer.
            Using owner As New Form With {.Name = "DR63Test"}, f As New CutSlipSearchForm(cond), tm As Timer = CloseMessageBoxes(texts)
                f.Owner = owner
                f.Show()
                ' The first search runs when the form is shown. No message box may appear while it
                ' runs.
                WaitSearch(f)
                Assert.Empty(texts)
                '開いたあとでデータベースに届かなくなり(サーバ停止)、検索(F1)を押す
                Dim down As New Com01
                Assert.Equal(0, down.SetConnectionString("127.0.0.1,1", IO.Path.Combine(ProgramRunner.RootDir, "Reg", "MainDB.udl")))
                FK01.gcnnMain = down
                ' PerformClick starts the search on the background worker, so the test waits
                ' before it checks the captured texts.
                f.btnSearch.PerformClick()
                WaitSearch(f)
                Assert.Contains("データの読み込みに失敗しました。", texts)
            End Using
        Finally
            ' The saved connection is restored even when an assertion fails, so the other tests do
            ' not run against the dead server.
            FK01.gcnnMain = keepCnn
            FK01.gstrMyPgIniFullPath = keepIni
        End Try
    End Sub

    ''' <summary>背景の検索が終わって画面が戻るまで、画面のメッセージを回す</summary>
    Private Shared Sub WaitSearch(ByVal f As CutSlipSearchForm)
        ' The wait is capped at 60 seconds. DoEvents keeps the UI messages moving, so the worker's
        ' completion and the timer ticks are handled, and the loop exits once the worker is idle
        ' and the form is enabled again.
        Dim limit As DateTime = Now.AddSeconds(60)
        Do While (f.bgwKnsk.IsBusy OrElse Not f.Enabled) AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' A final DoEvents handles messages posted just as the worker finished.
        Application.DoEvents()
    End Sub

    ''' <summary>画面が開く MessageBox を閉じ、その文を残す（閉じなければテストが止まる）</summary>
    Private Shared Function CloseMessageBoxes(ByVal PO_Texts As List(Of String)) As Timer
        ' The timer checks every 100 ms for an open message box.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each fm As Form In Application.OpenForms
                                    ' A box counts when its type name contains "MessageBox" and it
                                    ' is still unanswered. The DialogResult check stops one box
                                    ' from being recorded twice before it has closed.
                                    If fm.Visible AndAlso fm.GetType().Name.Contains("MessageBox") AndAlso fm.DialogResult = DialogResult.None Then
                                        Dim fi As Reflection.FieldInfo = fm.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                        ' The box text is read from the private field msgbox_text.
                                        ' If that field is not found, the form's Text is recorded.
                                        PO_Texts.Add(If(fi Is Nothing, fm.Text, CStr(fi.GetValue(fm))))
                                        ' Setting DialogResult on the modal box closes it, and
                                        ' that releases the code that showed it.
                                        fm.DialogResult = DialogResult.OK
                                        ' Only one box is handled per tick, because closing a box
                                        ' changes OpenForms while it is being looped over.
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

End Class
