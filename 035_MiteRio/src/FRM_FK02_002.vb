' Shows a picker form that lists one master table, chosen by the global genmFK02_Mode, and hands
' the picked row back through global variables. The constructor registers the grid's named styles
' through SetSpdDefine and sets a title for the mode. Load clears m_ds and calls the one Search
' method for that mode, which runs gstrFK02_Sql plus an ORDER BY, binds the first result table to
' spdMain and preselects the row matching gblnFK02_initCd; Load then sets headers, widths, styles
' and row heights. OK, Enter or a double-click copies the active row of m_ds into the matching
' gusrFK02_ structure and sets gblnFK02_Select to True, while Cancel or Esc only close the form.
' The caller must set the mode, the SQL and the initial code before the form is constructed,
' because the constructor and Load read them.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType


''' <summary>
''' The title, the search, the layout in Load and the copy in btnOk_Click each branch on
''' genmFK02_Mode separately, so they agree only while the mode stays the same from construction
''' until the form closes.
''' </summary>
Public Class FRM_FK02_002

#Region " 定数定義 "

    ''' <summary>
    ''' Caption for the message boxes raised by the constructor and SetSpdDefine; Load, btnOk_Click
    ''' and the Search methods use C_MODULE_NAME as their caption instead.
    ''' </summary>
    Private Const C_MSGBOX_TITLE As String = "マスタデータ参照"                    'MsgBoxタイトル
    Private Const C_MODULE_NAME As String = "FRM_FK02_002"

    ''' <summary>
    ''' Sheet column indexes for Tanto mode, in the same order as the BindDataColumn calls in
    ''' SearchTanto: 0 TAN_CD, 1 TAN_RM, 2 JIGYOU_NM, 3 BUKA_RM. ColEnd equals the column count, 4,
    ''' and each enum in this region follows the same convention.
    ''' </summary>
    Private Enum enmTanto
        Cd
        Rm
        Jigyou
        Buka
        ColEnd
    End Enum

    ''' <summary>
    ''' Code at 0 and short name at 1, the same indexes as enmBnr's Cd and Nm, which Load's default
    ''' case uses when it lays out the Buka, Jigyou and Souko modes.
    ''' </summary>
    Private Enum enmBuka
        Cd
        Rm
        ColEnd
    End Enum

    Private Enum enmJigyou
        Cd
        Rm
        ColEnd
    End Enum

    Private Enum enmSouko
        Cd
        Rm
        ColEnd
    End Enum

    ''' <summary>
    ''' Two-column layout that Load uses for Kaisyu and for every mode without a case of its own
    ''' (code at 0, name at 1), which is why the Bnr-style lists all bind exactly two columns in
    ''' that order.
    ''' </summary>
    Private Enum enmBnr
        Cd
        Nm
        ColEnd
    End Enum

    ''' <summary>
    ''' Kousyu layout; Load gives both columns width 120, wider than the default 40 and 100, and
    ''' SearchKousyu binds KOUSYU_CD and KOUSYU_NM at these indexes.
    ''' </summary>
    Private Enum enmKousyu
        Cd
        Nm
        ColEnd
    End Enum

    ''' <summary>
    ''' Keijou has no case of its own in Load, so it is laid out through enmBnr. That works only
    ''' because Cd and Nm have the same values here as there.
    ''' </summary>
    Private Enum enmKeijou
        Cd
        Nm
        ColEnd
    End Enum

    ''' <summary>
    ''' Three columns for Hyoumen mode. Metuke, at index 2, is the only column that receives the
    ''' numeric C_STYLENAME_METUKE style in Load, and btnOk_Click reads the same field with CDec.
    ''' </summary>
    Private Enum enmHyoumen
        Cd
        Nm
        Metuke
        ColEnd
    End Enum

    ''' <summary>
    ''' Default widths for code and name columns; Load's default case writes the same values, 40 and
    ''' 100, as literals, so changing only these constants does not change the layout.
    ''' </summary>
    Private Const C_CD_WIDTH As Integer = 40                                    'コードの幅
    Private Const C_NM_WIDTH As Integer = 100                                   '名称の幅

    ''' <summary>
    ''' Names under which SetSpdDefine registers styles on spdMain. Load applies them by name, so
    ''' both must be registered before Load runs, which the constructor ensures by calling
    ''' SetSpdDefine first.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_WORDWRAP As String = "styWordWrap"           'スタイル
    Private Const C_STYLENAME_METUKE As String = "styMetuke"                    'スタイル
#End Region

    ''' <summary>
    ''' Holds the result of the single query run per Load. Table 0 is the sheet's data source, and
    ''' btnOk_Click reads the picked row from it by the sheet's ActiveRowIndex, so the sheet rows
    ''' must stay in the same order as the table rows.
    ''' </summary>
    Private m_ds As New DataSet

    '******************************************************************************
    '機能　　　：イニシャライズ
    '備考　　　：
    '******************************************************************************
    Public Sub New()
        ' The base Form constructor runs first; InitializeComponent then creates spdMain and the
        ' buttons that SetSpdDefine and the rest of the constructor configure.
        MyBase.New()

        ' Collects only errors raised in this constructor; the Finally block shows them and marks
        ' the form's DialogResult as Abort.
        Dim strErrMsg As String = ""

        InitializeComponent()

        ' If SetSpdDefine returns nonzero the constructor leaves early. SetSpdDefine has already
        ' shown its own message, and strErrMsg here is still empty, so the Finally block adds
        ' nothing; the title and placement are skipped.
        Try
            '--------------------------------------------------------------------------
            '   スプレッドシート定義
            '--------------------------------------------------------------------------
            If SetSpdDefine() <> 0 Then Exit Sub

            '参照のタイトル表示
            Select Case genmFK02_Mode
                ' The title follows the mode; a mode with no case here keeps whatever Text
                ' InitializeComponent set.
                Case FK02Mode.Tanto
                    Me.Text = "担当者参照"
                Case FK02Mode.Buka
                    Me.Text = "部課参照"
                Case FK02Mode.Jigyou
                    Me.Text = "事業所参照"
                Case FK02Mode.Souko
                    Me.Text = "倉庫参照"
                Case FK02Mode.Tiku
                    Me.Text = "地区参照"
                Case FK02Mode.TokskBnr
                    Me.Text = "得意先分類参照"
                Case FK02Mode.SirskBnr
                    Me.Text = "仕入先分類参照"
                Case FK02Mode.HinBnr1
                    Me.Text = "商品分類１参照"
                Case FK02Mode.HinBnr2
                    Me.Text = "商品分類２参照"
                Case FK02Mode.HinBnr3
                    Me.Text = "商品分類３参照"
                Case FK02Mode.HinBnr4
                    Me.Text = "商品分類４参照"
                Case FK02Mode.HinBnr5
                    Me.Text = "商品分類５参照"
                Case FK02Mode.HinBnr6
                    Me.Text = "商品分類６参照"
                Case FK02Mode.SoukoBnr
                    Me.Text = "倉庫分類参照"
                Case FK02Mode.Kaisyu
                    Me.Text = "回収方法参照"
                Case FK02Mode.MitTekiyo
                    Me.Text = "見積摘要参照"
                Case FK02Mode.Kousyu
                    Me.Text = "鋼種参照"
                Case FK02Mode.Keijou
                    Me.Text = "形状参照"
                Case FK02Mode.TokskRank
                    Me.Text = "得意先ランク参照"
                Case FK02Mode.Hyoumen
                    Me.Text = "表面処理参照"
                Case FK02Mode.KakouSyu
                    Me.Text = "加工種別参照"

            End Select

            ' Placement uses the Right and Top positions passed to COM09_LocateForm. Focus goes to
            ' the grid so the arrow keys and Enter act on the list from the start.
            COM09_LocateForm(Me, Com09_PosH.Right, Com09_PosV.Top)
            Me.ActiveControl = spdMain
        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message ends with the
            ' class name and method name; the other reporting Catch blocks in this form build
            ' their text the same way.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort is set only when an exception reached the Catch above; the form object is
                ' still constructed.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    '******************************************************************************
    '機能　　　：フォームロード
    '備考　　　：
    '******************************************************************************
    Private Sub FRM_FK02_002_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Runs the search and layout for the current mode. The form is disabled and shows a wait
        ' cursor during the work, and the Finally block re-enables it even when an exception
        ' occurs.
        Dim strErrMsg As String = ""

        Try
            'コントロール制御
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            '初期化
            m_ds.Tables.Clear()
            ' Together with clearing the tables just before, this starts from an empty data set
            ' and an empty sheet, so the table the search fills is Tables(0), which the Search
            ' methods and btnOk_Click read.
            spdMain.ActiveSheet.RowCount = 0

            ' Exactly one Search method runs. The six HinBnr modes share SearchHinBnr, so anything
            ' that tells them apart must come from gstrFK02_Sql. A failed search shows its own
            ' message and returns normally, so Load carries on with an empty or unbound sheet.
            Select Case genmFK02_Mode
                Case FK02Mode.Tanto
                    SearchTanto()
                Case FK02Mode.Buka
                    SearchBuka()
                Case FK02Mode.Jigyou
                    SearchJigyou()
                Case FK02Mode.Souko
                    SearchSouko()
                Case FK02Mode.Tiku
                    SearchTiku()
                Case FK02Mode.TokskBnr
                    SearchTokskBnr()
                Case FK02Mode.SirskBnr
                    SearchSirskBnr()
                Case FK02Mode.HinBnr1, FK02Mode.HinBnr2, FK02Mode.HinBnr3, FK02Mode.HinBnr4, FK02Mode.HinBnr5, FK02Mode.HinBnr6
                    SearchHinBnr()
                Case FK02Mode.SoukoBnr
                    SearchSoukoBnr()
                Case FK02Mode.Kaisyu
                    SearchKaisyu()
                Case FK02Mode.MitTekiyo
                    SearchMitTeki()
                Case FK02Mode.Kousyu
                    SearchKousyu()
                Case FK02Mode.Keijou
                    SearchKeijou()
                Case FK02Mode.TokskRank
                    SearchTokskRank()
                Case FK02Mode.Hyoumen
                    SearchHyoumen()
                Case FK02Mode.KakouSyu
                    SearchKakouSyu()
            End Select

            ' Labels and widths per mode. For example, Tanto gets four columns of 40, 100, 80 and
            ' 80, Kaisyu a 250 wide name column, and Kousyu 120 for both columns.
            With spdMain.ActiveSheet
                '見出し、セル幅を設定する
                Select Case genmFK02_Mode
                    Case FK02Mode.Kousyu
                        .Columns(enmKousyu.Cd).Label = "ｺｰﾄﾞ"
                        .Columns(enmKousyu.Cd).Width = 120
                        .Columns(enmKousyu.Nm).Label = "名称"
                        .Columns(enmKousyu.Nm).Width = 120
                    Case FK02Mode.Tanto
                        .Columns(enmTanto.Cd).Label = "ｺｰﾄﾞ"
                        .Columns(enmTanto.Cd).Width = 40
                        .Columns(enmTanto.Rm).Label = "名称"
                        .Columns(enmTanto.Rm).Width = 100
                        ' SearchTanto already set the labels of columns 2 and 3 to these same
                        ' texts; the values written here are the ones that remain.
                        .Columns(enmTanto.Jigyou).Label = "事業所"
                        .Columns(enmTanto.Jigyou).Width = 80
                        .Columns(enmTanto.Buka).Label = "部課"
                        .Columns(enmTanto.Buka).Width = 80
                    Case FK02Mode.Kaisyu
                        .Columns(enmBnr.Cd).Label = "ｺｰﾄﾞ"
                        .Columns(enmBnr.Cd).Width = 40
                        .Columns(enmBnr.Nm).Label = "名称"
                        .Columns(enmBnr.Nm).Width = 250
                    ' The Metuke column is 50 wide; its cells receive the numeric style applied
                    ' below.
                    Case FK02Mode.Hyoumen
                        .Columns(enmHyoumen.Cd).Label = "ｺｰﾄﾞ"
                        .Columns(enmHyoumen.Cd).Width = 40
                        .Columns(enmHyoumen.Nm).Label = "名称"
                        .Columns(enmHyoumen.Nm).Width = 100
                        .Columns(enmHyoumen.Metuke).Label = "目付"
                        .Columns(enmHyoumen.Metuke).Width = 50
                    ' Every other mode, including Keijou, TokskRank and the Bnr-type lists, gets a
                    ' code column of 40 and a name column of 100 through the enmBnr indexes.
                    Case Else
                        .Columns(enmBnr.Cd).Label = "ｺｰﾄﾞ"
                        .Columns(enmBnr.Cd).Width = 40
                        .Columns(enmBnr.Nm).Label = "名称"
                        .Columns(enmBnr.Nm).Width = 100
                End Select

                ' Styles are applied only when rows exist, because the cell range ends at RowCount
                ' - 1, which would be -1 on an empty sheet.
                If .RowCount > 0 Then
                    '--- 01 --------------------------------------------------------------------------------
                    .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT_WORDWRAP
                    '目付を太字で表示する
                    If genmFK02_Mode = FK02Mode.Hyoumen Then
                        ' This is applied after the word-wrap style so that it replaces that style
                        ' on the Metuke cells. The range runs from column 2 to the last column,
                        ' which in Hyoumen mode is the single Metuke column, since SearchHyoumen
                        ' sets ColumnCount to 3.
                        .Cells(0, enmHyoumen.Metuke, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_METUKE
                    End If
                    '---------------------------------------------------------------------------------------
                End If

                ' Each row grows to fit its text but never drops below 19. For example, a
                ' preferred height of 15 becomes 19, and a preferred height of 34 stays 34. The
                ' loop runs after the styles are set, so the measured height reflects the
                ' word-wrap cell type.
                For intRow As Integer = 0 To .RowCount - 1
                    .Rows(intRow).Height = .Rows(intRow).GetPreferredHeight()
                    If .Rows(intRow).Height < 19 Then
                        .Rows(intRow).Height = 19
                    End If
                Next
            End With
            '先頭行を選択表示してフォーカスを設定
            If spdMain.ActiveSheet.Rows.Count > 0 Then
                ' With at least one row the grid keeps focus and OK is shown, so Enter in KeyDown
                ' confirms the active row.
                Me.ActiveControl = spdMain
                btnOK.Visible = True
            Else
                ' With no rows there is nothing to pick. OK is hidden and Cancel takes focus, so
                ' Enter goes to KeyDown's focus-moving branch instead of reading a row of an empty
                ' table.
                Me.ActiveControl = btnCancel
                btnOK.Visible = False
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' Errors here are shown but the form stays open; the Enabled and cursor reset below
            ' runs in every case.
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            'コントロール制御
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Disposes m_ds on every close, whether from OK, Cancel, Esc or the window frame. btnOk_Click
    ''' has already copied its values into the globals before it calls Close. Errors are swallowed,
    ''' and e.Cancel is never set, so this handler cannot stop the close.
    ''' </summary>
    Private Sub FRM_FK02_002_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
            End If

        Catch ex As Exception
            'エラーを無視
        End Try
    End Sub

    '******************************************************************************
    '機能　　　：スプレッドの定義をする
    '備考　　　：
    '******************************************************************************
    Private Function SetSpdDefine() As Integer

        Dim strErrMsg As String = ""
        ' Starts at -255 and becomes 0 only at the end of the Try, so any early Exit Function or
        ' exception returns -255 and makes the constructor stop before it sets the title.
        SetSpdDefine = -255

        Try
            '--- 01 --------------------------------------------------------------------------------
            spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never
            ' These helpers act on spdMain itself; the comment on ChangeInputmap notes that the
            ' Enter key assignment is removed, which leaves Enter free for the form's KeyDown
            ' handler.
            SetFocusIndicator(spdMain)
            ChangeInputmap(spdMain)                                             'Enterキーへの割り当て解除
            '---------------------------------------------------------------------------------------

            '--- 02 --------------------------------------------------------------------------------
            spdMain.SelectionBlockOptions = SelectionBlockOptions.Columns
            ' Column block selection and the R1C1 reference style are set on the active sheet, the
            ' same sheet every Search method binds.
            spdMain.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            '---------------------------------------------------------------------------------------

            '--- 03 --------------------------------------------------------------------------------
            '文字列　WordWrap
            If AddNamedStyle_TextWordWrap(C_STYLENAME_TEXT_WORDWRAP, strErrMsg) <> 0 Then Exit Function

            '表面処理画面の目付項目用(C_STYLENAME_METUKE)
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_METUKE, 3, 0, 9.999, _
                                            True, strErrMsg, True, True, True, _
                                            CellHorizontalAlignment.Right, CellVerticalAlignment.Center, _
                                            LeadingZero.UseRegional) <> 0 Then Exit Function
            '--- 04 --------------------------------------------------------------------------------
            '行数クリア
            spdMain.ActiveSheet.RowCount = 0

            ' Reached only when both named styles were added; the row count reset just above
            ' leaves the sheet empty until a Search method binds data during Load.
            SetSpdDefine = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' The style helpers return their error text by reference in strErrMsg, and it is shown
            ' here, so the constructor does not report these failures again.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    '******************************************************************************
    '機能　　　：キータイプイベント
    '備考　　　：
    '******************************************************************************
    Private Sub FRM_FK02_002_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        ' Enter and Esc mirror the buttons. Enter on the grid confirms only when an active row
        ' exists (index 0 or more), Enter on any other control moves focus forward among tab stops
        ' with wrap-around, and Esc cancels.
        Select Case e.KeyCode
            Case Keys.Return    'Enterと同じ
                ' The control is matched by its Name string, so if spdMain were renamed in the
                ' designer, Enter would fall into the focus-moving branch instead of confirming
                ' the selection.
                Select Case Me.ActiveControl.Name
                    Case "spdMain"
                        '--- 01 --------------------------------------------------------------------------------
                        If spdMain.ActiveSheet.ActiveRowIndex >= 0 Then
                            ' Passing Nothing for sender and e works because btnOk_Click reads
                            ' neither argument; the key is marked handled only when the confirm
                            ' path actually ran.
                            Call btnOk_Click(Nothing, Nothing)
                            e.Handled = True
                        End If
                        '---------------------------------------------------------------------------------------
                    Case Else
                        '--- 08 --------------------------------------------------------------------------------
                        Call Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        e.Handled = True
                        '---------------------------------------------------------------------------------------
                End Select

            Case Keys.Escape    'Escと同じ
                '--- 09 --------------------------------------------------------------------------------
                Call btnCancel_Click(Nothing, Nothing)
                e.Handled = True
                '---------------------------------------------------------------------------------------
        End Select
    End Sub

    '******************************************************************************
    '機能　　　：OKボタンクリックイベント
    '備考　　　：
    '******************************************************************************
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Copies the active row of m_ds table 0 into the global structure for the mode, sets
        ' gblnFK02_Select to True and closes the form. The row is chosen by the sheet's
        ' ActiveRowIndex, which points at the right table row only while the bound sheet shows the
        ' rows in table order.
        Dim strErrMsg As String = ""

        Try
            ' If anything fails (no table, a row index out of range, or a column name the query
            ' did not return), control goes to the Catch. gblnFK02_Select stays unchanged and the
            ' form stays open, while fields copied before the failure keep their new values.
            With m_ds.Tables(0).Rows(spdMain.ActiveSheet.ActiveRowIndex)
                Select Case genmFK02_Mode
                    '担当者マスタ
                    Case FK02Mode.Tanto
                        '値を設定する
                        gusrFK02_Tanto.TAN_CD = Trim(.Item("TAN_CD"))
                        ' Trim converts each item to a string, and a DBNull value fails that
                        ' conversion and ends in the Catch. Tanto mode copies many columns the
                        ' sheet never shows, including TAN_NM, PASS, SOUKO_CD and SOUKO_RM, so
                        ' gstrFK02_Sql must return every column named here.
                        gusrFK02_Tanto.TAN_NM = Trim(.Item("TAN_NM"))
                        gusrFK02_Tanto.TAN_RM = Trim(.Item("TAN_RM"))
                        gusrFK02_Tanto.BUKA_CD = Trim(.Item("BUKA_CD"))
                        gusrFK02_Tanto.BUKA_RM = Trim(.Item("BUKA_RM"))
                        gusrFK02_Tanto.JIGYOU_CD = Trim(.Item("JIGYOU_CD"))
                        gusrFK02_Tanto.JIGYOU_NM = Trim(.Item("JIGYOU_NM"))
                        gusrFK02_Tanto.JIGYOU_RM = Trim(.Item("JIGYOU_RM"))
                        gusrFK02_Tanto.PASS = Trim(.Item("PASS"))
                        gusrFK02_Tanto.SOUKO_CD = Trim(.Item("SOUKO_CD"))
                        gusrFK02_Tanto.SOUKO_RM = Trim(.Item("SOUKO_RM"))

                        '部課マスタ
                    Case FK02Mode.Buka
                        '値を設定する
                        gusrFK02_Buka.BUKA_CD = Trim(.Item("BUKA_CD"))
                        ' Buka also returns JIGYOU_CD, which the sheet does not display, so the
                        ' query must include it.
                        gusrFK02_Buka.BUKA_NM = Trim(.Item("BUKA_NM"))
                        gusrFK02_Buka.BUKA_RM = Trim(.Item("BUKA_RM"))
                        gusrFK02_Buka.JIGYOU_CD = Trim(.Item("JIGYOU_CD"))

                        '事業所マスタ
                    Case FK02Mode.Jigyou
                        '値を設定する
                        gusrFK02_Jigyou.JIGYOU_CD = Trim(.Item("JIGYOU_CD"))
                        ' JIGYOU_NM is copied although SearchJigyou binds JIGYOU_RM for display,
                        ' so the query must return both.
                        gusrFK02_Jigyou.JIGYOU_NM = Trim(.Item("JIGYOU_NM"))
                        gusrFK02_Jigyou.JIGYOU_RM = Trim(.Item("JIGYOU_RM"))

                        '倉庫マスタ
                    Case FK02Mode.Souko
                        '値を設定する
                        gusrFK02_Souko.SOUKO_CD = Trim(.Item("SOUKO_CD"))
                        ' SOUKO_NM comes from an unbound column of the row, while the sheet shows
                        ' SOUKO_RM.
                        gusrFK02_Souko.SOUKO_NM = Trim(.Item("SOUKO_NM"))
                        gusrFK02_Souko.SOUKO_RM = Trim(.Item("SOUKO_RM"))

                        '地区マスタ
                    Case FK02Mode.Tiku
                        '値を設定する
                        gusrFK02_Tiku.BNR_CD = Trim(.Item("BNR_CD"))
                        ' Tiku, TokskBnr, SirskBnr, SoukoBnr, Kaisyu, MitTekiyo and KakouSyu all
                        ' read BNR_CD and BNR_NM, so each of their queries must return its code
                        ' and name under these two names, the same names their Search methods
                        ' bind.
                        gusrFK02_Tiku.BNR_NM = Trim(.Item("BNR_NM"))

                        'マスタ分類マスタ(得意先)
                    Case FK02Mode.TokskBnr
                        '値を設定する
                        gusrFK02_TokskBnr.BNR_CD = Trim(.Item("BNR_CD"))
                        gusrFK02_TokskBnr.BNR_NM = Trim(.Item("BNR_NM"))

                        'マスタ分類マスタ(仕入先)
                    Case FK02Mode.SirskBnr
                        '値を設定する
                        gusrFK02_SirskBnr.BNR_CD = Trim(.Item("BNR_CD"))
                        gusrFK02_SirskBnr.BNR_NM = Trim(.Item("BNR_NM"))

                        '商品分類マスタ
                    Case FK02Mode.HinBnr1, FK02Mode.HinBnr2, FK02Mode.HinBnr3, FK02Mode.HinBnr4, FK02Mode.HinBnr5, FK02Mode.HinBnr6
                        '値を設定する
                        gusrFK02_HinBnr.BNR_CD = Trim(.Item("BNR_CD"))
                        ' All six HinBnr modes write into the single gusrFK02_HinBnr, so the
                        ' caller can tell them apart only by the mode it set.
                        gusrFK02_HinBnr.BNR_NM = Trim(.Item("BNR_NM"))

                        '倉庫分類
                    Case FK02Mode.SoukoBnr
                        '値を設定する
                        gusrFK02_SoukoBnr.BNR_CD = Trim(.Item("BNR_CD"))
                        gusrFK02_SoukoBnr.BNR_NM = Trim(.Item("BNR_NM"))

                        '回収方法
                    Case FK02Mode.Kaisyu
                        '値を設定する
                        gusrFK02_Kaisyu.BNR_CD = Trim(.Item("BNR_CD"))
                        gusrFK02_Kaisyu.BNR_NM = Trim(.Item("BNR_NM"))

                        '見積摘要
                    Case FK02Mode.MitTekiyo
                        '値を設定する
                        gusrFK02_MitTekiyo.BNR_CD = Trim(.Item("BNR_CD"))
                        gusrFK02_MitTekiyo.BNR_NM = Trim(.Item("BNR_NM"))

                        '鋼種
                    Case FK02Mode.Kousyu
                        '値を設定する
                        gusrFK02_Kousyu.KOUSYU_CD = Trim(.Item("KOUSYU_CD"))
                        ' Kousyu, Keijou, TokskRank and Hyoumen read their own column names
                        ' instead of the BNR_ pair, and these match the names their Search methods
                        ' bind.
                        gusrFK02_Kousyu.KOUSYU_NM = Trim(.Item("KOUSYU_NM"))

                        '形状
                    Case FK02Mode.Keijou
                        '値を設定する
                        gusrFK02_Keijou.KEIJOU_CD = Trim(.Item("KEIJOU_CD"))
                        gusrFK02_Keijou.KEIJOU_NM = Trim(.Item("KEIJOU_NM"))

                        '得意先ランク
                    Case FK02Mode.TokskRank
                        '値を設定する
                        gusrFK02_TokskRank.TOKSK_RANK_CD = Trim(.Item("TOKSK_RANK_CD"))
                        gusrFK02_TokskRank.TOKSK_RANK_NM = Trim(.Item("TOKSK_RANK_NM"))

                        '表面処理
                    Case FK02Mode.Hyoumen
                        '値を設定する
                        gusrFK02_Hyoumen.HYOMEN_CD = Trim(.Item("HYOMEN_CD"))
                        gusrFK02_Hyoumen.HYOMEN_NM = Trim(.Item("HYOMEN_NM"))
                        ' CDec requires a numeric value, so a DBNull or non-numeric METUKE raises
                        ' an exception. The Catch reports it, and the selection is not confirmed.
                        gusrFK02_Hyoumen.METUKE = CDec(.Item("METUKE"))
                        '加工種別
                    Case FK02Mode.KakouSyu
                        '値を設定する
                        gusrFK02_KakouSyu.BNR_CD = Trim(.Item("BNR_CD"))
                        gusrFK02_KakouSyu.BNR_NM = Trim(.Item("BNR_NM"))

                End Select
            End With

            ' This is set only after every copy above has succeeded. Cancel and Esc close without
            ' touching it, so it keeps whatever value it had before the form opened.
            gblnFK02_Select = True
            ' Close raises FormClosing, which disposes m_ds; that is why every value was copied
            ' out into the globals first.
            Me.Close()


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '******************************************************************************
    '機能　　　：キャンセルボタンクリックイベント
    '備考　　　：
    '******************************************************************************
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without writing any gusrFK02_ structure or gblnFK02_Select.
        Me.Close()
    End Sub

#Region "担当者検索処理"

    '******************************************************************************
    '機能　　　：担当者検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchTanto()
        ' Appends ORDER BY TN.TAN_CD to gstrFK02_Sql, so the caller's SQL must define the alias TN
        ' and end at a point where an ORDER BY clause may follow.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY TN.TAN_CD ", m_ds, "")
            ' Ok and Inv both count as success and go on to binding. Any other result sets the
            ' message and exits, and the Finally block still runs on Exit Sub and shows it.
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "担当者マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                ' Binding table 0 fills the sheet in table order. The four columns follow
                ' enmTanto, and setting ColumnCount to 4 limits the sheet to them, while the full
                ' row, including the columns btnOk_Click reads, stays in m_ds.
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "TAN_CD")
                .BindDataColumn(1, "TAN_RM")
                .BindDataColumn(2, "JIGYOU_NM")
                .BindDataColumn(3, "BUKA_RM")
                .ColumnCount = 4

                '表示列項目制御
                .Columns(0, 3).Visible = True
                If .ColumnCount > 4 Then
                    .Columns(4, .ColumnCount - 1).Visible = False
                End If

                '見出し、セル幅を設定する
                .Columns(2).Label = "事業所"
                .Columns(3).Label = "部課"
            End With

            ' In VB, Nothing compares equal to "", so a Nothing initial code also skips the scan.
            ' Otherwise the first row whose trimmed column 0 text equals the trimmed code becomes
            ' active and scrolls to the top; for example, the code "12 " selects the row showing
            ' "12". With no match, the active row is left as binding set it.
            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "部課検索処理"

    '******************************************************************************
    '機能　　　：部課検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchBuka()
        ' Follows the SearchTanto flow for Buka mode: it orders by BUKA_CD without an alias and
        ' binds BUKA_CD and BUKA_RM at the enmBuka indexes.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY BUKA_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "部課マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                ' Only the code and short name are shown, but BUKA_NM and JIGYOU_CD, which
                ' btnOk_Click reads, must still be in the query result.
                .BindDataColumn(0, "BUKA_CD")
                .BindDataColumn(1, "BUKA_RM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With

            ' The scan compares column 0, the BUKA_CD column, so gblnFK02_initCd must hold a value
            ' in that same code form to be preselected.
            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "事業所検索処理"

    '******************************************************************************
    '機能　　　：事業所検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchJigyou()
        ' Orders by JIGYOU_CD and binds JIGYOU_CD and JIGYOU_RM at the enmJigyou indexes;
        ' JIGYOU_NM, which btnOk_Click copies, comes from the unbound part of the row.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY JIGYOU_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "事業所マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "JIGYOU_CD")
                .BindDataColumn(1, "JIGYOU_RM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If

            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "倉庫検索処理"

    '******************************************************************************
    '機能　　　：倉庫検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchSouko()
        ' ORDER BY SO.SOUKO_CD requires the caller's SQL to define the alias SO. Binding uses
        ' SOUKO_CD and SOUKO_RM, and SOUKO_NM is read only in btnOk_Click.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY SO.SOUKO_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "倉庫マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "SOUKO_CD")
                .BindDataColumn(1, "SOUKO_RM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If

            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "地区検索処理"

    '******************************************************************************
    '機能　　　：地区検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchTiku()
        ' The ORDER BY names TIKU_CD, but the bound columns are BNR_CD and BNR_NM. The query must
        ' therefore let TIKU_CD resolve for sorting and also return the names BNR_CD and BNR_NM
        ' for display and for btnOk_Click.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY TIKU_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "地区マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "BNR_CD")
                .BindDataColumn(1, "BNR_NM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "加工種別検索処理"

    '******************************************************************************
    '機能　　　：加工種別検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchKakouSyu()
        ' Sorts by KAKOUSYU_CD but binds the BNR_CD and BNR_NM names, the same pair btnOk_Click
        ' copies into gusrFK02_KakouSyu.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY KAKOUSYU_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "加工種別マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "BNR_CD")
                .BindDataColumn(1, "BNR_NM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "得意先分類検索処理"

    '******************************************************************************
    '機能　　　：得意先分類検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchTokskBnr()
        ' Sorts by TOKSK_BNR_CD and binds BNR_CD and BNR_NM; the query must expose the sort column
        ' and return the two BNR_ names.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY TOKSK_BNR_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "得意先分類マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "BNR_CD")
                .BindDataColumn(1, "BNR_NM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "仕入先分類検索処理"

    '******************************************************************************
    '機能　　　：仕入先分類検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchSirskBnr()
        ' Same pattern as SearchTokskBnr, with SIRSK_BNR_CD as the sort column.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY SIRSK_BNR_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "仕入先分類マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "BNR_CD")
                .BindDataColumn(1, "BNR_NM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "商品分類検索処理"

    '******************************************************************************
    '機能　　　：商品分類検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchHinBnr()
        ' Serves all six HinBnr modes with one ORDER BY HIN_BNR_CD, so each mode's gstrFK02_Sql
        ' must let that column resolve and return BNR_CD and BNR_NM.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY HIN_BNR_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "商品分類マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "BNR_CD")
                .BindDataColumn(1, "BNR_NM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                ' The Information icon appears only when lngRec is Inv. The failure branch above
                ' excludes Inv, so that case arises only from an exception raised after an Inv
                ' result; every other message uses the Exclamation icon.
                If lngRec = Com01Def.Com01Err.Inv Then
                    'エラー内容のメッセージング
                    MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    'エラー内容のメッセージング
                    MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try
    End Sub

#End Region

#Region "倉庫分類検索処理"

    '******************************************************************************
    '機能　　　：倉庫分類検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchSoukoBnr()
        ' Sorts by SOUKO_BNR_CD and binds BNR_CD and BNR_NM, which btnOk_Click copies into
        ' gusrFK02_SoukoBnr.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY SOUKO_BNR_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "倉庫分類マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "BNR_CD")
                .BindDataColumn(1, "BNR_NM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "回収方法検索処理"

    '******************************************************************************
    '機能　　　：回収方法検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchKaisyu()
        ' Sorts by KAISYU_CD; Load later gives this list the widest name column, 250, through
        ' enmBnr.Nm.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY KAISYU_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "回収方法マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "BNR_CD")
                .BindDataColumn(1, "BNR_NM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "見積摘要検索処理"

    '******************************************************************************
    '機能　　　：見積摘要検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchMitTeki()
        ' Sorts by MITTEKI_CD and binds the BNR_CD and BNR_NM names; Load lays the list out with
        ' the default widths of 40 and 100.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY MITTEKI_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "見積摘要マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "BNR_CD")
                .BindDataColumn(1, "BNR_NM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "鋼種検索処理"

    '******************************************************************************
    '機能　　　：鋼種検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchKousyu()
        ' Binds KOUSYU_CD and KOUSYU_NM at the enmKousyu indexes; these are the same names
        ' btnOk_Click reads, and Load sets both widths to 120.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY KOUSYU_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "鋼種マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "KOUSYU_CD")
                .BindDataColumn(1, "KOUSYU_NM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "形状検索処理"

    '******************************************************************************
    '機能　　　：形状検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchKeijou()
        ' Binds KEIJOU_CD and KEIJOU_NM; Load treats Keijou through its default case.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY KEIJOU_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "形状マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "KEIJOU_CD")
                .BindDataColumn(1, "KEIJOU_NM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "得意先ランク検索処理"
    '******************************************************************************
    '機能　　　：得意先ランク検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchTokskRank()
        ' Binds TOKSK_RANK_CD and TOKSK_RANK_NM after ordering by TOKSK_RANK_CD, so here the sort
        ' column and the bound code share one name.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY TOKSK_RANK_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "得意先ランクマスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "TOKSK_RANK_CD")
                .BindDataColumn(1, "TOKSK_RANK_NM")
                .ColumnCount = 2

                '表示列項目制御
                .Columns(0, 1).Visible = True
                If .ColumnCount > 2 Then
                    .Columns(2, .ColumnCount - 1).Visible = False
                End If
            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "表面処理検索処理"

    '******************************************************************************
    '機能　　　：表面処理検索処理
    '備考　　　：
    '******************************************************************************
    Private Sub SearchHyoumen()
        ' The only search that binds three columns. METUKE at index 2 later gets the numeric style
        ' in Load and is converted with CDec in btnOk_Click.
        Dim lngRec As Com01Def.Com01Err
        Dim strErrMsg As String = ""

        Try
            '検索
            lngRec = FK01.gcnnMain.ExecuteAdapter(gstrFK02_Sql & " ORDER BY HYOMEN_CD ", m_ds, "")
            If (lngRec <> Com01Def.Com01Err.Ok) And (lngRec <> Com01Def.Com01Err.Inv) Then
                strErrMsg = "表面処理マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            With spdMain.ActiveSheet
                .DataSource = m_ds.Tables(0)
                .BindDataColumn(0, "HYOMEN_CD")
                .BindDataColumn(1, "HYOMEN_NM")
                .BindDataColumn(2, "METUKE")
                .ColumnCount = 3

                '表示列項目制御
                .Columns(0, 1).Visible = True
                ' Columns 0 and 1 are made visible here; column 2 keeps whatever visibility it
                ' already had.
                If .ColumnCount > 3 Then
                    .Columns(3, .ColumnCount - 1).Visible = False
                End If
            End With

            If Not (gblnFK02_initCd = "") Then
                With spdMain.ActiveSheet
                    For intRow As Integer = 0 To .RowCount - 1
                        If .Cells(intRow, 0).Text.Trim = gblnFK02_initCd.Trim Then
                            .ActiveRowIndex = intRow
                            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                'エラー内容のメッセージング
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

    '******************************************************************************
    '機能　　　：スプレッドダブルクリック
    '備考　　　：
    '******************************************************************************
    Private Sub spdMain_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        ' A double-click on a row confirms the active row, exactly like the OK button.
        If e.ColumnHeader Then Exit Sub
        ' Passing Nothing works because btnOk_Click reads neither argument; the row used is
        ' whatever ActiveRowIndex holds when this handler runs.
        Call btnOk_Click(Nothing, Nothing)
    End Sub

    '******************************************************************************
    '機能　　　：名前が付いたセルの書式を設定する
    '備考　　　：
    '******************************************************************************
    Private Function AddNamedStyle_TextWordWrap(ByVal PI_StyleName As String, _
                                                ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 on success and -255 otherwise, and passes any exception text back through
        ' PO_ErrMsg. That text is cleared first, so the caller's nonempty check reflects only this
        ' call.
        AddNamedStyle_TextWordWrap = -255
        Try
            PO_ErrMsg = ""

            '文字列型
            Dim txt As New TextCellType
            'データの制約の部分を設定する
            txt.AcceptsArrowKeys = FarPoint.Win.SuperEdit.AcceptsArrowKeys.EditCursorMove
            txt.CharacterCasing = CharacterCasing.Normal
            txt.CharacterSet = CharacterSet.AllIME  '文字なのか日本語なのか入力半角カナもOKみたいに細かく出来る
            txt.DropDownButton = False
            ' MaxLength limits edits to 255 characters. WordWrap lets long names wrap so that
            ' GetPreferredHeight in Load can raise a row above the 19 minimum.
            txt.MaxLength = 255
            txt.WordWrap = True

            ' Load finds this style through the name given in PI_StyleName; adding it to
            ' spdMain.NamedStyles makes it available to any cell range whose StyleName matches.
            Dim sty As New NamedStyle(PI_StyleName)
            With sty
                .CellType = txt                                     'セルタイプ
                .HorizontalAlignment = CellHorizontalAlignment.Left 'セルに表示する位置（文字は左・数値は右）
                .Locked = True                                     '保護
                .VerticalAlignment = CellVerticalAlignment.Center    '上下の位置
            End With
            'スタイルモデルの追加
            spdMain.NamedStyles.Add(sty)                                  '名前付きスタイル（セルのスタイル）の挿入

            AddNamedStyle_TextWordWrap = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        End Try
    End Function
End Class
