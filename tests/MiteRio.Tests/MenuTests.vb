Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' メインメニュー(frmSysMenu): 管理帳票ボタンで帳票パネルを開閉し、処理会社の選択でメニューの大きさが保たれること。
''' 画面は表示して、X の報告(ウィンドウの位置・大きさ)を受け取るまで待ってから操作する。
''' 会社の選択は FK01/FK02 の会社・担当者・運用の値を入れ替えるので、テストの後に元へ戻す。
''' </summary>
Public Class MenuTests
    Implements IDisposable

    ''' <summary>
    ''' Holds every assignable public static field of FK01 and FK02 as it was at construction.
    ''' Dispose writes them back, because choosing a company in the tests changes these fields.
    ''' </summary>
    Private ReadOnly m_saved As New Dictionary(Of FieldInfo, Object)

    Public Sub New()
        ProgramRunner.InitFK01()
        For Each t As Type In {GetType(FK01), GetType(FK02)}
            For Each fi As FieldInfo In t.GetFields(BindingFlags.Public Or BindingFlags.Static)
                ' Init-only and constant fields are left out, so Dispose only writes fields that
                ' can be reassigned.
                If Not fi.IsInitOnly AndAlso Not fi.IsLiteral Then m_saved(fi) = fi.GetValue(Nothing)
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each kv As KeyValuePair(Of FieldInfo, Object) In m_saved
            ' Static fields are written with a Nothing target.
            kv.Key.SetValue(Nothing, kv.Value)
        Next
    End Sub

    ''' <summary>画面のイベントを一時処理する(表示後の X の報告を受け取る)</summary>
    Private Shared Sub Settle()
        ' Pumps messages for a fixed 800 ms in 20 ms steps instead of stopping when idle. This
        ' gives the shown window time to receive X's position and size report before Width or
        ' Visible is read.
        Dim t As DateTime = DateTime.Now
        Do While DateTime.Now < t.AddMilliseconds(800)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>処理会社 › 会社選択 で、会社選択画面の一覧から会社を選んで決定する</summary>
    Private Shared Sub ChooseCompany(ByVal f As frmSysMenu, ByVal kaisyaCd As String)
        ' If the company dialog is shown modally, PerformClick below does not return until it
        ' closes. The selection is therefore made from a Timer tick, which runs on the UI thread
        ' inside that dialog's message loop, every 100 ms until the dialog is found.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each fm As Form In Application.OpenForms
                                    If fm.Name = "frmKaisyaSet" Then
                                        ' The timer stops before OK is pressed, so a later tick
                                        ' cannot press it again on this or a following dialog.
                                        tm.Stop()
                                        Dim lvw As ListView = CType(fm.Controls("lvwKaisya"), ListView)
                                        For Each item As ListViewItem In lvw.Items
                                            ' Every item is assigned, not just the match, so only
                                            ' items whose Tag equals kaisyaCd stay selected.
                                            item.Selected = (CStr(item.Tag) = kaisyaCd)
                                        Next
                                        CType(fm.Controls("btnOk"), Button).PerformClick()
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        f.menuItemKaisya.PerformClick()
        Settle()
    End Sub

    <Fact>
    Public Sub Report_button_opens_the_report_panel_and_closes_it_again()
        Using f As New frmSysMenu()
            f.Show()
            Settle()
            ' Width of the menu alone. Opening the panel is expected to add exactly pnlDoc.Width,
            ' and closing it to give that width back.
            Dim menuWidth As Integer = f.Width
            Assert.False(f.pnlDoc.Visible)

            f.btnUriDoc.PerformClick()
            Settle()
            Assert.True(f.pnlDoc.Visible)
            Assert.True(f.pnlDoc.Width > 0)
            Assert.Equal(menuWidth + f.pnlDoc.Width, f.Width)
            '会社のプログラムにある帳票(LU54 伝票リレー一覧表)は見え、ない帳票(LU20 回収予定表)は出ない
            Assert.True(f.pnlDoc.Controls.Find("lblUriDoc_22", True)(0).Visible)
            Assert.False(f.pnlDoc.Controls.Find("lblUriDoc_9", True)(0).Visible)
            Assert.Equal("管理帳票　《", f.btnUriDoc.Text)

            f.btnUriDoc.PerformClick()
            Settle()
            Assert.False(f.pnlDoc.Visible)
            Assert.Equal(menuWidth, f.Width)
            Assert.Equal("管理帳票　》", f.btnUriDoc.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Choosing_another_company_keeps_the_menu_buttons_in_view()
        Using f As New frmSysMenu()
            f.Show()
            Settle()
            Dim menuWidth As Integer = f.Width
            Try
                ' The Finally below switches back to 0001 whenever the title does not show it, so
                ' a failed assertion does not leave the menu on company 9999.
                ChooseCompany(f, "9999")
                Assert.Contains("9999", f.Text)
                Assert.Equal(menuWidth, f.Width)
                ' Panel1's right edge must lie within the client area, so the menu buttons are
                ' still in view after the switch.
                Assert.True(f.Panel1.Right <= f.ClientSize.Width)

                '帳票パネルを開いたまま会社を選ぶと、パネルは畳まれてメニューの大きさに戻る
                f.btnUriDoc.PerformClick()
                Settle()
                ChooseCompany(f, "0001")
                Assert.Contains("0001", f.Text)
                Assert.False(f.pnlDoc.Visible)
                Assert.Equal(menuWidth, f.Width)
            Finally
                If Not f.Text.Contains("0001") Then ChooseCompany(f, "0001")
            End Try
        End Using
    End Sub

    ''' <summary>会計ソフト＝大臣：仕訳科目設定ボタンは大臣仕訳設定(F24)を、仕訳作成ボタンは大臣の仕訳作成(C84)を起動する</summary>
    <Fact>
    Public Sub Journal_buttons_start_the_accounting_programs_they_are_captioned_for()
        ' The setting is written before the form is created, because the captions and tags are
        ' checked right after Show. The Finally writes '0' back even if an assertion fails.
        FK01.gcnnMain.RunSql("UPDATE C15_UNYO SET UNYO_VAL = '4' WHERE KAISYA_CD = '0001' AND UNYO_KEY = 'KAIKEI_SOFT'")
        Try
            Using f As New frmSysMenu()
                f.Show()
                Settle()
                Assert.Equal("仕訳科目" & vbCrLf & "設定", f.Button24.Text)
                Assert.Equal("F24", CStr(f.Button24.Tag))
                Assert.Equal("C84", CStr(f.Button27.Tag))
            End Using
        Finally
            FK01.gcnnMain.RunSql("UPDATE C15_UNYO SET UNYO_VAL = '0' WHERE KAISYA_CD = '0001' AND UNYO_KEY = 'KAIKEI_SOFT'")
        End Try
    End Sub
End Class
