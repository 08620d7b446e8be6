Imports System.ComponentModel
Imports System.Reflection
Imports Xunit

''' <summary>
''' M42 仕入先登録: 仕入先の登録・一覧検索・削除（FRM_M42_001 の更新・表示処理を画面と同じ呼び方で）、
''' テキスト出力（FRM_M42_002）、初期値設定（FRM_M42_005）、複写先コードのチェック（FRM_M42_004）
''' </summary>
Public Class M42Tests
    Implements IDisposable

    Private ReadOnly m_frm As FRM_M42_001
    Private ReadOnly m_outFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "M42Tests_out.txt")

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        m_frm = New FRM_M42_001
    End Sub

    Private Sub Cleanup()
        For Each tbl As String In {"M42_SIRSK", "MR42_SIRSK_LOG"}
            FK01.gcnnMain.RunSql("DELETE FROM " & tbl & " WHERE KAISYA_CD = '0001' AND SIRSK_CD IN ('TM42A', 'TM42B', 'TM42C')")
        Next
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND UNYO_KEY LIKE 'M42Def%'")
        IO.File.Delete(m_outFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_frm.Dispose()
        Cleanup()
    End Sub

    Private Function Invoke(ByVal PI_Name As String, ByVal ParamArray PI_Args() As Object) As Object
        Return GetType(FRM_M42_001).GetMethod(PI_Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m_frm, PI_Args)
    End Function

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
        Dim rtn As Integer = CInt(Invoke("SirskWriteList", args))
        Assert.True(rtn = 0, CStr(args(1)))
    End Sub

    Private Function Search(ByVal PI_Joken As String) As List(Of CLS_M42_Sirsk.gtypSirsk)
        m_frm.txtJoken.Text = PI_Joken
        m_frm.radSearchCd.Checked = True
        Dim e As New DoWorkEventArgs(Nothing)
        Invoke("bgWorkerHyoji_DoWork", Nothing, e)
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
            Assert.Equal(-1, frm.CheckNewCd(msg))
            frm.txtNewSirskCd.Text = "TM42A"
            Assert.Equal(-1, frm.CheckNewCd(msg))
            frm.txtNewSirskCd.Text = "TM42C"
            Assert.True(frm.CheckNewCd(msg) = 0, msg)
        End Using
    End Sub

End Class
