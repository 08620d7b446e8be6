Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' M42 仕入先登録: 仕入先の登録・一覧検索・削除（FRM_M42_001 の更新・表示処理を画面と同じ呼び方で）、
''' テキスト出力（FRM_M42_002）、初期値設定（FRM_M42_005）、複写先コードのチェック（FRM_M42_004）、
''' 画面でコードを入れて Enter（コード欄の Validating/Validated）からの新規登録・修正・削除・複写
''' </summary>
Public Class M42Tests
    Implements IDisposable

    Private ReadOnly m_frm As FRM_M42_001
    Private ReadOnly m_outFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "M42Tests_out.txt")
    ''' <summary>
    ''' The value is saved before NewForm overwrites FK01.glngKyokaKbn, including the reduced
    ''' permission used in the print test, and Dispose restores it.
    ''' </summary>
    Private ReadOnly m_oldKyoka As Integer = FK01.glngKyokaKbn

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        m_frm = New FRM_M42_001
    End Sub

    Private Sub Cleanup()
        For Each tbl As String In {"M42_SIRSK", "MR42_SIRSK_LOG"}
            FK01.gcnnMain.RunSql("DELETE FROM " & tbl & " WHERE KAISYA_CD = '0001' AND SIRSK_CD IN ('TM42A', 'TM42B', 'TM42C', 'TM42N', 'TM42P', 'TM42Q')")
        Next
        ' Only TM42A and TM42C are used as payees in the balance test, so only their balance rows
        ' are cleared. The M42Def settings rows are cleared as well.
        FK01.gcnnMain.RunSql("DELETE FROM M64_SIHSK_ZAN WHERE KAISYA_CD = '0001' AND SIHSK_CD IN ('TM42A', 'TM42C')")
        FK01.gcnnMain.RunSql("DELETE FROM M41_SIRSK_BNR WHERE KAISYA_CD = '0001' AND SIRSK_BNR_CD = 'T42'")
        FK01.gcnnMain.RunSql("DELETE FROM M23_KAISYU WHERE KAISYA_CD = '0001' AND KAISYU_CD = 'T42'")
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND UNYO_KEY LIKE 'M42Def%'")
        IO.File.Delete(m_outFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_frm.Dispose()
        Cleanup()
        FK01.glngKyokaKbn = m_oldKyoka
    End Sub

    Private Function Invoke(ByVal PI_Name As String, ByVal ParamArray PI_Args() As Object) As Object
        Return GetType(FRM_M42_001).GetMethod(PI_Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m_frm, PI_Args)
    End Function

    ''' <summary>
    ''' By default each test supplier is its own payee, with SIHSK_CD equal to its code and OYA_FL
    ''' set to 1. The payee test overrides both. Unlike NewToksk, this also sets INPMAN.
    ''' </summary>
    Private Function NewSirsk(ByVal PI_Cd As String, ByVal PI_Nm As String, ByVal PI_Kousin As MstDef.defKousin) As CLS_M42_Sirsk.gtypSirsk
        Dim rec As New CLS_M42_Sirsk.gtypSirsk
        rec.Initialize()
        rec.CD = PI_Cd
        rec.NM1 = PI_Nm
        rec.RM = PI_Nm
        rec.KM = "てすと"
        rec.SIHSK_CD = PI_Cd
        rec.OYA_FL = 1
        rec.INPMAN = ProgramRunner.C_TAN_CD
        rec.KousinSiji = PI_Kousin
        Return rec
    End Function

    Private Sub Write(ByVal PI_List As List(Of CLS_M42_Sirsk.gtypSirsk))
        Dim args() As Object = {PI_List, ""}
        ' args(1) receives SirskWriteList's message through its ByRef parameter and is shown if
        ' the result is not 0.
        Dim rtn As Integer = CInt(Invoke("SirskWriteList", args))
        Assert.True(rtn = 0, CStr(args(1)))
    End Sub

    Private Function Search(ByVal PI_Joken As String) As List(Of CLS_M42_Sirsk.gtypSirsk)
        m_frm.txtJoken.Text = PI_Joken
        m_frm.radSearchCd.Checked = True
        Dim e As New DoWorkEventArgs(Nothing)
        Invoke("bgWorkerHyoji_DoWork", Nothing, e)
        ' 15 is accepted as well as 0, because the delete test searches for a code that no longer
        ' exists.
        Assert.True(CInt(e.Result) = 0 Or CInt(e.Result) = 15, "GetSirsk " & CStr(e.Result))
        Return DirectCast(GetType(FRM_M42_001).GetField("m_sirskData", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(m_frm), List(Of CLS_M42_Sirsk.gtypSirsk))
    End Function

    <Fact>
    Public Sub Suppliers_are_registered_and_found_by_code()
        Write(New List(Of CLS_M42_Sirsk.gtypSirsk) From {NewSirsk("TM42A", "テスト仕入先A", MstDef.defKousin.Add),
                                                          NewSirsk("TM42B", "テスト仕入先B", MstDef.defKousin.Add)})
        Dim found As List(Of CLS_M42_Sirsk.gtypSirsk) = Search("TM42")
        Assert.Equal(2, found.Count)
        Assert.Equal("テスト仕入先B", found.Find(Function(t) t.CD.Trim = "TM42B").NM1.Trim)
    End Sub

    <Fact>
    Public Sub A_supplier_made_a_payee_gets_one_balance_row_when_another_supplier_names_it()
        ' C is written first so that A can name it as its payee. B names A while A is still not a
        ' parent (OYA_FL 0).
        Write(New List(Of CLS_M42_Sirsk.gtypSirsk) From {NewSirsk("TM42C", "テスト支払先C", MstDef.defKousin.Add)})
        Dim a As CLS_M42_Sirsk.gtypSirsk = NewSirsk("TM42A", "テスト仕入先A", MstDef.defKousin.Add)
        a.SIHSK_CD = "TM42C" : a.OYA_FL = 0
        Dim b As CLS_M42_Sirsk.gtypSirsk = NewSirsk("TM42B", "テスト仕入先B", MstDef.defKousin.Add)
        b.SIHSK_CD = "TM42A" : b.OYA_FL = 0
        Write(New List(Of CLS_M42_Sirsk.gtypSirsk) From {a, b})
        '仕入先Aを支払先(親)にする: 支払先残高はAの1行だけ
        Write(New List(Of CLS_M42_Sirsk.gtypSirsk) From {NewSirsk("TM42A", "テスト仕入先A", MstDef.defKousin.Upd)})
        Dim ds As New DataSet
        ' COUNT(*) returns a single row whose first column holds the count.
        FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) FROM M64_SIHSK_ZAN WHERE KAISYA_CD = '0001' AND SIHSK_CD = 'TM42A'", ds, "")
        Assert.Equal(1, CInt(ds.Tables(0).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub Supplier_is_deleted()
        Write(New List(Of CLS_M42_Sirsk.gtypSirsk) From {NewSirsk("TM42C", "テスト仕入先C", MstDef.defKousin.Add)})
        Write(New List(Of CLS_M42_Sirsk.gtypSirsk) From {NewSirsk("TM42C", "", MstDef.defKousin.Del)})
        Assert.Empty(Search("TM42C"))
    End Sub

    <Fact>
    Public Sub Searched_suppliers_are_written_to_a_text_file()
        Write(New List(Of CLS_M42_Sirsk.gtypSirsk) From {NewSirsk("TM42A", "テスト仕入先A", MstDef.defKousin.Add),
                                                          NewSirsk("TM42B", "テスト仕入先B", MstDef.defKousin.Add)})
        Search("TM42")
        Using frm As New FRM_M42_002
            Dim cols As New List(Of MstDef.gtypMstListKoumoku)
            frm.CreateKoumokuList(cols)
            Dim sel As List(Of MstDef.gtypMstListKoumoku) = cols.FindAll(Function(c) c.SqlColNm = "SIRSK_CD" Or c.SqlColNm = "SIRSK_NM1")
            Dim msg As String = ""
            Assert.True(frm.MakeTxt(sel, m_outFile, True, ",", """", msg) = 0, msg)
        End Using
        Dim lines() As String = IO.File.ReadAllLines(m_outFile, System.Text.Encoding.GetEncoding("shift_jis"))
        Assert.Equal({"仕入先コード,仕入先名１", """TM42A"",""テスト仕入先A""", """TM42B"",""テスト仕入先B"""}, lines)
    End Sub

    <Fact>
    Public Sub Initial_values_are_saved_and_used_for_a_new_supplier()
        Dim msg As String = ""
        Using frm As New FRM_M42_005
            ' SaveDef's four values are expected to come back in KEISYO_NM, TAX_PROC_FL,
            ' TAX_HSU_FL and KNG_HSU_FL, in that order. Initialize(True) is the form that reads
            ' them.
            Assert.True(frm.SaveDef("御中", "1", "2", "1", msg) = 0, msg)
        End Using
        Dim rec As New CLS_M42_Sirsk.gtypSirsk
        rec.Initialize(True)
        Assert.Equal("御中", rec.KEISYO_NM)
        Assert.Equal(1, CInt(rec.TAX_PROC_FL))
        Assert.Equal(2, CInt(rec.TAX_HSU_FL))
        Assert.Equal(1, CInt(rec.KNG_HSU_FL))
    End Sub

    <Fact>
    Public Sub Copy_refuses_an_empty_or_existing_code()
        Write(New List(Of CLS_M42_Sirsk.gtypSirsk) From {NewSirsk("TM42A", "テスト仕入先A", MstDef.defKousin.Add)})
        Dim msg As String = ""
        Using frm As New FRM_M42_004
            frm.txtNewSirskCd.Text = ""
            ' CheckNewCd returns -1 both for an empty code and for TM42A, which was just written.
            ' TM42C is unused after Cleanup and returns 0.
            Assert.Equal(-1, frm.CheckNewCd(msg))
            frm.txtNewSirskCd.Text = "TM42A"
            Assert.Equal(-1, frm.CheckNewCd(msg))
            frm.txtNewSirskCd.Text = "TM42C"
            Assert.True(frm.CheckNewCd(msg) = 0, msg)
        End Using
    End Sub

    '==========================================================================================
    ' 画面(FRM_M42_001)で: コード欄に新しいコードを入れて Enter（txtCd の KeyDown → 次の項目へ → Validating/Validated）
    '==========================================================================================

    ''' <summary>担当者 9999（全権限）で画面を開く。仕入先分類・決済方法はマスタ登録で入れた行として用意する</summary>
    Private Shared Function NewForm(Optional ByVal PI_Kyoka As Integer = FK01.GC_KENGEN_MASK_ALL) As FRM_M42_001
        FK01.gcnnMain.RunSql("INSERT INTO M41_SIRSK_BNR (KAISYA_CD, SIRSK_BNR_CD, SIRSK_BNR_NM, INPMAN) VALUES ('0001', 'T42', N'テスト分類', '9999')")
        FK01.gcnnMain.RunSql("INSERT INTO M23_KAISYU (KAISYA_CD, KAISYU_CD, KAISYU_NM, LINE_NO, INPMAN) VALUES ('0001', 'T42', N'テスト決済', 1, '9999')")
        ' The permission is set before the form is created. The print test passes a value without
        ' the print bit.
        FK01.glngKyokaKbn = PI_Kyoka
        Dim f As New FRM_M42_001
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>利用者と同じく、コード欄にコードを入れて Enter を押す</summary>
    Private Shared Sub EnterCode(ByVal f As FRM_M42_001, ByVal PI_Cd As String)
        f.txtCd.Focus()
        f.txtCd.Text = PI_Cd
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.txtCd, {New KeyEventArgs(Keys.Enter)})
        Application.DoEvents()
    End Sub

    ''' <summary>F キーのボタンを押し、更新（バックグラウンド）が終わるまで待つ</summary>
    Private Shared Sub Press(ByVal f As FRM_M42_001, ByVal btn As Button)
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
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                If Now > limit Then tm.Stop()
                                For Each fm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                    If fm.Modal Then
                                        tm.Stop()
                                        Dim fi As FieldInfo = fm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                        If fi IsNot Nothing Then text = CStr(fi.GetValue(fm))
                                        PI_Do(fm)
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return Function() text
    End Function

    Private Shared Function Sirsk(ByVal PI_Cd As String) As DataRow
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter("SELECT SIRSK_CD, SIRSK_NM1, ADR1, SIHSK_CD, CNTER FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & PI_Cd & "'", ds, "")
        Return If(ds.Tables(0).Rows.Count = 0, Nothing, ds.Tables(0).Rows(0))
    End Function

    Private Shared Sub FillRequired(ByVal f As FRM_M42_001)
        ' These codes point to the category and payment rows that NewForm inserted and to staff
        ' 9999.
        f.txtSirskBnrCd.Text = "T42" : f.txtEigTntCd.Text = "9999" : f.txtKaisyuCd1.Text = "T42"
    End Sub

    <Fact>
    Public Sub Form_registers_new_codes_changes_deletes_and_copies_a_supplier()
        Using f As FRM_M42_001 = NewForm()
            For Each c As String() In {New String() {"TM42N", "テスト鋼材"}, New String() {"TM42P", "第二製鉄"}}
                EnterCode(f, c(0))
                Assert.Equal(c(0), f.txtCd.Text)
                Assert.Equal("新規", f.lblMode.Text)
                f.txtNm1.Text = c(1) : f.txtRm.Text = c(1)
                FillRequired(f)
                Press(f, f.btnF5)
                Assert.Equal(c(1), CStr(Sirsk(c(0))("SIRSK_NM1")))
            Next
            '修正
            EnterCode(f, "TM42N")
            ' The code already exists, so Enter loads the row and switches to 修正 mode. The single
            ' save below raises CNTER from 0 to 1.
            Assert.Equal("修正", f.lblMode.Text)
            f.txtAdr1.Text = "大阪市北区"
            Press(f, f.btnF5)
            Assert.Equal("大阪市北区", CStr(Sirsk("TM42N")("ADR1")))
            Assert.Equal(1, CInt(Sirsk("TM42N")("CNTER")))
            '削除(確認に Yes)
            EnterCode(f, "TM42P")
            ' The handler is set up before the press because the delete confirmation is modal and
            ' blocks PerformClick.
            OnNextDialog(Sub(fm) fm.DialogResult = DialogResult.Yes)
            Press(f, f.btnF9)
            Assert.Null(Sirsk("TM42P"))
            '複写(F11: 新しいコードを入れて OK → 新規で登録)
            EnterCode(f, "TM42N")
            ' The copy dialog receives TM42Q and OK. The main form comes back in 新規 mode, still
            ' holding TM42N's name and address for F5 to store.
            OnNextDialog(Sub(fm)
                             CType(fm, FRM_M42_004).txtNewSirskCd.Text = "TM42Q"
                             CType(fm, FRM_M42_004).btnOK.PerformClick()
                         End Sub)
            Press(f, f.btnF11)
            Assert.Equal("新規", f.lblMode.Text)
            Press(f, f.btnF5)
            Dim q As DataRow = Sirsk("TM42Q")
            Assert.Equal("テスト鋼材", CStr(q("SIRSK_NM1")))
            Assert.Equal("大阪市北区", CStr(q("ADR1")))
            ' SIHSK_CD of the copy follows the new code TM42Q, not TM42N.
            Assert.Equal("TM42Q", CStr(q("SIHSK_CD")).Trim)
        End Using
    End Sub

    <Fact>
    Public Sub Form_keeps_print_off_for_an_existing_supplier_when_the_user_may_not_print()
        Write(New List(Of CLS_M42_Sirsk.gtypSirsk) From {NewSirsk("TM42A", "テスト仕入先A", MstDef.defKousin.Add)})
        ' The print bit is subtracted from the full mask. For an existing supplier F9 stays
        ' enabled, while F10 stays disabled, which the test name ties to printing.
        Using f As FRM_M42_001 = NewForm(FK01.GC_KENGEN_MASK_ALL - FK01.GC_KENGEN_MASK_PRINT)
            EnterCode(f, "TM42A")
            Assert.Equal("修正", f.lblMode.Text)
            Assert.True(f.btnF9.Enabled)
            Assert.False(f.btnF10.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Form_refuses_a_new_supplier_without_a_name()
        Using f As FRM_M42_001 = NewForm()
            EnterCode(f, "TM42N")
            f.txtRm.Text = "テスト"
            FillRequired(f)
            ' The message dialog is closed without a result, and msg() returns the text the timer
            ' captured from it.
            Dim msg As Func(Of String) = OnNextDialog(Sub(fm) fm.Close())
            Press(f, f.btnF5)
            Assert.Equal("仕入先名を入力して下さい。", msg())
            Assert.Null(Sirsk("TM42N"))
        End Using
    End Sub

End Class
