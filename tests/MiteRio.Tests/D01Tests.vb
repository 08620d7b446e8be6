Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' D01 見積入力: 見積伝票の登録・検索・読込・削除（CLS_D01_Mit、画面・伝票インポート(C22)と同じ呼び方）と、
''' 画面 FRM_D01_001 の手順（Load → 得意先で SubModeAdd_2 → 明細入力 → SubDataInsert、見積Noで SubModeEdit_2 →
''' SubDataUpdate、削除は確認の後に走る bgwKousin_DoWork）を画面と同じ順に呼ぶ（C# の private なので reflection で）。
''' </summary>
Public Class D01Tests
    Implements IDisposable

    ''' <summary>
    ''' Every customer, slip and log row this class creates hangs off this code, and Cleanup finds
    ''' all test data through it.
    ''' </summary>
    Private Const C_TOKSK As String = "T01TEST"
    Private ReadOnly m_cls As CLS_D01_Mit
    ''' <summary>
    ''' Starts at -1 so that Dispose restores the numbering row only after the constructor has
    ''' actually read it.
    ''' </summary>
    Private m_C03DataNo As Integer = -1
    Private m_C03EiqNo As Integer

    ''' <summary>
    ''' xUnit builds a new instance for each fact, so this setup runs before every test. It sets the
    ''' FK01 globals as program D01 with the full permission mask, removes leftovers, saves the
    ''' counters, then seeds one customer and two items.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "D01"
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL
        ' Runs before the seed inserts so rows left by an earlier run that stopped before Dispose
        ' do not collide with the new customer and item rows.
        Cleanup()
        '採番(見積 C)の現在値を控え、Dispose で戻す
        Dim ds As DataSet = Nothing
        ' Inserting quotations advances this numbering row (division 'C'). Its DATA_NO and EIQ_NO
        ' are kept here and written back in Dispose so the shared database ends as it began.
        FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'C'", ds, "")
        m_C03DataNo = CInt(ds.Tables(0).Rows(0)("DATA_NO"))
        m_C03EiqNo = CInt(ds.Tables(0).Rows(0)("EIQ_NO"))
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SEQSK_CD, EIG_TNT_CD, SIYO_KBN) VALUES ('0001', '" & C_TOKSK & "', N'テスト得意先', N'テスト', '" & C_TOKSK & "', '9999', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN, TANKA_KBN, G_TANKA_KBN) VALUES ('0001', 'TD01HINA', N'D01品A', 1, 'P', 'P'), ('0001', 'TD01HINB', N'D01品B', 1, 'P', 'P')")
        ' Built on FK01.gcnnMain, the same connection the form and the Scalar helper use, so rows
        ' written through the class are visible to the checks.
        m_cls = New CLS_D01_Mit(FK01.gcnnMain)
    End Sub

    ''' <summary>
    ''' Deletes children before parents. Log bodies, bodies and log headers are found through
    ''' MDATA_NO of the live headers for the test customer, so those statements must run while
    ''' D01_MIT_HD still has the rows. After that come the headers and then the seeded master rows.
    ''' </summary>
    Private Sub Cleanup()
        Dim w As String = " WHERE KAISYA_CD = '0001' AND MDATA_NO IN (SELECT MDATA_NO FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "')"
        FK01.gcnnMain.RunSql("DELETE FROM DR02_MIT_BD_LOG" & w)
        FK01.gcnnMain.RunSql("DELETE FROM DR01_MIT_HD_LOG" & w)
        FK01.gcnnMain.RunSql("DELETE FROM D02_MIT_BD" & w)
        FK01.gcnnMain.RunSql("DELETE FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'")
        ' This second pass over the logs is keyed by the log header table. It reaches log rows of
        ' slips whose live header is already gone, such as slips deleted by a test, which the
        ' first pass cannot find.
        FK01.gcnnMain.RunSql("DELETE FROM DR02_MIT_BD_LOG WHERE KAISYA_CD = '0001' AND MDATA_NO IN (SELECT MDATA_NO FROM DR01_MIT_HD_LOG WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "')")
        FK01.gcnnMain.RunSql("DELETE FROM DR01_MIT_HD_LOG WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD01HINA', 'TD01HINB')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        ' Skipped when the constructor failed before reading the counter, so a bogus -1 is never
        ' written back.
        If m_C03DataNo >= 0 Then
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_C03DataNo & ", EIQ_NO = " & m_C03EiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'C'")
        End If
    End Sub

    ''' <summary>
    ''' Builds an Add header for the test customer with one body line per amount. Each line has
    ''' quantity 1, so the unit price and amount both equal the given value, and MMEI_SEQ/LINE_NO
    ''' count from 1. For example, NewSlip("T01A", 10000, 2500) gives two lines of 10000 and 2500.
    ''' </summary>
    Private Function NewSlip(ByVal PI_MitNo As String, ParamArray PI_Kin() As Decimal) As CLS_D01_Mit.gtypMitHd
        Dim hd As New CLS_D01_Mit.gtypMitHd
        hd.Initialize()
        hd.KAISYA_CD = "0001"
        hd.MIT_NO = PI_MitNo
        hd.DEN_YMD = "20261201"
        hd.TOKSK_CD = C_TOKSK
        hd.TAN_CD = ProgramRunner.C_TAN_CD
        hd.MIT_STATE = FKDef.genmMitState.Mitumori
        hd.KousinSiji = CLS_D01_Mit.enmKouSiji.Add
        For i As Integer = 0 To PI_Kin.Length - 1
            Dim bd As New CLS_D01_Mit.gtypMitBd
            bd.Initialize()
            bd.MMEI_SEQ = i + 1
            bd.LINE_NO = i + 1
            bd.HIN_NM1 = "D01TEST"
            bd.SUR = 1
            bd.TANKA = PI_Kin(i)
            bd.KIN = PI_Kin(i)
            bd.KousinSiji = CLS_D01_Mit.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub Quotation_is_registered_found_read_and_deleted()
        Dim msg As String = "", wrn As String = ""
        ' The server time string is passed to every write as the maintenance timestamp, so all
        ' writes in the test share one time.
        Dim svr As String = FK01.gcnnMain.GetSvrTime(False)
        Dim hd1 As CLS_D01_Mit.gtypMitHd = NewSlip("T01A", 10000D, 2500D)
        ' On success the insert writes the new MDATA_NO back into hd1, and the next assertions
        ' depend on that.
        Assert.True(m_cls.InsertOneDenpyo(hd1, svr, True, msg, wrn) = 0, msg)
        Dim hd2 As CLS_D01_Mit.gtypMitHd = NewSlip("T01B", 700D)
        Assert.True(m_cls.InsertOneDenpyo(hd2, svr, True, msg, wrn) = 0, msg)
        ' Data numbers grow with each insert, so the second slip gets the larger number.
        Assert.True(hd1.MDATA_NO > 0 AndAlso hd2.MDATA_NO > hd1.MDATA_NO)

        '得意先で検索（ヘッダーのみ）
        Dim lst As New List(Of CLS_D01_Mit.gtypMitHd)
        ' m_Joken is the search condition kept on the class instance. Initialize clears earlier
        ' conditions before the customer is set.
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.TokskCd = C_TOKSK
        Assert.True(m_cls.GetDenpyoLst(lst, msg, True) = 0, msg)
        Assert.Equal(2, lst.Count)

        'データNoで読込（画面と同じ呼び方：ヘッダー＋ボディ）
        Dim one As New CLS_D01_Mit.gtypMitHd
        one.Initialize()
        ' Passing False reads the body lines as well, so the second line carries the 2500 amount.
        Assert.True(m_cls.GetOneDenpyo(hd1.MDATA_NO, one, msg, False) = 0, msg)
        Assert.Equal(C_TOKSK, one.TOKSK_CD.Trim())
        Assert.Equal(2, one.Bd.Count)
        Assert.Equal(2500D, one.Bd(1).KIN)

        '削除（C22 と同じ呼び方）
        Assert.True(m_cls.DeleteOneDenpyo(one, svr, True, msg) = 0, msg)
        ' The search is repeated after the delete. Only hd2 remains, and reading hd1 by its number
        ' now gives the not-found code.
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.TokskCd = C_TOKSK
        Assert.True(m_cls.GetDenpyoLst(lst, msg, True) = 0, msg)
        Assert.Equal(1, lst.Count)
        Assert.Equal(hd2.MDATA_NO, lst(0).MDATA_NO)
        '削除済みの伝票は読めない(15)
        Assert.Equal(15, m_cls.GetOneDenpyo(hd1.MDATA_NO, one, msg, False))
    End Sub

    <Fact>
    Public Sub Quotation_with_an_apostrophe_in_its_subject_address_and_memo_is_registered()
        Dim msg As String = "", wrn As String = ""
        Dim hd As CLS_D01_Mit.gtypMitHd = NewSlip("T01Q", 1000D)
        ' Apostrophes are placed in three header text fields. Reading them back unchanged shows
        ' the quote character is stored as typed.
        hd.KENMEI = "O'Brien's job"
        hd.ADR1 = "1 King's Road"
        hd.MEMO = "don't bend"
        Assert.True(m_cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn) = 0, msg)
        Dim one As New CLS_D01_Mit.gtypMitHd
        one.Initialize()
        ' Passing True reads only the header, which is enough because only header fields are
        ' compared.
        Assert.True(m_cls.GetOneDenpyo(hd.MDATA_NO, one, msg, True) = 0, msg)
        Assert.Equal("O'Brien's job", one.KENMEI)
        Assert.Equal("1 King's Road", one.ADR1)
        Assert.Equal("don't bend", one.MEMO)
    End Sub

    <Fact>
    Public Sub Quotation_changed_to_an_apostrophe_in_its_subject_address_and_memo_is_updated()
        Dim msg As String = "", wrn As String = ""
        Dim svr As String = FK01.gcnnMain.GetSvrTime(False)
        Dim hd As CLS_D01_Mit.gtypMitHd = NewSlip("T01U", 1000D)
        Assert.True(m_cls.InsertOneDenpyo(hd, svr, True, msg, wrn) = 0, msg)
        Dim one As New CLS_D01_Mit.gtypMitHd
        one.Initialize()
        Assert.True(m_cls.GetOneDenpyo(hd.MDATA_NO, one, msg, False) = 0, msg)
        one.KENMEI = "O'Brien's job"
        one.ADR1 = "1 King's Road"
        one.MEMO = "don't bend"
        ' The read copy is marked Upd before it is passed to UpdateOneDenpyo, so the changed
        ' header fields are written.
        one.KousinSiji = CLS_D01_Mit.enmKouSiji.Upd
        Assert.True(m_cls.UpdateOneDenpyo(one, svr, True, msg) = 0, msg)
        Assert.True(m_cls.GetOneDenpyo(hd.MDATA_NO, one, msg, True) = 0, msg)
        Assert.Equal("O'Brien's job", one.KENMEI)
        Assert.Equal("1 King's Road", one.ADR1)
        Assert.Equal("don't bend", one.MEMO)
    End Sub

    <Fact>
    Public Sub Quotation_line_with_an_apostrophe_in_its_name_spec_and_remark_is_registered_and_updated()
        Dim msg As String = "", wrn As String = ""
        Dim svr As String = FK01.gcnnMain.GetSvrTime(False)
        Dim hd As CLS_D01_Mit.gtypMitHd = NewSlip("T01L", 1000D)
        ' The line is copied out of the list, changed, and stored back at index 0, so the list
        ' holds the new values when the slip is inserted.
        Dim bd As CLS_D01_Mit.gtypMitBd = hd.Bd(0)
        bd.HIN_NM1 = "FB 6x50 1/4' cut"
        bd.BIKOU = "customer's spec"
        hd.Bd(0) = bd
        Assert.True(m_cls.InsertOneDenpyo(hd, svr, True, msg, wrn) = 0, msg)
        Dim one As New CLS_D01_Mit.gtypMitHd
        one.Initialize()
        Assert.True(m_cls.GetOneDenpyo(hd.MDATA_NO, one, msg, False) = 0, msg)
        Assert.Equal("FB 6x50 1/4' cut", one.Bd(0).HIN_NM1)
        Assert.Equal("customer's spec", one.Bd(0).BIKOU)
        bd = one.Bd(0)
        bd.KIKAKU = "5'x10'"
        ' Both the line and the header are marked Upd so the update writes the changed line.
        ' KIKAKU changes while HIN_NM1 must keep its inserted value.
        bd.KousinSiji = CLS_D01_Mit.enmKouSiji.Upd
        one.Bd(0) = bd
        one.KousinSiji = CLS_D01_Mit.enmKouSiji.Upd
        Assert.True(m_cls.UpdateOneDenpyo(one, svr, True, msg) = 0, msg)
        Assert.True(m_cls.GetOneDenpyo(hd.MDATA_NO, one, msg, False) = 0, msg)
        Assert.Equal("5'x10'", one.Bd(0).KIKAKU)
        Assert.Equal("FB 6x50 1/4' cut", one.Bd(0).HIN_NM1)
    End Sub

    <Fact>
    Public Sub Quotations_are_found_by_a_customer_contact_with_an_apostrophe()
        Dim msg As String = "", wrn As String = ""
        Dim hd As CLS_D01_Mit.gtypMitHd = NewSlip("T01S", 1000D)
        Assert.True(m_cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn) = 0, msg)
        ' The contact name is set directly in SQL with the quote doubled, as a SQL literal needs,
        ' because NewSlip leaves that field empty.
        FK01.gcnnMain.RunSql("UPDATE D01_MIT_HD SET TOKSK_TNO = N'O''Neil' WHERE KAISYA_CD = '0001' AND MDATA_NO = " & hd.MDATA_NO)
        Dim lst As New List(Of CLS_D01_Mit.gtypMitHd)
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.TokskCd = C_TOKSK
        ' The condition carries a single, undoubled quote. Finding exactly the one slip shows the
        ' search matches it against the stored text.
        m_cls.m_Joken.TokskTno = "O'Neil"
        Assert.True(m_cls.GetDenpyoLst(lst, msg, True) = 0, msg)
        Assert.Equal(1, lst.Count)
        Assert.Equal(hd.MDATA_NO, lst(0).MDATA_NO)
    End Sub

#Region "画面 FRM_D01_001"
    ''' <summary>
    ''' Finds an instance method by name whether public or private and invokes it. The result is its
    ''' return value, or Nothing for a Sub. Exceptions thrown inside arrive wrapped in
    ''' TargetInvocationException.
    ''' </summary>
    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(f, args)
    End Function

    ''' <summary>
    ''' Only non-public instance fields are searched. An unknown name gives Nothing from GetField
    ''' and then a NullReferenceException.
    ''' </summary>
    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
    End Function

    ''' <summary>
    ''' Parses a name into a value of one of the form's private nested enums, such as MyMode or
    ''' fldId, so tests can pass values the form keeps to itself.
    ''' </summary>
    Private Shared Function Nested(ByVal f As Form, ByVal enm As String, ByVal name As String) As Object
        Return [Enum].Parse(f.GetType().GetNestedType(enm, BindingFlags.NonPublic), name)
    End Function

    ''' <summary>
    ''' Returns the first column of the first row. A query that does not return Ok fails the test
    ''' with the SQL as its message, and an empty result throws on Rows(0).
    ''' </summary>
    Private Shared Function Scalar(ByVal PI_Sql As String) As Object
        Dim ds As New DataSet
        Assert.True(FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "") = Com01Def.Com01Err.Ok, PI_Sql)
        Return ds.Tables(0).Rows(0)(0)
    End Function

    ''' <summary>明細(先頭行 row)で、見出し PI_Head の下のセル(見出しの段と列)</summary>
    Private Shared Function CellUnder(ByVal f As FRM_D01_001, ByVal row As Integer, ByVal PI_Head As String) As Integer()
        ' A detail line spans several sheet rows, and each caption sits in one header row. The
        ' header row where the caption is found gives the offset inside the line. Example: a
        ' caption in header row 1, column 5, with line start 3, gives {4, 5}.
        Dim hd As FarPoint.Win.Spread.ColumnHeader = f.spd1_Main.ColumnHeader
        For r As Integer = 0 To hd.RowCount - 1
            For c As Integer = 0 To f.spd1_Main.ColumnCount - 1
                If CStr(hd.Cells.Get(r, c).Value) = PI_Head Then Return {row + r, c}
            Next
        Next
        Throw New Xunit.Sdk.XunitException("見出し " & PI_Head & " がない")
    End Function

    ''' <summary>見出し PI_Head の下のセルをクリックし、出たエディタに PI_Text を打って Enter</summary>
    Private Shared Sub TypeUnder(ByVal f As FRM_D01_001, ByVal row As Integer, ByVal PI_Head As String, ByVal PI_Text As String)
        Dim c() As Integer = CellUnder(f, row, PI_Head)
        ' Passes a left-click event to the form's own click handler. That handler opens the editor
        ' control for the cell and keeps it in m_curEditor, which is read next.
        CallForm(f, "spd1_CellClick", f.spd1, New FarPoint.Win.Spread.CellClickEventArgs(Nothing, c(0), c(1), 0, 0, MouseButtons.Left, False, False))
        Dim ed As Control = CType(FieldOf(f, "m_curEditor"), Control)
        Assert.True(ed IsNot Nothing, PI_Head & " にエディタが出ない")
        ' A GcNumber editor gets a Decimal Value because it holds a number. Any other editor gets
        ' its text.
        If TypeOf ed Is GrapeCity.Win.Editors.GcNumber Then
            CType(ed, GrapeCity.Win.Editors.GcNumber).Value = CDec(PI_Text)
        Else
            ed.Text = PI_Text
        End If
        ' OnKeyDown is protected on Control, so it is invoked through reflection. The editor's
        ' KeyDown handlers then run as if the user pressed Enter, which commits the entry to the
        ' grid.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ed, {New KeyEventArgs(Keys.Enter)})
    End Sub

    ''' <summary>明細１行を利用者と同じくセルに打つ（伝区は新しい行の初期値）：商品コード、員数、見積単価、見積原価</summary>
    Private Shared Sub PutLine(ByVal f As FRM_D01_001, ByVal row As Integer, ByVal hinCd As String, ByVal insu As Decimal, ByVal tanka As Decimal, ByVal genka As Decimal)
        ' The four fields are typed one after another under their captions, in the same way each
        ' is typed by hand.
        TypeUnder(f, row, "商品コード", hinCd)
        TypeUnder(f, row, "員数", CStr(insu))
        TypeUnder(f, row, "見積単価", CStr(tanka))
        TypeUnder(f, row, "見積原価", CStr(genka))
    End Sub

    ''' <summary>画面の更新処理を呼び、バックグラウンド更新の終わり（RunWorkerCompleted → SubAfterKousinBtn）まで画面のメッセージを回す</summary>
    Private Shared Function Kousin(ByVal f As FRM_D01_001, ByVal name As String) As String
        ' The named method starts bgwKousin. The loop pumps messages until the worker is idle or
        ' 60 seconds pass. The extra DoEvents calls let the completion handler, posted to the UI
        ' thread, run. A success with no message reads as "Ok ".
        CallForm(f, name)
        Dim limit As DateTime = Now.AddSeconds(60)
        Do While f.bgwKousin.IsBusy AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        For i As Integer = 1 To 20
            Application.DoEvents()
        Next
        Dim bg As Object = FieldOf(f, "m_BgKousin")
        Return bg.GetType().GetField("Result").GetValue(bg).ToString() & " " & CStr(bg.GetType().GetField("ErrMsg").GetValue(bg))
    End Function

    Private Shared Sub OpenMit(ByVal f As FRM_D01_001, ByVal mode1 As String, ByVal mode2 As String, ByVal mitNo As String)
        ' Edit_1 is entered first so that FindMitByNo can resolve the number. SubModeEdit_2 then
        ' loads the slip, and the assertion shows the form reached the second mode.
        CallForm(f, "SubModeEdit_1", Nested(f, "MyMode", mode1))
        f.txtMitNo.Text = mitNo
        Assert.True(CBool(CallForm(f, "FindMitByNo", mitNo)))
        CallForm(f, "SubModeEdit_2", Nested(f, "MyMode", mode2))
        Assert.Equal(mode2, FieldOf(f, "m_Mode").ToString())
    End Sub

    ''' <summary>画面が開く MessageBox を「いいえ」で閉じ、その文を残す（閉じなければテストが止まる）</summary>
    Private Shared Function CloseMessageBoxes(ByVal PO_Texts As List(Of String)) As Timer
        ' A WinForms timer ticks on the UI thread, and it keeps ticking inside DoEvents and inside
        ' the modal loop of a message box. Each tick answers one unanswered box with No and
        ' records its text, from the private msgbox_text field or else from the title.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each fm As Form In Application.OpenForms
                                    If fm.Visible AndAlso fm.GetType().Name.Contains("MessageBox") AndAlso fm.DialogResult = DialogResult.None Then
                                        Dim fi As FieldInfo = fm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                        PO_Texts.Add(If(fi Is Nothing, fm.Text, CStr(fi.GetValue(fm))))
                                        fm.DialogResult = DialogResult.No
                                        ' Leaves the loop right after answering one box, so
                                        ' Application.OpenForms is not iterated further after the
                                        ' dialog state has changed.
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    <Fact>
    Public Sub Form_registers_shows_changes_and_deletes_a_quotation()
        Dim msgs As New List(Of String)
        ' The Using block disposes the timer and the form even when an assertion fails, which also
        ' stops the timer.
        Using tm As Timer = CloseMessageBoxes(msgs), f As New FRM_D01_001()
            f.Show()
            Assert.Equal("Add_1", FieldOf(f, "m_Mode").ToString())
            ' Each detail line takes 3 sheet rows, so the second line starts at row 3.
            Const danSuu As Integer = 3
            ' This FROM/WHERE fragment selects the test customer's body rows. It is reused below
            ' with different SELECT lists.
            Dim w As String = " FROM D02_MIT_BD WHERE KAISYA_CD = '0001' AND MDATA_NO IN (SELECT MDATA_NO FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "')"

            '新規：得意先 → ２明細 → 更新(F5)
            f.txtTokskCd.Text = C_TOKSK
            ' Modified is set so the Validating handler treats the code as changed and looks up
            ' the customer. The name filled in from the master confirms the lookup.
            f.txtTokskCd.Modified = True
            CallForm(f, "txtTokskCd_Validating", f.txtTokskCd, Nothing)
            Assert.Equal("テスト得意先", f.txtTokskNm1.Text)
            CallForm(f, "SubModeAdd_2")
            Assert.Equal("Add_2", FieldOf(f, "m_Mode").ToString())
            PutLine(f, 0, "TD01HINA", 2D, 1500D, 1000D)
            PutLine(f, danSuu, "TD01HINB", 1D, 800D, 500D)
            ' "Ok " means Result is Ok with an empty ErrMsg. The empty msgs list shows that no
            ' message box came up during the save.
            Assert.Equal("Ok ", Kousin(f, "SubDataInsert"))
            Assert.Empty(msgs)
            Assert.Equal("Add_1", FieldOf(f, "m_Mode").ToString())
            Dim mitNo As String = CStr(Scalar("SELECT MIT_NO FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'")).Trim()
            Dim mdataNo As Integer = CInt(Scalar("SELECT MDATA_NO FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'"))
            Assert.Equal(2, CInt(Scalar("SELECT COUNT(*)" & w)))
            ' The sum is 2 × 1500 + 1 × 800 = 3800.
            Assert.Equal(3800D, CDec(Scalar("SELECT SUM(KIN)" & w)))
            '見積単価の下に打った単価が金額に、見積原価の下に打った原価が GENKA に
            Assert.Equal(1500D, CDec(Scalar("SELECT TANKA" & w & " AND HIN_CD = 'TD01HINA'")))
            Assert.Equal(3000D, CDec(Scalar("SELECT KIN" & w & " AND HIN_CD = 'TD01HINA'")))
            Assert.Equal(1000D, CDec(Scalar("SELECT GENKA" & w & " AND HIN_CD = 'TD01HINA'")))

            '修正：見積Noで読み込み → ２行目の単価を変えて更新
            OpenMit(f, "Edit_1", "Edit_2", mitNo)
            ' GetS and GetD read grid fields by fldId at a line's first row: 0 for the first line
            ' and danSuu for the second.
            Assert.Equal("D01品A", CStr(CallForm(f, "GetS", 0, Nested(f, "fldId", "HIN_NM1"))).Trim())
            Assert.Equal(500D, CDec(CallForm(f, "GetD", danSuu, Nested(f, "fldId", "GENKA"))))
            Assert.Equal(800D, CDec(CallForm(f, "GetD", danSuu, Nested(f, "fldId", "TANKA"))))
            Assert.Equal(3800D, CDec(f.lblInpKinSum.Text))
            ' The second line's price changes from 800 to 1000, so the total becomes 2 × 1500 + 1
            ' × 1000 = 4000.
            TypeUnder(f, danSuu, "見積単価", "1000")
            Assert.Equal("Ok ", Kousin(f, "SubDataUpdate"))
            Assert.Equal(2, CInt(Scalar("SELECT COUNT(*)" & w)))
            Assert.Equal(4000D, CDec(Scalar("SELECT SUM(KIN)" & w)))

            '削除：削除モードで読み込み、画面の削除処理（確認の後に走る bgwKousin_DoWork）
            OpenMit(f, "Delete_1", "Delete_2", mitNo)
            '（構造体は ValueType で受けて書き換える：Object で受けると VB が複製するため）
            Dim bg As ValueType = CType(FieldOf(f, "m_BgKousin"), ValueType)
            ' TaskType and MntYmd are set on the boxed copy, and that box is then stored back into
            ' m_BgKousin, because the field itself is not changed by editing what FieldOf
            ' returned.
            bg.GetType().GetField("TaskType").SetValue(bg, Nested(f, "bgKousinType", "DataDelete"))
            bg.GetType().GetField("MntYmd").SetValue(bg, FK01.gcnnMain.GetSvrTime(False))
            f.GetType().GetField("m_BgKousin", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, bg)
            ' DoWork is called directly on the test thread, skipping the confirmation dialog. Its
            ' Result is then read back from the field.
            CallForm(f, "bgwKousin_DoWork", f.bgwKousin, Nothing)
            Dim res As ValueType = CType(FieldOf(f, "m_BgKousin"), ValueType)
            Assert.Equal("Ok", res.GetType().GetField("Result").GetValue(res).ToString())
            Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'")))
            Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM D02_MIT_BD WHERE KAISYA_CD = '0001' AND MDATA_NO = " & mdataNo)))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Form_refuses_an_empty_customer()
        Using f As New FRM_D01_001()
            f.Show()
            f.txtTokskCd.Text = ""
            Dim args() As Object = {Nothing, ""}
            ' Both arguments are ByRef outputs, the control to focus and the message. Reflection
            ' writes them back into the args array, which is why the array is kept and inspected.
            ' An empty customer code gives -255.
            Assert.Equal(-255, CInt(CallForm(f, "ErrCheck_Add_1", args)))
            Assert.Equal("得意先ｺｰﾄﾞを入力して下さい。", CStr(args(1)))
            Assert.Same(f.txtTokskCd, args(0))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Form_keeps_the_issued_flag_of_a_quotation_it_saves()
        Dim msg As String = "", wrn As String = ""
        Dim hd As CLS_D01_Mit.gtypMitHd = NewSlip("T01P", 1000D)
        hd.TOKSK_NM1 = "テスト得意先"
        Assert.True(m_cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn) = 0, msg)
        '見積書を発行済み(DL01 と同じく DENHA_FL = 1)
        FK01.gcnnMain.RunSql("UPDATE D01_MIT_HD SET DENHA_FL = 1 WHERE KAISYA_CD = '0001' AND MDATA_NO = " & hd.MDATA_NO)
        Dim msgs As New List(Of String)
        Using tm As Timer = CloseMessageBoxes(msgs), f As New FRM_D01_001()
            f.Show()
            OpenMit(f, "Edit_1", "Edit_2", CStr(Scalar("SELECT MIT_NO FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND MDATA_NO = " & hd.MDATA_NO)).Trim())
            Assert.Equal("Ok ", Kousin(f, "SubDataUpdate"))
            Assert.Empty(msgs)
            f.Close()
        End Using
        Assert.Equal(1, CInt(Scalar("SELECT DENHA_FL FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND MDATA_NO = " & hd.MDATA_NO)))
    End Sub
#End Region

End Class
