Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' M02 会社登録: 会社情報の登録・変更(FRM_M02_001)、販売年度の一覧・追加・削除(FRM_M02_002 / FRM_M02_004 /
''' CLS_C02_HanbNdo、画面の追加・削除ボタンからも)。テスト専用の会社コード T902 を使い、0001 の会社情報には触れない。
''' </summary>
Public Class M02Tests
    Implements IDisposable

    ''' <summary>
    ''' All rows written use company T902, and Cleanup deletes everything for it.
    ''' </summary>
    Private Const C_TEST_KAI As String = "T902"
    ''' <summary>
    ''' gstrKaiCd is global, and some tests switch it to T902. The value seen at construction is
    ''' kept here and restored in Dispose.
    ''' </summary>
    Private ReadOnly m_orgKaiCd As String

    Public Sub New()
        ProgramRunner.InitFK01()
        m_orgKaiCd = FK01.gstrKaiCd
        Cleanup()
        ' m_clsHanbNdo is module-level state. A fresh instance on the shared connection is created
        ' for every test.
        MDL_M02_Main.m_clsHanbNdo = New CLS_C02_HanbNdo(FK01.gcnnMain)
        ' Seeds two consecutive periods, terms 1 and 2. Each period starts the day after the
        ' previous one ends.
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

    ''' <summary>
    ''' Cleanup has removed any T902 company row, so FncShowKaisya is expected to return 1. The
    ''' first FncUpdate writes the row and the second changes only the name, so the phone number set
    ''' before stays, and CNTER reads 1 afterwards.
    ''' </summary>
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
            ' With the name left empty, FncUpdate must return -1.
            Assert.Equal(-1, f.FncUpdate(msg))
        End Using
    End Sub

    <Fact>
    Public Sub HanbNdo_screen_lists_the_periods_in_order()
        Using f As New FRM_M02_002
            f.m_kaisyaCd = C_TEST_KAI
            f.Show()
            ' The two seeded periods must be listed in closing-date order, in column 1.
            Assert.Equal(2, f.spdMain.ActiveSheet.RowCount)
            Assert.Equal("20240399", f.spdMain.ActiveSheet.Cells(0, 1).Text)
            Assert.Equal("20250399", f.spdMain.ActiveSheet.Cells(1, 1).Text)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Next_period_is_computed_and_added()
        Dim msg As String = ""
        ' m_usrHanb is shared state that FncKakutei fills in. It is reset so values from another
        ' test do not reach FncInsert.
        MDL_M02_Main.m_usrHanb.Initialize()
        MDL_M02_Main.m_usrHanb.SETL_YMD = "20260399"
        MDL_M02_Main.m_usrHanb.FROM_YMD = "20250401"
        MDL_M02_Main.m_usrHanb.KISU = 3
        Using f As New FRM_M02_004
            ' m_zenToYmd is the previous period's end. FncKakutei is expected to derive TO_YMD as
            ' the last day of the closing month ("20260399" gives "20260331") and to fill the
            ' monthly closing dates up to MON_SIMYMD_12.
            f.m_zenToYmd = "20250331"
            f.txtSetlYmd.Text = "20260399"
            Assert.True(f.FncKakutei(msg) = 0, msg)
        End Using
        Assert.Equal("20260331", MDL_M02_Main.m_usrHanb.TO_YMD)
        Assert.NotEqual("", Trim(MDL_M02_Main.m_usrHanb.MON_SIMYMD_12))
        ' Inserting the computed period for T902 must make three periods, with the new one last:
        ' term 3, starting the day after term 2 ends.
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
            ' An empty closing date must be refused with -1 before anything is computed.
            Assert.Equal(-1, f.FncKakutei(msg))
        End Using
    End Sub

    <Fact>
    Public Sub Last_period_is_deleted()
        Dim msg As String = ""
        ' Deleting the last period succeeds once. A second delete of the same closing date must
        ' return -1, which leaves only term 1.
        Assert.True(MDL_M02_Main.m_clsHanbNdo.FncDelete("20250399", True, msg, C_TEST_KAI) = 0, msg)
        Assert.Equal(-1, MDL_M02_Main.m_clsHanbNdo.FncDelete("20250399", True, msg, C_TEST_KAI))
        Dim lst As New List(Of CLS_C02_HanbNdo.gtypHanbNdo)
        MDL_M02_Main.m_clsHanbNdo.GetHanbNdo(lst, msg, C_TEST_KAI)
        Assert.Equal(1, lst.Count)
    End Sub

    ''' <summary>次に開くモーダル画面(一番新しいもの)を PI_Do で閉じる。メッセージボックスならその本文を返す</summary>
    Private Shared Function OnNextDialog(ByVal PI_Do As Action(Of Form)) As Func(Of String)
        ' Every 100 ms the timer looks for the newest modal form, giving up after 30 seconds. It
        ' reads the message-box text when the form has the private msgbox_text field, then hands
        ' the form to PI_Do. The returned function reads the text later, because the text exists
        ' only once the dialog has opened.
        Dim text As String = Nothing
        Dim limit As DateTime = Now.AddSeconds(30)
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                If Now > limit Then tm.Stop()
                                Dim fm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(o) o.Modal)
                                If fm Is Nothing Then Exit Sub
                                tm.Stop()
                                Dim fi As FieldInfo = fm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                If fi IsNot Nothing Then text = CStr(fi.GetValue(fm))
                                PI_Do(fm)
                            End Sub
        tm.Start()
        Return Function() text
    End Function

    <Fact>
    Public Sub HanbNdo_screen_adds_the_next_period_and_deletes_the_last()
        Using f As New FRM_M02_002
            f.m_kaisyaCd = C_TEST_KAI
            f.Show()
            Application.DoEvents()
            '追加: 前期の至年月日より前の決算年月日は断られ、次の決算年月日で追加される
            Dim refused As Func(Of String) = Nothing
            ' The outer handler fills the add dialog with a closing date that is not after the
            ' previous period's end. It arms an inner watcher before clicking OK, because that
            ' click blocks while the refusal box is open. It then enters the next closing date and
            ' clicks OK again.
            OnNextDialog(Sub(dlg)
                             Dim add As FRM_M02_004 = CType(dlg, FRM_M02_004)
                             add.txtSetlYmd.Text = "20250399"
                             refused = OnNextDialog(Sub(box) box.Close())
                             add.btnOk.PerformClick()
                             add.txtSetlYmd.Text = "20260399"
                             add.btnOk.PerformClick()
                         End Sub)
            ' btnAdd shows the add dialog modally and returns only after the handler above has
            ' closed it, so the refusal text is already captured.
            f.btnAdd.PerformClick()
            Assert.Equal("決算年月日は前期の至年月日より後の日付を入力してください", refused())
            Assert.Equal(3, f.spdMain.ActiveSheet.RowCount)
            Assert.Equal("20260399", f.spdMain.ActiveSheet.Cells(2, 1).Text)
            '削除: チェックのついた最終行(確認に Yes)
            OnNextDialog(Sub(box) box.DialogResult = DialogResult.Yes)
            f.btnDelete.PerformClick()
            Assert.Equal(2, f.spdMain.ActiveSheet.RowCount)
            f.Close()
        End Using
        Dim ds As New DataSet
        ' Reads C02_HANB_NDO directly to show that the add and the delete both reached the
        ' database, not just the grid.
        FK01.gcnnMain.ExecuteAdapter("SELECT SETL_YMD, KISU FROM C02_HANB_NDO WHERE KAISYA_CD = 'T902' ORDER BY SETL_YMD", ds, "H")
        Assert.Equal(2, ds.Tables("H").Rows.Count)
        Assert.Equal("20250399", CStr(ds.Tables("H").Rows(1)("SETL_YMD")).Trim)
    End Sub

End Class
