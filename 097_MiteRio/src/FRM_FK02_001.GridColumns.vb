' Builds the column layout of the result grid spdMain for each kind of master lookup, and drives
' the dialog's keyboard handling and search start. Each SetCol routine resizes the active sheet to
' the number of columns its master needs, makes the code and name columns visible, and sets header
' labels and widths. It then gives any rows already present the text style. Keys F1, F2, F4,
' Escape and Enter map onto search, focusing the fuzzy-search box, reset-and-search, cancel and
' focus movement. A search checks its input, disables the form, copies mode, SQL and row cap into
' shared FK02 fields, clears old results and only then starts bgWorker.
Option Explicit On

Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

#Region "共通変数宣言"

#End Region

#Region "内部変数宣言"
#End Region

#Region "グリッドカラム設定"
    'デフォルトカラム生成処理
    Private Sub SetColToksk()
        ' Layout for the customer-code lookup: code in column 0, name 1 and name 2 in columns 1
        ' and 2, search kana in column 3. Labels are assigned by column index, so the order of the
        ' assignments below does not matter.
        Dim tmp_sheet As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
        Dim colToksk As FarPoint.Win.Spread.Column

        ' ColumnCount is fixed first because every index range used below, including the styling
        ' range at the end, is computed from it.
        tmp_sheet.ColumnCount = 4

        'ｺｰﾄﾞ関連visible=trueに
        tmp_sheet.Columns(0, 2).Visible = True

        'その他は未使用
        If tmp_sheet.ColumnCount > 4 Then
            tmp_sheet.Columns(4, tmp_sheet.ColumnCount - 1).Visible = False
        End If

        ''ﾍｯﾀﾞﾗﾍﾞﾙ、列幅設定
        colToksk = tmp_sheet.Columns(0)
        colToksk.Label = "得意先ｺｰﾄﾞ"
        colToksk.Width = 150

        colToksk = tmp_sheet.Columns(3)        '検索カナ
        colToksk.Label = "カナ"
        colToksk.Width = 150

        colToksk = tmp_sheet.Columns(1)
        colToksk.Label = "名称１"
        colToksk.Width = 290

        colToksk = tmp_sheet.Columns(2)
        colToksk.Label = "名称２"
        colToksk.Width = 290

        '5/14不具合報告№4545
        If tmp_sheet.RowCount > 0 Then
            ' The RowCount check keeps the range valid, since on an empty sheet RowCount - 1 would
            ' be -1. With 10 rows and 4 columns the block from cell 0,0 to cell 9,3 gets the text
            ' style. Only rows that exist at this moment are styled.
            tmp_sheet.Cells(0, 0, tmp_sheet.RowCount - 1, tmp_sheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        ' Releases only the local reference; the sheet stays owned by spdMain.
        tmp_sheet = Nothing
    End Sub
    ''' <summary>
    ''' Same four-column layout as the customer lookup (code, name 1, name 2, kana at index 3),
    ''' labelled for billing-party codes. As there, only columns 0–2 are made visible; column 3
    ''' keeps its current visibility.
    ''' </summary>
    Private Sub SetColSeqsk()
        Dim tmp_sheet As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
        Dim coltoksk As FarPoint.Win.Spread.Column

        tmp_sheet.ColumnCount = 4

        'ｺｰﾄﾞ関連visible=trueに
        '存在しないカラムに対してVisibleをtrueにする不具合対処 add start 2015/06/01
        tmp_sheet.Columns(0, 2).Visible = True

        'その他は未使用
        If tmp_sheet.ColumnCount > 4 Then
            tmp_sheet.Columns(4, tmp_sheet.ColumnCount - 1).Visible = False
        End If

        coltoksk = tmp_sheet.Columns(0)
        coltoksk.Label = "請求先ｺｰﾄﾞ"
        coltoksk.Width = 150

        coltoksk = tmp_sheet.Columns(3)
        coltoksk.Label = "カナ"
        coltoksk.Width = 150

        coltoksk = tmp_sheet.Columns(1)
        coltoksk.Label = "名称１"
        coltoksk.Width = 290

        coltoksk = tmp_sheet.Columns(2)
        coltoksk.Label = "名称２"
        coltoksk.Width = 290

        '5/14不具合報告№4545
        If tmp_sheet.RowCount > 0 Then
            tmp_sheet.Cells(0, 0, tmp_sheet.RowCount - 1, tmp_sheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        tmp_sheet = Nothing
    End Sub
    ''' <summary>
    ''' Four-column layout for supplier codes, identical in shape to the customer and billing
    ''' layouts: code, two names, then kana at index 3.
    ''' </summary>
    Private Sub SetColSirsk()
        Dim tmp_sheet As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
        Dim coltoksk As FarPoint.Win.Spread.Column

        tmp_sheet.ColumnCount = 4
        'ｺｰﾄﾞ関連visible=trueに
        '存在しないカラムに対してVisibleをtrueにする不具合対処 add start 2015/06/01
        tmp_sheet.Columns(0, 2).Visible = True

        'その他は未使用
        If tmp_sheet.ColumnCount > 4 Then
            tmp_sheet.Columns(4, tmp_sheet.ColumnCount - 1).Visible = False
        End If

        coltoksk = tmp_sheet.Columns(0)
        coltoksk.Label = "仕入先ｺｰﾄﾞ"
        coltoksk.Width = 150

        coltoksk = tmp_sheet.Columns(3)
        coltoksk.Label = "カナ"
        coltoksk.Width = 150

        coltoksk = tmp_sheet.Columns(1)
        coltoksk.Label = "名称１"
        coltoksk.Width = 290

        coltoksk = tmp_sheet.Columns(2)
        coltoksk.Label = "名称２"
        coltoksk.Width = 290

        '5/14不具合報告№4545
        If tmp_sheet.RowCount > 0 Then
            tmp_sheet.Cells(0, 0, tmp_sheet.RowCount - 1, tmp_sheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        tmp_sheet = Nothing
    End Sub
    ''' <summary>
    ''' Four-column layout for payee codes, matching the other code/name/name/kana layouts.
    ''' </summary>
    Private Sub SetColSihsk()
        Dim tmp_sheet As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
        Dim coltoksk As FarPoint.Win.Spread.Column

        tmp_sheet.ColumnCount = 4

        'ｺｰﾄﾞ関連visible=trueに
        '存在しないカラムに対してVisibleをtrueにする不具合対処 add start 2015/06/01
        tmp_sheet.Columns(0, 2).Visible = True

        'その他は未使用
        If tmp_sheet.ColumnCount > 4 Then
            tmp_sheet.Columns(4, tmp_sheet.ColumnCount - 1).Visible = False
        End If

        coltoksk = tmp_sheet.Columns(0)
        coltoksk.Label = "支払先ｺｰﾄﾞ"
        coltoksk.Width = 150

        coltoksk = tmp_sheet.Columns(3)
        coltoksk.Label = "カナ"
        coltoksk.Width = 150

        coltoksk = tmp_sheet.Columns(1)
        coltoksk.Label = "名称１"
        coltoksk.Width = 290

        coltoksk = tmp_sheet.Columns(2)
        coltoksk.Label = "名称２"
        coltoksk.Width = 290

        '5/14不具合報告№4545
        If tmp_sheet.RowCount > 0 Then
            tmp_sheet.Cells(0, 0, tmp_sheet.RowCount - 1, tmp_sheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        tmp_sheet = Nothing
    End Sub
    ''' <summary>
    ''' Five-column layout for delivery destinations: code and two names, then the related customer
    ''' code and customer short name in columns 3 and 4. Only columns 0–2 are set visible here.
    ''' </summary>
    Private Sub SetColNounyu()
        Dim tmp_sheet As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
        Dim colNounyu As FarPoint.Win.Spread.Column

        ' Five columns, so the text style at the end covers columns 0 to 4.
        tmp_sheet.ColumnCount = 5

        'ｺｰﾄﾞ関連visible=trueに
        '存在しないカラムに対してVisibleをtrueにする不具合対処 add start 2015/06/01
        tmp_sheet.Columns(0, 2).Visible = True

        'その他は未使用
        If tmp_sheet.ColumnCount > 5 Then
            tmp_sheet.Columns(5, tmp_sheet.ColumnCount - 1).Visible = False
        End If

        colNounyu = tmp_sheet.Columns(0)
        colNounyu.Label = "納入先ｺｰﾄﾞ"
        colNounyu.Width = 150

        colNounyu = tmp_sheet.Columns(1)
        colNounyu.Label = "名称１"
        colNounyu.Width = 290

        colNounyu = tmp_sheet.Columns(2)
        colNounyu.Label = "名称２"
        colNounyu.Width = 290

        colNounyu = tmp_sheet.Columns(3)
        colNounyu.Label = "得意先ｺｰﾄﾞ"
        colNounyu.Width = 150

        colNounyu = tmp_sheet.Columns(4)
        colNounyu.Label = "得意先略名"
        colNounyu.Width = 150

        '5/14不具合報告№4545
        If tmp_sheet.RowCount > 0 Then
            tmp_sheet.Cells(0, 0, tmp_sheet.RowCount - 1, tmp_sheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        tmp_sheet = Nothing
    End Sub
    ''' <summary>
    ''' Five-column layout for direct-ship destinations: code and two names, then the related
    ''' supplier code and supplier short name in columns 3 and 4.
    ''' </summary>
    Private Sub SetColChokuso()
        Dim tmp_sheet As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
        Dim colChokuso As FarPoint.Win.Spread.Column

        tmp_sheet.ColumnCount = 5

        'ｺｰﾄﾞ関連visible=trueに
        '存在しないカラムに対してVisibleをtrueにする不具合対処 add start 2015/06/01
        tmp_sheet.Columns(0, 2).Visible = True

        'その他は未使用
        If tmp_sheet.ColumnCount > 5 Then
            tmp_sheet.Columns(5, tmp_sheet.ColumnCount - 1).Visible = False
        End If

        colChokuso = tmp_sheet.Columns(0)
        colChokuso.Label = "直送先ｺｰﾄﾞ"
        colChokuso.Width = 150

        colChokuso = tmp_sheet.Columns(1)
        colChokuso.Label = "名称１"
        colChokuso.Width = 290

        colChokuso = tmp_sheet.Columns(2)
        colChokuso.Label = "名称２"
        colChokuso.Width = 290

        colChokuso = tmp_sheet.Columns(3)
        colChokuso.Label = "仕入先ｺｰﾄﾞ"
        colChokuso.Width = 150

        colChokuso = tmp_sheet.Columns(4)
        colChokuso.Label = "仕入先略名"
        colChokuso.Width = 150

        '5/14不具合報告№4545
        If tmp_sheet.RowCount > 0 Then
            tmp_sheet.Cells(0, 0, tmp_sheet.RowCount - 1, tmp_sheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        tmp_sheet = Nothing
    End Sub
    ''' <summary>
    ''' Two-column layout for carriers: code and a single name at width 290.
    ''' </summary>
    Private Sub SetColUnsou()
        Dim tmp_sheet As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
        Dim colUnsou As FarPoint.Win.Spread.Column

        ' With two columns the visible range is 0–1, not 0–2 as in the wider layouts.
        tmp_sheet.ColumnCount = 2

        'ｺｰﾄﾞ関連visible=trueに
        '存在しないカラムに対してVisibleをtrueにする不具合対処 add start 2015/06/01
        tmp_sheet.Columns(0, 1).Visible = True

        'その他は未使用
        If tmp_sheet.ColumnCount > 2 Then
            tmp_sheet.Columns(2, tmp_sheet.ColumnCount - 1).Visible = False
        End If

        colUnsou = tmp_sheet.Columns(0)
        colUnsou.Label = "運送会社ｺｰﾄﾞ"
        colUnsou.Width = 150

        colUnsou = tmp_sheet.Columns(1)
        colUnsou.Label = "名称"
        colUnsou.Width = 290

        '5/14不具合報告№4545
        If tmp_sheet.RowCount > 0 Then
            tmp_sheet.Cells(0, 0, tmp_sheet.RowCount - 1, tmp_sheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        tmp_sheet = Nothing
    End Sub
    ''' <summary>
    ''' Three-column layout for sender codes: code plus two name columns, with no kana column.
    ''' </summary>
    Private Sub SetColSoufu()
        Dim tmp_sheet As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
        Dim colSoufu As FarPoint.Win.Spread.Column

        tmp_sheet.ColumnCount = 3

        'ｺｰﾄﾞ関連visible=trueに
        '存在しないカラムに対してVisibleをtrueにする不具合対処 add start 2015/06/01
        tmp_sheet.Columns(0, 2).Visible = True

        'その他は未使用
        If tmp_sheet.ColumnCount > 3 Then
            tmp_sheet.Columns(3, tmp_sheet.ColumnCount - 1).Visible = False
        End If

        colSoufu = tmp_sheet.Columns(0)
        colSoufu.Label = "送付元ｺｰﾄﾞ"
        colSoufu.Width = 150

        colSoufu = tmp_sheet.Columns(1)
        colSoufu.Label = "名称１"
        colSoufu.Width = 290

        colSoufu = tmp_sheet.Columns(2)
        colSoufu.Label = "名称２"
        colSoufu.Width = 290

        '5/14不具合報告№4545
        If tmp_sheet.RowCount > 0 Then
            tmp_sheet.Cells(0, 0, tmp_sheet.RowCount - 1, tmp_sheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        tmp_sheet = Nothing
    End Sub
    ''' <summary>
    ''' Four-column product layout: code, product name, a specification column and search kana at
    ''' index 3.
    ''' </summary>
    Private Sub SetColHin()
        Dim tmp_sheet As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
        Dim colHin As FarPoint.Win.Spread.Column

        tmp_sheet.ColumnCount = 4

        'ｺｰﾄﾞ関連visible=trueに
        '存在しないカラムに対してVisibleをtrueにする不具合対処 add start 2015/06/01
        tmp_sheet.Columns(0, 2).Visible = True

        'その他は未使用
        If tmp_sheet.ColumnCount > 4 Then
            tmp_sheet.Columns(4, tmp_sheet.ColumnCount - 1).Visible = False
        End If

        colHin = tmp_sheet.Columns(0)
        colHin.Label = "商品ｺｰﾄﾞ"
        colHin.Width = 150

        colHin = tmp_sheet.Columns(3)        '検索カナ
        colHin.Label = "カナ"
        colHin.Width = 150

        colHin = tmp_sheet.Columns(1)
        colHin.Label = "品名"
        colHin.Width = 290

        colHin = tmp_sheet.Columns(2)
        ' The header for column 2 is read from FK01.gstrKIKAKU_TITLE each time this runs, so it
        ' follows that shared value rather than a fixed label.
        colHin.Label = FK01.gstrKIKAKU_TITLE
        colHin.Width = 290

        '5/14不具合報告№4545
        If tmp_sheet.RowCount > 0 Then
            tmp_sheet.Cells(0, 0, tmp_sheet.RowCount - 1, tmp_sheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        tmp_sheet = Nothing
    End Sub
    ''' <summary>
    ''' Three-column layout for remark codes: code and two remark names.
    ''' </summary>
    Private Sub SetColTekiyou()
        Dim tmp_sheet As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
        Dim colTekiyou As FarPoint.Win.Spread.Column

        tmp_sheet.ColumnCount = 3

        'ｺｰﾄﾞ関連visible=trueに
        '存在しないカラムに対してVisibleをtrueにする不具合対処 add start 2015/06/01
        tmp_sheet.Columns(0, 2).Visible = True

        'その他は未使用
        If tmp_sheet.ColumnCount > 3 Then
            tmp_sheet.Columns(3, tmp_sheet.ColumnCount - 1).Visible = False
        End If

        colTekiyou = tmp_sheet.Columns(0)
        colTekiyou.Label = "摘要ｺｰﾄﾞ"
        colTekiyou.Width = 150

        colTekiyou = tmp_sheet.Columns(1)
        colTekiyou.Label = "摘要名１"
        colTekiyou.Width = 290

        colTekiyou = tmp_sheet.Columns(2)
        colTekiyou.Label = "摘要名２"
        colTekiyou.Width = 290

        '5/14不具合報告№4545
        If tmp_sheet.RowCount > 0 Then
            tmp_sheet.Cells(0, 0, tmp_sheet.RowCount - 1, tmp_sheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        tmp_sheet = Nothing
    End Sub

    '★20170318顧客ごとの運用　要求№1-10499
    Private Sub SetColKoza()
        ' Four-column account layout. Unlike the other layouts, all four columns (0–3) are set
        ' visible. Widths are 80, 290, 70 and 290, so the code and account-type columns stay
        ' narrow.
        Dim tmp_sheet As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
        Dim colKoza As FarPoint.Win.Spread.Column

        tmp_sheet.ColumnCount = 4

        'ｺｰﾄﾞ関連visible=trueに
        tmp_sheet.Columns(0, 3).Visible = True

        'その他は未使用
        If tmp_sheet.ColumnCount > 4 Then
            tmp_sheet.Columns(4, tmp_sheet.ColumnCount - 1).Visible = False
        End If

        colKoza = tmp_sheet.Columns(0)
        colKoza.Label = "口座ｺｰﾄﾞ"
        colKoza.Width = 80

        colKoza = tmp_sheet.Columns(1)
        colKoza.Label = "取引口座"
        colKoza.Width = 290

        colKoza = tmp_sheet.Columns(2)
        colKoza.Label = "口座種別"
        colKoza.Width = 70

        colKoza = tmp_sheet.Columns(3)
        colKoza.Label = "カナ名義"
        colKoza.Width = 290

        '5/14不具合報告№4545
        If tmp_sheet.RowCount > 0 Then
            tmp_sheet.Cells(0, 0, tmp_sheet.RowCount - 1, tmp_sheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
        End If

        tmp_sheet = Nothing
    End Sub

#End Region

#Region "フォームイベント"
    'キー押下処理
    Private Sub FRM_FK02_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Only F1, F4, Escape and Enter are handled here; each handled key sets e.Handled so the
        ' key is not processed further. Button handlers are called directly with Nothing for
        ' sender and e.
        Select Case e.KeyCode
            Case Keys.F1
                ' F1 searches with the row cap applied, the same as clicking the search button.
                btnSearch_Click(Nothing, Nothing, True)
                e.Handled = True
            Case Keys.F4
                ' F4 clears the filter fields and searches without the row cap.
                btnSearchF4_Click(Nothing, Nothing)
                e.Handled = True
            Case Keys.Escape
                btnCancel_Click(Nothing, Nothing)
                e.Handled = True
            Case Keys.Enter
                ' Enter is routed by the active control's Name string, so renaming a control in
                ' the designer silently moves it to the Case Else branch.
                Select Case Me.ActiveControl.Name
                    Case "cboJigyou"
                        e.Handled = True
                        ' Focus goes to the code box only when it can take focus; otherwise it
                        ' skips straight to the first search-type radio button.
                        If txtBassui1_Cd.Visible And txtBassui1_Cd.Enabled Then
                            Me.ActiveControl = txtBassui1_Cd
                        Else
                            Me.ActiveControl = radBassuiCd
                        End If
                    Case "txtBassui1_Cd"
                        e.Handled = True
                        ' Focus lands on whichever search-type radio (code, kana or name) is
                        ' checked, falling back to radBassuiNm when neither of the first two is.
                        If radBassuiCd.Checked = True Then
                            Me.ActiveControl = radBassuiCd
                        ElseIf radBassuiKm.Checked = True Then
                            Me.ActiveControl = radBassuiKm
                        Else
                            Me.ActiveControl = radBassuiNm
                        End If
                    ' The product-target radios share the same rule: move to the checked
                    ' search-type radio.
                    Case "radHinTaisyoAll", "radHinTaisyoIppan", "radHinTaisyoKousei", "radHinTaisyoSet"
                        e.Handled = True
                        If radBassuiCd.Checked = True Then
                            Me.ActiveControl = radBassuiCd
                        ElseIf radBassuiKm.Checked = True Then
                            Me.ActiveControl = radBassuiKm
                        Else
                            Me.ActiveControl = radBassuiNm
                        End If
                    Case "spdMain"
                        ' Enter confirms a choice only when a row is active. With no active row
                        ' e.Handled stays False, so the key keeps its default handling.
                        If spdMain.ActiveSheet.ActiveRowIndex >= 0 Then
                            btnOk_Click(Nothing, Nothing)
                            e.Handled = True
                        End If
                    Case "chkSiborikomi"
                        ' From the narrowing checkbox, Enter jumps to the search button instead of
                        ' the next tab stop.
                        Me.ActiveControl = btnSearch
                        e.Handled = True
                    Case Else
                        ' Other controls move forward to the next tab stop, including nested
                        ' controls and wrapping around at the end.
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        e.Handled = True
                End Select
            Case Else
                ' Keys not listed above are left untouched for normal processing.
                Return
        End Select
    End Sub

    'フォームに対するキーイベント（遷移処理）
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F2 is caught here rather than in KeyDown. Returning True marks it as consumed; every
        ' other key goes to the base handling unchanged.
        If keyData = Keys.F2 Then

            Me.ActiveControl = txtAimai
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Clears the business-unit choice, the code filter, its name label and all six product
    ''' classification codes and names, and re-checks both lot checkboxes. It then searches with
    ''' PI_SearchTop False, so no row cap applies.
    ''' </summary>
    Private Sub btnSearchF4_Click(sender As Object, e As EventArgs) Handles btnSearchF4.Click
        'キー操作F4
        cboJigyou.SelectedIndex = 0
        ' cboJigyou was just set to its first entry; the remaining fields are returned to blank or
        ' default values before the search.
        txtBassui1_Cd.Text = ""
        lblBassui1_Rm.Text = ""
        chkLotFl_Normal.Checked = True
        chkLotFl_Lot.Checked = True
        txtHinBnrCd1.Text = ""
        txtHinBnrCd2.Text = ""
        txtHinBnrCd3.Text = ""
        txtHinBnrCd4.Text = ""
        txtHinBnrCd5.Text = ""
        txtHinBnrCd6.Text = ""
        lblHinBnrNm1.Text = ""
        lblHinBnrNm2.Text = ""
        lblHinBnrNm3.Text = ""
        lblHinBnrNm4.Text = ""
        lblHinBnrNm5.Text = ""
        lblHinBnrNm6.Text = ""

        '再検索
        btnSearch_Click(Nothing, Nothing, PI_SearchTop:=False)

    End Sub

    ''' <summary>
    ''' Clicking the button calls this with the default PI_SearchTop True, so the row limit applies;
    ''' F4 passes False to search without it. The closing Finally shows ErrMsg whenever it is
    ''' non-empty, so both the validation message and any exception reach the user in one place.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs, Optional PI_SearchTop As Boolean = True) Handles btnSearch.Click
        ' Any non-empty ErrMsg is shown by the Finally block, whichever way the method exits.
        Dim ErrMsg As String = ""

        Try

            '必須項目チェック　'★20190422修正　メニューの商品検索リストボックスで指定する
            If m_iniFK02Mode = FK02.FK02Mode.Hin Then
                ' In product mode at least one of the two overhead checkboxes must be ticked.
                ' Otherwise the search stops before the form is disabled, so nothing needs
                ' restoring.
                If chkSyokeihiOff.Checked = False And chkSyokeihiOn.Checked = False Then
                    ErrMsg = "諸経費には１つ以上チェックをつけてください"
                    Exit Sub
                End If
            End If

            ' The form is disabled and the wait animation started before the background search, so
            ' the user cannot start a second search while one runs.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' Mode and SQL are copied into shared FK02 fields before bgWorker starts, so they are
            ' in place when the background search begins.
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql
            '=================================================2021/05/26_9件_Start
            If PI_SearchTop = True Then
                '表示件数
                FK02.gstrFK02_Top = FK01.gunyMST_SEARCH_TOP
                ' A cap of 0 means no limit, and the notice label is cleared.
                If FK02.gstrFK02_Top = 0 Then
                    lblSrsrchTop.Text = ""
                Else
                    ' The label shows the cap with thousands separators, e.g. 1200 gives
                    ' "上位1,200件まで表示".
                    lblSrsrchTop.Text = "上位" & FK01.gunyMST_SEARCH_TOP.ToString("#,##0") & "件まで表示"
                End If
            Else
                ' Without the cap the limit is 0 and no notice is shown.
                FK02.gstrFK02_Top = 0
                lblSrsrchTop.Text = ""
            End If
            '=================================================2021/05/26_9件_End
            If FK02.genmFK02_Mode = FK02.FK02Mode.Hin Then
                ' In product mode, a visible and ticked narrowing checkbox keeps the tables in
                ' m_ds, so they remain available to the next search. In every other case the
                ' tables are cleared.
                If chkSiborikomi.Visible = True And chkSiborikomi.Checked = True Then

                Else
                    m_ds.Tables.Clear()
                End If
                ' The grid is emptied in both branches, so old rows never stay on screen during
                ' the new search.
                spdMain.ActiveSheet.RowCount = 0
                '★絞込みチェックでない場合はデータセットをクリアする
            Else
                m_ds.Tables.Clear()
                spdMain.ActiveSheet.RowCount = 0
            End If

            'あいまい検索文字列の内容確認
            txtAimai.Text = Trim(Replace(txtAimai.Text, "　", " "))

            'ここで検索処理を起動
            bgWorker.RunWorkerAsync()

            Exit Sub

        Catch ex As Exception
            ' The message adds the exception text, then the type and method name taken from the
            ' current stack frame, which here is this form class and this method.
            ErrMsg = ex.Message & vbCrLf & vbCrLf & (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name       'ｴﾗｰ内容を格納
            ' Undoes the disabling and the animation so the form is usable again after a failure.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Finally
            ' A single display point covers both the validation message and any caught exception.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Class
