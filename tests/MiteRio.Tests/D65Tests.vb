Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' D65 加工入力: 加工伝票を画面と同じ呼び方で CLS_D65_Mac に登録・読込・削除する
''' (ProcessingInputForm: New CLS_D65_Mac(gcnnMain) → InsertOneDenpyo / GetOneDenpyo / DeleteOneDenpyo、
''' bgwKousin_DoWork と同じ引数)。画面(ProcessingInputForm)の手順でも、新規(材料１行・明細２行)→ 修正 → 削除と、
''' 加工先なしの拒否を確かめる。
''' </summary>
Public Class D65Tests
    Implements IDisposable

    ''' <summary>
    ''' Values of the numbering row for division 'K', saved in the constructor before any slip is
    ''' inserted so that Dispose can write them back; they mean something only when m_HasC03 is
    ''' True.
    ''' </summary>
    Private m_SaveDataNo As Integer
    Private m_SaveEiqNo As Integer
    ''' <summary>
    ''' True only when the numbering row exists; when it is False, Dispose skips the UPDATE instead
    ''' of writing zeros into a row that is not there.
    ''' </summary>
    Private m_HasC03 As Boolean
    ''' <summary>
    ''' Read when the instance is created, before the constructor overwrites these globals, and
    ''' restored in Dispose so that later test classes see the earlier program ID and ini path.
    ''' </summary>
    Private ReadOnly m_old As String() = {FK01.gstrPgID, FK01.gstrMyPgIniFullPath}
    Private ReadOnly m_oldAddParam As String() = FK01.gstrAddParam
    ''' <summary>
    ''' Saved so that the all-rights value set in the constructor does not carry over into other
    ''' test classes.
    ''' </summary>
    Private ReadOnly m_oldKyoka As Integer = FK01.glngKyokaKbn

    ''' <summary>
    ''' Runs setup SQL and fails the test at once with the connection's error message, so a failed
    ''' seed shows up here and not later as a missing row.
    ''' </summary>
    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    ''' <summary>
    ''' Fills a fresh DataSet and returns its first table; callers either count the rows or read
    ''' columns by name.
    ''' </summary>
    Private Shared Function Query(ByVal PI_Sql As String) As DataTable
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so this setup and Dispose run around every test.
    ''' InitFK01 and the operation-info load come before the globals are changed, because the form
    ''' tests rely on those globals being set.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "D65"
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL   '担当者 9999 で起動したときと同じ全権限
        FK01.gstrAddParam = New String() {}   '画面の Load が起動パラメータ(即時修正)を見る。メニューからの起動と同じく追加パラメータなし
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "D65Test.ini")
        ' Removes rows left by an earlier run that stopped before Dispose, so the master inserts
        ' below do not hit existing keys.
        Cleanup()
        ' Snapshot of the numbering row taken before any insert; Dispose writes it back, so
        ' numbers used up by the tests do not persist.
        Dim c03 As DataTable = Query("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'K'")
        m_HasC03 = c03.Rows.Count > 0
        If m_HasC03 Then
            m_SaveDataNo = CInt(c03.Rows(0)("DATA_NO"))
            m_SaveEiqNo = CInt(c03.Rows(0)("EIQ_NO"))
        End If
        ' Master rows used by NewSlip and by the form test. Cleanup deletes exactly these codes.
        Seed("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM, SIHSK_CD, SIYO_KBN) VALUES ('0001', 'TD65S', N'テスト加工先', N'テスト加工', 'TD65S', 1)")
        Seed("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TD65Z', N'テスト材料', 1), ('0001', 'TD65P1', N'テスト製品１', 1), ('0001', 'TD65P2', N'テスト製品２', 1)")
    End Sub

    ''' <summary>
    ''' Child and log tables are cleared before D65_KAKOU_HD because the subquery finds DATA_NO
    ''' through the header table and its log; if the header were deleted first, the children would
    ''' no longer match. Return codes are ignored, so the method also runs when nothing exists.
    ''' </summary>
    Private Sub Cleanup()
        For Each t As String In New String() {"D66_KAKOU_ZI", "D67_KAKOU_BD", "DR66_KAKOU_ZI_LOG", "DR67_KAKOU_BD_LOG", "D65_KAKOU_HD"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND DATA_NO IN (SELECT DATA_NO FROM D65_KAKOU_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TD65S' UNION SELECT DATA_NO FROM DR65_KAKOU_HD_LOG WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TD65S')")
        Next
        ' Deleted after the loop because the loop's subquery still reads this log table.
        FK01.gcnnMain.RunSql("DELETE FROM DR65_KAKOU_HD_LOG WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TD65S'")
        ' Rows seeded under both companies by the cross-company read test.
        FK01.gcnnMain.RunSql("DELETE FROM D07_JYU_BD WHERE JDATA_NO = 99996501")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TD65S'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD65Z', 'TD65P1', 'TD65P2')")
    End Sub

    ''' <summary>
    ''' Deletes the test rows first and then restores the numbering row and the globals saved at
    ''' construction.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If m_HasC03 Then
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & m_SaveDataNo & ", EIQ_NO = " & m_SaveEiqNo & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'K'")
        End If
        FK01.gstrPgID = m_old(0)
        FK01.gstrMyPgIniFullPath = m_old(1)
        FK01.gstrAddParam = m_oldAddParam
        FK01.glngKyokaKbn = m_oldKyoka
    End Sub

    ''' <summary>
    ''' Builds an in-memory slip with one material line and one detail line, each marked Add. The
    ''' material GENKA of 1050 matches JUR 10.5 × GENTANKA 100.
    ''' </summary>
    Private Shared Function NewSlip() As CLS_D65_Mac.gtypMacHd
        Dim hd As New CLS_D65_Mac.gtypMacHd
        hd.Initialize()
        hd.KAISYA_CD = "0001"
        hd.SIRSK_CD = "TD65S"
        hd.SIRSK_NM1 = "テスト加工先"
        hd.KAKOU_FL = FKDef.genmMacFl.Irai   ' 依頼: 在庫(R31)は動かさない
        hd.DEN_YMD = "20240510"
        hd.NOUKI_YMD = "20240520"
        hd.TAN_CD = "9999"
        hd.HD_BIKOU = "D65 test"
        hd.INPMAN = "9999"
        ' The Add flag is set on the header and on each line, because the class decides per record
        ' what to write.
        hd.KousinSiji = CLS_D65_Mac.EditAction.Add
        Dim zai As New CLS_D65_Mac.gtypMacZai
        zai.Initialize()
        zai.LINE_NO = 1
        zai.HIN_NM1 = "テスト材料"
        zai.INSU = 2
        zai.JUR = 10.5D
        zai.GENTANKA = 100
        zai.GENKA = 1050
        zai.KousinSiji = CLS_D65_Mac.EditAction.Add
        hd.StockLines.Add(zai)
        Dim bd As New CLS_D65_Mac.gtypMacBd
        bd.Initialize()
        bd.MEI_SEQ = 1
        bd.LINE_NO = 1
        bd.DENKU_CD = "K13"
        bd.HIN_NM1 = "テスト製品"
        bd.INSU = 2
        bd.JUR = 9.5D
        bd.GENKA = 1050
        bd.KousinSiji = CLS_D65_Mac.EditAction.Add
        hd.DetailLines.Add(bd)
        Return hd
    End Function

    <Fact>
    Public Sub Insert_read_and_delete_a_processing_slip()
        ' Calls the class directly, in the same sequence the form's background save uses.
        Dim cls As New CLS_D65_Mac(FK01.gcnnMain)
        Dim msg As String = "", wrn As String = ""
        ' One server timestamp is shared by the insert and the later delete.
        Dim mnt As String = FK01.gcnnMain.GetSvrTime()

        Dim hdNew As CLS_D65_Mac.gtypMacHd = NewSlip()
        Dim rc As Integer = cls.InsertOneDenpyo(hdNew, mnt, True, msg, wrn)
        Assert.True(rc = 0, rc & " " & msg)
        ' Depends on InsertOneDenpyo writing the assigned DATA_NO back into hdNew; DEN_NO and the
        ' warning text are included only to make a failure easier to read.
        Assert.True(hdNew.DATA_NO > 0, "DATA_NO " & hdNew.DATA_NO & " DEN_NO " & hdNew.DEN_NO & " " & wrn)

        Dim hdOld As New CLS_D65_Mac.gtypMacHd
        ' The slip is read back by DATA_NO into a separate structure, so the assertions compare
        ' stored data and not the object that was inserted.
        rc = cls.GetOneDenpyo(hdNew.DATA_NO, hdOld, msg, False)
        Assert.True(rc = 0, rc & " " & msg)
        ' Compared after Trim so that padded column values still match.
        Assert.Equal("TD65S", hdOld.SIRSK_CD.Trim())
        Assert.Equal("20240510", hdOld.DEN_YMD)
        Assert.Equal(hdNew.DEN_NO, hdOld.DEN_NO)
        Assert.Equal(1, hdOld.StockLines.Count)
        Assert.Equal(10.5D, hdOld.StockLines(0).JUR)
        Assert.Equal(1, hdOld.DetailLines.Count)
        Assert.Equal("テスト製品", hdOld.DetailLines(0).HIN_NM1.Trim())

        ' 削除は読み込んだ伝票(m_MacOld)で、画面と同じく KousinSiji = Del
        hdOld.KousinSiji = CLS_D65_Mac.EditAction.Del
        ' Deletes by passing the slip that was read back, not the one that was built.
        Assert.True(cls.DeleteOneDenpyo(hdOld, mnt, True, msg) = 0, msg)
        ' All three tables are checked, because a delete that removed only the header would leave
        ' orphan lines.
        Assert.Equal(0, Query("SELECT DATA_NO FROM D65_KAKOU_HD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hdNew.DATA_NO).Rows.Count)
        Assert.Equal(0, Query("SELECT DATA_NO FROM D66_KAKOU_ZI WHERE KAISYA_CD = '0001' AND DATA_NO = " & hdNew.DATA_NO).Rows.Count)
        Assert.Equal(0, Query("SELECT DATA_NO FROM D67_KAKOU_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & hdNew.DATA_NO).Rows.Count)
    End Sub

    <Fact>
    Public Sub Reading_a_missing_slip_returns_not_found()
        Dim cls As New CLS_D65_Mac(FK01.gcnnMain)
        Dim msg As String = ""
        Dim hd As New CLS_D65_Mac.gtypMacHd
        ' Any nonzero code is accepted; the test does not fix a specific error value.
        Assert.NotEqual(0, cls.GetOneDenpyo(99996599, hd, msg, False))
    End Sub

    <Fact>
    Public Sub Reading_a_slip_ignores_order_lines_of_other_companies()
        ' 受注明細(D07)は会社ごとに同じ受注データNo・明細連番を持つ。他社の受注明細で加工明細が増えないこと
        Seed("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, LINE_NO) VALUES ('0001', 99996501, 1, 1), ('0002', 99996501, 1, 1)")
        Dim cls As New CLS_D65_Mac(FK01.gcnnMain)
        Dim msg As String = "", wrn As String = ""
        Dim hdNew As CLS_D65_Mac.gtypMacHd = NewSlip()
        ' The line is copied into a local, changed, and stored back at index 0, so the change ends
        ' up in the list whatever the element type is.
        Dim bd As CLS_D65_Mac.gtypMacBd = hdNew.DetailLines(0)
        bd.JDATA_NO = 99996501
        bd.JMEI_SEQ = 1
        hdNew.DetailLines(0) = bd
        Assert.True(cls.InsertOneDenpyo(hdNew, FK01.gcnnMain.GetSvrTime(), True, msg, wrn) = 0, msg)

        Dim hdOld As New CLS_D65_Mac.gtypMacHd
        Assert.True(cls.GetOneDenpyo(hdNew.DATA_NO, hdOld, msg, False) = 0, msg)
        ' D07 holds two rows with the same JDATA_NO and JMEI_SEQ, one for company 0001 and one for
        ' 0002; exactly one detail line shows that the read matches on company as well.
        Assert.Equal(1, hdOld.DetailLines.Count)
        Assert.Equal(99996501, hdOld.DetailLines(0).JDATA_NO)
    End Sub

    '---------------------------------------------------------------------------------------------
    ' 画面(ProcessingInputForm)の手順で: F7 新規 → 加工先 → 材料１行・明細２行 → F5 登録、
    ' F8 修正で伝票Noから読込・員数変更 → F5、F9 削除で読込 → F5。Private なので reflection で呼ぶ。
    '---------------------------------------------------------------------------------------------
    Private Shared Function CallForm(ByVal f As Form, ByVal name As String, ParamArray args() As Object) As Object
        ' Takes the first non-public instance method with that name and at least as many
        ' parameters as given; overloads with the same name are not told apart beyond that.
        Dim m As MethodInfo = Nothing
        For Each mi As MethodInfo In f.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic)
            If mi.Name = name AndAlso mi.GetParameters().Length >= args.Length Then m = mi : Exit For
        Next
        ' Missing trailing arguments are filled with Type.Missing so Optional parameters take
        ' their defaults.
        Dim full(m.GetParameters().Length - 1) As Object
        For i As Integer = 0 To full.Length - 1
            full(i) = If(i < args.Length, args(i), Type.Missing)
        Next
        Dim r As Object = m.Invoke(f, full)
        For i As Integer = 0 To args.Length - 1
            args(i) = full(i)
        Next
        Return r
    End Function

    Private Shared Function FieldOf(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
    End Function

    Private Shared Function ModeOf(ByVal f As Form) As String
        ' m_Mode's ToString gives the enum member name, which is why modes are compared with
        ' strings like "Add_1".
        Return FieldOf(f, "m_Mode").ToString()
    End Function

    ' 明細１行を入力し、CellUpdateFromEditor と同じ入力後処理を呼ぶ(商品コード・Gno・員数・原単価)
    Private Shared Sub InputLine(ByVal f As ProcessingInputForm, ByVal row As Integer, ByVal hinCd As String, ByVal insu As Decimal, ByVal gentanka As Decimal)
        ' The search must succeed and fill FK02.gusrFK02_Hin, which is passed on to the item-code
        ' handler below.
        Assert.Equal(0, FK02.FK02_Search_Hin(hinCd, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0))
        SpdComm.SetCellValue_String(f.spd1_Main, row, 3, hinCd, True)
        CallForm(f, "SpdInput_On_HinCd_Input", row, FK02.gusrFK02_Hin, True)
        ' The Gno goes into the row below the item code, so each detail line takes two grid rows;
        ' this is why the test starts lines at rows 0 and 2.
        SpdComm.SetCellValue_Integer(f.spd1_Main, row + 1, 3, 1, True)
        CallForm(f, "SpdInput_On_Gno", row, True)
        SpdComm.SetCellValue_Decimal(f.spd1_Main, row, 14, insu, True)
        CallForm(f, "SpdInput_On_Insu", row, True)
        SpdComm.SetCellValue_Decimal(f.spd1_Main, row, 16, gentanka, True)
        CallForm(f, "SpdInput_On_GenTanka", row, True)
    End Sub

    ' F5 更新: バックグラウンドの登録が終わり画面が戻るまで待つ
    Private Shared Sub PressF5(ByVal f As ProcessingInputForm)
        ' SubF5Syori only starts the save, so the method waits for it to finish.
        CallForm(f, "SubF5Syori")
        Dim bgw As System.ComponentModel.BackgroundWorker = f.bgwKousin
        Dim t As DateTime = DateTime.Now
        ' Waits up to 30 seconds while the worker is busy or the form is disabled, pumping
        ' messages so the completion handler can run on this thread; a timeout is not failed here,
        ' and the assertions that follow catch it.
        Do While (bgw.IsBusy OrElse Not f.Enabled) AndAlso DateTime.Now < t.AddSeconds(30)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' One more pump handles whatever the completion queued after the loop ended.
        Application.DoEvents()
    End Sub

    ' 次に出る確認の MessageBox に答える(削除の「この伝票を削除してもよろしいですか？」)
    Private Shared Sub AnswerNextMessageBox(ByVal answer As DialogResult)
        ' A WinForms Timer ticks on the UI thread; the modal MessageBox's own message loop keeps
        ' it ticking while the box is open.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each fm As Form In Application.OpenForms
                                    ' Matches on the type name and stops after the first hit, so
                                    ' each call answers one box only.
                                    If fm.GetType().Name.Contains("MessageBox") Then
                                        tm.Stop()
                                        fm.DialogResult = answer
                                        Exit For
                                    End If
                                Next
                            End Sub
        ' Must be started before the action that shows the box, because that box blocks until it
        ' is answered.
        tm.Start()
    End Sub

    ' F8 修正 / F9 削除 → 伝票No入力(Enter と同じ: Validating → EnterEditMode)
    Private Shared Sub OpenSlip(ByVal f As ProcessingInputForm, ByVal denNo As String, ByVal fKey As String)
        ' The function key is pressed first to set the mode; Modified = True makes Validating
        ' treat the slip number as typed.
        CallForm(f, fKey)
        f.txtDenNo.Text = denNo
        f.txtDenNo.Modified = True
        CallForm(f, "txtDenNo_Validating", f.txtDenNo, Nothing)
        Dim modeType As Type = f.GetType().GetNestedType("MyMode", BindingFlags.NonPublic)
        ' The enum value is resolved by name from the nested MyMode type: "Edit2" for F8 and
        ' "Delete_2" otherwise.
        CallForm(f, "EnterEditMode", [Enum].Parse(modeType, If(fKey = "SubF8Syori", "Edit2", "Delete_2")))
    End Sub

    <Fact>
    Public Sub Form_registers_changes_and_deletes_a_two_line_slip()
        Using f As New ProcessingInputForm()
            f.Show()
            Application.DoEvents()
            ' F7 starts a new slip and the form should be in Add_1.
            CallForm(f, "SubF7Syori")
            Assert.Equal("Add_1", ModeOf(f))
            f.txtSirskCd.Text = "TD65S"
            f.txtSirskCd.Modified = True
            ' Validating looks up the processor; the name appearing proves the TD65S master row
            ' was found.
            CallForm(f, "txtSirskCd_Validating", f.txtSirskCd, Nothing)
            Assert.Equal("テスト加工先", f.txtSirskNm1.Text)
            CallForm(f, "EnterAddMode")
            Assert.Equal("Add2", ModeOf(f))
            f.txtDenYmd.Text = "20240510"
            f.txtTanCd.Text = "9999"
            f.txtTanCd.Modified = True
            CallForm(f, "txtTanCd_Validating", f.txtTanCd, Nothing)
            ' 材料１行(Gno 1)
            f.txtZai_HinCd_1.Text = "TD65Z"
            ' Set to Modified so the validating handler treats the code as typed and loads the
            ' item name.
            f.txtZai_HinCd_1.Modified = True
            CallForm(f, "txtZai_Hin_Validating", f.txtZai_HinCd_1, Nothing)
            Assert.Equal("テスト材料", f.txtZai_HinNm_1.Text)
            f.txtZai_Insu_1.Value = 5
            f.txtZai_Insu_1.Modified = True
            CallForm(f, "txtZai_Insu_Validating", f.txtZai_Insu_1, Nothing)
            ' 明細２行
            InputLine(f, 0, "TD65P1", 2, 100)
            InputLine(f, 2, "TD65P2", 3, 200)
            ' Expected grid rows after two detail lines have been entered.
            Assert.Equal(6, f.spd1_Main.RowCount)

            Dim args() As Object = {""}
            ' Runs the same read and validation steps as the save, so a rejection reports its
            ' message here instead of failing silently inside F5; args(0) is the message output.
            Assert.True(CInt(CallForm(f, "ReadSpdToList", args)) = 0, CStr(args(0)))
            Assert.True(CInt(CallForm(f, "ReadZaiControlsToStruct", args)) = 0, CStr(args(0)))
            Dim chk() As Object = {Nothing, -1, -1, ""}
            ' chk has four slots, and the message comes back in chk(3).
            Assert.True(CInt(CallForm(f, "ValidateSlip", chk)) = 0, CStr(chk(3)))
            PressF5(f)
            ' After a successful add, the form returns to Add_1, ready for the next slip.
            Assert.Equal("Add_1", ModeOf(f))

            Dim hd As DataTable = Query("SELECT DATA_NO, DEN_NO FROM D65_KAKOU_HD WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TD65S'")
            Assert.Equal(1, hd.Rows.Count)
            Dim dataNo As Integer = CInt(hd.Rows(0)("DATA_NO"))
            Dim denNo As String = CStr(hd.Rows(0)("DEN_NO")).Trim()
            Dim bd As DataTable = Query("SELECT HIN_CD, INSU, GENKA FROM D67_KAKOU_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo & " ORDER BY LINE_NO")
            Assert.Equal(2, bd.Rows.Count)
            Assert.Equal("TD65P2", CStr(bd.Rows(1)("HIN_CD")).Trim())
            ' 600 = INSU 3 × GENTANKA 200, entered for the second line.
            Assert.Equal(600D, CDec(bd.Rows(1)("GENKA")))
            Assert.Equal(1, Query("SELECT HIN_CD FROM D66_KAKOU_ZI WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo & " AND HIN_CD = 'TD65Z'").Rows.Count)

            ' F8 修正: 読込んで２行目の員数を 3 → 4
            OpenSlip(f, denNo, "SubF8Syori")
            Assert.Equal("Edit2", ModeOf(f))
            Assert.Equal(denNo, f.txtDenNo.Text.Trim())
            Assert.Equal("TD65S", f.txtSirskCd.Text.Trim())
            Assert.Equal("TD65P2", CStr(f.spd1_Main.Cells(2, 3).Value))
            ' Row 2 is the second detail line, and column 14 is the quantity.
            SpdComm.SetCellValue_Decimal(f.spd1_Main, 2, 14, 4, True)
            CallForm(f, "SpdInput_On_Insu", 2, True)
            PressF5(f)
            ' After an edit save, the form returns to Edit_1.
            Assert.Equal("Edit_1", ModeOf(f))
            Assert.Equal(4D, CDec(Query("SELECT INSU FROM D67_KAKOU_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo & " AND HIN_CD = 'TD65P2'").Rows(0)(0)))

            ' F9 削除
            OpenSlip(f, denNo, "SubF9Syori")
            Assert.Equal("Delete_2", ModeOf(f))
            ' Answered before F5 because the confirmation appears during F5 and would block it.
            AnswerNextMessageBox(DialogResult.Yes)
            PressF5(f)
            Assert.Equal(0, Query("SELECT DATA_NO FROM D65_KAKOU_HD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo).Rows.Count)
            Assert.Equal(0, Query("SELECT DATA_NO FROM D67_KAKOU_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Scrap_price_dialog_without_a_setting_row_opens_and_reports_the_failed_save()
        ' 会社にｽｸﾗｯﾌﾟ単価の運用設定行がない: 画面は 0 で開き、OK は保存できないことを知らせて閉じない
        Seed("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND UNYO_KEY = 'SCRAP_JUR_GENTANKA'")
        ' Finally puts the setting row back with value '0' even when an assertion fails, so other
        ' tests find it.
        Try
            Using f As New ScrapPriceSettingForm()
                f.Show()
                Application.DoEvents()
                ' With no setting row, the dialog opens showing 0.
                Assert.Equal(0D, CDec(f.txtScrapGentanka.Value))
                f.txtScrapGentanka.Value = 1500D
                AnswerNextMessageBox(DialogResult.OK)
                CallForm(f, "btnOk_Click", Nothing, EventArgs.Empty)
                ' A DialogResult other than OK means the form stayed open after the failed save.
                Assert.NotEqual(DialogResult.OK, f.DialogResult)
            End Using
        Finally
            FK01.gcnnMain.RunSql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, HENKO_OK, HYOJI_OK, KEY_NM, INPMAN) VALUES ('0001', '', '', 'SCRAP_JUR_GENTANKA', '0', 1, 1, N'スクラップ重量原単価', '9999')")
        End Try
    End Sub

    <Fact>
    Public Sub Form_refuses_a_slip_without_processor()
        Using f As New ProcessingInputForm()
            f.Show()
            CallForm(f, "SubF7Syori")
            ' 加工先が空のまま Enter → EnterAddMode が最初に呼ぶチェック
            Dim chk() As Object = {Nothing, ""}
            Assert.NotEqual(0, CInt(CallForm(f, "ErrCheck_Add_1", chk)))
            Assert.Equal("加工先コードを入力して下さい。", CStr(chk(1)))
            ' The mode stays Add_1, so the user remains on the processor entry step.
            Assert.Equal("Add_1", ModeOf(f))
        End Using
    End Sub

End Class
