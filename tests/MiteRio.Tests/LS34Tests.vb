Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' LS34 未払金元帳: 条件の保存と読込(WriteIni/ReadIni)、元帳の行の表示(繰越・明細・伝票計・合計)
''' (FRM_LS34_001 の自前のメソッドを画面と同じ呼び方で。privateなのでリフレクションで呼ぶ)
''' </summary>
Public Class LS34Tests
    Implements IDisposable

    Private ReadOnly m_IniPath As String = Path.Combine(ProgramRunner.RootDir, "Temp", "LS34Tests.ini")
    Private ReadOnly m_OldIniPath As String

    Public Sub New()
        ProgramRunner.InitFK01()
        m_OldIniPath = FK01.gstrMyPgIniFullPath
        FK01.gstrMyPgIniFullPath = m_IniPath
        If File.Exists(m_IniPath) Then File.Delete(m_IniPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        FK01.gstrMyPgIniFullPath = m_OldIniPath
        If File.Exists(m_IniPath) Then File.Delete(m_IniPath)
    End Sub

    Private Shared Function CallPrivate(ByVal frm As FRM_LS34_001, ByVal PI_Name As String, ByVal ParamArray PI_Args() As Object) As Object
        Return GetType(FRM_LS34_001).GetMethod(PI_Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, PI_Args)
    End Function

    <Fact>
    Public Sub WriteIni_ReadIni_KeepConditions()
        Using frm As New FRM_LS34_001()
            frm.cboZeiSyutuHou.SelectedIndex = 1
            MDL_LS34_Main.m_Joken.Jogai_Hassei0 = True
            MDL_LS34_Main.m_Joken.Jogai_EndZan0 = True
            MDL_LS34_Main.m_Joken.DenKei = MDL_LS34_001.DenpyoKei.Meisai
            MDL_LS34_Main.m_Joken.Jisya = MDL_LS34_001.JisyaSyuturyoku.Nomi
            Assert.Equal(0, CInt(CallPrivate(frm, "WriteIni")))

            MDL_LS34_Main.m_Joken = New MDL_LS34_001.Joken()
            MDL_LS34_Main.m_Joken.Jogai_All0 = True
            Assert.Equal(0, CInt(CallPrivate(frm, "ReadIni")))
            With MDL_LS34_Main.m_Joken
                Assert.Equal(FKDef.genmZeiSansyutu.Gyou, .ZeiSyutuHou)
                Assert.True(.Jogai_Hassei0)
                Assert.True(.Jogai_EndZan0)
                Assert.False(.Jogai_StartZan0)
                Assert.False(.Jogai_All0)
                Assert.Equal(MDL_LS34_001.DenpyoKei.Meisai, .DenKei)
                Assert.Equal(MDL_LS34_001.JisyaSyuturyoku.Nomi, .Jisya)
            End With
        End Using
    End Sub

    Private Shared Function NewRow(ByVal tbl As DataTable, ByVal PI_DataType As String, ByVal PI_LineNo As Integer, ByVal PI_SirKin As Decimal, ByVal PI_Zei As Decimal, ByVal PI_ShaKin As Decimal, ByVal PI_LastLine As String) As DataRow
        Dim row As DataRow = tbl.NewRow()
        For Each col As DataColumn In tbl.Columns
            row(col) = If(col.DataType Is GetType(Decimal), CObj(0D), CObj(""))
        Next
        row("DATA_TYPE") = PI_DataType : row("DEN_YMD") = "20240210" : row("DEN_NO") = "1001" : row("LINE_NO") = PI_LineNo
        row("HIN_CD") = "TLS34" : row("HIN_NM1") = "テスト品" : row("SUR") = 2D : row("TANKA") = PI_SirKin / 2D
        row("SIR_KIN") = PI_SirKin : row("SIR_ZEI") = PI_Zei : row("SIR_IKKATUZEI") = PI_Zei : row("SIR_ZEIOFF") = PI_SirKin
        row("SHA_KIN") = PI_ShaKin : row("TAX_PROC_FL") = 1D : row("SIR_ZEIRIT") = 10D : row("KAIK_FUGO") = 1D
        row("CHECK_MK") = If(PI_DataType = "3", 1D, 0D) : row("LAST_LINE") = PI_LastLine : row("DATA_NO") = 99340D + PI_LineNo
        row("KESI_TAISYO") = PI_SirKin : row("KESI_KIN") = 0D
        Return row
    End Function

    <Fact>
    Public Sub AddRows_ShowLedger()
        Dim tbl As New DataTable
        For Each nm As String In {"DATA_TYPE", "DEN_YMD", "DEN_NO", "HIN_CD", "KIKAKU", "HIN_SYU_RM", "SIR_KAZEI_RM", "DENKU_RM", "HIN_NM1", "TANI_NM", "BIKOU", "LAST_LINE"}
            tbl.Columns.Add(nm, GetType(String))
        Next
        For Each nm As String In {"LINE_NO", "SIR_ZEIRIT", "SUR", "TANKA", "TAX_PROC_FL", "SIR_KIN", "SIR_ZEI", "SIR_IKKATUZEI", "SIR_ZEIOFF", "KESI_TAISYO", "KESI_KIN", "CHECK_MK", "DATA_NO", "SHA_KIN", "KAIK_FUGO"}
            tbl.Columns.Add(nm, GetType(Decimal))
        Next
        FK01.gunyTAX_LAST_LINE_NO = 99

        Using frm As New FRM_LS34_001()
            Dim msg As String = ""
            Assert.Equal(0, frm.InitSpread(msg))
            MDL_LS34_Main.m_Joken = New MDL_LS34_001.Joken()
            MDL_LS34_Main.m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou
            MDL_LS34_Main.m_Joken.DenKei = MDL_LS34_001.DenpyoKei.Both

            ' 仕入先の開始残高 1,000 を繰越行に
            Dim fld As FieldInfo = GetType(FRM_LS34_001).GetField("m_sirKei", BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim sirKei As FRM_LS34_001.KeiStruct = CType(fld.GetValue(frm), FRM_LS34_001.KeiStruct)
            sirKei.MihaStartZan = 1000D : sirKei.SirZeikomi = 3300D : sirKei.SirZeiOff = 3000D : sirKei.SirZei = 300D : sirKei.KeiNm = "テスト仕入先"
            fld.SetValue(frm, sirKei)

            Dim args() As Object = {""}
            Assert.Equal(0, CInt(CallPrivate(frm, "AddRowKurikosi", args)))
            ' 2明細: 2,000(税200) と 1,000(税100)
            For Each r As DataRow In {NewRow(tbl, "1", 1, 2000D, 200D, 0D, "0"), NewRow(tbl, "1", 2, 1000D, 100D, 0D, "1")}
                Dim a() As Object = {r, ""}
                Assert.Equal(0, CInt(CallPrivate(frm, "AddRowMeisai", a)))
            Next
            Dim k() As Object = {True, ""}
            Assert.Equal(0, CInt(CallPrivate(frm, "AddRowKei", k)))

            Dim sh As FarPoint.Win.Spread.SheetView = frm.spdMain.ActiveSheet
            Assert.Equal(8, sh.RowCount)
            Assert.Equal(1000D, CDec(sh.Cells(1, 10).Value))                     ' 繰越
            Assert.Equal("2024/02/10", sh.Cells(2, 0).Text)                        ' 伝票の1行目だけ日付
            Assert.Equal("", sh.Cells(4, 0).Text)
            Assert.Equal(2000D, CDec(sh.Cells(3, 7).Value))
            Assert.Equal("200", CStr(sh.Cells(2, 7).Value))
            Assert.Equal(1000D, CDec(sh.Cells(5, 7).Value))
            Assert.Equal(3000D, CDec(sh.Cells(7, 7).Value))                      ' 合計: 税抜
            Assert.Equal(4300D, CDec(sh.Cells(7, 10).Value))                     ' 合計: 残高 1,000 + 3,300
            Assert.Contains("テスト仕入先計", CStr(sh.Cells(7, 2).Value))

            ' 列の足りない明細は例外として -255 とメッセージを返す
            Dim bad() As Object = {New DataTable().NewRow(), ""}
            Assert.Equal(-255, CInt(CallPrivate(frm, "AddRowMeisai", bad)))
            Assert.NotEqual("", CStr(bad(1)))
        End Using
    End Sub
End Class
