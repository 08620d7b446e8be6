' Runs the customer-record update on a BackgroundWorker, then restores the form and shows either
' the list panel or the individual panel, chosen by m_curTaisyo. DoWork and RunWorkerCompleted
' share one signal: e.Result starts at -255, and that value means failure whether it comes from an
' exception or from KousinToksk itself. MakeSentakuList fills the shared lists in MDL_M32_Main
' with value/name pairs, and SetComboItem copies any such list into a combo in the same order. The
' closing-type radio handler rebuilds the closing-day combos and sets which collection-code fields
' can be edited. The Validated handler checks the entered code and then reads the items that
' depend on it.
Option Explicit On

Imports Common
Imports System.ComponentModel
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Protected

Partial Public Class FRM_M32_001
    Inherits FRM_COM01_001

    '初期処理の対象を一覧にするか個別にするかを保持する変数

#Region "得意先登録の非同期更新処理"
    ''' <summary>
    ''' Worker-thread body. It sets e.Result before anything can throw, so RunWorkerCompleted always
    ''' gets a number it can pass to CInt. Exceptions are caught here and shown in a message box, so
    ''' they never reach the completion handler through e.Error.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Dim strRtn As String = ""

        Try
            ' Sentinel value. If KousinToksk throws, e.Result keeps -255 and the completion
            ' handler takes the error path.
            e.Result = -255

            Dim lngFncRtn As Integer = -255

            'データを更新する。
            lngFncRtn = KousinToksk()

            ' A return value of -255 from KousinToksk is treated the same as an exception, because
            ' the completion handler tests only for -255. Any other value counts as success.
            e.Result = lngFncRtn

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this handler itself, so the message names
            ' bgWorkerKousin_DoWork and not the method that threw.
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            strRtn = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString & vbCrLf & frame.GetMethod().Name
        Finally
            'エラー通知
            If strRtn <> "" Then
                MessageBox.Show(strRtn, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    ''' <summary>
    ''' Runs after DoWork finishes. It reads the sentinel first. Only on success does it rebuild the
    ''' visible panel, and every path ends in the Finally block that re-enables the form.
    ''' </summary>
    Private Sub bgWorkerKousin_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted

        Dim strRtn As String = ""

        Try

            'エラーチェック（クエリ処理で発生したエラーかどうか）
            If CInt(e.Result) = -255 Then
                'エラーメッセージ
                FK01.FK01_FncToTopGamenEx(Me.Handle, strRtn)
                ' Exit Sub inside Try still runs Finally, so the form is re-enabled, the cursor is
                ' reset and the progress display is ended on the error path too.
                Exit Sub
            End If

            ' m_curTaisyo decides which panel is redrawn after a successful update.
            ' ShowKobetuPanel is called with an empty string here.
            If m_curTaisyo = enmTaisyo.Itiran Then
                '一覧表示パネルを表示する
                Call ShowItiranPanel()
            Else
                '個別表示パネルを表示する
                Call ShowKobetuPanel("")
            End If

        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            strRtn = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString & vbCrLf & frame.GetMethod().Name
        Finally
            '処理中画面を非表示解除する。
            Me.Enabled = True
            ' These reset steps sit in Finally so they run after success, the -255 early exit, or
            ' an exception in the panel calls. Without them the form would stay disabled.
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            'エラーメッセージ画面表示
            If strRtn <> "" Then
                MessageBox.Show(strRtn, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region "コンボボックスに値を設定"
    ''' <summary>
    ''' コンボボックスに値を設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MakeSentakuList()
        ' udt must be a value type, because its fields are set without New. Each Add therefore
        ' stores a copy, so reusing the one variable for every item is what lets later assignments
        ' leave earlier items unchanged.
        Dim udt As MstDef.gtypValList

        ' For every list, the Clear runs first so repeated calls don't pile up duplicates. The Add
        ' order becomes the combo order, because SetComboItem copies by index.
        With MDL_M32_Main.m_listTokskSyubetu
            .Clear()
            udt.value = 0
            udt.nm = "通常得意先"
            .Add(udt)
            udt.value = 1
            udt.nm = "自社"
            .Add(udt)
        End With

        ' The values are not contiguous: 0, 1, 2, then 9. Code that maps a selection back must use
        ' the stored value, not the list position.
        With MDL_M32_Main.m_listTaxProcFl
            .Clear()
            udt.value = 0
            udt.nm = "請求時外税"
            .Add(udt)
            udt.value = 1
            udt.nm = "伝票毎外税"
            .Add(udt)
            udt.value = 2
            udt.nm = "伝票毎内税"
            .Add(udt)
            udt.value = 9
            udt.nm = "税計算なし"
            .Add(udt)
        End With

        With MDL_M32_Main.m_listGenkakeFl
            .Clear()
            udt.value = 1
            udt.nm = "掛売上"
            .Add(udt)
            udt.value = 2
            udt.nm = "現金売上"
            .Add(udt)
        End With

        With MDL_M32_Main.m_listTaxHsuFl
            .Clear()
            udt.value = 0
            udt.nm = "切り捨て"
            .Add(udt)
            udt.value = 1
            udt.nm = "切り上げ"
            .Add(udt)
            udt.value = 2
            udt.nm = "四捨五入"
            .Add(udt)

        End With

        With MDL_M32_Main.m_listKngHsuFl
            .Clear()
            udt.value = 0
            udt.nm = "切り捨て"
            .Add(udt)
            udt.value = 1
            udt.nm = "切り上げ"
            .Add(udt)
            udt.value = 2
            udt.nm = "四捨五入"
            .Add(udt)
        End With

        With MDL_M32_Main.m_listTkaSyurui
            .Clear()
            udt.value = 0
            udt.nm = "標準売上単価"
            .Add(udt)
            udt.value = 1
            udt.nm = "売上単価1"
            .Add(udt)
            udt.value = 2
            udt.nm = "売上単価2"
            .Add(udt)
            udt.value = 3
            udt.nm = "売上単価3"
            .Add(udt)
            udt.value = 4
            udt.nm = "売上単価4"
            .Add(udt)
            udt.value = 5
            udt.nm = "最終売上単価"
            .Add(udt)
        End With

        With MDL_M32_Main.m_listNhnPrnFl
            .Clear()
            udt.value = 0
            udt.nm = "不要"
            .Add(udt)
            udt.value = 1
            udt.nm = "標準"
            .Add(udt)
        End With

        With MDL_M32_Main.m_listSokudenFl
            .Clear()
            udt.value = 0
            udt.nm = "伝票機能による"
            .Add(udt)
            udt.value = 1
            udt.nm = "即伝発行"
            .Add(udt)
        End With

        With MDL_M32_Main.m_listSekPrnFl
            .Clear()
            udt.value = 0
            udt.nm = "不要"
            .Add(udt)
            udt.value = 1
            udt.nm = "標準"
            .Add(udt)
        End With

        With MDL_M32_Main.m_listTesuuryoFl
            .Clear()
            udt.value = 0
            udt.nm = "当方"
            .Add(udt)
            udt.value = 1
            udt.nm = "先方"
            .Add(udt)
        End With

        ' Value 1 is added before 0, so "使用する" is the first entry.
        With MDL_M32_Main.m_listSeqSiyoKbn
            .Clear()
            udt.value = 1
            udt.nm = "使用する"
            .Add(udt)
            udt.value = 0
            udt.nm = "使用しない"
            .Add(udt)
        End With

        With MDL_M32_Main.m_listJidoHikiKozaFl
            .Clear()
            ' This list sets value from the string literals "0" and "1", while every other list
            ' here uses integer literals.
            udt.value = "0"
            udt.nm = "取引口座を使用"
            .Add(udt)
            udt.value = "1"
            udt.nm = "得意先で設定"
            .Add(udt)
        End With

        ' The order is 2 then 1, so the first entry has value 2.
        With MDL_M32_Main.m_listJidoKozaSyu
            .Clear()
            udt.value = 2
            udt.nm = "当座"
            .Add(udt)
            udt.value = 1
            udt.nm = "普通"
            .Add(udt)
        End With

        ' Three states in the order 1, 2, 0. Value 2 sits between the enabled and disabled states.
        With MDL_M32_Main.m_listSiyoKbn
            .Clear()
            udt.value = 1
            udt.nm = "使用する"
            .Add(udt)
            udt.value = 2
            udt.nm = "売上停止"
            .Add(udt)
            udt.value = 0
            udt.nm = "使用しない"
            .Add(udt)
        End With

        With MDL_M32_Main.m_listDensukeFl
            .Clear()
            udt.value = 1
            udt.nm = "連動する"
            .Add(udt)
            udt.value = 0
            udt.nm = "連動しない"
            .Add(udt)
        End With

    End Sub

#End Region

#Region "コンボボックスに値を設定"
    ''' <summary>
    ''' コンボボックスに値を設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetComboItem(ByRef PI_List As List(Of MstDef.gtypValList), ByRef PO_Cbo As Ctl_GcColorCombo)
        'リスト内容をコンボボックスに設定する
        Dim I As Integer

        ' Clearing first makes the combo exactly mirror PI_List. An empty list leaves the combo
        ' with no items.
        PO_Cbo.Items.Clear()

        ' Copies each name/value pair in list order through AddList, so the combo keeps the order
        ' set up in MakeSentakuList.
        For I = 0 To PI_List.Count - 1
            PO_Cbo.AddList(PI_List(I).nm, PI_List(I).value)
        Next
    End Sub
#End Region

#Region "綴じ込み日付選択"
    ''' <summary>
    ''' Shared by three radio buttons. A change in the checked radio raises CheckedChanged on both
    ''' the one turning off and the one turning on, so the Checked test on sender lets the rebuild
    ''' run once, for the newly checked button.
    ''' </summary>
    Private Sub radSimeTuki_CheckedChanged(sender As Object, e As EventArgs) Handles radSimeTuki.CheckedChanged, radSimeSyu.CheckedChanged, radSimeTudo.CheckedChanged

        '締め日設定がボタンが選択されたときのみ、情報項目を再設定する。
        If (DirectCast(sender, RadioButton).Checked) Then
            ' There are three modes. In month closing, the first day combo offers 1–27 plus 99,
            ' and the second and third offer 0–27 plus 99. In week closing, the first offers 91–97
            ' and the others only 0. In the third mode, all three offer only 0 and everything is
            ' read-only. In month and week modes, ReadOnly=False is applied only when chkOyaFl is
            ' checked; otherwise a field keeps whatever ReadOnly state it had before.
            If radSimeTuki.Checked Then
                '月締の場合、制御情報の設定項目を制御する。
                '繰上月締
                lblKaisyuTudo.Visible = False
                ' The text is cleared before the field is hidden, so a value entered in the third
                ' mode does not stay behind unseen.
                txtKaisyuCdTudo.Text = ""
                txtKaisyuCdTudo.Visible = False

                ' The items are cleared before refilling; otherwise each radio toggle would append
                ' another set of days.
                cboSimeYmd1.Items.Clear()
                cboSimeYmd2.Items.Clear()
                cboSimeYmd3.Items.Clear()

                Dim idx As Integer
                ' 27 entries ("1".."27"), then "99" at index 27, for 28 items in all.
                For idx = 1 To 27
                    cboSimeYmd1.Items.Add(CStr(idx))
                Next
                cboSimeYmd1.Items.Add("99")

                ' These combos also get "0", so each holds 28 numbered entries plus "99", 29
                ' items.
                For idx = 0 To 27
                    cboSimeYmd2.Items.Add(CStr(idx))
                    cboSimeYmd3.Items.Add(CStr(idx))
                Next
                cboSimeYmd2.Items.Add("99")
                cboSimeYmd3.Items.Add("99")

                '一覧
                With cboSimeYmd1
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    ' Count-1 = 27, so the first combo starts on "99", while the second and third
                    ' start on index 0, "0".
                    .SelectedIndex = .Items.Count - 1
                End With

                With txtKaisyuCd1
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .Text = ""
                    .m_Rm = ""
                End With

                With cboSimeYmd2
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With

                With txtKaisyuCd2
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .Text = ""
                    .m_Rm = ""
                End With

                With cboSimeYmd3
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With

                With txtKaisyuCd3
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .Text = ""
                    .m_Rm = ""
                End With

                '注決
                With cboChuketM
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With


                With cboChuketD
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With

                With txtChuketKaisyuCd
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .Text = ""
                    .m_Rm = ""
                End With


                '本決
                With cboHonketM
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With


                With cboHonketD
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With

                With txtHonketKaisyuCd
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .Text = ""
                    .m_Rm = ""
                End With


            ElseIf radSimeSyu.Checked Then
                '週締の場合、月制御情報の設定項目を制御する。
                '繰上週締
                '繰上回収日
                lblKaisyuTudo.Visible = False
                txtKaisyuCdTudo.Text = ""
                txtKaisyuCdTudo.Visible = False


                cboSimeYmd1.Items.Clear()
                cboSimeYmd2.Items.Clear()
                cboSimeYmd3.Items.Clear()

                Dim idx As Integer
                ' Seven entries, "91" through "97". Index 0 below selects "91".
                For idx = 91 To 97
                    cboSimeYmd1.Items.Add(CStr(idx))
                Next
                ' Only a "0" entry is given to the second and third combos in week mode, and they
                ' are made read-only below, so only one slot can be set.
                cboSimeYmd2.Items.Add("0")
                cboSimeYmd3.Items.Add("0")


                '一覧
                With cboSimeYmd1
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With

                With txtKaisyuCd1
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .Text = ""
                    .m_Rm = ""
                End With

                ' In week mode these fields are forced read-only and out of the tab order whatever
                ' chkOyaFl says, unlike the first slot and the 注決/本決 fields.
                With cboSimeYmd2
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With

                With txtKaisyuCd2
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .Text = ""
                    .m_Rm = ""
                End With

                With cboSimeYmd3
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With

                With txtKaisyuCd3
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .Text = ""
                    .m_Rm = ""
                End With


                '注決
                With cboChuketM
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With


                With cboChuketD
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With

                With txtChuketKaisyuCd
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .Text = ""
                    .m_Rm = ""
                End With


                '本決
                With cboHonketM
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With


                With cboHonketD
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With

                With txtHonketKaisyuCd
                    If chkOyaFl.Checked = True Then
                        '一覧入力モード時
                        .ReadOnly = False
                        .TabStop = True
                    End If
                    .Text = ""
                    .m_Rm = ""
                End With

            Else
                '締め日の場合、日制御情報の設定項目を制御する。
                '回収日
                lblKaisyuTudo.Visible = True
                ' txtKaisyuCdTudo becomes editable only when chkOyaFl is checked, but it is made
                ' visible either way.
                If chkOyaFl.Checked = True Then
                    '一覧入力モード時
                    txtKaisyuCdTudo.ReadOnly = False
                    txtKaisyuCdTudo.TabStop = True
                End If
                txtKaisyuCdTudo.Visible = True

                cboSimeYmd1.Items.Clear()
                cboSimeYmd2.Items.Clear()
                cboSimeYmd3.Items.Clear()

                ' Each combo holds just "0", so SelectedIndex = 0 below is always valid in this
                ' mode.
                cboSimeYmd1.Items.Add("0")
                cboSimeYmd2.Items.Add("0")
                cboSimeYmd3.Items.Add("0")


                '一覧
                With cboSimeYmd1
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With

                With txtKaisyuCd1
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .Text = ""
                    .m_Rm = ""
                End With

                With cboSimeYmd2
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With

                With txtKaisyuCd2
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .Text = ""
                    .m_Rm = ""
                End With

                With cboSimeYmd3
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With

                With txtKaisyuCd3
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .Text = ""
                    .m_Rm = ""
                End With

                '注決
                With cboChuketM
                    '一覧入力モード時
                    .ReadOnly = True
                    ' Unlike the month and week modes, the 注決 and 本決 fields are locked here
                    ' whether or not chkOyaFl is checked.
                    .TabStop = False
                    .SelectedIndex = 0
                End With

                With cboChuketD
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With

                With txtChuketKaisyuCd
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .Text = ""
                    .m_Rm = ""
                End With

                '本決
                With cboHonketM
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With

                With cboHonketD
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With

                With txtHonketKaisyuCd
                    '一覧入力モード時
                    .ReadOnly = True
                    .TabStop = False
                    .Text = ""
                    .m_Rm = ""
                End With

            End If
        End If

    End Sub

    ''' <summary>
    ''' Skipped entirely when chkOyaFl is checked. Otherwise the form is locked during the check and
    ''' read, and the Finally block always unlocks it, including after the early Exit Sub.
    ''' </summary>
    Private Sub txtSeqskCd_Validated(sender As Object, e As EventArgs) Handles txtSeqskCd.Validated
        Dim strRtn As String = ""

        Try

            '親の項目がすべて入力されている　または
            '一覧へ移行する時はチェックを行わない。
            If chkOyaFl.Checked = True Then Exit Sub

            '画面入力不可
            Me.Enabled = False
            '処理中のカーソル表示
            Me.Cursor = Cursors.WaitCursor

            ' The emptiness test below looks at the text as it stands after CdCheck, so the
            ' dependent read happens only when text remains.
            Call txtSeqskCd.CdCheck()

            If txtSeqskCd.Text <> "" Then
                ' Passes -1 as the second argument and strRtn as the third. A non-empty strRtn
                ' after this point is treated as an error in Finally.
                Call ReadOyaIzonKoumoku(txtSeqskCd.Text, -1, strRtn)
            End If

        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            strRtn = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString & vbCrLf & frame.GetMethod().Name
        Finally
            ' Restored in Finally so that an exception or the early exit never leaves the form
            ' disabled with a wait cursor.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strRtn <> "" Then
                ' Any non-empty strRtn both shows the message and sets DialogResult to Abort. For
                ' a form shown with ShowDialog, setting DialogResult closes the form.
                MessageBox.Show(strRtn, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                'エラーがある場合、キャンセル扱いとする
                DialogResult = Windows.Forms.DialogResult.Abort
            End If

        End Try

    End Sub
#End Region
End Class
