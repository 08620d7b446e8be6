Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' D21 発注入力: 新規登録(２明細)・読込み(修正モードで表示)・修正・削除・複写(F10)を、利用者の操作のとおりに行う
''' (キーはフォームの KeyPreview と、フォーカスのあるコントロールの KeyDown へ、明細はセルのクリックから画面のエディターへ打ち込む)。
''' 必須項目の検査は画面 → m_HtuNew、ErrCheck_2 を呼ぶ(C# の private なので reflection で)。
''' </summary>
Public Class D21Tests
    Implements IDisposable

    ''' <summary>
    ''' Supplier code, also used as the payee code in the seed. Order numbers (HTU_NO) are assigned
    ''' on save, so the tests and Cleanup find their slips through this supplier code rather than by
    ''' a known number.
    ''' </summary>
    Private Const C_SIRSK As String = "TD21S"

    ''' <summary>
    ''' FK01_GetUnyoInfoComm must succeed, and gstrPgID must be set, before any FRM_D21_001 is
    ''' constructed in a fact.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "D21"
        Cleanup()
        Seed("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM, SIHSK_CD, SIYO_KBN, GENKAKE_FL) VALUES ('0001', '" & C_SIRSK & "', N'テスト発注先', N'テスト発注先', '" & C_SIRSK & "', 1, 1)")
        Seed("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TD21HINA', N'テスト品A', 1), ('0001', 'TD21HINB', N'テスト品B', 1)")
    End Sub

    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    Private Sub Cleanup()
        ' Lines are removed through a subquery on the headers of the test supplier, so they must
        ' go before the headers. With the headers deleted first, the subquery would match nothing
        ' and the lines would remain.
        FK01.gcnnMain.RunSql("DELETE FROM D22_HTU_BD WHERE KAISYA_CD = '0001' AND HDATA_NO IN (SELECT HDATA_NO FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "')")
        FK01.gcnnMain.RunSql("DELETE FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD21HINA', 'TD21HINB')")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")
        ' The TD21 warehouse is seeded only by Stock_line_needs_and_keeps_its_warehouse, but it is
        ' removed on every run so a failed run of that fact leaves nothing behind.
        FK01.gcnnMain.RunSql("DELETE FROM R32_YUKO_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD21'")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD21'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Looks up an instance method by name alone, public or not, and invokes it. Reflection copies
    ''' ByRef results back into the args array, which is how callers read outputs such as
    ''' ErrCheck_2's message in args(3). A name that is overloaded on the form would make GetMethod
    ''' throw.
    ''' </summary>
    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(f, args)
    End Function

    ''' <summary>
    ''' Reads a private instance field. A structure field comes back as a boxed copy, so changing
    ''' what this returns does not change the form.
    ''' </summary>
    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
    End Function

    ''' <summary>
    ''' Parses a field name into the form's private nested fldId enum. GetStr/SetStr take the boxed
    ''' enum value, and CInt of it indexes the m_SpdInfo.Fld layout array.
    ''' </summary>
    Private Shared Function Fld(ByVal f As Form, ByVal name As String) As Object
        Return [Enum].Parse(f.GetType().GetNestedType("fldId", BindingFlags.NonPublic), name)
    End Function

    ''' <summary>
    ''' Returns the first column of the first row. A query with no rows throws, so the SQL passed
    ''' here must match at least one row.
    ''' </summary>
    Private Shared Function Scalar(ByVal PI_Sql As String) As Object
        Dim ds As New DataSet
        Assert.True(FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "") = Com01Def.Com01Err.Ok, PI_Sql)
        Return ds.Tables(0).Rows(0)(0)
    End Function

    ''' <summary>明細１行：品番・伝区・員数・単価と金額（単価×員数）</summary>
    Private Shared Sub PutLine(ByVal f As Form, ByVal row As Integer, ByVal hin As String, ByVal insu As Decimal, ByVal tanka As Decimal)
        ' Writes the cells straight into the sheet with no editor or key events. KINGAKU is
        ' computed here as insu × tanka (for example 1 × 10 = 10 in Empty_staff_is_refused).
        CallForm(f, "SetStr", row, Fld(f, "DENKU_CD"), "010")
        CallForm(f, "SetStr", row, Fld(f, "SYOHIN_CD"), hin)
        CallForm(f, "SetStr", row, Fld(f, "SYOHIN_NM"), hin)
        CallForm(f, "SetDec", row, Fld(f, "INSU"), insu)
        CallForm(f, "SetDec", row, Fld(f, "SURYO"), insu)
        CallForm(f, "SetDec", row, Fld(f, "TANKA"), tanka)
        CallForm(f, "SetDec", row, Fld(f, "KINGAKU"), insu * tanka)
    End Sub

    ''' <summary>利用者の操作：明細のセルをクリック（スプレッドの MouseDown → EnterCell → 画面のエディター表示）</summary>
    Private Shared Sub ClickCell(ByVal f As FRM_D21_001, ByVal row As Integer, ByVal fldName As String)
        ' Each entry of the layout holds Dan, a row offset within a line, and Retu, a column. The
        ' sheet row is the caller's row plus Dan, so the tests address the second line at row 3.
        Dim info As Object = FieldOf(f, "m_SpdInfo")
        Dim flds As Array = CType(info.GetType().GetField("Fld").GetValue(info), Array)
        Dim fi As Object = flds.GetValue(CInt(Fld(f, fldName)))
        Dim r As Integer = row + CInt(fi.GetType().GetField("Dan").GetValue(fi))
        Dim c As Integer = CInt(fi.GetType().GetField("Retu").GetValue(fi))
        Dim spd As FarPoint.Win.Spread.FpSpread = f.spd1
        Dim sheet As FarPoint.Win.Spread.SheetView = CType(FieldOf(f, "spd1_Main"), FarPoint.Win.Spread.SheetView)
        ' Scrolls the cell into view first. GetCellRectangle is then measured on the visible cell,
        ' and the simulated click lands on its centre.
        spd.ShowCell(0, 0, r, c, FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
        Dim rect As Drawing.Rectangle = SpdComm.GetCellRectangle(spd, sheet, r, c)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, rect.Left + rect.Width \ 2, rect.Top + rect.Height \ 2, 0)
        ' Invokes the protected Control.OnMouseDown/OnMouseUp so the spread's own handlers run as
        ' for a real click. DoEvents then lets the resulting editor appear before anything is
        ' typed.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.spd1, New Object() {e})
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.spd1, New Object() {e})
        Application.DoEvents()
    End Sub

    ''' <summary>利用者の操作：フォーカスのあるコントロールに打ち込んでキーを押す（キーはフォームの KeyPreview、コントロールの KeyDown の順）</summary>
    Private Shared Sub TypeAndPress(ByVal f As Form, ByVal txt As String, ByVal key As Keys)
        ' Walks down through nested ContainerControls to the innermost focused control, such as
        ' the cell editor inside the spread, which is where text has to go.
        Dim ctl As Control = f.ActiveControl
        Do While TypeOf ctl Is ContainerControl AndAlso CType(ctl, ContainerControl).ActiveControl IsNot Nothing
            ctl = CType(ctl, ContainerControl).ActiveControl
        Loop
        ' Passing Nothing keeps the current text; callers do this for function keys and to accept
        ' a default value with Enter.
        If txt IsNot Nothing Then ctl.Text = txt
        Dim e As New KeyEventArgs(key)
        ' The form's OnKeyDown is raised first, as KeyPreview does. The same KeyEventArgs is
        ' reused, so if the form sets Handled the control never sees the key.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {e})
        If Not e.Handled Then GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, New Object() {e})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Joins the worker's Result and ErrMsg as "Result ErrMsg", so callers can assert
    ''' StartsWith("Ok") and still see the error text on failure.
    ''' </summary>
    Private Shared Function BgResult(ByVal f As Form) As String
        Dim bg As Object = FieldOf(f, "m_BgKousin")
        Return bg.GetType().GetField("Result").GetValue(bg).ToString() & " " & CStr(bg.GetType().GetField("ErrMsg").GetValue(bg))
    End Function

    ''' <summary>利用者の操作：明細１行を、セルをクリックしてエディターに打ち込み Enter（商品コード・員数・単価）</summary>
    Private Shared Sub TypeLine(ByVal f As FRM_D21_001, ByVal row As Integer, ByVal hin As String, ByVal insu As String, ByVal tanka As String)
        ' Each field is entered with a click followed by Enter, which commits the edit so the form
        ' fills in dependent cells such as the item name and the amount.
        ClickCell(f, row, "SYOHIN_CD")
        TypeAndPress(f, hin, Keys.Enter)
        ClickCell(f, row, "INSU")
        TypeAndPress(f, insu, Keys.Enter)
        ClickCell(f, row, "TANKA")
        TypeAndPress(f, tanka, Keys.Enter)
    End Sub

    ''' <summary>F5 登録：バックグラウンドの更新が終わり画面が戻るまで待つ</summary>
    Private Shared Sub PressF5(ByVal f As FRM_D21_001)
        ' F5 starts the bgwKousin worker. The loop pumps messages until the worker is idle and the
        ' form is enabled again, so RunWorkerCompleted can run on this thread. After 30 seconds it
        ' stops waiting without failing, and the following BgResult assertion reports the outcome.
        TypeAndPress(f, Nothing, Keys.F5)
        Dim t As DateTime = DateTime.Now
        Do While (f.bgwKousin.IsBusy OrElse Not f.Enabled) AndAlso DateTime.Now < t.AddSeconds(30)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Application.DoEvents()
    End Sub

    ''' <summary>次に出る MessageBox に答える（削除の確認）</summary>
    Private Shared Sub AnswerNextMessageBox(ByVal answer As DialogResult)
        ' A Windows Forms timer ticks on the UI thread, including inside the modal loop of a
        ' MessageBox. It must be armed before the key that opens the box. The first tick that
        ' finds a form whose type name contains "MessageBox" stops the timer and sets
        ' DialogResult, which closes that modal form with the given answer.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each fm As Form In Application.OpenForms
                                    If fm.GetType().Name.Contains("MessageBox") Then
                                        tm.Stop()
                                        fm.DialogResult = answer
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>新規：仕入先を打って Enter、発注日・納入期日を Enter で進み、担当者、２明細を打ち込んで F5。発注Noを返す</summary>
    Private Shared Function RegisterTwoLines(ByVal f As FRM_D21_001) As String
        ' Typing the supplier code and pressing Enter must switch the form to Add_2 and move focus
        ' to the slip date.
        f.txtSirskCd.Focus()
        TypeAndPress(f, C_SIRSK, Keys.Enter)
        Assert.Equal("Add_2", FieldOf(f, "m_Mode").ToString())
        Assert.Same(f.txtDenYmd, f.ActiveControl)
        TypeAndPress(f, Nothing, Keys.Enter)
        Assert.Same(f.txtNoukiYmd, f.ActiveControl)
        ' Copies the slip date into the delivery date so both dates are the same valid date.
        TypeAndPress(f, f.txtDenYmd.Text, Keys.Enter)
        f.txtTanCd.Focus()
        TypeAndPress(f, ProgramRunner.C_TAN_CD, Keys.Enter)
        ' First line: 2 × 100 = 200. Second line: 3 × 50 = 150. Together they give the 350 amount
        ' and the 5 quantity checked by the callers.
        TypeLine(f, 0, "TD21HINA", "2", "100")
        Assert.Equal("テスト品A", CStr(CallForm(f, "GetStr", 0, Fld(f, "SYOHIN_NM"))).Trim())
        Assert.Equal(200D, CDec(CallForm(f, "GetDec", 0, Fld(f, "KINGAKU"))))
        TypeLine(f, 3, "TD21HINB", "3", "50")
        PressF5(f)
        Assert.StartsWith("Ok", BgResult(f))
        ' Cleanup leaves the test supplier with no slips, so the only header for C_SIRSK is the
        ' one just saved.
        Return CStr(Scalar("SELECT HTU_NO FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")).Trim()
    End Function

    ''' <summary>F8 修正 / F9 削除：発注Noを打って Enter で伝票を表示</summary>
    Private Shared Sub OpenSlip(ByVal f As FRM_D21_001, ByVal fKey As Keys, ByVal htuNo As String)
        ' The function key chooses the mode (F8 edit, F9 delete), and Enter on the order number
        ' loads that slip.
        TypeAndPress(f, Nothing, fKey)
        f.txtHtuNo.Focus()
        TypeAndPress(f, htuNo, Keys.Enter)
    End Sub

    <Fact>
    Public Sub Slip_is_registered_read_back_changed_and_deleted()
        Using f As New FRM_D21_001()
            f.Show()
            Application.DoEvents()
            Dim htuNo As String = RegisterTwoLines(f)
            Dim hdataNo As Integer = CInt(Scalar("SELECT HDATA_NO FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND HTU_NO = '" & htuNo & "'"))
            Dim sumSql As String = "SELECT SUM(KIN) FROM D22_HTU_BD WHERE KAISYA_CD = '0001' AND HDATA_NO = " & hdataNo & " AND HIN_CD LIKE 'TD21HIN%'"
            ' 200 + 150 from the two lines typed in RegisterTwoLines.
            Assert.Equal(350D, CDec(Scalar(sumSql)))
            Assert.Equal(5D, CDec(Scalar("SELECT SUM(INSU) FROM D22_HTU_BD WHERE KAISYA_CD = '0001' AND HDATA_NO = " & hdataNo & " AND HIN_CD LIKE 'TD21HIN%'")))

            '修正：発注Noで読み込んで表示、１行目の員数を打ち直して更新
            OpenSlip(f, Keys.F8, htuNo)
            Assert.Equal("Edit_2", FieldOf(f, "m_Mode").ToString())
            Assert.Equal("TD21HINA", CStr(CallForm(f, "GetStr", 0, Fld(f, "SYOHIN_CD"))).Trim())
            Assert.Equal("TD21HINB", CStr(CallForm(f, "GetStr", 3, Fld(f, "SYOHIN_CD"))).Trim())
            ClickCell(f, 0, "INSU")
            TypeAndPress(f, "5", Keys.Enter)
            PressF5(f)
            Assert.StartsWith("Ok", BgResult(f))
            Assert.Equal(650D, CDec(Scalar(sumSql)))

            '削除：発注Noで表示して F5、確認に「はい」
            OpenSlip(f, Keys.F9, htuNo)
            Assert.Equal("Delete_2", FieldOf(f, "m_Mode").ToString())
            ' The delete confirmation is modal, so the answer is armed before F5 opens it.
            AnswerNextMessageBox(DialogResult.Yes)
            PressF5(f)
            Assert.StartsWith("Ok", BgResult(f))
            Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND HDATA_NO = " & hdataNo)))
        End Using
    End Sub

    <Fact>
    Public Sub Slip_is_copied_to_a_new_slip()
        Using f As New FRM_D21_001()
            f.Show()
            Application.DoEvents()
            Dim htuNo As String = RegisterTwoLines(f)

            '複写：発注Noで表示して F10、新しい発注Noの新規伝票として F5
            OpenSlip(f, Keys.F8, htuNo)
            ' F10 turns the loaded slip into a new Add_2 slip with a different number. Row 3's
            ' HMEI_SEQ of 0 shows the copied second line carries no sequence from the original.
            TypeAndPress(f, Nothing, Keys.F10)
            Assert.Equal("Add_2", FieldOf(f, "m_Mode").ToString())
            Assert.NotEqual(htuNo, f.txtHtuNo.Text.Trim())
            Assert.Equal(0, CInt(CallForm(f, "GetInt", 3, Fld(f, "HMEI_SEQ"))))
            PressF5(f)
            Assert.StartsWith("Ok", BgResult(f))
            ' Excluding the original number leaves only the copy's lines, ordered by LINE_NO so
            ' rows 0 and 1 are items A and B.
            Dim sql As String = "SELECT B.HIN_CD, B.KIN FROM D22_HTU_BD AS B JOIN D21_HTU_HD AS H ON H.KAISYA_CD = B.KAISYA_CD AND H.HDATA_NO = B.HDATA_NO" &
                " WHERE H.KAISYA_CD = '0001' AND H.SIRSK_CD = '" & C_SIRSK & "' AND H.HTU_NO <> '" & htuNo & "' AND B.HIN_CD LIKE 'TD21HIN%' ORDER BY B.LINE_NO"
            Dim ds As New DataSet
            Assert.True(FK01.gcnnMain.ExecuteAdapter(sql, ds, "") = Com01Def.Com01Err.Ok, sql)
            Assert.Equal(2, ds.Tables(0).Rows.Count)
            Assert.Equal("TD21HINA", CStr(ds.Tables(0).Rows(0)("HIN_CD")).Trim())
            Assert.Equal(200D, CDec(ds.Tables(0).Rows(0)("KIN")))
            Assert.Equal("TD21HINB", CStr(ds.Tables(0).Rows(1)("HIN_CD")).Trim())
            Assert.Equal(150D, CDec(ds.Tables(0).Rows(1)("KIN")))
        End Using
    End Sub

    <Fact>
    Public Sub Empty_staff_is_refused()
        Using f As New FRM_D21_001()
            f.Show()
            ' Skips keystrokes and calls the Validated handler and SubModeAdd_2 directly, so only
            ' ErrCheck_2's rule on the staff field is exercised.
            f.txtSirskCd.Text = C_SIRSK
            CallForm(f, "txtSirskCd_Validated", f.txtSirskCd, EventArgs.Empty)
            CallForm(f, "SubModeAdd_2")
            f.txtNoukiYmd.Text = f.txtDenYmd.Text
            PutLine(f, 0, "TD21HINA", 1D, 10D)
            f.txtTanCd.Text = ""
            ' ErrCheck_2 checks m_HtuNew, so the screen is copied into it first. Its ByRef outputs
            ' come back in args, with the message in args(3).
            CallForm(f, "SetHtuFromScreen")
            Dim args() As Object = {Nothing, -1, -1, ""}
            Assert.NotEqual(0, CInt(CallForm(f, "ErrCheck_2", args)))
            Assert.Equal("担当者を入力して下さい。", CStr(args(3)))
        End Using
    End Sub

    ''' <summary>在庫品（在庫要否＝要）の明細：倉庫なしの F5 は断られ、倉庫セルに打った倉庫が倉庫名を出して保存され、読込みで戻る</summary>
    <Fact>
    Public Sub Stock_line_needs_and_keeps_its_warehouse()
        ' Only this fact seeds the TD21 warehouse and marks item A as needing stock (ZAIKO_YOUHI =
        ' 1).
        Seed("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM, JIGYOU_CD, SIYO_KBN) VALUES ('0001', 'TD21', N'テスト倉庫', N'テスト倉庫', '01', 1)")
        Seed("UPDATE M52_HIN SET ZAIKO_YOUHI = 1 WHERE KAISYA_CD = '0001' AND HIN_CD = 'TD21HINA'")
        '前の担当者参照が事業所の倉庫を残していても、事業所に倉庫のない担当者の明細には付かない
        FK02.gusrFK02_Tanto.SOUKO_CD = "TD21"
        Dim msgs As New List(Of String)
        ' This timer runs for the whole fact. It records each visible message box's text through
        ' its private msgbox_text field and answers Yes. The DialogResult = None check skips boxes
        ' that have already been answered and are closing.
        Using tm As New Timer With {.Interval = 100}, f As New FRM_D21_001()
            AddHandler tm.Tick, Sub()
                                    For Each fm As Form In Application.OpenForms
                                        If fm.Visible AndAlso fm.GetType().Name.Contains("MessageBox") AndAlso fm.DialogResult = DialogResult.None Then
                                            msgs.Add(CStr(fm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(fm)))
                                            fm.DialogResult = DialogResult.Yes
                                            Exit For
                                        End If
                                    Next
                                End Sub
            f.Show()
            Application.DoEvents()
            tm.Start()
            f.txtSirskCd.Focus()
            TypeAndPress(f, C_SIRSK, Keys.Enter)
            TypeAndPress(f, Nothing, Keys.Enter)
            TypeAndPress(f, f.txtDenYmd.Text, Keys.Enter)
            f.txtTanCd.Focus()
            TypeAndPress(f, ProgramRunner.C_TAN_CD, Keys.Enter)
            TypeLine(f, 0, "TD21HINA", "2", "100")
            PressF5(f)
            Assert.Contains("この明細の商品は在庫管理要否＝要、直送区分＝OFFのため、倉庫を入力して下さい。", msgs)
            ' The mode is still Add_2, which means the slip was not saved.
            Assert.Equal("Add_2", FieldOf(f, "m_Mode").ToString())

            ClickCell(f, 0, "SOUKO_CD")
            TypeAndPress(f, "TD21", Keys.Enter)
            ' After the warehouse code is entered, the line shows the warehouse name in the
            ' CHOKU_KBN cell.
            Assert.Equal("テスト倉庫", CStr(CallForm(f, "GetStr", 0, Fld(f, "CHOKU_KBN"))).Trim())
            PressF5(f)
            Assert.StartsWith("Ok", BgResult(f))
            Dim htuNo As String = CStr(Scalar("SELECT HTU_NO FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'")).Trim()
            Assert.Equal("TD21", CStr(Scalar("SELECT B.SOUKO_CD FROM D22_HTU_BD AS B JOIN D21_HTU_HD AS H ON H.KAISYA_CD = B.KAISYA_CD AND H.HDATA_NO = B.HDATA_NO WHERE H.KAISYA_CD = '0001' AND H.HTU_NO = '" & htuNo & "'")).Trim())

            OpenSlip(f, Keys.F8, htuNo)
            Assert.Equal("TD21", CStr(CallForm(f, "GetStr", 0, Fld(f, "SOUKO_CD"))).Trim())
        End Using
    End Sub

    ''' <summary>明細の寸法２と長さ：セルに打った値（10 以上）が発注明細に保存される</summary>
    <Fact>
    Public Sub Dimensions_typed_into_a_line_are_stored()
        Using f As New FRM_D21_001()
            f.Show()
            Application.DoEvents()
            f.txtSirskCd.Focus()
            TypeAndPress(f, C_SIRSK, Keys.Enter)
            TypeAndPress(f, Nothing, Keys.Enter)
            TypeAndPress(f, f.txtDenYmd.Text, Keys.Enter)
            f.txtTanCd.Focus()
            TypeAndPress(f, ProgramRunner.C_TAN_CD, Keys.Enter)
            TypeLine(f, 0, "TD21HINA", "2", "100")
            ' 25.5 and 3000 are typed into the cells and must arrive unchanged in SUNPOU_2 and
            ' SUNPOU_4.
            ClickCell(f, 0, "SUNPO_D2")
            TypeAndPress(f, "25.5", Keys.Enter)
            ClickCell(f, 0, "SUNPO_L")
            TypeAndPress(f, "3000", Keys.Enter)
            PressF5(f)
            Assert.StartsWith("Ok", BgResult(f))
            Dim ds As New DataSet
            Dim sql As String = "SELECT B.SUNPOU_2, B.SUNPOU_4 FROM D22_HTU_BD AS B JOIN D21_HTU_HD AS H ON H.KAISYA_CD = B.KAISYA_CD AND H.HDATA_NO = B.HDATA_NO" &
                " WHERE H.KAISYA_CD = '0001' AND H.SIRSK_CD = '" & C_SIRSK & "'"
            Assert.True(FK01.gcnnMain.ExecuteAdapter(sql, ds, "") = Com01Def.Com01Err.Ok, sql)
            Assert.Equal(25.5D, CDec(ds.Tables(0).Rows(0)("SUNPOU_2")))
            Assert.Equal(3000D, CDec(ds.Tables(0).Rows(0)("SUNPOU_4")))
        End Using
    End Sub
End Class
