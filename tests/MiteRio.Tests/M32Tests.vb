Imports System.ComponentModel
Imports System.Reflection
Imports Xunit

''' <summary>
''' M32 得意先登録: 得意先の登録・一覧検索・削除（画面 FRM_M32_001 の更新・表示処理を画面と同じ呼び方で）
''' </summary>
Public Class M32Tests
    Implements IDisposable

    Private ReadOnly m_frm As FRM_M32_001

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        m_frm = New FRM_M32_001
    End Sub

    Private Sub Cleanup()
        For Each tbl As String In {"M32_TOKSK", "M63_SEQSK_ZAN", "MR32_TOKSK_LOG"}
            FK01.gcnnMain.RunSql("DELETE FROM " & tbl & " WHERE KAISYA_CD = '0001' AND TOKSK_CD IN ('TM32A', 'TM32B', 'TM32C')")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_frm.Dispose()
        Cleanup()
    End Sub

    Private Function Invoke(ByVal PI_Name As String, ByVal ParamArray PI_Args() As Object) As Object
        Return GetType(FRM_M32_001).GetMethod(PI_Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m_frm, PI_Args)
    End Function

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

    Private Function Write(ByVal PI_List As List(Of CLS_M32_Toksk.gtypToksk)) As Integer
        Dim args() As Object = {PI_List, ""}
        Dim rtn As Integer = CInt(Invoke("TokskWriteList", args))
        Assert.True(rtn = 0, CStr(args(1)))
        Return rtn
    End Function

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
        Assert.Equal(2, found.Count)
        Assert.Equal("テスト得意先A", found.Find(Function(t) t.CD.Trim = "TM32A").NM1.Trim)
    End Sub

    <Fact>
    Public Sub Customer_is_deleted()
        Write(New List(Of CLS_M32_Toksk.gtypToksk) From {NewToksk("TM32C", "テスト得意先C", MstDef.defKousin.Add)})
        Write(New List(Of CLS_M32_Toksk.gtypToksk) From {NewToksk("TM32C", "", MstDef.defKousin.Del)})
        Assert.Empty(Search("TM32C"))
    End Sub

End Class
