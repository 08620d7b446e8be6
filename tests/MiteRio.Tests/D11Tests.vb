Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' D11 売上入力: 売上伝票の登録・削除と、呼び出し元チェック(CLS_D11_Uri、FRM_D11_001 のワーカー
''' bgwKousin_DoWork / 読込 .18 と同じ呼び方)
''' </summary>
Public Class D11Tests
    Implements IDisposable

    ''' <summary>
    ''' Built only after the fixtures are in place, on the same connection that the test queries
    ''' use.
    ''' </summary>
    Private ReadOnly m_Cls As CLS_D11_Uri
    ''' <summary>
    ''' The registrations below advance the numbering row for slip kind 5; these two saved values
    ''' let Dispose put the counters back.
    ''' </summary>
    Private m_C03DataNo As Integer
    Private m_C03EiqNo As Integer
    Private m_DataNo As Integer
    ''' <summary>
    ''' Original warehouse of office 01, which the constructor replaces with TD11 and Dispose writes
    ''' back.
    ''' </summary>
    Private m_JigyouSouko As String
    ''' <summary>
    ''' Today's date as yyyyMMdd, used for every header date of the built slips.
    ''' </summary>
    Private ReadOnly m_Ymd As String = Format(Now, "yyyyMMdd")

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '採番(売上 5)の現在値を控え、Dispose で戻す
        Dim ds As DataSet = Nothing
        ' Rows(0) is read without a check, so the numbering row for kind 5 must already exist in
        ' the test database.
        FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '5'", ds, "")
        m_C03DataNo = CInt(ds.Tables(0).Rows(0)("DATA_NO"))
        m_C03EiqNo = CInt(ds.Tables(0).Rows(0)("EIQ_NO"))
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SEQSK_CD, EIG_TNT_CD, GENKAKE_FL, SIME_YMD1, SIYO_KBN) VALUES ('0001', 'TD11T', N'テスト得意先', N'テスト得意', 'TD11T', '9999', 1, 99, 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM, SIYO_KBN) VALUES ('0001', 'TD11', N'テスト倉庫', N'テスト倉庫', 1), ('0001', 'TD12', N'テスト倉庫2', N'テスト倉庫2', 1)")
        '在庫管理する商品(員数×単価)。担当者 9999 の事業所(01)の倉庫は TD11
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN, ZAIKO_YOUHI, TANKA_KBN, G_TANKA_KBN) VALUES ('0001', 'TD11HINA', N'テスト品A', 1, 1, 'P', 'P'), ('0001', 'TD11HINB', N'テスト品B', 1, 1, 'P', 'P')")
        ds = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT SOUKO_CD FROM M20_JIGYOUSYO WHERE KAISYA_CD = '0001' AND JIGYOU_CD = '01'", ds, "")
        m_JigyouSouko = CStr(ds.Tables(0).Rows(0)("SOUKO_CD"))
        ' Pointing office 01 at TD11 makes the screen fill TD11 as the default warehouse of a
        ' line, which the screen test asserts.
        FK01.gcnnMain.RunSql("UPDATE M20_JIGYOUSYO SET SOUKO_CD = 'TD11' WHERE KAISYA_CD = '0001' AND JIGYOU_CD = '01'")
        '手持ちの在庫(仕入の入庫 100)。売上の在庫チェックが通るように
        FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, SUR) VALUES " &
                             "('0001', 'TD11', 'TD11HINA', '20000101', '20000101', '3', 0, 1, 100), ('0001', 'TD11', 'TD11HINB', '20000101', '20000101', '3', 0, 2, 100), ('0001', 'TD12', 'TD11HINB', '20000101', '20000101', '3', 0, 3, 100)")
        m_Cls = New CLS_D11_Uri(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        ' Details go first because this subquery finds them through their headers; deleting the
        ' headers first would leave these rows unmatched.
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T')")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'")
        '登録・修正・削除が残す更新履歴
        FK01.gcnnMain.RunSql("DELETE FROM DR12_URI_BD_LOG WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD11HINA', 'TD11HINB')")
        FK01.gcnnMain.RunSql("DELETE FROM DR11_URI_HD_LOG WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'")
        '売上が書く売掛・請求の集計
        FK01.gcnnMain.RunSql("DELETE FROM R11_URINYUKN WHERE KAISYA_CD = '0001' AND SEQSK_CD = 'TD11T'")
        FK01.gcnnMain.RunSql("DELETE FROM R12_SEIQ WHERE KAISYA_CD = '0001' AND SEQSK_CD = 'TD11T'")
        ' Deleting by warehouse removes both the seeded stock and the stock movements written by
        ' the registered slips.
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD IN ('TD11', 'TD12')")
        FK01.gcnnMain.RunSql("DELETE FROM R32_YUKO_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD IN ('TD11', 'TD12')")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD11HINA', 'TD11HINB')")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD IN ('TD11', 'TD12')")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        ' Restores the warehouse saved in the constructor after Cleanup has removed TD11 and TD12.
        FK01.gcnnMain.RunSql("UPDATE M20_JIGYOUSYO SET SOUKO_CD = '" & m_JigyouSouko & "' WHERE KAISYA_CD = '0001' AND JIGYOU_CD = '01'")
        If m_C03DataNo >= 0 Then
            ' Writes both saved counters back, so the numbers taken by the registrations here do
            ' not pile up across runs.
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_C03DataNo & ", EIQ_NO = " & m_C03EiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '5'")
        End If
    End Sub

    ''' <summary>画面(ReadHdControlsToStruct / UpdateBdList)と同じく、ヘッダーと２明細を組み立てる</summary>
    Private Function NewDenpyo() As CLS_D11_Uri.gtypUriHd
        Dim hd As New CLS_D11_Uri.gtypUriHd
        ' Initialize runs before any field is set so the remaining members start from their
        ' defaults and Bd is ready for Add.
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.DEN_YMD = m_Ymd : hd.HAIT_YMD = m_Ymd : hd.SIME_YMD = m_Ymd
        hd.TOKSK_CD = "TD11T" : hd.SEQSK_CD = "TD11T" : hd.TAN_CD = "9999" : hd.INPMAN = "9999"
        hd.KEIJO_FL = FKDef.genmKeijoFl.Mi
        hd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
        ' DeleteOnly is passed for the collection-schedule handling, so the insert does not depend
        ' on other schedule data.
        hd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.DeleteOnly
        For i As Integer = 1 To 2
            Dim bd As New CLS_D11_Uri.gtypUriBd
            bd.Initialize()
            ' Every line uses kind 510 and warehouse TD11, which holds 100 of each product, so the
            ' stock check passes.
            bd.MEI_SEQ = i : bd.LINE_NO = i : bd.DENKU_CD = "510" : bd.SOUKO_CD = "TD11"
            bd.HIN_CD = If(i = 1, "TD11HINA", "TD11HINB") : bd.HIN_NM1 = If(i = 1, "テスト品A", "テスト品B")
            bd.SUR = i : bd.TANKA = 100 : bd.KIN = 100 * i
            bd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub A_sales_slip_is_registered_and_deleted()
        Dim msg As String = "", wrn As String = ""
        Dim mnt As String = FK01.gcnnMain.GetSvrTime(False)
        Dim hd As CLS_D11_Uri.gtypUriHd = NewDenpyo()
        '登録(bgKousinType.DataInsert)
        Assert.True(m_Cls.InsertOneDenpyo(hd, mnt, True, msg, wrn, True) = 0, msg)
        Assert.True(hd.DATA_NO > 0)
        Dim ds As DataSet = Nothing
        ' Ordering by MEI_SEQ makes Rows(1) the second line, product B.
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter("SELECT MEI_SEQ, HIN_CD, KIN FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hd.DATA_NO & " ORDER BY MEI_SEQ", ds, ""))
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        Assert.Equal("TD11HINB", CStr(ds.Tables(0).Rows(1)("HIN_CD")).Trim())
        '削除(bgKousinType.DataDelete)。画面は読んだ伝票 m_UriOld から消すが、共有クラスの読込(GetOneDenpyo)は
        ' まだ列・行種の食い違いで失敗するため、登録した伝票から
        hd.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
        ' The struct filled by the insert carries the DATA_NO that the delete needs.
        Assert.True(m_Cls.DeleteOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, True) = 0, msg)
        ds = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) AS CNT FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hd.DATA_NO, ds, "")
        Assert.Equal(0, CInt(ds.Tables(0).Rows(0)("CNT")))
    End Sub

    <Fact>
    Public Sub A_lump_tax_slip_is_refused_by_the_normal_insert()
        Dim msg As String = "", wrn As String = ""
        Dim hd As CLS_D11_Uri.gtypUriHd = NewDenpyo()
        ' This slip number marks a lump-tax slip, which the normal insert must reject with a
        ' message naming its lump-tax routine.
        hd.DEN_NO = 999999999   '請求時一括消費税伝票
        Assert.NotEqual(0, m_Cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn, True))
        Assert.Contains("InsertOneDenpyo_IkkatuZei", msg)
    End Sub
    '==========================================================================================
    ' 画面(FRM_D11_001)で利用者が打つ仕事: セルに移り(クリックの LeaveCell / EnterCell)、画面が出すエディタに
    ' 打って Enter(エディタの KeyDown)、ファンクションキーの処理(SubF5Syori ...)。画面の手続きは Private なので
    ' reflection で呼ぶ(D41Tests、D65Tests と同じ)。
    '==========================================================================================
    Private Const C_FLAGS As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    ' fldId(FRM_D11_001.Declarations.vb) の明細項目番号
    Private Const FLD_DENKU_RM As Integer = 4
    ''' <summary>
    ''' Indexes into the Fld array of the form's m_SpdInfo; CellOf turns each one into a sheet row
    ''' and column.
    ''' </summary>
    Private Const FLD_HIN_CD As Integer = 7
    Private Const FLD_SOUKO_CD As Integer = 9
    Private Const FLD_SOUKO_RM As Integer = 10
    Private Const FLD_SUNPOU_1 As Integer = 12
    Private Const FLD_INSU As Integer = 25
    Private Const FLD_TANKA As Integer = 35
    Private Const FLD_KIN As Integer = 36
    Private Const FLD_KAZEI_RM As Integer = 41
    Private Const FLD_DENKU_CD As Integer = 46
    Private Const FLD_KAZEI_CD As Integer = 47

    ''' <summary>
    ''' Looks up a private instance method by name and invokes it with args as given; a wrong name
    ''' yields Nothing and Invoke then throws.
    ''' </summary>
    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, C_FLAGS).Invoke(f, args)
    End Function

    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        ' Controls declared with event handling are reached through a field with a leading
        ' underscore, so the plain name is tried first and the prefixed name second.
        Dim fi As FieldInfo = If(f.GetType().GetField(name, C_FLAGS), f.GetType().GetField("_" & name, C_FLAGS))
        Return fi.GetValue(f)
    End Function

    Private Shared Function Ctl(Of T)(ByVal f As Form, ByVal name As String) As T
        Return CType(FieldOf(f, name), T)
    End Function

    Private Shared Function ModeOf(ByVal f As Form, ByVal name As String) As Object
        ' Parses the name into the form's private nested MyMode enum, so the result compares equal
        ' to the boxed m_Mode value.
        Return [Enum].Parse(f.GetType().GetNestedType("MyMode", BindingFlags.NonPublic), name)
    End Function

    ''' <summary>明細(先頭行 PI_Row)の項目 PI_Fld のセル位置(m_SpdInfo の段と列)</summary>
    Private Shared Function CellOf(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer) As Integer()
        Dim spdInfo As Object = FieldOf(f, "m_SpdInfo")
        Dim fld As Object = CType(spdInfo.GetType().GetField("Fld").GetValue(spdInfo), Array).GetValue(PI_Fld)
        ' Row = first row of the line + the field's Dan; column = its Retu. The tests address the
        ' second line at first row 3, so a field with Dan 1 there sits on sheet row 4.
        Return {PI_Row + CInt(fld.GetType().GetField("Dan").GetValue(fld)), CInt(fld.GetType().GetField("Retu").GetValue(fld))}
    End Function

    Private Shared Function GetCellStr(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer) As String
        Dim c() As Integer = CellOf(f, PI_Row, PI_Fld)
        Return SpdComm.GetCellValue_String(Ctl(Of FarPoint.Win.Spread.SheetView)(f, "spd1_Main"), c(0), c(1)).Trim
    End Function

    Private Shared Sub PressKey(ByVal PI_Ctl As Control, ByVal PI_Key As Keys)
        ' Calls the protected OnKeyDown of Control, so the editor's KeyDown handlers run as if the
        ' key were pressed, without focus or a message loop.
        GetType(Control).GetMethod("OnKeyDown", C_FLAGS).Invoke(PI_Ctl, {New KeyEventArgs(PI_Key)})
    End Sub

    ''' <summary>明細(先頭行 PI_Row)の項目 PI_Fld のセルに移り(クリックと同じ)、画面の出したエディタを返す</summary>
    Private Shared Function GoToCell(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer) As Control
        Dim c() As Integer = CellOf(f, PI_Row, PI_Fld)
        ' Leave then Enter with the target cell mirrors a click; the form creates its editor for
        ' the new cell in EnterCell.
        CallForm(f, "spd1_LeaveCell", Nothing, New FarPoint.Win.Spread.LeaveCellEventArgs(Nothing, 0, 0, c(0), c(1)))
        CallForm(f, "spd1_EnterCell", Nothing, New FarPoint.Win.Spread.EnterCellEventArgs(Nothing, c(0), c(1)))
        ' m_curEditor stays Nothing for a cell that gets no editor, which the assertion reports
        ' with the field number.
        Dim ed As Control = CType(FieldOf(f, "m_curEditor"), Control)
        Assert.True(ed IsNot Nothing, "項目 " & PI_Fld & " にエディタが出ない")
        Return ed
    End Function

    ''' <summary>セルに移り、エディタに PI_Text を打って Enter</summary>
    Private Shared Sub TypeCell(ByVal f As Form, ByVal PI_Row As Integer, ByVal PI_Fld As Integer, ByVal PI_Text As String)
        Dim ed As Control = GoToCell(f, PI_Row, PI_Fld)
        ' A numeric editor takes its value through Value, so PI_Text must convert with CDec; other
        ' editors take Text.
        If TypeOf ed Is GrapeCity.Win.Editors.GcNumber Then
            CType(ed, GrapeCity.Win.Editors.GcNumber).Value = CDec(PI_Text)
        Else
            ed.Text = PI_Text
        End If
        ' Enter commits the value, and the form's handlers then validate it and fill dependent
        ' cells.
        PressKey(ed, Keys.Enter)
    End Sub

    ''' <summary>画面が開くモーダルな画面に答える(閉じなければテストが止まる): MessageBox は Answer で閉じてその文を、ほかは取消で閉じてその名前を Texts に残す。複写画面(FRM_D11_004)は OK</summary>
    Private NotInheritable Class Dialogs
        Implements IDisposable
        Public ReadOnly Texts As New List(Of String)
        ''' <summary>
        ''' Default answer No; a test that must confirm a deletion sets Yes first.
        ''' </summary>
        Public Answer As DialogResult = DialogResult.No
        ''' <summary>
        ''' Remembers forms already answered, so a form still closing is not handled again on the
        ''' next tick.
        ''' </summary>
        Private ReadOnly m_Seen As New HashSet(Of Form)
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, including inside the loop a modal dialog
        ''' runs, so it can close dialogs while the test is blocked.
        ''' </summary>
        Private ReadOnly m_Timer As New Timer With {.Interval = 100}

        Public Sub New()
            AddHandler m_Timer.Tick, AddressOf Tick
            m_Timer.Start()
        End Sub

        Private Sub Tick(sender As Object, e As EventArgs)
            For Each fm As Form In Application.OpenForms
                ' Skips hidden forms and forms already answered.
                If Not fm.Visible OrElse m_Seen.Contains(fm) Then Continue For
                If fm.GetType().Name.Contains("MessageBox") Then
                    m_Seen.Add(fm)
                    Dim fi As FieldInfo = fm.GetType().GetField("msgbox_text", C_FLAGS)
                    ' Takes the message text from the msgbox_text field when the type has one,
                    ' otherwise the caption.
                    Texts.Add(If(fi Is Nothing, fm.Text, CStr(fi.GetValue(fm))))
                    ' Setting DialogResult on a modal form closes it and returns that value to the
                    ' code that opened it.
                    fm.DialogResult = Answer
                    ' Only one form is handled per tick, since closing it changes the OpenForms
                    ' collection being enumerated.
                    Exit For
                ElseIf fm.GetType().Name = "FRM_D11_004" Then
                    m_Seen.Add(fm)
                    ' The copy screen is confirmed with its OK button, so the copy goes ahead and
                    ' nothing is added to Texts.
                    CType(fm.GetType().GetField("_btnOk", C_FLAGS).GetValue(fm), Button).PerformClick()
                    Exit For
                ElseIf fm.Modal Then
                    '参照画面などは取消で閉じ、名前を残す
                    m_Seen.Add(fm)
                    Texts.Add(fm.GetType().Name)
                    fm.DialogResult = DialogResult.Cancel
                    Exit For
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing the timer stops the ticks once the test ends.
            m_Timer.Dispose()
        End Sub
    End Class

    ''' <summary>ファンクションキーの処理(SubF5Syori ...)を行い、背景の更新が終わり画面が戻るまで待つ</summary>
    Private Shared Sub PressF(ByVal f As Form, ByVal PI_Syori As String)
        ' Runs the function-key handler, which may start the bgwKousin worker and disable the form
        ' while it updates.
        CallForm(f, PI_Syori)
        Dim bgw As BackgroundWorker = Ctl(Of BackgroundWorker)(f, "bgwKousin")
        Dim t As DateTime = DateTime.Now
        ' Waits up to 30 seconds while the worker is busy or the form is still disabled; DoEvents
        ' lets the completion event and the dialog timer run on this thread.
        Do While (bgw.IsBusy OrElse Not f.Enabled) AndAlso DateTime.Now < t.AddSeconds(30)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' One more pass handles any messages posted as the worker finished.
        Application.DoEvents()
    End Sub

    Private Shared Function NewForm() As Form
        Dim msg As String = ""
        ' Loads the shared operating information before any form is built; a non-zero result fails
        ' with its message.
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "D11"
        ' An empty extra-parameter array means no caller slip is passed, so the form starts a new
        ' slip.
        FK01.gstrAddParam = New String() {}
        ' Grants every permission so no function key is refused.
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "D11Test.ini")
        Dim f As Form = New FRM_D11_001()
        f.Show()
        Return f
    End Function

    ''' <summary>得意先コードを打って確定(Validating で得意先を引く)し、明細の入力へ</summary>
    Private Shared Sub EnterCustomer(ByVal f As Form)
        Dim tokskCd As Ctl_GcColorText = Ctl(Of Ctl_GcColorText)(f, "txtTokskCd")
        tokskCd.Text = "TD11T"
        ' Calls the handler directly with the control as sender and no event args; it looks up the
        ' customer and fills the name checked next.
        CallForm(f, "txtTokskCd_Validating", tokskCd, Nothing)
        Assert.Equal("テスト得意先", Ctl(Of Control)(f, "txtTokskNm1").Text)
        ' Moves to line entry and checks the form is now in Add_2.
        CallForm(f, "SubModeAdd_2")
        Assert.Equal(ModeOf(f, "Add_2"), FieldOf(f, "m_Mode"))
    End Sub

    ''' <summary>F8 修正 / F9 削除 のあと伝票No を打って Enter(伝票を読み、明細の段へ)</summary>
    Private Shared Sub OpenSlip(ByVal f As Form, ByVal PI_DenNo As String, ByVal PI_Syori As String, ByVal PI_Mode2 As String)
        CallForm(f, PI_Syori)
        Dim denNo As Control = Ctl(Of Control)(f, "txtDenNo")
        denNo.Text = PI_DenNo
        ' Enter on the slip number reads the slip, after which the form must be in the expected
        ' second-stage mode.
        PressKey(denNo, Keys.Enter)
        Assert.Equal(ModeOf(f, PI_Mode2), FieldOf(f, "m_Mode"))
    End Sub

    Private Shared Function Rows(ByVal PI_Sql As String) As DataRowCollection
        Dim ds As DataSet = Nothing
        ' Any query error fails the test here instead of surfacing later as an empty table.
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, ""))
        Return ds.Tables(0).Rows
    End Function

    Private Shared Function Line(ByVal PI_Row As DataRow, ParamArray PI_Cols() As String) As String
        ' Decimals are formatted without fractions and other values trimmed, so a row with TD11,
        ' TD11HINA, 10 and 15000 reads "TD11 TD11HINA 10 15000".
        Return String.Join(" ", PI_Cols.Select(Function(c) If(TypeOf PI_Row(c) Is Decimal, CDec(PI_Row(c)).ToString("0"), CStr(PI_Row(c)).Trim)))
    End Function

    <Fact>
    Public Sub Screen_registers_reads_changes_copies_and_deletes_a_stock_slip_typed_into_the_cells()
        ' The dialog handler is created before the form, so its timer is already running when the
        ' first modal appears.
        Using dlg As New Dialogs(), f As Form = NewForm()
            EnterCustomer(f)
            '1 行目: 商品 A。倉庫は担当者の事業所の倉庫(TD11)が入る。員数 10 × 1500
            TypeCell(f, 0, FLD_HIN_CD, "TD11HINA")
            Assert.Equal("TD11", GetCellStr(f, 0, FLD_SOUKO_CD))
            TypeCell(f, 0, FLD_INSU, "10")
            TypeCell(f, 0, FLD_TANKA, "1500")
            ' 10 × 1500 = 15000, computed by the screen when the price is committed.
            Assert.Equal("15000", GetCellStr(f, 0, FLD_KIN))
            '2 行目: 商品 B、倉庫 TD12 を打つ。員数 5 × 800
            TypeCell(f, 3, FLD_HIN_CD, "TD11HINB")
            TypeCell(f, 3, FLD_SOUKO_CD, "TD12")
            Assert.Equal("テスト倉庫2", GetCellStr(f, 3, FLD_SOUKO_RM))
            TypeCell(f, 3, FLD_INSU, "5")
            TypeCell(f, 3, FLD_TANKA, "800")
            PressF(f, "SubF5Syori")
            ' No collected text means no error, warning or reference dialog appeared during
            ' registration.
            Assert.Empty(dlg.Texts)
            ' Only one slip exists for this customer at this point, so Rows(0) is the one just
            ' registered.
            Dim hd As DataRow = Rows("SELECT DATA_NO, DEN_NO FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'")(0)
            Dim dataNo As Integer = CInt(hd("DATA_NO"))
            Dim sqlBd As String = "SELECT SOUKO_CD, HIN_CD, INSU, KIN FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO = {0} ORDER BY MEI_SEQ"
            ' Stock movements of slip kind 5; the sales line is stored as a negative quantity.
            Dim sqlR31 As String = "SELECT SOUKO_CD, HIN_CD, SUR FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '5' AND DATA_NO = {0} ORDER BY MEI_SEQ"
            Dim bd As DataRowCollection = Rows(String.Format(sqlBd, dataNo))
            Assert.Equal(2, bd.Count)
            Assert.Equal("TD11 TD11HINA 10 15000", Line(bd(0), "SOUKO_CD", "HIN_CD", "INSU", "KIN"))
            ' 5 × 800 = 4000.
            Assert.Equal("TD12 TD11HINB 5 4000", Line(bd(1), "SOUKO_CD", "HIN_CD", "INSU", "KIN"))
            Dim r31 As DataRowCollection = Rows(String.Format(sqlR31, dataNo))
            Assert.Equal(2, r31.Count)
            Assert.Equal("TD11 TD11HINA -10", Line(r31(0), "SOUKO_CD", "HIN_CD", "SUR"))
            Assert.Equal("TD12 TD11HINB -5", Line(r31(1), "SOUKO_CD", "HIN_CD", "SUR"))

            '読込(F8 と伝票No)と修正: 2 行目を倉庫 TD11、員数 6 に(金額は計算し直される)
            OpenSlip(f, CStr(hd("DEN_NO")), "SubF8Syori", "Edit_2")
            Assert.Equal("TD12", GetCellStr(f, 3, FLD_SOUKO_CD))
            ' Changing the warehouse and quantity must move the stock line from TD12 to TD11.
            TypeCell(f, 3, FLD_SOUKO_CD, "TD11")
            TypeCell(f, 3, FLD_INSU, "6")
            PressF(f, "SubF5Syori")
            Assert.Empty(dlg.Texts)
            bd = Rows(String.Format(sqlBd, dataNo))
            ' The amount is recalculated as 6 × 800 = 4800.
            Assert.Equal("TD11 TD11HINB 6 4800", Line(bd(1), "SOUKO_CD", "HIN_CD", "INSU", "KIN"))
            r31 = Rows(String.Format(sqlR31, dataNo))
            Assert.Equal("TD11 TD11HINB -6", Line(r31(1), "SOUKO_CD", "HIN_CD", "SUR"))

            '複写(F10、複写画面で OK)して新しい伝票に登録
            OpenSlip(f, CStr(hd("DEN_NO")), "SubF8Syori", "Edit_2")
            CallForm(f, "SubF10Syori")
            Assert.Equal(ModeOf(f, "Add_2"), FieldOf(f, "m_Mode"))
            PressF(f, "SubF5Syori")
            Assert.Empty(dlg.Texts)
            ' The copy is taken to be the highest data number for this customer.
            Dim copyNo As Integer = CInt(Rows("SELECT MAX(DATA_NO) FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'")(0)(0))
            Assert.NotEqual(dataNo, copyNo)
            ' The copy carries the edited second line, so its stock row matches the edited
            ' original.
            Assert.Equal("TD11 TD11HINB -6", Line(Rows(String.Format(sqlR31, copyNo))(1), "SOUKO_CD", "HIN_CD", "SUR"))

            '削除(F9 と伝票No、確認に「はい」): 伝票と在庫の行が消える
            dlg.Answer = DialogResult.Yes
            OpenSlip(f, CStr(hd("DEN_NO")), "SubF9Syori", "Delete_2")
            PressF(f, "SubF5Syori")
            ' Exactly one dialog, the deletion confirmation, appears.
            Assert.Equal(1, dlg.Texts.Count)
            Assert.Equal(0, CInt(Rows("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo)(0)(0)))
            Assert.Equal(0, CInt(Rows("SELECT COUNT(*) FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '5' AND DATA_NO = " & dataNo)(0)(0)))
            ' Deleting the original leaves the copy's two stock rows in place.
            Assert.Equal(2, Rows(String.Format(sqlR31, copyNo)).Count)
        End Using
    End Sub

    <Fact>
    Public Sub Screen_refuses_a_stock_line_whose_typed_warehouse_is_unknown()
        Using dlg As New Dialogs(), f As Form = NewForm()
            EnterCustomer(f)
            TypeCell(f, 0, FLD_HIN_CD, "TD11HINA")
            TypeCell(f, 0, FLD_SOUKO_CD, "XX99")
            ' An unknown warehouse is rejected and the cell is emptied.
            Assert.Equal("", GetCellStr(f, 0, FLD_SOUKO_CD))
            TypeCell(f, 0, FLD_INSU, "1")
            TypeCell(f, 0, FLD_TANKA, "100")
            PressF(f, "SubF5Syori")
            ' The error appears in a message box, which Dialogs closes and records.
            Assert.Contains("倉庫を入力して下さい", String.Join("", dlg.Texts))
            ' The refused slip leaves no header behind.
            Assert.Equal(0, CInt(Rows("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'")(0)(0)))
        End Using
    End Sub

    <Fact>
    Public Sub Screen_line_kind_and_tax_cells_offer_their_own_lists_and_Enter_goes_on_to_the_next_line()
        Using dlg As New Dialogs(), f As Form = NewForm()
            EnterCustomer(f)
            TypeCell(f, 0, FLD_HIN_CD, "TD11HINA")
            '伝区のセルは伝区(売上 510 …)の一覧、税区分のセルは売上の課税区分(課10 = 001)の一覧
            Dim denku As GrapeCity.Win.Editors.GcComboBox = CType(GoToCell(f, 0, FLD_DENKU_RM), GrapeCity.Win.Editors.GcComboBox)
            ' The line-kind list holds the sales kinds, among them 510.
            Assert.Contains(denku.Items.Cast(Of GrapeCity.Win.Editors.ListItem)(), Function(i) CStr(i.Tag) = "510")
            Dim kazei As GrapeCity.Win.Editors.GcComboBox = CType(GoToCell(f, 0, FLD_KAZEI_RM), GrapeCity.Win.Editors.GcComboBox)
            ' The tax-class list offers only 001.
            Assert.Equal({"001"}, kazei.Items.Cast(Of GrapeCity.Win.Editors.ListItem)().Select(Function(i) CStr(i.Tag)).ToArray())
            '行の最後のセルで Enter: 次の行の伝区へ
            PressKey(kazei, Keys.Enter)
            ' After Enter on the row's last cell, the current cell is the line-kind cell of the
            ' next line, first row 3.
            Assert.Equal(CellOf(f, 3, FLD_DENKU_RM), {CInt(FieldOf(f, "m_curRow")), CInt(FieldOf(f, "m_curCol"))})
            Assert.Empty(dlg.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub Tax_by_rate_dialog_writes_the_lump_tax_back()
        '消費税合計欄の F4 で開く税率別の消費税額入力(FRM_D11_005)
        MDL_D11_Main.g_TotalByZeirit.Clear()
        Dim z As New MDL_D11_Main.typTotalByZeirit
        z.Initialize()
        ' One rate row: 10 percent, amount 1005, computed tax 100.
        z.ZEIRIT = 10 : z.KAZEI_RM = "課税" : z.KIN = 1005 : z.ZEI = 100
        MDL_D11_Main.g_TotalByZeirit.Add(z)
        Using dlg As New FRM_D11_005(FKDef.genmTaxProcFl.DenSoto)
            dlg.Show()
            Dim grd As DataGridView = CType(FieldOf(dlg, "grdZei"), DataGridView)
            Assert.Equal(1, grd.Rows.Count)
            ' A non-numeric tax entry must make the save fail.
            grd.Rows(0).Cells(4).Value = "abc"
            Dim msg As String = ""
            Assert.False(dlg.SaveIkkatuZei(msg))
            grd.Rows(0).Cells(4).Value = "101"
            ' 101 is accepted and written back into the shared list.
            Assert.True(dlg.SaveIkkatuZei(msg), msg)
        End Using
        Assert.Equal(101D, MDL_D11_Main.g_TotalByZeirit(0).IKKATUZEI)
        ' The rounding difference is 101 − 100 = 1.
        Assert.Equal(1D, MDL_D11_Main.g_TotalByZeirit(0).HasuuZei)
        MDL_D11_Main.g_TotalByZeirit.Clear()
    End Sub

    <Fact>
    Public Sub Screen_refuses_a_slip_without_customer()
        Using f As Form = NewForm()
            Ctl(Of Control)(f, "txtTokskCd").Text = ""
            ' The array is passed as the argument list so the ByRef message the method sets is
            ' copied back into args(1).
            Dim args() As Object = {Nothing, ""}
            Assert.NotEqual(0, CInt(CallForm(f, "ErrCheck_Add_1", args)))
            Assert.NotEqual("", CStr(args(1)))
        End Using
    End Sub

    <Fact>
    Public Sub Screen_switches_a_new_slip_to_cash_and_its_lines_to_the_cash_slip_kind()
        '伝票単位・外税の得意先は現金/掛を選べる
        FK01.gcnnMain.RunSql("UPDATE M32_TOKSK SET TAX_PROC_FL = 1 WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TD11T'")
        Using dlg As New Dialogs(), f As Form = NewForm()
            EnterCustomer(f)
            TypeCell(f, 0, FLD_HIN_CD, "TD11HINA")
            ' A credit sale starts with line kind 510.
            Assert.Equal("510", GetCellStr(f, 0, FLD_DENKU_CD))
            '現金をクリック: 明細の伝区は現金の 520 に。未入力の行(最終行)も、次に打つ明細のために 520 に
            Ctl(Of RadioButton)(f, "radGenkakeFl_Cash").PerformClick()
            Assert.Empty(dlg.Texts)
            Assert.Equal(ModeOf(f, "Add_2"), FieldOf(f, "m_Mode"))
            Assert.Equal("520", GetCellStr(f, 0, FLD_DENKU_CD))
            ' The empty last line (first row 3) is switched to 520 too, so the next line typed
            ' starts as cash.
            Assert.Equal("520", GetCellStr(f, 3, FLD_DENKU_CD))
        End Using
    End Sub

    <Fact>
    Public Sub Screen_keeps_the_price_of_an_expense_line_when_its_size_changes()
        Using dlg As New Dialogs(), f As Form = NewForm()
            EnterCustomer(f)
            TypeCell(f, 0, FLD_HIN_CD, "TD11HINA")
            Dim denku As GrapeCity.Win.Editors.GcComboBox = CType(GoToCell(f, 0, FLD_DENKU_RM), GrapeCity.Win.Editors.GcComboBox)
            ' Selects the item tagged 513 in the line-kind list.
            denku.SelectedItem = denku.Items.Cast(Of GrapeCity.Win.Editors.ListItem)().First(Function(i) CStr(i.Tag) = "513")   '掛売上経費
            PressKey(denku, Keys.Enter)
            TypeCell(f, 0, FLD_INSU, "10")
            TypeCell(f, 0, FLD_TANKA, "100")
            ' Entering a size must not change the price of this line.
            TypeCell(f, 0, FLD_SUNPOU_1, "5")
            ' The price typed as 100 is expected to be unchanged.
            Assert.Equal("100", GetCellStr(f, 0, FLD_TANKA))
        End Using
    End Sub
End Class
