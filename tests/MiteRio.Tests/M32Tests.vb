Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' M32 得意先登録: 得意先の登録・一覧検索・削除（画面 FRM_M32_001 の更新・表示処理を画面と同じ呼び方で）と、
''' 画面でコードを入れて Enter（コード欄の Validating/Validated）からの新規登録・修正・削除・複写、テキスト出力（FRM_M32_002）
''' </summary>
Public Class M32Tests
    Implements IDisposable

    ''' <summary>
    ''' The form is created in the constructor and never shown. Its non-public methods and fields
    ''' are reached through reflection (Invoke, Search).
    ''' </summary>
    Private ReadOnly m_frm As FRM_M32_001
    Private ReadOnly m_outFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "M32Tests_out.txt")
    ''' <summary>
    ''' The value is captured when the instance is built, before NewForm overwrites
    ''' FK01.glngKyokaKbn, so Dispose can restore this shared permission value for the tests that
    ''' follow.
    ''' </summary>
    Private ReadOnly m_oldKyoka As Integer = FK01.glngKyokaKbn

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        m_frm = New FRM_M32_001
    End Sub

    Private Sub Cleanup()
        ' Rows keyed by any of the six test customer codes are removed from all three tables, so
        ' every test starts without them.
        For Each tbl As String In {"M32_TOKSK", "M63_SEQSK_ZAN", "MR32_TOKSK_LOG"}
            FK01.gcnnMain.RunSql("DELETE FROM " & tbl & " WHERE KAISYA_CD = '0001' AND TOKSK_CD IN ('TM32A', 'TM32B', 'TM32C', 'TM32N', 'TM32P', 'TM32Q')")
        Next
        ' NewForm inserts these T32 category and collection rows with plain INSERTs, so they are
        ' removed here before the next test inserts them again.
        FK01.gcnnMain.RunSql("DELETE FROM M31_TOKSK_BNR WHERE KAISYA_CD = '0001' AND TOKSK_BNR_CD = 'T32'")
        FK01.gcnnMain.RunSql("DELETE FROM M23_KAISYU WHERE KAISYA_CD = '0001' AND KAISYU_CD = 'T32'")
        ' File.Delete does not throw when the file is missing, so this also works for tests that
        ' never write the file.
        IO.File.Delete(m_outFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_frm.Dispose()
        Cleanup()
        FK01.glngKyokaKbn = m_oldKyoka
    End Sub

    ''' <summary>
    ''' Calls a non-public instance method by name. When a caller passes an Object array as the only
    ''' argument, it becomes PI_Args itself, so values the method writes to ByRef parameters can be
    ''' read back from that array.
    ''' </summary>
    Private Function Invoke(ByVal PI_Name As String, ByVal ParamArray PI_Args() As Object) As Object
        Return GetType(FRM_M32_001).GetMethod(PI_Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m_frm, PI_Args)
    End Function

    ''' <summary>
    ''' SEQSK_CD is set to the customer's own code, and RM repeats the name; the text-output test
    ''' relies on both. KousinSiji tells TokskWriteList whether to add, update or delete the record.
    ''' </summary>
    Private Function NewToksk(ByVal PI_Cd As String, ByVal PI_Nm As String, ByVal PI_Kousin As MstDef.defKousin) As CLS_M32_Toksk.gtypToksk
        Dim rec As New CLS_M32_Toksk.gtypToksk
        rec.Initialize()
        rec.CD = PI_Cd
        rec.NM1 = PI_Nm
        rec.RM = PI_Nm
        rec.KM = "てすと"
        rec.SEQSK_CD = PI_Cd
        rec.KousinSiji = PI_Kousin
        Return rec
    End Function

    ''' <summary>
    ''' args(1) receives the message through the ByRef parameter of TokskWriteList and is shown when
    ''' the result is not 0.
    ''' </summary>
    Private Function Write(ByVal PI_List As List(Of CLS_M32_Toksk.gtypToksk)) As Integer
        Dim args() As Object = {PI_List, ""}
        Dim rtn As Integer = CInt(Invoke("TokskWriteList", args))
        Assert.True(rtn = 0, CStr(args(1)))
        Return rtn
    End Function

    ''' <summary>
    ''' The form's DoWork handler runs directly on the test thread with a null sender, using the
    ''' search text and the code-search option set here. The rows it leaves in the private field
    ''' m_tokskData are returned.
    ''' </summary>
    Private Function Search(ByVal PI_Joken As String) As List(Of CLS_M32_Toksk.gtypToksk)
        m_frm.txtJoken.Text = PI_Joken
        m_frm.radSearchCd.Checked = True
        Dim e As New DoWorkEventArgs(Nothing)
        Invoke("bgWorkerHyoji_DoWork", Nothing, e)
        Assert.Equal(0, CInt(e.Result))
        Return DirectCast(GetType(FRM_M32_001).GetField("m_tokskData", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(m_frm), List(Of CLS_M32_Toksk.gtypToksk))
    End Function

    <Fact>
    Public Sub Customers_are_registered_and_found_by_code()
        Write(New List(Of CLS_M32_Toksk.gtypToksk) From {NewToksk("TM32A", "テスト得意先A", MstDef.defKousin.Add),
                                                          NewToksk("TM32B", "テスト得意先B", MstDef.defKousin.Add)})
        Dim found As List(Of CLS_M32_Toksk.gtypToksk) = Search("TM32")
        ' Cleanup has removed the other TM32 test codes, so exactly the two rows written above are
        ' expected to match "TM32".
        Assert.Equal(2, found.Count)
        Assert.Equal("テスト得意先A", found.Find(Function(t) t.CD.Trim = "TM32A").NM1.Trim)
    End Sub

    <Fact>
    Public Sub Customer_is_deleted()
        Write(New List(Of CLS_M32_Toksk.gtypToksk) From {NewToksk("TM32C", "テスト得意先C", MstDef.defKousin.Add)})
        ' A delete record needs only the code. The empty name is never stored.
        Write(New List(Of CLS_M32_Toksk.gtypToksk) From {NewToksk("TM32C", "", MstDef.defKousin.Del)})
        Assert.Empty(Search("TM32C"))
    End Sub


    <Fact>
    Public Sub Search_by_interim_settlement_month_finds_the_customers_with_that_month()
        Dim a As CLS_M32_Toksk.gtypToksk = NewToksk("TM32A", "テスト得意先A", MstDef.defKousin.Add)
        Dim b As CLS_M32_Toksk.gtypToksk = NewToksk("TM32B", "テスト得意先B", MstDef.defKousin.Add)
        ' Only A's value equals the ChuKetMd condition below. Cd1/Cd2 limit the code range to the
        ' two test rows, so no other customer can match.
        a.CHUKET_MD = "0999"
        b.CHUKET_MD = "0399"
        Write(New List(Of CLS_M32_Toksk.gtypToksk) From {a, b})
        Dim cls As New CLS_M32_Toksk(FK01.gcnnMain)
        cls.m_Joken.Cd1 = "TM32A"
        cls.m_Joken.Cd2 = "TM32B"
        cls.m_Joken.ChuKetMd = "0999"
        Dim found As New List(Of CLS_M32_Toksk.gtypToksk)
        Dim msg As String = ""
        Assert.Equal(0, cls.GetToksk(found, msg))
        Assert.Equal("TM32A", Assert.Single(found).CD.Trim)
    End Sub
    '==========================================================================================
    ' 画面(FRM_M32_001)で: コード欄に新しいコードを入れて Enter（txtCd の KeyDown → 次の項目へ → Validating/Validated）
    '==========================================================================================

    ''' <summary>担当者 9999（全権限）で画面を開く。得意先分類・回収方法はマスタ登録で入れた行として用意する</summary>
    Private Shared Function NewForm() As FRM_M32_001
        ' Each test instance runs Cleanup before calling NewForm, so these INSERTs do not meet
        ' rows from an earlier run. Dispose's Cleanup removes them again.
        FK01.gcnnMain.RunSql("INSERT INTO M31_TOKSK_BNR (KAISYA_CD, TOKSK_BNR_CD, TOKSK_BNR_NM, INPMAN) VALUES ('0001', 'T32', N'テスト分類', '9999')")
        FK01.gcnnMain.RunSql("INSERT INTO M23_KAISYU (KAISYA_CD, KAISYU_CD, KAISYU_NM, LINE_NO, INPMAN) VALUES ('0001', 'T32', N'テスト回収', 1, '9999')")
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL
        Dim f As New FRM_M32_001
        ' Show followed by DoEvents lets the form's load and first layout messages run before any
        ' code is entered.
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>利用者と同じく、コード欄にコードを入れて Enter を押す</summary>
    Private Shared Sub EnterCode(ByVal f As FRM_M32_001, ByVal PI_Cd As String)
        ' The text box gets focus first, so that Enter moving focus away raises its
        ' Validating/Validated. OnKeyDown is protected and is therefore called through reflection,
        ' and DoEvents then processes the resulting focus change.
        f.txtCd.Focus()
        f.txtCd.Text = PI_Cd
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.txtCd, {New KeyEventArgs(Keys.Enter)})
        Application.DoEvents()
    End Sub

    ''' <summary>F キーのボタンを押し、更新（バックグラウンド）が終わるまで待つ</summary>
    Private Shared Sub Press(ByVal f As FRM_M32_001, ByVal btn As Button)
        ' Messages are pumped every 20 ms until the update worker is idle and the form is enabled
        ' again, for at most 30 seconds. After a timeout the method simply returns, and the
        ' assertions that follow fail.
        btn.PerformClick()
        Dim limit As DateTime = Now.AddSeconds(30)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While (f.bgWorkerKousin.IsBusy OrElse Not f.Enabled) AndAlso Now < limit
    End Sub

    ''' <summary>次に開くモーダル画面(メッセージボックス・複写)を PI_Do で閉じる。メッセージボックスの本文を返す</summary>
    Private Shared Function OnNextDialog(ByVal PI_Do As Action(Of Form)) As Func(Of String)
        Dim text As String = Nothing
        Dim limit As DateTime = Now.AddSeconds(30)
        ' This is a Windows Forms timer, so Tick runs on the UI thread, even inside a modal
        ' dialog's own message loop. It has to be started before the button is pressed, because
        ' the press does not return until the dialog closes.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                If Now > limit Then tm.Stop()
                                For Each fm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                    If fm.Modal Then
                                        tm.Stop()
                                        ' Only a form with a private msgbox_text field supplies
                                        ' text. For other dialogs, such as the copy form, the
                                        ' returned value stays Nothing.
                                        Dim fi As FieldInfo = fm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                        If fi IsNot Nothing Then text = CStr(fi.GetValue(fm))
                                        PI_Do(fm)
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        ' The closure reads text when it is called, so callers call it only after Press has
        ' returned and the dialog has been handled.
        Return Function() text
    End Function

    ''' <summary>
    ''' Reads the row straight from M32_TOKSK, bypassing the form. It returns Nothing when no row
    ''' exists, which Assert.Null uses to confirm a delete.
    ''' </summary>
    Private Shared Function Toksk(ByVal PI_Cd As String) As DataRow
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter("SELECT TOKSK_CD, TOKSK_NM1, TOKSK_RM, ADR1, SEQSK_CD, CNTER FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & PI_Cd & "'", ds, "")
        Return If(ds.Tables(0).Rows.Count = 0, Nothing, ds.Tables(0).Rows(0))
    End Function

    <Fact>
    Public Sub Form_registers_new_codes_changes_deletes_and_copies_a_customer()
        Using f As FRM_M32_001 = NewForm()
            ' Both codes are new, so Enter leaves the form in 新規 mode. The required category,
            ' staff and collection codes point to NewForm's rows, and F5 saves.
            For Each c As String() In {New String() {"TM32N", "テスト商事"}, New String() {"TM32P", "第二物産"}}
                EnterCode(f, c(0))
                Assert.Equal(c(0), f.txtCd.Text)
                Assert.Equal("新規", f.lblMode.Text)
                f.txtNm1.Text = c(1) : f.txtRm.Text = c(1)
                f.txtTokskBnrCd.Text = "T32" : f.txtEigTntCd.Text = "9999" : f.txtKaisyuCd1.Text = "T32"
                Press(f, f.btnF5)
                Assert.Equal(c(1), CStr(Toksk(c(0))("TOKSK_NM1")))
            Next
            '修正
            EnterCode(f, "TM32N")
            Assert.Equal("修正", f.lblMode.Text)
            f.txtAdr1.Text = "東京都千代田区"
            Press(f, f.btnF5)
            Assert.Equal("東京都千代田区", CStr(Toksk("TM32N")("ADR1")))
            ' A single save through the form raises CNTER from 0 to 1.
            Assert.Equal(1, CInt(Toksk("TM32N")("CNTER")))
            '削除(確認に Yes)
            EnterCode(f, "TM32P")
            ' The handler is set up before the press because the delete confirmation is modal.
            ' Setting DialogResult to Yes closes it and lets the delete go ahead.
            OnNextDialog(Sub(fm) fm.DialogResult = DialogResult.Yes)
            Press(f, f.btnF9)
            Assert.Null(Toksk("TM32P"))
            '複写(F11: 新しいコードを入れて OK → 新規で登録)
            EnterCode(f, "TM32N")
            OnNextDialog(Sub(fm)
                             CType(fm, FRM_M32_004).txtNewTokskCd.Text = "TM32Q"
                             CType(fm, FRM_M32_004).btnOK.PerformClick()
                         End Sub)
            Press(f, f.btnF11)
            Assert.Equal("新規", f.lblMode.Text)
            Press(f, f.btnF5)
            Dim q As DataRow = Toksk("TM32Q")
            Assert.Equal("テスト商事", CStr(q("TOKSK_NM1")))
            Assert.Equal("東京都千代田区", CStr(q("ADR1")))
            ' The copied record's SEQSK_CD becomes the new code TM32Q, not TM32N.
            Assert.Equal("TM32Q", CStr(q("SEQSK_CD")).Trim)
        End Using
    End Sub

    <Fact>
    Public Sub Form_refuses_a_new_customer_without_a_name()
        Using f As FRM_M32_001 = NewForm()
            EnterCode(f, "TM32N")
            f.txtRm.Text = "テスト"
            f.txtTokskBnrCd.Text = "T32" : f.txtEigTntCd.Text = "9999" : f.txtKaisyuCd1.Text = "T32"
            ' The dialog is closed without a result. msg() returns the message text that the timer
            ' captured.
            Dim msg As Func(Of String) = OnNextDialog(Sub(fm) fm.Close())
            Press(f, f.btnF5)
            Assert.Equal("得意先名を入力して下さい。", msg())
            Assert.Null(Toksk("TM32N"))
        End Using
    End Sub

    ''' <summary>一覧で子の行へ親(請求先)の項目を写す(ReadOyaIzonKoumoku): 取引口座のコードは 76 列に、口座名はその隣の 77 列に入る</summary>
    <Fact>
    Public Sub Parent_billing_fields_put_the_account_code_and_name_in_their_own_columns()
        ' M24_KOZA is not covered by Cleanup, so the account row is deleted both before the insert
        ' and in Finally.
        FK01.gcnnMain.RunSql("DELETE FROM M24_KOZA WHERE KAISYA_CD = '0001' AND KOZA_CD = 'T32'")
        Try
            Assert.True(FK01.gcnnMain.RunSql("INSERT INTO M24_KOZA (KAISYA_CD, KOZA_CD, KOZA_NM, INPMAN) VALUES ('0001', 'T32', N'テスト口座', '9999')") = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
            Dim oya As CLS_M32_Toksk.gtypToksk = NewToksk("TM32P", "テスト親", MstDef.defKousin.Add)
            oya.KOZA_CD = "T32"
            Write(New List(Of CLS_M32_Toksk.gtypToksk) From {oya})
            ' One row is enough to give ReadOyaIzonKoumoku row 0 to write into.
            m_frm.spdMaster.ActiveSheet.RowCount = 1
            ' The arguments are the parent code, the target sheet row and a ByRef message, which
            ' is read from args(2) when the result is not 0.
            Dim args() As Object = {"TM32P", 0, ""}
            Assert.True(CInt(Invoke("ReadOyaIzonKoumoku", args)) = 0, CStr(args(2)))
            Assert.Equal("T32", m_frm.spdMaster.ActiveSheet.Cells(0, 76).Text.Trim)
            Assert.Equal("テスト口座", m_frm.spdMaster.ActiveSheet.Cells(0, 77).Text.Trim)
        Finally
            FK01.gcnnMain.RunSql("DELETE FROM M24_KOZA WHERE KAISYA_CD = '0001' AND KOZA_CD = 'T32'")
        End Try
    End Sub

    <Fact>
    Public Sub List_output_writes_the_customers_to_a_text_file()
        Write(New List(Of CLS_M32_Toksk.gtypToksk) From {NewToksk("TM32A", "テスト得意先A", MstDef.defKousin.Add),
                                                          NewToksk("TM32B", "テスト得意先B", MstDef.defKousin.Add)})
        ' The search loads the two test customers first. The expected file holds exactly those two
        ' rows after the header line.
        Search("TM32")
        Using frm As New FRM_M32_002
            Dim cols As New List(Of MstDef.gtypMstListKoumoku)
            frm.CreateKoumokuList(cols)
            Dim sel As List(Of MstDef.gtypMstListKoumoku) = cols.FindAll(Function(c) c.SqlColNm = "TOKSK_CD" Or c.SqlColNm = "TOKSK_NM1" Or c.SqlColNm = "SEQSK_RM")
            Dim msg As String = ""
            ' With these arguments the file has an unquoted header line, followed by one line per
            ' customer with each value in double quotes and separated by commas.
            Assert.True(frm.MakeTxt(sel, m_outFile, True, ",", """", msg) = 0, msg)
        End Using
        Dim lines() As String = IO.File.ReadAllLines(m_outFile, System.Text.Encoding.GetEncoding("shift_jis"))
        ' NewToksk points SEQSK_CD at the customer itself and sets RM to the name, so the third
        ' column repeats the customer's name.
        Assert.Equal({"得意先コード,得意先名１,請求先略名", """TM32A"",""テスト得意先A"",""テスト得意先A""", """TM32B"",""テスト得意先B"",""テスト得意先B"""}, lines)
    End Sub

    ''' <summary>
    ''' 担当者の参照画面(FRM_FK02_002, 営業担当者欄の F4): 列見出しをダブルクリックしても(列幅を変えようとして)行は選ばれず、画面は開いたまま。
    ''' キャンセルで閉じると、何も選ばれていない(100)
    ''' </summary>
    <Fact>
    Public Sub Staff_lookup_picks_no_row_when_a_column_header_is_double_clicked()
        ' The timer sets these flags. seen shows that the lookup appeared with rows, and openAfter
        ' records whether it was still open after the double-click.
        Dim openAfter As Boolean = False, seen As Boolean = False
        Dim limit As DateTime = Now.AddSeconds(30)
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                If Now > limit Then tm.Stop()
                                For Each fm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                    Dim dlg As FRM_FK02_002 = TryCast(fm, FRM_FK02_002)
                                    ' The timer keeps waiting until the lookup is visible and its
                                    ' sheet has rows, so that header positions exist.
                                    If dlg Is Nothing OrElse Not dlg.Visible OrElse dlg.spdMain.ActiveSheet.RowCount = 0 Then Continue For
                                    tm.Stop()
                                    seen = True
                                    '1列目の見出しの中ほどをダブルクリック
                                    Dim spd As FarPoint.Win.Spread.FpSpread = dlg.spdMain
                                    Dim geo As Object = GetType(FarPoint.Win.Spread.FpSpread).GetProperty("Geo", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(spd)
                                    ' Each entry in the spread's non-public layout is used as left
                                    ' edge at index 1 and width at index 2. The first column wider
                                    ' than 8 is chosen, and the point is its horizontal middle.
                                    Dim col0() As Integer = DirectCast(geo.GetType().GetField("Cols").GetValue(geo), List(Of Integer())).Find(Function(c) c(2) > 8)
                                    Dim top As Integer = DirectCast(geo.GetType().GetField("Cells").GetValue(geo), Drawing.Rectangle).Top
                                    ' The vertical position is halfway between Y0 and the top of
                                    ' the cell area, which lies inside the column header band.
                                    Dim pt As New Drawing.Point(col0(1) + col0(2) \ 2, (top + CInt(geo.GetType().GetField("Y0").GetValue(geo))) \ 2)
                                    GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(spd, {New MouseEventArgs(MouseButtons.Left, 2, pt.X, pt.Y, 0)})
                                    Application.DoEvents()
                                    openAfter = dlg.Visible AndAlso dlg.DialogResult = DialogResult.None
                                    ' Cancel closes the dialog, which lets FK02_Search_Tanto
                                    ' return. With nothing selected, the test expects 100.
                                    dlg.btnCancel.PerformClick()
                                    Exit For
                                Next
                            End Sub
        tm.Start()
        ' The call blocks in the modal lookup until the timer's Cancel closes it.
        Dim rtn As Integer = FK02.FK02_Search_Tanto("", True)
        Assert.True(seen, "参照画面が開かない")
        Assert.True(openAfter, "列見出しのダブルクリックで画面が閉じた")
        Assert.Equal(100, rtn)
    End Sub
End Class
