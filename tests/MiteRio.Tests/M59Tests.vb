Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' M59 鋼種形状寸法別単価登録: 明細の登録・変更・削除(FRM_M59_001 の更新処理)、表示(CLS_M59_KousyuTnk、画面と同じ呼び方)、
''' テキスト出力(FRM_M59_002)
''' </summary>
Public Class M59Tests
    Implements IDisposable

    ''' <summary>
    ''' Grade and shape codes for all fixtures, always under company 0001.
    ''' </summary>
    Private Const C_KOUSYU As String = "TM59K"
    Private Const C_KEIJOU As String = "T59"
    ''' <summary>
    ''' A unique file per test instance, so parallel or repeated runs don't collide. Dispose deletes
    ''' it.
    ''' </summary>
    Private ReadOnly m_file As String = Path.Combine(Path.GetTempPath(), "M59Tests_" & Guid.NewGuid().ToString("N") & ".txt")
    Private ReadOnly m_inpJigyou As String = FK01.gstrInpJigyou

    Public Sub New()
        ProgramRunner.InitFK01()
        '単価の桁数・書式は FK01_Initialize と同じく運用マスタから、入力事業所はログイン担当者のもの
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        ' Office 01 matches the JigyouCd that SetKeys and Read use.
        FK01.gstrInpJigyou = "01"
        Cleanup()
        ' The N prefix keeps the Japanese names as Unicode literals.
        FK01.gcnnMain.RunSql("INSERT INTO M11_KOUSYU (KAISYA_CD, KOUSYU_CD, KOUSYU_NM, INPMAN) VALUES ('0001', '" & C_KOUSYU & "', N'テスト鋼種', '9999')")
        FK01.gcnnMain.RunSql("INSERT INTO M12_KEIJOU (KAISYA_CD, KEIJOU_CD, KEIJOU_NM, INPMAN) VALUES ('0001', '" & C_KEIJOU & "', N'テスト形状', '9999')")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM M59_KOUSYU_TNK WHERE KAISYA_CD = '0001' AND KOUSYU_CD = '" & C_KOUSYU & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M11_KOUSYU WHERE KAISYA_CD = '0001' AND KOUSYU_CD = '" & C_KOUSYU & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M12_KEIJOU WHERE KAISYA_CD = '0001' AND KEIJOU_CD = '" & C_KEIJOU & "'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        FK01.gstrInpJigyou = m_inpJigyou
        Cleanup()
        If File.Exists(m_file) Then File.Delete(m_file)
    End Sub

    ''' <summary>
    ''' Sets a private instance field of a form, standing in for state the screen would set itself.
    ''' </summary>
    Private Shared Sub SetField(ByVal frm As Object, ByVal name As String, ByVal value As Object)
        frm.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, value)
    End Sub

    ''' <summary>
    ''' Calls a private instance method and converts its result with CInt, so it suits only methods
    ''' that return a number. ByRef arguments come back in args.
    ''' </summary>
    Private Shared Function Invoke(ByVal frm As Object, ByVal name As String, ByVal args As Object()) As Integer
        Return CInt(frm.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, args))
    End Function

    ''' <summary>確定(SubModeKakutei)で控えるキー</summary>
    Private Shared Sub SetKeys(ByVal frm As FRM_M59_001)
        ' Unit kind P with combo index 0 matches the TankaKbn that Read filters on, so rows saved
        ' through the form are found again.
        SetField(frm, "m_jigyouCd", "01")
        SetField(frm, "m_kousyuCd", C_KOUSYU)
        SetField(frm, "m_keijouCd", C_KEIJOU)
        SetField(frm, "m_TokskRankCd", "")
        SetField(frm, "m_tankaKbn", "P")
        frm.cboTnkKbn.SelectedIndex = 0     '員数
    End Sub

    ''' <summary>一覧表示(bgWorkerHyoji_DoWork)と同じ条件で読む</summary>
    Private Shared Function Read() As List(Of CLS_M59_KousyuTnk.gtypKousyuTnk)
        Dim lst As New List(Of CLS_M59_KousyuTnk.gtypKousyuTnk)
        Dim msg As String = ""
        With MDL_M59_Main.m_clsKousyuTnk.m_Joken
            .Initialize()
            .JigyouCd = "01"
            .KousyuCd = C_KOUSYU
            .KeijouCd = C_KEIJOU
            .TokskRankCd = ""
            .TankaKbn = "P"
        End With
        Dim ret As Integer = MDL_M59_Main.m_clsKousyuTnk.GetKousyuTnk(lst, msg)
        ' Both 0 and 15 are accepted as return values from GetKousyuTnk.
        Assert.True(ret = 0 OrElse ret = 15, msg)
        Return lst
    End Function

    ''' <summary>明細行(画面で入力した行): 変更フラグ、削除、寸法1・2・長さ、単価、切断単価、カウンタ</summary>
    Private Shared Sub SetRow(ByVal frm As FRM_M59_001, ByVal row As Integer, ByVal del As Boolean, ByVal s1 As Decimal, ByVal s2 As Decimal, ByVal s4 As Decimal,
                              ByVal tnk As Decimal, ByVal cut As Decimal, ByVal cnter As Integer)
        With frm.spdMeisai.ActiveSheet
            ' HenkoFlg 1 marks each row as changed so the save picks it up. Cnter is -1 for rows
            ' never read and the read value for existing ones.
            .Cells(row, FRM_M59_001.enmCol.HenkoFlg).Value = 1
            .Cells(row, FRM_M59_001.enmCol.DelBtn).Value = If(del, 1, 0)
            .Cells(row, FRM_M59_001.enmCol.ToSunpou_1).Value = s1
            .Cells(row, FRM_M59_001.enmCol.ToSunpou_2).Value = s2
            .Cells(row, FRM_M59_001.enmCol.ToSunpou_4).Value = s4
            .Cells(row, FRM_M59_001.enmCol.Tanka).Value = tnk
            .Cells(row, FRM_M59_001.enmCol.CutTanka).Value = cut
            .Cells(row, FRM_M59_001.enmCol.Cnter).Value = cnter
        End With
    End Sub

    <Fact>
    Public Sub Size_bands_are_added_changed_and_deleted_from_the_grid()
        Using frm As New FRM_M59_001()
            SetKeys(frm)
            'F5(KousinTokskHinTnk): 新しい寸法帯2行と最大寸法行を追加
            frm.spdMeisai.ActiveSheet.RowCount = 3
            SetRow(frm, 0, False, 10D, 20D, 1000D, 150D, 30D, -1)
            SetRow(frm, 1, False, 50D, 60D, 2000D, 120D, 0D, -1)
            SetRow(frm, 2, False, 999999.99D, 999999.99D, 999999.99D, 100D, 0D, -1)
            Assert.Equal(0, Invoke(frm, "KousinTokskHinTnk", New Object() {}))
            Dim lst As List(Of CLS_M59_KousyuTnk.gtypKousyuTnk) = Read()
            ' Read returns the bands in ascending size, so index 0 is the 10/20/1000 band and
            ' index 2 the maximum row.
            Assert.Equal(3, lst.Count)
            Assert.Equal(10D, lst(0).TO_SUNPOU_1)
            Assert.Equal(150D, lst(0).TANKA)
            Assert.Equal(30D, lst(0).CUT_TANKA)
            Assert.Equal("テスト鋼種", lst(0).KOUSYU_NM)
            Assert.Equal(999999.99D, lst(2).TO_SUNPOU_4)

            '読み込んだ行(カウンタあり)の単価を変更し、2行目を削除、1行目の単価を0にすると後処理(FncDeleteAll)で消える
            frm.spdMeisai.ActiveSheet.RowCount = 3
            ' Each row reuses the sizes and counter read back, so the save treats them as existing
            ' records rather than new ones.
            SetRow(frm, 0, False, lst(0).TO_SUNPOU_1, lst(0).TO_SUNPOU_2, lst(0).TO_SUNPOU_4, 0D, 0D, lst(0).CNTER)
            SetRow(frm, 1, True, lst(1).TO_SUNPOU_1, lst(1).TO_SUNPOU_2, lst(1).TO_SUNPOU_4, 0D, 0D, lst(1).CNTER)
            SetRow(frm, 2, False, lst(2).TO_SUNPOU_1, lst(2).TO_SUNPOU_2, lst(2).TO_SUNPOU_4, 110D, 5D, lst(2).CNTER)
            Assert.Equal(0, Invoke(frm, "KousinTokskHinTnk", New Object() {}))
            lst = Read()
            ' The maximum row alone remains. Its price changed to 110 with cut price 5, and its
            ' counter reads 1.
            Assert.Equal(1, lst.Count)
            Assert.Equal(110D, lst(0).TANKA)
            Assert.Equal(5D, lst(0).CUT_TANKA)
            Assert.Equal(1, lst(0).CNTER)
        End Using
    End Sub

    <Fact>
    Public Sub A_size_band_that_exists_already_is_refused_and_nothing_of_the_batch_is_kept()
        Using frm As New FRM_M59_001()
            SetKeys(frm)
            Dim rec As New CLS_M59_KousyuTnk.gtypKousyuTnk
            rec.Initialize()
            ' All keys match SetKeys, so this row is the one the form's batch will collide with.
            rec.JIGYOU_CD = "01" : rec.KOUSYU_CD = C_KOUSYU : rec.KEIJOU_CD = C_KEIJOU : rec.TANKA_KBN = "P"
            rec.TO_SUNPOU_1 = 10D : rec.TO_SUNPOU_2 = 20D : rec.TO_SUNPOU_4 = 1000D
            rec.TANKA = 150D : rec.INPMAN = ProgramRunner.C_TAN_CD
            rec.KousinSiji = MstDef.defKousin.Add
            Dim msg As String = ""
            ' Inserted on its own with True, outside any batch.
            Assert.True(MDL_M59_Main.m_clsKousyuTnk.FncInsert(rec, True, msg) = 0, msg)
            '同じ寸法の行と新しい行を一度に登録(SurHinTnkWriteList): 全体が取り消される
            Dim other As CLS_M59_KousyuTnk.gtypKousyuTnk = rec
            ' other differs from rec only in size 1 (70 instead of 10) and is written first. rec
            ' then repeats the stored key.
            other.TO_SUNPOU_1 = 70D
            Dim args As Object() = {New List(Of CLS_M59_KousyuTnk.gtypKousyuTnk) From {other, rec}, ""}
            ' args(1) receives the message through the ByRef parameter.
            Assert.Equal(-255, Invoke(frm, "SurHinTnkWriteList", args))
            Assert.StartsWith("他の端末または他の処理で同じ主キー", CStr(args(1)))
            Assert.Equal(1, Read().Count)
        End Using
    End Sub

    <Fact>
    Public Sub Text_output_writes_the_prices_of_the_chosen_grade_and_shape()
        Dim msg As String = ""
        Using frm As New FRM_M59_001()
            ' Two rows under unit kind K for the chosen grade and shape. TANKA is 200 + s /
            ' 1000000: 200.00001 for size 10 and 200.99999999 for 999999.99.
            For Each s As Decimal In {10D, 999999.99D}
                Dim rec As New CLS_M59_KousyuTnk.gtypKousyuTnk
                rec.Initialize()
                rec.JIGYOU_CD = "01" : rec.KOUSYU_CD = C_KOUSYU : rec.KEIJOU_CD = C_KEIJOU : rec.TANKA_KBN = "K"
                rec.TO_SUNPOU_1 = s : rec.TO_SUNPOU_2 = s : rec.TO_SUNPOU_4 = 999999.99D
                rec.TANKA = 200D + s / 1000000D : rec.INPMAN = ProgramRunner.C_TAN_CD
                Assert.True(MDL_M59_Main.m_clsKousyuTnk.FncInsert(rec, True, msg) = 0, msg)
            Next
        End Using
        Using frm As New FRM_M59_002()
            ' The form is not shown, so its Load handler is invoked directly to run its setup
            ' before output.
            GetType(FRM_M59_002).GetMethod("FRM_M59_002_Load", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {frm, EventArgs.Empty})
            frm.txtKousyuCd.Text = C_KOUSYU
            frm.txtKeijouCd.Text = C_KEIJOU
            '出力項目: 鋼種コード、鋼種名、To寸法１、売上単価
            Dim cols As New List(Of MstDef.gtypMstListKoumoku)
            ' CreateKoumokuList fills every available output item, and sel then picks four of them
            ' by index.
            GetType(FRM_M59_002).GetMethod("CreateKoumokuList", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {cols})
            Dim sel As New List(Of MstDef.gtypMstListKoumoku) From {cols(2), cols(3), cols(9), cols(12)}
            ' The arguments are items, path, a flag, separator, quote character and a message that
            ' receives any error.
            Dim args As Object() = {sel, m_file, True, ",", """", ""}
            Assert.True(Invoke(frm, "MakeTxt", args) = 0, CStr(args(5)))
        End Using
        Dim lines As String() = File.ReadAllLines(m_file, System.Text.Encoding.GetEncoding("shift_jis"))
        ' One header line plus one line per stored row.
        Assert.Equal(3, lines.Length)
        ' The header joins names with tabs, while the data lines below use the given comma and
        ' quotes.
        Assert.Equal("鋼種コード" & vbTab & "鋼種名" & vbTab & "To寸法１" & vbTab & "売上単価", lines(0))
        Assert.StartsWith("""" & C_KOUSYU & """,""テスト鋼種"",10", lines(1))
        ' The size 999999.99 is written with thousands separators. StartsWith leaves the price
        ' text unchecked.
        Assert.StartsWith("""" & C_KOUSYU & """,""テスト鋼種"",999,999.99", lines(2))
    End Sub

    ''' <summary>一覧のセルに入り(EnterCell: ShowEditor)、エディタに値を打ってセルを離れる(LeaveCell: HideEditor)</summary>
    Private Shared Sub TypeCell(ByVal frm As FRM_M59_001, ByVal row As Integer, ByVal col As FRM_M59_001.enmCol, ByVal value As Decimal)
        ' ShowEditor opens the editor for the cell, and the private m_curEditor field gives the
        ' editor control. HideEditor(True) then writes the typed value back, as leaving the cell
        ' would.
        Invoke(frm, "ShowEditor", New Object() {row, CInt(col)})
        Dim ed As Ctl_GcColorNum = CType(frm.GetType().GetField("m_curEditor", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), Ctl_GcColorNum)
        ed.Value = value
        Invoke(frm, "HideEditor", New Object() {True})
    End Sub

    <Fact>
    Public Sub A_band_typed_with_its_length_last_is_sorted_above_the_blank_entry_row_and_registered()
        ' The program ID and permission globals are saved here and restored in Finally.
        Dim pgId As String = FK01.gstrPgID, kyoka As Integer = FK01.glngKyokaKbn
        FK01.gstrPgID = "M59"
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL     '管理者(担当9999)の権限
        Try
            Using frm As New FRM_M59_001()
                frm.Show()
                ' Confirms the permission set above is in effect once the form is shown.
                Assert.True(MDL_M59_Main.m_kengenUpd)
                frm.txtKousyuCd.Text = C_KOUSYU
                frm.txtKeijouCd.Text = C_KEIJOU
                frm.cboTnkKbn.SelectedIndex = 0     '員数
                frm.btnKakutei.PerformClick()
                Dim limit As DateTime = Now.AddSeconds(30)
                ' Display runs in the background. The loop pumps messages until the sheet has its
                ' maximum-size row and blank entry row, for up to 30 seconds.
                Do While frm.spdMeisai.ActiveSheet.RowCount < 2 AndAlso Now < limit
                    Application.DoEvents()
                Loop
                '最大寸法の行と入力行: 入力行に寸法1・寸法2(次の入力行が足される)・単価、最後に長さ(並べ替え)
                Assert.Equal(2, frm.spdMeisai.ActiveSheet.RowCount)
                TypeCell(frm, 1, FRM_M59_001.enmCol.ToSunpou_1, 10D)
                TypeCell(frm, 1, FRM_M59_001.enmCol.ToSunpou_2, 20D)
                TypeCell(frm, 1, FRM_M59_001.enmCol.Tanka, 150D)
                TypeCell(frm, 1, FRM_M59_001.enmCol.ToSunpou_4, 1000D)
                With frm.spdMeisai.ActiveSheet
                    ' Typing size 2 added a new entry row, making 3 rows. Typing the length then
                    ' sorted the size-10 band above the maximum row, leaving the blank row last.
                    Assert.Equal(3, .RowCount)
                    Assert.Equal(10D, CDec(.Cells(0, FRM_M59_001.enmCol.ToSunpou_1).Value))
                    Assert.Equal(999999.99D, CDec(.Cells(1, FRM_M59_001.enmCol.ToSunpou_1).Value))
                    Assert.Equal("", .Cells(2, FRM_M59_001.enmCol.ToSunpou_1).Text)
                End With
                'F5: 入力チェックを通り、2つの寸法帯が登録される
                Assert.Equal(0, Invoke(frm, "FncErrCheck_Kousin", New Object() {}))
                Assert.Equal(0, Invoke(frm, "KousinTokskHinTnk", New Object() {}))
            End Using
        Finally
            FK01.gstrPgID = pgId : FK01.glngKyokaKbn = kyoka
        End Try
        Dim lst As List(Of CLS_M59_KousyuTnk.gtypKousyuTnk) = Read()
        Assert.Equal(2, lst.Count)
        ' Read gives ascending sizes, so index 0 is the typed band with length 1000 and price 150.
        Assert.Equal(1000D, lst(0).TO_SUNPOU_4)
        Assert.Equal(150D, lst(0).TANKA)
    End Sub

    <Fact>
    Public Sub A_price_typed_on_the_blank_entry_row_alone_is_refused()
        Dim pgId As String = FK01.gstrPgID, kyoka As Integer = FK01.glngKyokaKbn
        FK01.gstrPgID = "M59"
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL
        Try
            ' The timer closes the message box raised by the failing entry check so the test
            ' doesn't block. Using stops it at the end.
            Using closer As Timer = ReportOutput.CloseMessageBoxes(), frm As New FRM_M59_001()
                frm.Show()
                frm.txtKousyuCd.Text = C_KOUSYU
                frm.txtKeijouCd.Text = C_KEIJOU
                frm.cboTnkKbn.SelectedIndex = 0     '員数
                frm.btnKakutei.PerformClick()
                Dim limit As DateTime = Now.AddSeconds(30)
                Do While frm.spdMeisai.ActiveSheet.RowCount < 2 AndAlso Now < limit
                    Application.DoEvents()
                Loop
                '最大寸法の行の下の入力行に単価だけ: 寸法１がないので F5 の入力チェックで止まる
                TypeCell(frm, 1, FRM_M59_001.enmCol.Tanka, 150D)
                ' A price alone does not add an entry row, so the count stays 2.
                Assert.Equal(2, frm.spdMeisai.ActiveSheet.RowCount)
                Assert.NotEqual(0, Invoke(frm, "FncErrCheck_Kousin", New Object() {}))
            End Using
        Finally
            FK01.gstrPgID = pgId : FK01.glngKyokaKbn = kyoka
        End Try
    End Sub

End Class
