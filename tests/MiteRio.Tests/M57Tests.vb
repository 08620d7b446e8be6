Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' M57 鋼種単価登録: 鋼種単価マスタの追加・変更・削除(CLS_M57_HinBnrTanka、画面と同じ呼び方)と、
''' 画面(FRM_M57_001)の一覧で登録済みの単価を変え、削除チェックで行を消す操作
''' </summary>
Public Class M57Tests
    Implements IDisposable

    Private ReadOnly m_cls As CLS_M57_HinBnrTanka
    ''' <summary>
    ''' Captured before the constructor runs; NewForm overwrites these shared settings and Dispose
    ''' restores them.
    ''' </summary>
    Private ReadOnly m_old As String() = {FK01.gstrPgID, FK01.gstrMyPgIniFullPath}
    Private ReadOnly m_oldKyoka As Integer = FK01.glngKyokaKbn

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        m_cls = New CLS_M57_HinBnrTanka(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        ' Covers TM57K from the class test and TM57A/TM57B from the screen tests; price rows are
        ' deleted before their grades.
        FK01.gcnnMain.RunSql("DELETE FROM M57_HIN_BNR_TNK WHERE KAISYA_CD = '0001' AND KOUSYU_CD IN ('TM57K', 'TM57A', 'TM57B')")
        FK01.gcnnMain.RunSql("DELETE FROM M11_KOUSYU WHERE KAISYA_CD = '0001' AND KOUSYU_CD IN ('TM57A', 'TM57B')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        FK01.gstrPgID = m_old(0)
        FK01.gstrMyPgIniFullPath = m_old(1)
        FK01.glngKyokaKbn = m_oldKyoka
    End Sub

    <Fact>
    Public Sub Grade_price_is_added_changed_and_deleted_and_a_duplicate_or_stale_change_is_refused()
        Dim msg As String = ""
        Dim rec As New CLS_M57_HinBnrTanka.gtypTanka
        rec.Initialize()
        rec.CD = "TM57K"
        rec.SUR_URI_TNK_NUKI = 12.5D
        rec.JUR_URI_TNK_NUKI = 300D
        rec.INPMAN = ProgramRunner.C_TAN_CD
        ' A new record starts with counter 0.
        rec.CNTER = 0
        Assert.True(m_cls.FncInsert(rec, True, msg) = 0, msg)
        ' Inserting the identical record again is refused with -100.
        Assert.Equal(-100, m_cls.FncInsert(rec, True, msg))
        Dim rd As New CLS_M57_HinBnrTanka.gtypTanka
        Assert.True(m_cls.GetOneHinBnrTanka("TM57K", rd, msg) = 0, msg)
        Assert.Equal(12.5D, rd.SUR_URI_TNK_NUKI)
        Assert.Equal(300D, rd.JUR_URI_TNK_NUKI)
        Assert.Equal(ProgramRunner.C_TAN_CD, rd.INPMAN.Trim)
        Dim stale As CLS_M57_HinBnrTanka.gtypTanka = rd
        rd.JUR_URI_TNK_NUKI = 280D
        Assert.True(m_cls.FncUpdate(rd, True, msg) = 0, msg)
        Dim lst As New List(Of CLS_M57_HinBnrTanka.gtypTanka)
        Assert.True(m_cls.GetHinBnrTanka(lst, msg) = 0, msg)
        ' If TM57K were missing, Find would return an empty record and the price check below would
        ' fail.
        Dim found As CLS_M57_HinBnrTanka.gtypTanka = lst.Find(Function(t) t.CD.Trim = "TM57K")
        Assert.Equal(280D, found.JUR_URI_TNK_NUKI)
        '読んだ後に他の端末が更新した単価は更新できない
        Assert.Equal(-100, m_cls.FncUpdate(stale, True, msg))
        ' Delete by code; the following lookup returns 15 because the row is gone.
        Assert.True(m_cls.FncDelete("TM57K", True, msg) = 0, msg)
        Assert.Equal(15, m_cls.GetOneHinBnrTanka("TM57K", rd, msg))
    End Sub

    '==========================================================================================
    ' 画面(FRM_M57_001)で: 一覧のセルをクリックして(スプレッドの MouseDown → EnterCell/ButtonClicked)入力し、F5 で更新する
    '==========================================================================================

    ''' <summary>鋼種 TM57A(150/120)、TM57B(450/400)の単価を登録済みにして画面を開き、一覧の読込を待つ</summary>
    Private Shared Function NewForm(ByVal PI_Kyoka As Integer) As FRM_M57_001
        ' Both grades and their prices are inserted with counter 0, so a saved change should raise
        ' a counter to 1.
        FK01.gcnnMain.RunSql("INSERT INTO M11_KOUSYU (KAISYA_CD, KOUSYU_CD, KOUSYU_NM, INPMAN) VALUES ('0001', 'TM57A', N'テスト鋼種A', '9999'), ('0001', 'TM57B', N'テスト鋼種B', '9999')")
        FK01.gcnnMain.RunSql("INSERT INTO M57_HIN_BNR_TNK (KAISYA_CD, KOUSYU_CD, SUR_URI_TNK_NUKI, JUR_URI_TNK_NUKI, INPMAN, CNTER) VALUES ('0001', 'TM57A', 150, 120, '9999', 0), ('0001', 'TM57B', 450, 400, '9999', 0)")
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "M57"
        ' The permission mask is a parameter so one test can open the screen without the execute
        ' right.
        FK01.glngKyokaKbn = PI_Kyoka
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "M57Test.ini")
        Dim f As New FRM_M57_001()
        f.Show()
        ' The list loads in the background, so the form is returned only once it is idle.
        WaitIdle(f)
        Return f
    End Function

    ''' <summary>一覧の読込・更新(バックグラウンド)が終わって画面が使えるようになるまで待つ</summary>
    Private Shared Sub WaitIdle(ByVal f As FRM_M57_001)
        Dim limit As DateTime = Now.AddSeconds(30)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While (f.bgWorkerHyoji.IsBusy OrElse f.bgWorkerKousin.IsBusy OrElse Not f.Enabled) AndAlso Now < limit
        Application.DoEvents()
    End Sub

    ''' <summary>利用者がセルをマウスでクリックするのと同じく、スプレッドにセルの中央での MouseDown/MouseUp を渡す</summary>
    Private Shared Sub ClickCell(ByVal f As FRM_M57_001, ByVal PI_Cd As String, ByVal PI_Col As FRM_M57_001.enmCol)
        Dim row As Integer = -1
        ' Finds the row whose code cell matches; if several match, the last one is used, and a
        ' missing code fails the assert.
        For r As Integer = 0 To f.spdMaster.ActiveSheet.RowCount - 1
            If f.spdMaster.ActiveSheet.Cells(r, CInt(FRM_M57_001.enmCol.BnrCd)).Text = PI_Cd Then row = r
        Next
        Assert.True(row >= 0, PI_Cd)
        ' Clicking the cell centre makes the spread move the active cell there and open its
        ' editor.
        Dim rc As Drawing.Rectangle = f.spdMaster.GetCellRectangle(0, 0, row, CInt(PI_Col))
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2, 0)
        For Each name As String In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.spdMaster, {e})
        Next
        Application.DoEvents()
    End Sub

    Private Shared Function Prices() As DataTable
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter("SELECT KOUSYU_CD, SUR_URI_TNK_NUKI, CNTER FROM M57_HIN_BNR_TNK WHERE KAISYA_CD = '0001' AND KOUSYU_CD IN ('TM57A', 'TM57B') ORDER BY KOUSYU_CD", ds, "")
        Return ds.Tables(0)
    End Function

    Private Shared Function DelChecked(ByVal f As FRM_M57_001) As Boolean
        With f.spdMaster.ActiveSheet
            ' Reads the delete box of the active row, which the last ClickCell moved to.
            Return CBool(.Cells(.ActiveRowIndex, CInt(FRM_M57_001.enmCol.DelBtn)).Value)
        End With
    End Function

    <Fact>
    Public Sub Form_changes_a_saved_price_and_deletes_a_saved_row_with_its_delete_box()
        Using f As FRM_M57_001 = NewForm(FK01.GC_KENGEN_MASK_ALL)
            '登録済み TM57A の員数単価を 160 に(コードは変えられない)
            ClickCell(f, "TM57A", FRM_M57_001.enmCol.BnrCd)
            ' Clicking the code of a saved row opens no code editor.
            Assert.False(f.txtItiranMstCd.Visible)
            ClickCell(f, "TM57A", FRM_M57_001.enmCol.SurTanka)
            Assert.True(f.txtItiranNum.Visible)
            ' Typed into the editor, which carries the value back to the cell.
            f.txtItiranNum.Value = 160D
            '登録済み TM57B の削除にチェック
            ClickCell(f, "TM57B", FRM_M57_001.enmCol.DelBtn)
            Assert.True(DelChecked(f))
            f.btnF5.PerformClick()
            WaitIdle(f)
        End Using
        Dim t As DataTable = Prices()
        ' TM57B was deleted and TM57A saved once, raising its counter from 0 to 1.
        Assert.Equal(1, t.Rows.Count)
        Assert.Equal("TM57A", CStr(t.Rows(0)("KOUSYU_CD")).Trim)
        Assert.Equal(160D, CDec(t.Rows(0)("SUR_URI_TNK_NUKI")))
        Assert.Equal(1, CInt(t.Rows(0)("CNTER")))
    End Sub

    <Fact>
    Public Sub Form_keeps_saved_rows_locked_for_a_user_without_update_rights()
        ' Full rights minus the execute bit leaves the user able to view but not update.
        Using f As FRM_M57_001 = NewForm(FK01.GC_KENGEN_MASK_ALL - FK01.GC_KENGEN_MASK_EXECUTE)
            ClickCell(f, "TM57A", FRM_M57_001.enmCol.SurTanka)
            ' Saved rows stay locked: no price editor opens, the delete box stays unchecked and F5
            ' stays disabled.
            Assert.False(f.txtItiranNum.Visible)
            ClickCell(f, "TM57B", FRM_M57_001.enmCol.DelBtn)
            Assert.False(DelChecked(f))
            Assert.False(f.btnF5.Enabled)
        End Using
        ' Both seeded rows are still stored after the form closes.
        Assert.Equal(2, Prices().Rows.Count)
    End Sub

End Class
