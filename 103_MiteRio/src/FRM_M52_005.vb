''' <summary>
''' Dialog that edits the default values for product registration, stored as key/value rows in
''' C15_UNYO for the current company under keys starting with M52Def_. The constructor fills each
''' combo with fixed entries whose tags are the stored codes. Load then reads the saved rows and
''' applies them, with the lot row handled first so the costing lists are narrowed before their
''' saved choices are set. The OK button collects the current control values into m_UnyoDefLst and
''' writes them back with one UPDATE per key; the dialog closes with OK only when every write
''' succeeds. The lot radio handler decides which costing entries are visible and whether the two
''' costing combos can be changed.
''' </summary>
Public Class FRM_M52_005

#Region "メンバー定義"
    ''' <summary>運用設定値登録、保持用</summary>
    Private Structure typDefUnyo
        Public UNYO_KEY As String
        Public UNYO_VAL As String
        ''' <summary>
        ''' Clears both fields to empty strings, so each entry in the OK handler starts blank before
        ''' its key and value are set.
        ''' </summary>
        Sub Initialize()
            Me.UNYO_KEY = ""
            Me.UNYO_VAL = ""
        End Sub
    End Structure

#End Region

    ''' <summary>
    ''' Key/value pairs built by the OK button in the order they are written. It is recreated on
    ''' each click, so a retry after a failed save does not add duplicate entries.
    ''' </summary>
    Private m_UnyoDefLst As List(Of typDefUnyo)

    Private m_Com01 As Com01

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Dim strMessage As String = ""

        ' Any text left in strMessage, whether from the catch or otherwise, is shown in the
        ' Finally block and sets the dialog result to Abort.
        Try
            'ショートカットの設定
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)
            txtSurTaniNm.MaxLength = 4
            FK04.FK04_SetCombo_Tani(True, strMessage, cboSurTaniNm)
            chkKanseihinFl.Checked = False
            radLotFl_Normal.Checked = False
            '運用設定：LOT商品
            If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                Label6.Visible = True
                pnlLotFl.Visible = True
            Else
                Label6.Visible = False
                pnlLotFl.Visible = False
            End If

            With cboJurHsuFl
                .Items.Clear()
                ' Each entry's second argument is its tag, and the OK handler saves that tag, not
                ' the list position.
                .AddList("丸め", 0)
                .AddList("丸め四捨五入", 1)
                .AddList("運用設定重量丸め桁丸め", 2)
                .AddList("運用設定重量丸め桁切捨", 3)
                ' Load later calls the same helper with the saved value for this key, which
                ' replaces this starting choice.
                FK04_GetComboSelectIndex(cboJurHsuFl, 0, True, 0, 0)
            End With

            With cboSurKanriKbn
                .Items.Clear()
                .AddList("員数", 0)
                .AddList("重量", 1)
                FK04_GetComboSelectIndex(cboSurKanriKbn, 0, True, 0, 0)
            End With

            With cboTankaKbn
                .Items.Clear()
                ' The two unit-price combos are read and written by index, not by tag: OK saves
                ' "P" for index 0 and "K" otherwise, and Load maps "K" back to index 1.
                .AddList("P:員数×単価", 0)
                .AddList("K:重量×単価", 1)
                .SelectedIndex = 0
            End With

            With cboGTankaKbn
                .Items.Clear()
                .AddList("P:員数×単価", 0)
                .AddList("K:重量×単価", 1)
                .SelectedIndex = 0
            End With

            With cboKngHsuFl
                .Items.Clear()
                .AddList("切り捨て", 0)
                .AddList("切り上げ", 1)
                .AddList("四捨五入", 2)
                FK04_GetComboSelectIndex(cboKngHsuFl, 0, True, 0, 0)
            End With

            With cboTanaHou
                .Items.Clear()
                .AddList("標準原価", 0)
                .AddList("最終仕入", 1)
                ' The tags here are not consecutive (0, 1, 12, 13, 21), so the stored value is
                ' never the list index. For example, the lot cost entry has tag 21 but sits at
                ' index 4.
                .AddList("倉庫別移動平均", 12)
                .AddList("月別総平均", 13)
                .AddList("ﾛｯﾄ原価", 21)
                FK04_GetComboSelectIndex(cboTanaHou, 0, True, 0, 0)

            End With


            With cboGenkaHou
                .Items.Clear()
                .AddList("標準原価", 0)
                .AddList("最終仕入", 1)
                .AddList("倉庫別移動平均", 12)
                .AddList("月別総平均", 13)
                .AddList("ﾛｯﾄ原価", 21)
                FK04_GetComboSelectIndex(cboGenkaHou, 0, True, 0, 0)
            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' A new StackTrace's frame 0 is the current method, so the message names this class
            ' and the constructor after the exception text.
            strMessage = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally

            If strMessage <> "" Then
                MessageBox.Show(strMessage, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If

        End Try


    End Sub

    ''' <summary>
    ''' フォームLoad
    ''' </summary>
    Private Sub FRM_M52_005_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ds As DataSet = Nothing
        Dim strMessage As String = ""
        Dim ctl As Control = Nothing
        Dim strbSQL As New System.Text.StringBuilder

        Try

            '運用設定情報を取得
            strbSQL.Length = 0
            strbSQL.AppendLine("SELECT UNYO_KEY, UNYO_VAL ")
            strbSQL.AppendLine("FROM C15_UNYO ")
            ' Single quotes in the company code are doubled so the value stays inside the SQL
            ' literal. The LIKE pattern matches any key containing M52Def, and keys that no Case
            ' below handles are skipped.
            strbSQL.AppendLine("WHERE UNYO_KEY LIKE '%M52Def%' AND KAISYA_CD ='" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strbSQL.AppendLine("ORDER BY CASE WHEN UNYO_KEY = 'M52Def_LOT_FL' THEN 0 ELSE 1 END ")

            ds = New DataSet
            ' A nonzero result counts as failure. Exit Sub inside the Try still runs the Finally
            ' block, which shows the message.
            If FK01.gcnnMain.ExecuteAdapter(strbSQL.ToString(), ds, "") <> 0 Then
                strMessage = "初期値のデータ取得に失敗しました。" & vbCrLf & "管理者にお問い合わせください"
                Exit Sub
            End If

            ' The M52Def_LOT_FL row comes first, so the handler call sets the lists before the
            ' M52Def_TANA_HOU and M52Def_GENKA_HOU rows apply their saved selections.
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                Select Case CStr(ds.Tables(0).Rows(i)("UNYO_KEY"))
                    Case "M52Def_SUR_TANI_NM"
                        cboSurTaniNm.Text = ds.Tables(0).Rows(i)("UNYO_VAL")
                    Case "M52Def_JUR_HSU_FL"
                        FK04_GetComboSelectIndex(cboJurHsuFl, ds.Tables(0).Rows(i)("UNYO_VAL"), True, 0, 0)
                    Case "M52Def_SUR_KANRI_KBN"
                        FK04_GetComboSelectIndex(cboSurKanriKbn, ds.Tables(0).Rows(i)("UNYO_VAL"), True, 0, 0)
                    Case "M52Def_KNG_HSU_FL"
                        FK04_GetComboSelectIndex(cboKngHsuFl, ds.Tables(0).Rows(i)("UNYO_VAL"), True, 0, 0)
                    Case "M52Def_TANA_HOU"
                        FK04_GetComboSelectIndex(cboTanaHou, ds.Tables(0).Rows(i)("UNYO_VAL"), True, 0, 0)
                    Case "M52Def_GENKA_HOU"
                        FK04_GetComboSelectIndex(cboGenkaHou, ds.Tables(0).Rows(i)("UNYO_VAL"), True, 0, 0)
                    Case "M52Def_KANSEIHIN_FL"
                        ' CInt throws on a non-numeric value. The catch then reports it, and rows
                        ' not yet processed are not applied. Only 1 checks the box; every other
                        ' number clears it.
                        If CInt(ds.Tables(0).Rows(i)("UNYO_VAL")) = 1 Then
                            chkKanseihinFl.Checked = True
                        Else
                            chkKanseihinFl.Checked = False
                        End If
                    Case "M52Def_TANKA_KBN"
                        ' Any value other than "K", including an empty one, selects the first
                        ' entry, "P".
                        If CStr(ds.Tables(0).Rows(i)("UNYO_VAL")) = "K" Then
                            Me.cboTankaKbn.SelectedIndex = 1
                        Else
                            Me.cboTankaKbn.SelectedIndex = 0
                        End If

                    Case "M52Def_G_TANKA_KBN"
                        If CStr(ds.Tables(0).Rows(i)("UNYO_VAL")) = "K" Then
                            Me.cboGTankaKbn.SelectedIndex = 1
                        Else
                            Me.cboGTankaKbn.SelectedIndex = 0
                        End If

                    Case "M52Def_LOT_FL"

                        If CInt(ds.Tables(0).Rows(i)("UNYO_VAL")) = 1 Then
                            radLotFl_Lot.Checked = True
                        Else
                            radLotFl_Normal.Checked = True
                        End If
                        ' Setting Checked raises CheckedChanged only when the state actually
                        ' changes. This explicit call makes sure the costing lists are adjusted
                        ' even when the radio already held that value. The handler does not use
                        ' sender or e, so Nothing is accepted.
                        radLotFl_Lot_CheckedChanged(Nothing, Nothing)

                End Select
            Next

            ' These window settings are applied only after all rows are read without error.
            ' Keeping the border fixed and removing the maximize and minimize buttons keeps the
            ' dialog at its designed size.
            Me.TopMost = True
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally

            ' Disposal has its own Try, so an error there cannot stop the message below from being
            ' shown.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try

            If Not ctl Is Nothing AndAlso ctl.Enabled = True Then
                ctl.Focus()
            End If

            If strMessage <> "" Then
                MessageBox.Show(strMessage, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ＯＫボタン
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim strMessage As String = ""
        Dim ctl As Control = Nothing
        Dim strbSQL As New System.Text.StringBuilder
        Dim strError As Com01Def.Com01Err

        Dim typUnyo As New typDefUnyo

        Try
            m_UnyoDefLst = New List(Of typDefUnyo)

            '設定値
            typUnyo.Initialize()
            ' typDefUnyo is a Structure, so Add stores a copy. Reusing typUnyo and calling
            ' Initialize afterwards does not change entries already in the list.
            typUnyo.UNYO_VAL = Me.cboSurTaniNm.Text
            typUnyo.UNYO_KEY = "M52Def_SUR_TANI_NM"
            m_UnyoDefLst.Add(typUnyo)

            typUnyo.Initialize()
            If chkKanseihinFl.Checked Then
                typUnyo.UNYO_VAL = "1"
            Else
                typUnyo.UNYO_VAL = "0"
            End If

            typUnyo.UNYO_KEY = "M52Def_KANSEIHIN_FL"
            m_UnyoDefLst.Add(typUnyo)

            typUnyo.Initialize()
            ' The tag is converted to a String when it is assigned. For example, choosing
            ' "運用設定重量丸め桁切捨" stores "3".
            typUnyo.UNYO_VAL = cboJurHsuFl.SelectedItem.Tag
            typUnyo.UNYO_KEY = "M52Def_JUR_HSU_FL"
            m_UnyoDefLst.Add(typUnyo)

            typUnyo.Initialize()
            typUnyo.UNYO_VAL = cboSurKanriKbn.SelectedItem.Tag
            typUnyo.UNYO_KEY = "M52Def_SUR_KANRI_KBN"
            m_UnyoDefLst.Add(typUnyo)

            typUnyo.Initialize()
            If Me.cboTankaKbn.SelectedIndex = 0 Then
                typUnyo.UNYO_VAL = "P"
            Else
                typUnyo.UNYO_VAL = "K"
            End If
            typUnyo.UNYO_KEY = "M52Def_TANKA_KBN"
            m_UnyoDefLst.Add(typUnyo)

            typUnyo.Initialize()

            If Me.cboGTankaKbn.SelectedIndex = 0 Then
                typUnyo.UNYO_VAL = "P"
            Else
                typUnyo.UNYO_VAL = "K"
            End If

            typUnyo.UNYO_KEY = "M52Def_G_TANKA_KBN"
            m_UnyoDefLst.Add(typUnyo)


            typUnyo.Initialize()

            typUnyo.UNYO_VAL = cboKngHsuFl.SelectedItem.Tag
            typUnyo.UNYO_KEY = "M52Def_KNG_HSU_FL"
            m_UnyoDefLst.Add(typUnyo)


            typUnyo.Initialize()
            typUnyo.UNYO_VAL = cboTanaHou.SelectedItem.Tag
            typUnyo.UNYO_KEY = "M52Def_TANA_HOU"
            m_UnyoDefLst.Add(typUnyo)

            typUnyo.Initialize()
            typUnyo.UNYO_VAL = cboGenkaHou.SelectedItem.Tag
            typUnyo.UNYO_KEY = "M52Def_GENKA_HOU"
            m_UnyoDefLst.Add(typUnyo)

            typUnyo.Initialize()
            If radLotFl_Lot.Checked Then
                typUnyo.UNYO_VAL = CStr(1)
            Else
                typUnyo.UNYO_VAL = CStr(0)
            End If
            typUnyo.UNYO_KEY = "M52Def_LOT_FL"
            m_UnyoDefLst.Add(typUnyo)

            '更新処理

            FK01.FK01_WriteOpeLog("設定", "初期値設定の保存")

            ' Ten keys are written, in the order they were added. Each statement only updates an
            ' existing row for the key and company, and no INSERT is issued here.
            For i As Integer = 0 To m_UnyoDefLst.Count - 1

                strbSQL.Length = 0
                'update文を直接書くとエスケープ文字の関係でうまく動かない模様
                strbSQL.AppendLine("UPDATE C15_UNYO SET UNYO_VAL = N'" & Replace(m_UnyoDefLst(i).UNYO_VAL, "'", "''") & "' ")
                strbSQL.AppendLine("WHERE ")
                strbSQL.AppendLine("UNYO_KEY = '" & m_UnyoDefLst(i).UNYO_KEY & "' AND KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "'")

                strError = FK01.gcnnMain.RunSql(strbSQL.ToString, 0)

                ' On the first failing key the loop ends. Keys after it are not sent, while keys
                ' before it have already been executed, and the form stays open with the message
                ' from Finally.
                If strError = Com01Def.Com01Err.LockErr Then
                    strMessage = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    Exit Sub
                ElseIf strError <> 0 Then
                    strMessage = "運用設定の更新に失敗しました"
                    Exit Sub
                End If

            Next

            ' OK is returned only after every key has been written without error.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMessage = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If Not ctl Is Nothing AndAlso ctl.Enabled = True Then
                ctl.Focus()
            End If

            If strMessage <> "" Then
                MessageBox.Show(strMessage, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' 終了時キャンセル処理
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Closes without writing anything, so the stored defaults stay as they were.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub FRM_M52_005_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim ret As Boolean

        ' ドロップダウン（コンボボックス）であり、ドロップされている場合
        ret = CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl)

    End Sub

    Private Sub radLotFl_Lot_CheckedChanged(sender As Object, e As EventArgs) Handles radLotFl_Lot.CheckedChanged, radLotFl_Normal.CheckedChanged
        ' Both branches test only radLotFl_Normal. When neither radio is checked, the lot branch
        ' runs.
        If radLotFl_Normal.Checked Then
            '通常の場合はロット項目単価はおとす
            With cboTanaHou
                ' Hides only the tag 21 (lot cost) entry and shows the rest. Index 0, the tag 0
                ' entry, is then selected, so switching to normal resets any earlier costing
                ' choice. This is why Load processes the lot row before the costing rows.
                For i As Integer = 0 To .Items.Count - 1
                    If CInt(.Items(i).Tag) = 21 Then
                        .Items(i).Visible = False
                    Else
                        .Items(i).Visible = True
                    End If
                Next
                .SelectedIndex = 0
            End With
            With cboGenkaHou
                For i As Integer = 0 To .Items.Count - 1
                    If CInt(.Items(i).Tag) = 21 Then
                        .Items(i).Visible = False
                    Else
                        .Items(i).Visible = True
                    End If
                Next
                .SelectedIndex = 0
            End With
            cboTanaHou.Enabled = True
            cboGenkaHou.Enabled = True
        Else
            'ロット商品の場合はロット項目単価に強制する
            With cboTanaHou
                ' Selects the tag 21 entry and hides all others. With the constructor's list, this
                ' sets SelectedIndex to 4. The combo is then disabled, so OK saves 21 for both
                ' costing keys.
                For i As Integer = 0 To .Items.Count - 1
                    If CInt(.Items(i).Tag) = 21 Then
                        .SelectedIndex = i
                        .Items(i).Visible = True
                    Else
                        .Items(i).Visible = False
                    End If
                Next
            End With
            With cboGenkaHou
                For i As Integer = 0 To .Items.Count - 1
                    If CInt(.Items(i).Tag) = 21 Then
                        .SelectedIndex = i
                        .Items(i).Visible = True
                    Else
                        .Items(i).Visible = False
                    End If
                Next
            End With
            cboTanaHou.Enabled = False
            cboGenkaHou.Enabled = False
        End If

    End Sub


    Private Sub cboSurTaniNm_Validated(sender As Object, e As EventArgs) Handles cboSurTaniNm.Validated

        Dim cbo As Ctl_GcColorCombo = CType(sender, Ctl_GcColorCombo)
        ' The combo text is trimmed, passed through txtSurTaniNm and written back. For example, "
        ' kg " ends up as "kg" in both controls.
        txtSurTaniNm.Text = Trim(cbo.Text)
        cbo.Text = txtSurTaniNm.Text

    End Sub
    ''' <summary>                                  
    ''' コンボでの全角スペース入力時ドロップダウン画面を
    ''' 開くように制御
    ''' </summary>
    Private Sub cboSurTaniNm_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboSurTaniNm.KeyPress

        Dim cbo As Ctl_GcColorCombo = CType(sender, Ctl_GcColorCombo)
        ' The full-width space is swallowed, so it never enters the text. Each press toggles the
        ' list, so a second press closes it.
        If e.KeyChar = "　" Then
            e.Handled = True
            cbo.DroppedDown = Not cbo.DroppedDown
        End If
    End Sub
End Class
