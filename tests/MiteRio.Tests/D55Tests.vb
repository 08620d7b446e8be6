Imports Xunit

''' <summary>
''' D55 整備完了入力: 整備伝票の登録・読込・削除と日付範囲チェック(CLS_D55_Seibi、画面と同じ呼び方)
''' </summary>
Public Class D55Tests
    Implements IDisposable

    ''' <summary>
    ''' The class under test, built last in the constructor so that the fixture rows it reads
    ''' already exist; xUnit creates a new instance of the test class for each test, so each test
    ''' gets its own copy.
    ''' </summary>
    Private ReadOnly m_Cls As CLS_D55_Seibi
    ''' <summary>
    ''' Counter values of the 'F' row in C03_SAIBANOYA, read before any test inserts a slip; Dispose
    ''' writes both back so the numbers the tests used up are returned.
    ''' </summary>
    Private m_C03DataNo As Integer
    Private m_C03EiqNo As Integer
    Private ReadOnly m_Ymd As String = Format(Now, "yyyyMMdd")   '会計年度の範囲内の日付

    ''' <summary>
    ''' Order matters here: InitFK01 must run first because every later step uses FK01.gcnnMain, and
    ''' Cleanup removes leftovers of an earlier run so the fixed fixture keys below are not inserted
    ''' a second time.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '採番(整備 F)の現在値を控え、Dispose で戻す
        Dim ds As DataSet = Nothing
        ' ExecuteAdapter fills ds; Rows(0) assumes the 'F' row exists, and if it does not, the
        ' constructor throws and every test in the class fails before it starts.
        FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'F'", ds, "")
        m_C03DataNo = CInt(ds.Tables(0).Rows(0)("DATA_NO"))
        m_C03EiqNo = CInt(ds.Tables(0).Rows(0)("EIQ_NO"))
        ' Fixture: warehouse TD55, items TD55HINA and TD55HINB, acceptance header 997101 in that
        ' warehouse, and its two lines with quantities 5 and 3; NewDenpyo and the form tests both
        ' point at these rows.
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES ('0001', 'TD55', N'テスト倉庫', N'テスト倉庫')")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM) VALUES ('0001', 'TD55HINA', N'テスト品A'), ('0001', 'TD55HINB', N'テスト品B')")
        FK01.gcnnMain.RunSql("INSERT INTO D53_KENSYU_HD (KAISYA_CD, KENSYU_DATA_NO, KENSYU_NO, SOUKO_CD, KENSYU_YMD) VALUES ('0001', 997101, '997101', 'TD55', '20980101')")
        FK01.gcnnMain.RunSql("INSERT INTO D54_KENSYU_BD (KAISYA_CD, KENSYU_DATA_NO, KENSYU_MEI_SEQ, HIN_CD, HIN_NM1, SUR) VALUES " &
                             "('0001', 997101, 1, 'TD55HINA', N'テスト品A', 5), ('0001', 997101, 2, 'TD55HINB', N'テスト品B', 3)")
        m_Cls = New CLS_D55_Seibi(FK01.gcnnMain)
    End Sub

    ''' <summary>
    ''' Deletes the log, body and header tables before the acceptance tables, then the ledger, items
    ''' and warehouse, so child rows go before the rows they refer to; 997102 is included because
    ''' the return-date test adds a second acceptance header with that number.
    ''' </summary>
    Private Sub Cleanup()
        For Each t As String In {"DR56_SEIBI_BD_LOG", "DR55_SEIBI_HD_LOG", "D56_SEIBI_BD", "D55_SEIBI_HD", "D54_KENSYU_BD", "D53_KENSYU_HD"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO IN (997101, 997102)")
        Next
        ' Removes the ledger row the quantity-clearing test inserts for warehouse TD55.
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD55'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD55HINA', 'TD55HINB')")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD55'")
    End Sub

    ''' <summary>
    ''' Runs even when a test failed, so the counter reset and row removal happen after every test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_C03DataNo & ", EIQ_NO = " & m_C03EiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'F'")
    End Sub

    ''' <summary>画面(FRM_D55_001.RowsAndSave / .SaveCheck)と同じく、検収明細から整備伝票を組み立てる</summary>
    Private Function NewDenpyo(ByVal PI_Ymd As String) As CLS_D55_Seibi.gtypSeibiHd
        Dim hd As New CLS_D55_Seibi.gtypSeibiHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.KENSYU_DATA_NO = 997101 : hd.SOUKO_CD = "TD55" : hd.D53_SOUKO_CD = "TD55"
        hd.SEIBI_YMD = PI_Ymd : hd.TAN_CD = "9999" : hd.KousinSiji = CLS_D55_Seibi.enmKouSiji.Add
        For i As Integer = 1 To 2
            Dim bd As New CLS_D55_Seibi.gtypSeibiBd
            bd.Initialize()
            ' SEIBI_MEI_SEQ and KENSYU_MEI_SEQ are both i, so slip line n maps to acceptance line
            ' n of 997101.
            bd.SEIBI_MEI_SEQ = i : bd.KENSYU_DATA_NO = 997101 : bd.KENSYU_MEI_SEQ = i
            bd.HIN_CD = If(i = 1, "TD55HINA", "TD55HINB") : bd.SUR = i : bd.SYANAI_SEIBI_1_SUR = i
            bd.KousinSiji = CLS_D55_Seibi.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub Register_read_back_and_delete_a_completion_slip()
        ' The test relies on InsertOneDenpyo writing the new SEIBI_DATA_NO back into hd, since
        ' that number is the only key used to read the slip again.
        Dim hd As CLS_D55_Seibi.gtypSeibiHd = NewDenpyo(m_Ymd)
        Dim msg As String = "", wrn As String = ""
        ' One update timestamp, formatted yyyy/MM/dd HH:mm:ss, is shared by the insert and the
        ' delete below.
        Dim mnt As String = Format(Now, "yyyy/MM/dd HH:mm:ss")
        Assert.True(m_Cls.InsertOneDenpyo(hd, mnt, True, msg, wrn) = Com01Def.C_OK, msg)
        Assert.NotEqual(0, hd.SEIBI_DATA_NO)

        Dim got As New CLS_D55_Seibi.gtypSeibiHd
        ' Reads into a fresh structure so the checks see only what came back from the database,
        ' not values left over in hd.
        Assert.True(m_Cls.GetOneDenpyo(hd.SEIBI_DATA_NO, got, msg, False) = Com01Def.C_OK, msg)
        Assert.Equal(m_Ymd, got.SEIBI_YMD)
        Assert.Equal(2, got.Bd.Count)
        Assert.Equal(2D, got.Bd.First(Function(b) b.HIN_CD = "TD55HINB").SUR)

        ' The delete is given the read-back slip rather than hd.
        Assert.True(m_Cls.DeleteOneDenpyo(got, mnt, True, msg) = Com01Def.C_OK, msg)
        Dim ds As DataSet = Nothing
        ' Counts by acceptance number instead of slip data number, so any header still pointing at
        ' 997101 makes the test fail.
        FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) AS N FROM D55_SEIBI_HD WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO = 997101", ds, "")
        Assert.Equal(0, CInt(ds.Tables(0).Rows(0)("N")))
    End Sub

    <Fact>
    Public Sub Slip_search_dialog_finds_the_registered_slips()
        Dim msg As String = "", wrn As String = ""
        Dim mnt As String = Format(Now, "yyyy/MM/dd HH:mm:ss")
        ' Slip numbers (SEIBI_NO), not data numbers, are kept because the search condition below
        ' is a slip-number range.
        Dim nos As New List(Of Integer)
        For i As Integer = 1 To 2
            Dim hd As CLS_D55_Seibi.gtypSeibiHd = NewDenpyo(m_Ymd)
            Assert.True(m_Cls.InsertOneDenpyo(hd, mnt, True, msg, wrn) = Com01Def.C_OK, msg)
            nos.Add(hd.SEIBI_NO)
        Next
        '検索画面(FRM_FK03_SEB)と同じく条件を置いて SQL を作り、読み込む
        FK03Seb.m_JokenFK03Seb.Initialize()
        ' The range runs from the first inserted slip to the second; both slips have a TD55HINA
        ' line, so the item filter keeps both.
        FK03Seb.m_JokenFK03Seb.DEN_NO_from = nos(0).ToString
        FK03Seb.m_JokenFK03Seb.DEN_NO_to = nos(1).ToString
        FK03Seb.m_JokenFK03Seb.HIN_CD = "TD55HINA"
        FK03Seb.m_JokenFK03Seb.topN = (FK01.gunyDEN_SEARCH_TOP <> 0)   '0 は上限なし(画面と同じ)
        Dim sql As String = ""
        ' MakeSqlRead_FK03Seb returns 0 on success and leaves the generated SQL in sql.
        Assert.True(FK03Seb.MakeSqlRead_FK03Seb(sql, msg) = 0, msg)
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter(sql, ds, "")
        ' Distinct collapses repeated slip numbers if the query returns several rows per slip;
        ' Assert.Equal on the lists also compares order, so the first slip must come back first.
        Dim found As List(Of Integer) = ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("SEIBI_NO"))).Distinct().ToList()
        Assert.Equal(nos, found)
    End Sub

    ''' <summary>画面が開く MessageBox を閉じ、その文を残す（閉じなければテストが止まる）</summary>
    Private Shared Function CloseMessageBoxes(ByVal PO_Texts As List(Of String)) As System.Windows.Forms.Timer
        ' A WinForms timer ticks on the UI thread while a message loop runs, including the loop of
        ' a modal box, so it can close boxes the form opens in the middle of a reflected call; the
        ' caller owns the returned timer and disposes it.
        Dim tm As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each fm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                                    ' Only boxes that are still open and visible are taken, so a
                                    ' box already given a result is not counted twice; Exit For
                                    ' handles at most one box per tick.
                                    If fm.Visible AndAlso fm.GetType().Name.Contains("MessageBox") AndAlso fm.DialogResult = System.Windows.Forms.DialogResult.None Then
                                        ' Reads the box text from the non-public field
                                        ' msgbox_text; when that field is not there, the window
                                        ' title is recorded instead.
                                        Dim fi As System.Reflection.FieldInfo = fm.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
                                        PO_Texts.Add(If(fi Is Nothing, fm.Text, CStr(fi.GetValue(fm))))
                                        fm.DialogResult = System.Windows.Forms.DialogResult.OK
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    <Fact>
    Public Sub Clearing_the_completed_quantity_writes_zero_into_the_line()
        ' The form's controls, mode field and handlers are private instance members, so every
        ' lookup uses these flags.
        Const C_FLAGS As System.Reflection.BindingFlags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic
        ' The global settings changed below are saved here and restored in Finally, so later tests
        ' see the original values even when an assertion fails.
        Dim keep() As String = {FK01.gstrPgID, FK01.gstrMyPgIniFullPath}
        Dim keepAdd() As String = FK01.gstrAddParam
        Dim keepKyoka As Integer = FK01.glngKyokaKbn
        Dim msgs As New List(Of String)
        Try
            FK01.gstrPgID = "D55"
            FK01.gstrAddParam = New String() {}
            FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL
            FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "D55Test.ini")
            '在庫を持つ品の検収明細と、その台帳(整備残 5)
            Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.RunSql("UPDATE M52_HIN SET ZAIKO_YOUHI = 1 WHERE KAISYA_CD = '0001' AND HIN_CD = 'TD55HINA'"))
            ' Each RunSql result is asserted, so a failed fixture write stops the test here rather
            ' than as a confusing failure in the form.
            Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_BNR_CD, DATA_NO, MEI_SEQ, SUR, MI_SEIBI_SUR, INOUT_YMD, DEN_YMD) VALUES " &
                                 "('0001', 'TD55', 'TD55HINA', 'E', 997101, 1, 5, 5, '20980101', '20980101')"))
            ' The message-box timer is created before the form, so it is already running when the
            ' form opens its first box; Using disposes the form and the timer even on failure.
            Using tm As System.Windows.Forms.Timer = CloseMessageBoxes(msgs), f As New FRM_D55_001()
                f.Show()
                Dim t As Type = f.GetType()
                ' If picks the first non-Nothing field, covering a control stored either under its
                ' own name or with a leading underscore.
                Dim txtKensyuNo As Ctl_GcColorText = CType(If(t.GetField("txtKensyuNo", C_FLAGS), t.GetField("_txtKensyuNo", C_FLAGS)).GetValue(f), Ctl_GcColorText)
                '検収No を打って Enter(Validating)、新規の明細を検収から作る
                txtKensyuNo.Text = "997101"
                txtKensyuNo.Modified = True
                ' The handler is called directly with Nothing as the event arguments, standing in
                ' for leaving the field with Enter.
                t.GetMethod("txtKensyuNo_Validating", C_FLAGS).Invoke(f, {txtKensyuNo, Nothing})
                t.GetMethod("SubModeAdd_2", C_FLAGS).Invoke(f, Nothing)
                ' If the mode is not Add_2, the texts of any boxes the form showed become the
                ' failure message.
                Assert.True("Add_2" = t.GetField("m_Mode", C_FLAGS).GetValue(f).ToString(), String.Join(" / ", msgs))
                '1 行目の完了数のセルを開き、数を消して確定する
                Dim spdInfo As Object = t.GetField("m_SpdInfo", C_FLAGS).GetValue(f)
                Dim fld As Object = CType(spdInfo.GetType().GetField("Fld").GetValue(spdInfo), Array).GetValue(5)   '5 = D55SPD_COLDEFINE.SURYO(完了数)
                ' Dan and Retu are the sheet row and column of that field for the first line.
                Dim row As Integer = CInt(fld.GetType().GetField("Dan").GetValue(fld))
                Dim col As Integer = CInt(fld.GetType().GetField("Retu").GetValue(fld))
                Dim spd As FarPoint.Win.Spread.SheetView = CType(If(t.GetField("spd1_Main", C_FLAGS), t.GetField("_spd1_Main", C_FLAGS)).GetValue(f), FarPoint.Win.Spread.SheetView)
                ' A nonzero quantity is put in first so the editor opens with a value that
                ' clearing can then remove; the assertion below checks the editor picked up 3.
                SpdComm.SetCellValue_Decimal(spd, row, col, 3D)
                t.GetMethod("ShowEditor", C_FLAGS).Invoke(f, {row, col, True})
                Dim ed As Ctl_GcColorNum = TryCast(t.GetField("m_curEditor", C_FLAGS).GetValue(f), Ctl_GcColorNum)
                Assert.NotNull(ed)
                Assert.Equal(3D, ed.Value.GetValueOrDefault())
                ed.Text = ""
                ' Commits the emptied editor; the test expects no box and 0 in the cell, meaning
                ' an empty entry is stored as zero.
                t.GetMethod("CellUpdateFromEditor", C_FLAGS).Invoke(f, {Nothing})
                Assert.Empty(msgs)
                Assert.Equal(0D, SpdComm.GetCellValue_Decimal(spd, row, col))
                f.Close()
            End Using
        Finally
            FK01.gstrPgID = keep(0) : FK01.gstrMyPgIniFullPath = keep(1) : FK01.gstrAddParam = keepAdd
            FK01.glngKyokaKbn = keepKyoka
        End Try
    End Sub

    <Fact>
    Public Sub The_acceptance_slip_list_shows_the_return_date()
        Const C_FLAGS As System.Reflection.BindingFlags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic
        Dim keep() As String = {FK01.gstrPgID, FK01.gstrMyPgIniFullPath}
        Dim keepAdd() As String = FK01.gstrAddParam
        Dim keepKyoka As Integer = FK01.glngKyokaKbn
        Dim msgs As New List(Of String)
        Dim shown As String = Nothing
        Try
            FK01.gstrPgID = "D55"
            FK01.gstrAddParam = New String() {}
            FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL
            FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "D55Test.ini")
            '同じ検収Noの検収伝票が 2 枚(返却日とリース止日は別の日)
            Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.RunSql("UPDATE D53_KENSYU_HD SET HENK_YMD = '20971205', LEASE_END_YMD = '20971220' WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO = 997101"))
            ' Second header 997102 shares acceptance number 997101, so the lookup finds two
            ' matches and opens the choice list; its acceptance date 20971210 is earlier than the
            ' 20980101 of 997101.
            Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.RunSql("INSERT INTO D53_KENSYU_HD (KAISYA_CD, KENSYU_DATA_NO, KENSYU_NO, SOUKO_CD, HENK_YMD, LEASE_END_YMD, KENSYU_YMD) VALUES ('0001', 997102, '997101', 'TD55', '20971201', '20971231', '20971210')"))
            '開いた検収No参照の 1 行目の返却日を読み、キャンセルで閉じる
            Using tmList As New System.Windows.Forms.Timer With {.Interval = 100}, tm As System.Windows.Forms.Timer = CloseMessageBoxes(msgs), f As New FRM_D55_001()
                ' Watches for the list form, scans header row 0 for the return-date column, copies
                ' the text of data row 0 into shown, then cancels the list.
                AddHandler tmList.Tick, Sub()
                                            For Each fm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                                                If fm.Visible AndAlso fm.GetType().Name = "FRM_FK05" AndAlso fm.DialogResult = System.Windows.Forms.DialogResult.None Then
                                                    Dim sht As FarPoint.Win.Spread.SheetView = CType(fm.GetType().GetField("_spdList", C_FLAGS).GetValue(fm), FarPoint.Win.Spread.FpSpread).ActiveSheet
                                                    For c As Integer = 0 To sht.ColumnCount - 1
                                                        If sht.ColumnHeader.Cells(0, c).Text = "返却日" Then shown = sht.Cells(0, c).Text
                                                    Next
                                                    fm.DialogResult = System.Windows.Forms.DialogResult.Cancel
                                                    Exit For
                                                End If
                                            Next
                                        End Sub
                ' Started before the form is shown so it is already ticking when Validating opens
                ' the list modally.
                tmList.Start()
                f.Show()
                Dim t As Type = f.GetType()
                Dim txtKensyuNo As Ctl_GcColorText = CType(If(t.GetField("txtKensyuNo", C_FLAGS), t.GetField("_txtKensyuNo", C_FLAGS)).GetValue(f), Ctl_GcColorText)
                txtKensyuNo.Text = "997101"
                txtKensyuNo.Modified = True
                t.GetMethod("txtKensyuNo_Validating", C_FLAGS).Invoke(f, {txtKensyuNo, Nothing})
                f.Close()
            End Using
            ' No boxes may have been closed along the way, so an error box during the lookup fails
            ' the test.
            Assert.Empty(msgs)
            '1 行目は検収日の新しい 997101(返却日 2097/12/05)
            Assert.Equal("2097/12/05", shown)
        Finally
            FK01.gstrPgID = keep(0) : FK01.gstrMyPgIniFullPath = keep(1) : FK01.gstrAddParam = keepAdd
            FK01.glngKyokaKbn = keepKyoka
        End Try
    End Sub

    <Fact>
    Public Sub A_date_before_the_input_range_is_refused()
        Dim keep As String = FK01.gunyINP_MIN_YMD
        Try
            ' The minimum input date is set above today's m_Ymd, so the slip date falls before the
            ' allowed range; the original value is restored in Finally.
            FK01.gunyINP_MIN_YMD = "20990101"
            Dim hd As CLS_D55_Seibi.gtypSeibiHd = NewDenpyo(m_Ymd)
            Dim msg As String = "", wrn As String = ""
            ' Refusal is checked by a result other than C_OK plus the range wording in msg.
            Assert.NotEqual(Com01Def.C_OK, m_Cls.InsertOneDenpyo(hd, Format(Now, "yyyy/MM/dd HH:mm:ss"), True, msg, wrn))
            Assert.Contains("入力可能年月日", msg)
        Finally
            FK01.gunyINP_MIN_YMD = keep
        End Try
    End Sub

End Class
