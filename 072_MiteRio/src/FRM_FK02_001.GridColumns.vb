' Sets up the two FarPoint Spread grids of this lookup form and drives its keyboard, search and
' selection flow. SetSpdDefine and SetSpdDefine_Sub give spdMain and spdSub the same row-mode,
' column-selection and text-style setup and leave both empty. One SetCol routine per lookup kind
' then reshapes spdMain's columns. A search copies the form's mode and SQL into shared FK02
' fields, clears m_ds and the grid, and hands the work to bgWorker. Picking a row either copies
' its DataRow into the FK02 record for the current mode, sets FK02.gblnFK02_Select and closes the
' form, or, in Hin_Multi mode, appends it to spdSub and keeps the form open.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    '===============================================================
    'スプレッド定義（得意先Spread）
    Private Function SetSpdDefine() As Integer

        ' strMsg doubles as the error flag: any text in it when Finally runs is shown in a message
        ' box, so it has to stay empty on success.
        Dim strMsg As String = ""
        ' -255 is the failure result, and it is returned unless every step completes and intRtn is
        ' set to 0.
        Dim intRtn As Integer = -255

        Try
            With Me.spdMain
                .TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

                'フォーカスインジケータ
                SpdComm.SetFocusIndicator(Me.spdMain)

                'インプットマップの変更（デフォルトのF2キーのみを解除する）
                SpdComm.ChangeInputmap(Me.spdMain)

                'シートのオプションを指定します
                .SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Columns
                ' R1C1 style makes references on this sheet use row and column numbers instead of
                ' column letters.
                .ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

                'SpreadはReadOnlyにする
                .ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode

                '====変数等で設定できる設定====
                '文字（名前付きスタイル）
                If SpdComm.AddNamedStyle_Text(Me.spdMain _
                                            , C_STYLENAME_TEXT _
                                            , strMsg _
                                            , 255 _
                                            , True _
                                            , FarPoint.Win.Spread.CellHorizontalAlignment.Left _
                                            , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                            , "") _
                                     <> 0 Then Exit Try

                ' This is reached only if AddNamedStyle_Text returned 0. A nonzero result leaves
                ' through Exit Try with intRtn still -255, and any text left in strMsg is shown by
                ' Finally. The sheet starts with zero rows, which is why the SetCol routines apply
                ' the text style only when RowCount is above 0.
                .ActiveSheet.RowCount = 0
            End With
            intRtn = 0
        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message ends with this
            ' function's declaring type and name after the exception text.
            With New StackTrace().GetFrame(0)
                strMsg = ex.Message & vbNewLine & vbNewLine & .GetMethod().ReflectedType.ToString & vbNewLine & .GetMethod().Name
            End With
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Callers get 0 on success, or -255 if the named style failed or an exception was caught.
        Return intRtn
    End Function

    ''' <summary>
    ''' Applies the same setup as SetSpdDefine to spdSub, the grid that btnOk_Click fills through
    ''' AddRow_spdSub in Hin_Multi mode. Both grids therefore carry the C_STYLENAME_TEXT style.
    ''' </summary>
    Private Function SetSpdDefine_Sub() As Integer

        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            With Me.spdSub
                .TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

                'フォーカスインジケータ
                SpdComm.SetFocusIndicator(Me.spdSub)

                'インプットマップの変更（デフォルトのF2キーのみを解除する）
                SpdComm.ChangeInputmap(Me.spdSub)

                'シートのオプションを指定します
                .SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Columns
                .ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

                'SpreadはReadOnlyにする
                .ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode

                '====変数等で設定できる設定====
                '文字（名前付きスタイル）
                If SpdComm.AddNamedStyle_Text(Me.spdSub _
                                            , C_STYLENAME_TEXT _
                                            , strMsg _
                                            , 255 _
                                            , True _
                                            , FarPoint.Win.Spread.CellHorizontalAlignment.Left _
                                            , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                            , "") _
                                     <> 0 Then Exit Try

                ' The sub grid also starts empty, and rows are added only when the user confirms
                ' picks.
                .ActiveSheet.RowCount = 0
            End With
            intRtn = 0
        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                strMsg = ex.Message & vbNewLine & vbNewLine & .GetMethod().ReflectedType.ToString & vbNewLine & .GetMethod().Name
            End With
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

    '得意先
    Private Sub SetColToksk()

        ' ColumnCount is set before any Columns(n) is touched, so the indexes used below exist.
        ' Lowering the count drops columns left over from a wider layout.
        With Me.spdMain.ActiveSheet

            '列数再設定
            .ColumnCount = 5

            'ｸﾞﾘｯﾄﾞの可視.デフォルトは全部可視
            .Columns(0, 2).Visible = True
            If .ColumnCount > 5 Then .Columns(5, .ColumnCount - 1).Visible = False

            'ﾍｯﾀﾞ設定
            With .Columns(0)
                .Label = "ｺｰﾄﾞ"
                .Width = 110
            End With

            With .Columns(1)
                .Label = "名称１"
                .Width = 220
            End With

            With .Columns(2)
                .Label = "名称２"
                .Width = 110
            End With

            With .Columns(3)
                .Label = "住所１"
                .Width = 220
            End With

            With .Columns(4)
                .Label = "住所２"
                .Width = 110
            End With

            'ｽﾀｲﾙ設定
            If .RowCount > 0 Then
                ' With RowCount 0 this range would end at row -1, so styling is skipped. With 12
                ' rows and 5 columns, the style covers cells (0,0) through (11,4).
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    '請求先
    Private Sub SetColSeqsk()

        ' This three-column layout (code, name 1, name 2) is repeated by SetColSirsk, SetColSihsk
        ' and SetColNounyu, with only the first header text changed.
        With Me.spdMain.ActiveSheet

            '列数再設定
            .ColumnCount = 3

            'ｸﾞﾘｯﾄﾞの可視.デフォルトは全部可視
            .Columns(0, 2).Visible = True
            If .ColumnCount > 3 Then .Columns(3, .ColumnCount - 1).Visible = False

            'ﾍｯﾀﾞ設定
            With .Columns(0)
                .Label = "請求先ｺｰﾄﾞ"
                .Width = 110
            End With

            With .Columns(1)
                .Label = "名称１"
                .Width = 220
            End With

            With .Columns(2)
                .Label = "名称２"
                .Width = 220
            End With

            'ｽﾀｲﾙ設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    '工事現場
    Private Sub SetColGenba()

        ' The site layout puts the customer code and the site code in its first two columns,
        ' followed by the same name and address columns as the customer layout.
        With Me.spdMain.ActiveSheet

            '列数再設定
            .ColumnCount = 6

            'ｸﾞﾘｯﾄﾞの可視.デフォルトは全部可視
            .Columns(0, 3).Visible = True
            If .ColumnCount > 6 Then .Columns(6, .ColumnCount - 1).Visible = False

            'ﾍｯﾀﾞ設定
            With .Columns(0)
                .Label = "得意先"
                .Width = 110
            End With

            With .Columns(1)
                .Label = "現場"
                .Width = 55
            End With

            With .Columns(2)
                .Label = "名称１"
                .Width = 220
            End With

            With .Columns(3)
                .Label = "名称２"
                .Width = 110
            End With

            With .Columns(4)
                .Label = "住所１"
                .Width = 220
            End With

            With .Columns(5)
                .Label = "住所２"
                .Width = 110
            End With

            'ｽﾀｲﾙ設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    '仕入先
    Private Sub SetColSirsk()

        With Me.spdMain.ActiveSheet

            '列数再設定
            .ColumnCount = 3

            'ｸﾞﾘｯﾄﾞの可視.デフォルトは全部可視
            .Columns(0, 2).Visible = True
            If .ColumnCount > 3 Then .Columns(3, .ColumnCount - 1).Visible = False

            'ﾍｯﾀﾞ設定
            With .Columns(0)
                .Label = "仕入先ｺｰﾄﾞ"
                .Width = 110
            End With

            With .Columns(1)
                .Label = "名称１"
                .Width = 220
            End With

            With .Columns(2)
                .Label = "名称２"
                .Width = 220
            End With

            'ｽﾀｲﾙ設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    '支払先
    Private Sub SetColSihsk()

        With Me.spdMain.ActiveSheet

            '列数再設定
            .ColumnCount = 3

            'ｸﾞﾘｯﾄﾞの可視.デフォルトは全部可視
            .Columns(0, 2).Visible = True
            If .ColumnCount > 3 Then .Columns(3, .ColumnCount - 1).Visible = False

            'ﾍｯﾀﾞ設定
            With .Columns(0)
                .Label = "支払先ｺｰﾄﾞ"
                .Width = 110
            End With

            With .Columns(1)
                .Label = "名称１"
                .Width = 220
            End With

            With .Columns(2)
                .Label = "名称２"
                .Width = 220
            End With

            'ｽﾀｲﾙ設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    '納入先
    Private Sub SetColNounyu()

        With Me.spdMain.ActiveSheet

            '列数再設定
            .ColumnCount = 3

            'ｸﾞﾘｯﾄﾞの可視.デフォルトは全部可視
            .Columns(0, 2).Visible = True
            If .ColumnCount > 3 Then .Columns(3, .ColumnCount - 1).Visible = False

            'ﾍｯﾀﾞ設定
            With .Columns(0)
                .Label = "納入先ｺｰﾄﾞ"
                .Width = 110
            End With

            With .Columns(1)
                .Label = "名称１"
                .Width = 220
            End With

            With .Columns(2)
                .Label = "名称２"
                .Width = 220
            End With

            'ｽﾀｲﾙ設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    '商品
    Private Sub SetColHin()

        ' The product layout is code, kana and product name. The kana column width is a fractional
        ' Single value.
        With Me.spdMain.ActiveSheet

            '列数再設定
            .ColumnCount = 3

            'ｸﾞﾘｯﾄﾞの可視.デフォルトは全部可視
            .Columns(0, 2).Visible = True
            If .ColumnCount > 3 Then .Columns(3, .ColumnCount - 1).Visible = False

            'ﾍｯﾀﾞ設定
            With .Columns(0)
                .Label = "商品ｺｰﾄﾞ"
                .Width = 110
            End With

            With .Columns(1)
                .Label = "カナ"
                .Width = 73.333336F
            End With

            With .Columns(2)
                .Label = "品名"
                .Width = 300
            End With

            'ｽﾀｲﾙ設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    '摘要
    Private Sub SetColTekiyou()

        ' The summary-text layout has only two columns, and the name column takes the remaining
        ' width.
        With Me.spdMain.ActiveSheet

            '列数再設定
            .ColumnCount = 2

            'ｸﾞﾘｯﾄﾞの可視.デフォルトは全部可視
            .Columns(0, 1).Visible = True
            If .ColumnCount > 2 Then .Columns(2, .ColumnCount - 1).Visible = False

            'ﾍｯﾀﾞ設定
            With .Columns(0)
                .Label = "摘要ｺｰﾄﾞ"
                .Width = 110
            End With

            With .Columns(1)
                .Label = "摘要名"
                .Width = 330
            End With

            'ｽﾀｲﾙ設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    '口座
    Private Sub SetColKoza()

        ' The account layout has four columns, with narrower code and type columns.
        With Me.spdMain.ActiveSheet

            '列数再設定
            .ColumnCount = 4

            'ｸﾞﾘｯﾄﾞの可視.デフォルトは全部可視
            .Columns(0, 3).Visible = True
            If .ColumnCount > 4 Then .Columns(4, .ColumnCount - 1).Visible = False

            'ﾍｯﾀﾞ設定
            With .Columns(0)
                .Label = "口座ｺｰﾄﾞ"
                .Width = 80
            End With

            With .Columns(1)
                .Label = "取引口座"
                .Width = 220
            End With

            With .Columns(2)
                .Label = "口座種別"
                .Width = 70
            End With

            With .Columns(3)
                .Label = "カナ名義"
                .Width = 220
            End With

            'ｽﾀｲﾙ設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub
    '===============================================================
    '機能：画面キー
    '
    '引数：(I ) sender Object : 呼出し先button
    '      (I ) e      EventArgs : イベント
    '
    '戻値：なし
    '===============================================================
    Private Sub FRM_FK02_001_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        ' Only Enter falls out of this Select, because its Case is empty and every other branch
        ' ends with Exit Sub. The focus routing below therefore runs for Return alone.
        Select Case e.KeyCode
            Case Keys.Return
                'エンターキー

            Case Keys.Escape
                '終了（Ｆ12）
                '閉じる
                btnCancel_Click(Nothing, Nothing)
                ' Marking the key handled stops further processing of Escape after the cancel
                ' routine has run.
                e.Handled = True
                Exit Sub

            ' F1 searches with the row limit on (PI_SearchTop True), unlike F4, which clears the
            ' conditions and then searches with no limit.
            Case Keys.F1
                '検索（Ｆ1）
                btnSearch_Click(Nothing, Nothing, True)
                e.Handled = True
                Exit Sub

            ' Moving focus on F2 is done in ProcessDialogKey. Here, F2 and F3 are left unhandled.
            Case Keys.F2
                '検索（Ｆ2）
                Exit Sub

            Case Keys.F3
                '検索（Ｆ3）
                Exit Sub

            Case Keys.F4
                'クリア（Ｆ4）
                btnSearchF4_Click(Nothing, Nothing)
                e.Handled = True
                Exit Sub

            ' F5 confirms only in Hin_Multi mode. In every other mode the key is left unhandled.
            Case Keys.F5
                '決定（Ｆ5）
                If m_iniFK02Mode = FK02.FK02Mode.Hin_Multi Then
                    btnKettei_Click(Nothing, Nothing)
                    e.Handled = True
                End If
                Exit Sub

            Case Else
                Exit Sub

        End Select

    '=====================================================================================
    'エンター処理
        Select Case Me.ActiveControl.Name
            ' From the business combo, Enter goes to txtBassui1_Cd when that box is visible and
            ' enabled. Otherwise it goes to whichever product-target radio is checked, and if that
            ' group is unavailable, to radBassuiCd. radHinTaisyoSet is the fallback when none of
            ' the other three radios is checked.
            Case "cboJigyou"            'コンボボックス
                e.Handled = True
                If Me.txtBassui1_Cd.Visible And Me.txtBassui1_Cd.Enabled Then
                    Me.ActiveControl = Me.txtBassui1_Cd
                Else
                    If Me.radHinTaisyoAll.Visible And Me.radHinTaisyoAll.Enabled Then
                        If Me.radHinTaisyoAll.Checked Then
                            Me.ActiveControl = Me.radHinTaisyoAll
                        ElseIf Me.radHinTaisyoIppan.Checked Then
                            Me.ActiveControl = Me.radHinTaisyoIppan
                        ElseIf Me.radHinTaisyoKousei.Checked Then
                            Me.ActiveControl = Me.radHinTaisyoKousei
                        Else
                            Me.ActiveControl = Me.radHinTaisyoSet
                        End If
                    Else
                        Me.ActiveControl = Me.radBassuiCd
                    End If
                End If

            ' From the location code, Enter goes to the checked product-target radio. When that
            ' group is unavailable, it goes to whichever radBassui option is checked, with
            ' radBassuiNm as the fallback.
            Case "txtBassui1_Cd"        'G/N現場ｺｰﾄﾞ, G/N得意先ｺｰﾄﾞ
                e.Handled = True
                If Me.radHinTaisyoAll.Visible And Me.radHinTaisyoAll.Enabled Then
                    If Me.radHinTaisyoAll.Checked Then
                        Me.ActiveControl = Me.radHinTaisyoAll
                    ElseIf Me.radHinTaisyoIppan.Checked Then
                        Me.ActiveControl = Me.radHinTaisyoIppan
                    ElseIf Me.radHinTaisyoKousei.Checked Then
                        Me.ActiveControl = Me.radHinTaisyoKousei
                    Else
                        Me.ActiveControl = Me.radHinTaisyoSet
                    End If
                Else
                    If Me.radBassuiCd.Checked Then
                        Me.ActiveControl = Me.radBassuiCd
                    ElseIf Me.radBassuiKm.Checked Then
                        Me.ActiveControl = Me.radBassuiKm
                    Else
                        Me.ActiveControl = Me.radBassuiNm
                    End If
                End If

            ' Any product-target radio passes focus to the checked radBassui option, so Enter
            ' lands on the current choice instead of the first radio.
            Case "radHinTaisyoAll", "radHinTaisyoIppan", "radHinTaisyoKousei", "radHinTaisyoSet"        '商品検索対象
                e.Handled = True
                If Me.radBassuiCd.Checked Then
                    Me.ActiveControl = Me.radBassuiCd
                ElseIf Me.radBassuiKm.Checked Then
                    Me.ActiveControl = Me.radBassuiKm
                Else
                    Me.ActiveControl = Me.radBassuiNm
                End If

            ' Enter on the list confirms the active row through btnOk_Click. With no active row
            ' (index -1), the key is left unhandled and stays with the grid.
            Case "spdMain"              'リストスプレッド
                If Me.spdMain.ActiveSheet.ActiveRowIndex >= 0 Then
                    btnOk_Click(Nothing, Nothing)
                    e.Handled = True
                End If

            Case Else
                ' Other controls move forward in tab order, visiting tab stops only, entering
                ' nested containers and wrapping after the last control.
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                e.Handled = True

        End Select


    End Sub

    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        ' Returning True marks F2 as processed so the base class does not act on it. Every other
        ' key goes through the normal dialog handling.
        If keyData = Keys.F2 Then
            'F2キーでフォーカスをあいまい検索テキスト入力に移動
            Me.ActiveControl = Me.txtAimai
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    '===============================================================
    '機能：クリア（Ｆ4）
    '
    '引数：(I ) sender Object : 呼出し先button
    '      (I ) e      EventArgs : イベント
    '
    '戻値：なし
    '===============================================================
    Private Sub btnSearchF4_Click(sender As Object, e As System.EventArgs) Handles btnSearchF4.Click

        '入力初期化
        '事業（空白）
        Me.cboJigyou.SelectedIndex = 0

        '場所（G/N）
        If m_iniFK02Mode <> FK02.FK02Mode.Genba Then
            ' In Genba mode the location code and its name label are kept. Every other mode clears
            ' them.
            Me.txtBassui1_Cd.Text = ""
            Me.lblBassui1_Rm.Text = ""
        End If

        '商品対象(全て)
        Me.radHinTaisyoAll.Checked = True

        '品分類コード
        Me.txtHinBnrCd1.Text = ""
        Me.txtHinBnrCd2.Text = ""
        Me.txtHinBnrCd3.Text = ""

        '品分類名称
        Me.lblHinBnrNm1.Text = ""
        Me.lblHinBnrNm2.Text = ""
        Me.lblHinBnrNm3.Text = ""

        ' The clear ends with an unlimited search (PI_SearchTop False), so the grid shows every
        ' match for the reset conditions.
        btnSearch_Click(Nothing, Nothing, False)

    End Sub

    '===============================================================
    '機能：検索（Ｆ1）
    '
    '引数：(I ) sender Object : 呼出し先button
    '      (I ) e      EventArgs : イベント
    '      (I ) PI_SearchTop Boolean : 検索時処理件数制限
    '
    '戻値：なし
    '===============================================================
    Private Sub btnSearch_Click(sender As Object, e As System.EventArgs, Optional PI_SearchTop As Boolean = True) Handles btnSearch.Click
        ' An Exit Sub inside the Try block still runs Finally, so any text set in strMsg before
        ' leaving is still shown.
        Dim strMsg As String = ""

        Try
            '処理中は前処理中は処理を行わない
            If Me.bgWorker.IsBusy = True Then
                ' strMsg is empty at this point, so no message appears and the search already
                ' running continues undisturbed.
                Exit Sub
            End If
            '諸経費も選択されていない場合、エラーを表示
            If m_iniFK02Mode = FK02.FK02Mode.Hin _
                        AndAlso (Me.chkSyokeihiOff.Checked = False _
                        And Me.chkSyokeihiOn.Checked = False) Then
                ' Product mode needs at least one of the two overhead checkboxes. This message is
                ' shown by Finally, before the form is disabled.
                strMsg = "諸経費には１つ以上チェックをつけてください"
                Exit Sub
            End If
            '画面を操作不可に
            Me.Enabled = False
            ' The form stays disabled with the wait cursor after this method returns. Only the
            ' Catch block below restores it, for the case where the search never started.
            Me.Cursor = Cursors.WaitCursor

            '待機ダイアログを起動
            Me.Ani_ProgressRev1.StartDsp()

            'WORKのイニシャルをセット
            FK02.genmFK02_Mode = Me.m_iniFK02Mode
            ' The FK02 module fields carry the mode and SQL into the background search. They are
            ' shared state, so each search and each OK rewrites them from this form's m_ini
            ' values.
            FK02.gstrFK02_Sql = Me.m_iniSql

            '取得件数制限
            If PI_SearchTop Then
                ' A nonzero global limit of 1000 shows the label 上位1,000件まで表示. A limit of 0 leaves
                ' the label blank.
                FK02.gstrFK02_Top = FK01.gunyMST_SEARCH_TOP
                If FK02.gstrFK02_Top = 0 Then
                    Me.lblSrsrchTop.Text = ""
                Else
                    Me.lblSrsrchTop.Text = "上位" & FK01.gunyMST_SEARCH_TOP.ToString("#,##0") & "件まで表示"
                End If
            Else
                ' Without the limit, the Top value is 0 and the label is cleared, which is the
                ' path the F4 clear uses.
                FK02.gstrFK02_Top = 0
                Me.lblSrsrchTop.Text = ""
            End If

            'コントロール初期化
            '  該当マスタDataSet、スプレッドの初期化
            m_ds.Tables.Clear()
            ' Old results are dropped before the worker runs, so m_ds.Tables(0) and the grid rows
            ' are rebuilt together. btnOk_Click relies on their row indexes matching.
            spdMain.ActiveSheet.RowCount = 0

            'バックグラウンドで検索処理を行う-->bgWorkerをキック！(WORK更新、データ表示)
            ' あいまい検索文字列（全角スペースを半角スペースに変換）
            Me.txtAimai.Text = Trim(Replace(Me.txtAimai.Text, "　", " "))
            Me.bgWorker.RunWorkerAsync()

        Catch ex As Exception
            '例外が発生した時の処理
            With New StackTrace().GetFrame(0)
                strMsg = ex.Message & vbNewLine & vbNewLine & .GetMethod().ReflectedType.ToString & vbNewLine & .GetMethod().Name
            End With
            '画面を操作可に
            Me.Enabled = True
            ' The screen is restored here only on failure, because an exception in this block
            ' means bgWorker was not started.
            Me.Cursor = Cursors.Default
            '待機ダイアログを終了
            Me.Ani_ProgressRev1.EndDsp()
        Finally
            If strMsg <> "" Then
                ' Errors here are titled with C_MODULE_NAME, while the grid setup functions use
                ' C_MSGBOX_TITLE.
                MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '===============================================================
    '機能：OK
    '
    '引数：(I ) sender Object : 呼出し先button
    '      (I ) e      EventArgs : イベント
    '
    '戻値：なし
    '
    '備考：rec*** Loaded時にSetされている
    '===============================================================
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Dim strMsg As String = ""
        Dim dr1 As DataRow
        Dim usrFK05_TANPIN_Rec As List(Of FK02.gtypTanpin_Rec) = Nothing

        Try
            '-- 2013.06 ado S --
            If m_iniFK02Mode = FK02.FK02Mode.Hin_Multi Then
                ' Nothing happens without results or an active row. The selected DataRow is found
                ' by using the grid's active row index as the table row index.
                If Me.m_ds.Tables.Count = 0 OrElse Me.m_ds.Tables(0).Rows.Count = 0 OrElse Me.spdMain.ActiveSheet.ActiveRowIndex < 0 Then Exit Sub
                dr1 = Me.m_ds.Tables(0).Rows(Me.spdMain.ActiveSheet.ActiveRowIndex)

                ' TANPIN_FL is read late-bound under Option Strict Off and converted to a Boolean
                ' for this test.
                If dr1.Item("TANPIN_FL") Then

                    '複合品の場合データ追加
                    If FK02.FK02_Search_Tanpin(dr1.Item("HIN_CD"), "", True) = 0 Then
                        ' FK02_Search_Tanpin must return 0 and fill gusrFK02Multi_Tanpin with at
                        ' least one entry. Otherwise the flagged row is not added at all.
                        If FK02.gusrFK02Multi_Tanpin.Count > 0 Then

                            '選択品,単品,を表示
                            Me.AddRow_spdSub(dr1, FK02.gusrFK02Multi_Tanpin)
                        End If
                    End If
                Else

                    ' A row without the flag is added with a component list of Nothing.
                    Me.AddRow_spdSub(dr1, usrFK05_TANPIN_Rec)

                End If

                ' The form stays open in this mode so more rows can be picked. The selection flag
                ' and the mode globals are not touched.
                Exit Sub
            End If
            '-- 2013.06 ado E --

            '検索データが存在しないときは処理を行わない
            If m_ds.Tables.Count = 0 Then Exit Sub
            ' Both checks are needed: Tables.Count is 0 before the first search and after each
            ' clear, and an empty result still leaves a table with 0 rows.
            If m_ds.Tables(0).Rows.Count = 0 Then Exit Sub

            'WORKのイニシャルをセット
            FK02.genmFK02_Mode = Me.m_iniFK02Mode
            ' The mode and SQL are rewritten here as well as in the search, so the Select below
            ' and the caller read this form's values.
            FK02.gstrFK02_Sql = Me.m_iniSql

            'I20側へ返すRECへセット
            dr1 = m_ds.Tables(0).Rows(Me.spdMain.ActiveSheet.ActiveRowIndex)

            ' Customer and billing modes share SetTokskRec, and supplier and payee modes share
            ' SetSirskRec. Each call receives the mode and its own target record. The remaining
            ' modes copy columns field by field.
            Select Case FK02.genmFK02_Mode
                Case FK02.FK02Mode.Toksk        '得意先
                    FK02.SetTokskRec(dr1, FK02.genmFK02_Mode, FK02.gusrFK02_Toksk)

                Case FK02.FK02Mode.Genba        '工事現場
                    FK02.SetGenbaRec(dr1, FK02.gusrFK02_Genba)

                Case FK02.FK02Mode.Seqsk        '請求先
                    FK02.SetTokskRec(dr1, FK02.genmFK02_Mode, FK02.gusrFK02_Seqsk)

                Case FK02.FK02Mode.Sirsk        '仕入先
                    FK02.SetSirskRec(dr1, FK02.genmFK02_Mode, FK02.gusrFK02_Sirsk)

                Case FK02.FK02Mode.Sihsk        '支払先
                    FK02.SetSirskRec(dr1, FK02.genmFK02_Mode, FK02.gusrFK02_Sihsk)

                Case FK02.FK02Mode.Nounyu       '納入先
                    ' Each column is trimmed before it is stored, so padded values from the row
                    ' come back without leading or trailing spaces.
                    FK02.gusrFK02_Nounyu.NOUNYU_CD = Trim(dr1.Item("NOUNYU_CD"))
                    FK02.gusrFK02_Nounyu.NOUNYU_NM1 = Trim(dr1.Item("NOUNYU_NM1"))
                    FK02.gusrFK02_Nounyu.NOUNYU_NM2 = Trim(dr1.Item("NOUNYU_NM2"))
                    FK02.gusrFK02_Nounyu.NOUNYU_RM = Trim(dr1.Item("NOUNYU_RM"))
                    FK02.gusrFK02_Nounyu.POST_NO = Trim(dr1.Item("POST_NO"))
                    FK02.gusrFK02_Nounyu.ADR1 = Trim(dr1.Item("ADR1"))
                    FK02.gusrFK02_Nounyu.ADR2 = Trim(dr1.Item("ADR2"))
                    FK02.gusrFK02_Nounyu.TELNO = Trim(dr1.Item("TELNO"))
                    FK02.gusrFK02_Nounyu.FAXNO = Trim(dr1.Item("FAXNO"))
                    FK02.gusrFK02_Nounyu.JIGYOU_CD = Trim(dr1.Item("JIGYOU_CD"))

                Case FK02.FK02Mode.Hin        '商品
                    FK02.SetHinRec(dr1, FK02.gusrFK02_Hin)

                Case FK02.FK02Mode.Tekiyou      '摘要
                    FK02.gusrFK02_Tekiyou.TEKI_CD = Trim(dr1.Item("TEKI_CD"))
                    FK02.gusrFK02_Tekiyou.TEKI_NM = Trim(dr1.Item("TEKI_NM"))

                Case FK02.FK02Mode.Koza         '口座
                    FK02.gusrFK02_Koza.KOZA_CD = Trim(dr1.Item("KOZA_CD"))
                    FK02.gusrFK02_Koza.BANK_CD = Trim(dr1.Item("BANK_CD"))
                    FK02.gusrFK02_Koza.SITEN_CD = Trim(dr1.Item("SITEN_CD"))
                    ' KOZA_SYU is converted to the FKDef.genmKozaSyu enum instead of being trimmed
                    ' as text.
                    FK02.gusrFK02_Koza.KOZA_SYU = CType(dr1.Item("KOZA_SYU"), FKDef.genmKozaSyu)
                    FK02.gusrFK02_Koza.KOZA_SYU_NM = Trim(dr1.Item("KOZA_SYU_NM"))
                    FK02.gusrFK02_Koza.KOZA_NO = Trim(dr1.Item("KOZA_NO"))
                    FK02.gusrFK02_Koza.KOZA_NM = Trim(dr1.Item("KOZA_NM"))
                    FK02.gusrFK02_Koza.BANK_KM = Trim(dr1.Item("BANK_KM"))
                    FK02.gusrFK02_Koza.SITEN_KM = Trim(dr1.Item("SITEN_KM"))

                    FK02.gusrFK02_Koza.KANAMEIGI = Trim(dr1.Item("KANAMEIGI"))
                    FK02.gusrFK02_Koza.YAYOI_HJO = Trim(dr1.Item("YAYOI_HJO"))
                    FK02.gusrFK02_Koza.BUGYO_HJO = Trim(dr1.Item("BUGYO_HJO"))

                ' An unmatched mode copies nothing, but the selection flag below is still set and
                ' the form still closes.
                Case Else
            End Select

            'WORKへの退避
            FK02.gblnFK02_Select = True

            '画面終了
            Me.Close()

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                strMsg = ex.Message & vbNewLine & vbNewLine & .GetMethod().ReflectedType.ToString & vbNewLine & .GetMethod().Name
            End With
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
