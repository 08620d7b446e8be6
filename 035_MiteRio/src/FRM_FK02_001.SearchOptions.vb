' Part of a lookup form that searches several master tables and shows the results in a spread
' grid. The radio handlers store the chosen search field and list order in m_Aimai, m_Sort and
' m_SortHin, and the search routines read them when they build their SQL. bgWorker_DoWork splits
' the fuzzy text into words and chooses the leading wildcard. It then restores the mode and base
' SQL the form was opened with and calls the search routine for that mode.
' bgWorker_RunWorkerCompleted binds the first table of m_ds to the grid using the column-index
' enums, keeps the previous column widths, and moves focus depending on whether any rows came
' back. The Init routines set paired checkboxes from bit flags.
Option Strict On

Imports FarPoint.Win.Spread
Imports System.ComponentModel
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.SubControls


Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

#Region "列挙"
    ''' <summary>
    ''' Selects which field the fuzzy search text is matched against; the radBassui handlers set it
    ''' and SearchKoza branches on it.
    ''' </summary>
    Private Enum enmAimai
        Cd
        Km
        Nm
    End Enum
    Private Enum enmBasyo
        Fukumu
        Hajimaru
    End Enum
    ''' <summary>
    ''' List order for the account search: Km orders by the kana holder name, and any other value
    ''' orders by account code.
    ''' </summary>
    Private Enum enmSort
        Cd
        Km
    End Enum
    ''' <summary>
    ''' Order choice for the product list, set only by the radHinSort handlers.
    ''' </summary>
    Private Enum enmHinSort
        Cd
        Km
        BnrSunpou
    End Enum
    ''' <summary>
    ''' Each column enum gives grid column indexes for one master, which are passed to
    ''' BindDataColumn. ColEnd is one past the last real member, so it equals the number of data
    ''' columns.
    ''' </summary>
    Private Enum enmChokuso
        Cd
        Nm1
        Nm2
        SirskCd
        SirskRm
        ColEnd
    End Enum
    Private Enum enmHin
        Cd
        Nm
        Nm2
        Km
        ColEnd
    End Enum
    ''' <summary>
    ''' The delivery-destination layout also carries the customer code and its short name in columns
    ''' 3 and 4.
    ''' </summary>
    Private Enum enmNounyu
        Cd
        Nm1
        Nm2
        TokskCd
        TokskRm
        ColEnd
    End Enum
    Private Enum enmSeqsk
        Cd
        Nm1
        Nm2
        Km
        ColEnd
    End Enum
    Private Enum enmSihsk
        Cd
        Nm1
        Nm2
        Km
        ColEnd
    End Enum
    Private Enum enmSirsk
        Cd
        Nm1
        Nm2
        Km
        ColEnd
    End Enum
    Private Enum enmSoufu
        Cd
        Nm1
        Nm2
        ColEnd
    End Enum
    Private Enum enmTeki
        Cd
        Nm1
        Nm2
        ColEnd
    End Enum
    Private Enum enmToksk
        Cd
        Nm1
        Nm2
        Km
        ColEnd
    End Enum
    Private Enum enmUnsou
        Cd
        Nm
        ColEnd
    End Enum
    ''' <summary>
    ''' The account layout has code, name, account-type name and kana holder name, in that order.
    ''' </summary>
    Private Enum enmKoza
        Cd
        Nm
        KozaSyuNm
        Kanameigi
        ColEnd
    End Enum

#End Region

#Region "定数"
    'メッセージボックスのタイトル

    'モジュール名

#End Region

#Region "変数"

#End Region

#Region "口座マスタの検索"
    ''' <summary>
    ''' 口座マスタの検索
    ''' </summary>
    ''' <param name="PI_Bassui"></param>
    ''' <remarks></remarks>
    Private Sub SearchKoza(ByRef PI_Bassui As String())

        ' Builds the account-master query from the base SQL in FK02.gstrFK02_Sql, one LIKE clause
        ' per search word and an ORDER BY, then loads the result into m_ds. Errors only produce a
        ' message box, so the caller learns nothing from a return value.
        Dim strBassui As String

        ' Collects one AND clause per non-empty word. Every clause starts with AND, so together
        ' they extend the WHERE clause that the base SQL already contains.
        Dim strWhereAddition As String = ""
        Dim strSelect As String = ""
        Dim strSQL As String = ""

        '受け側値
        Dim ret As Com01Def.Com01Err

        Dim msg As String = ""

        Try
            'SELECT文の対象項目をセット
            If FK02.gstrFK02_Top = 0 Then
                ' A limit of zero means no row cap, so only the bare SELECT keyword is emitted and
                ' the base SQL continues straight on with the column list.
                strSelect = strSelect & "SELECT "
            Else
                strSelect = strSelect & "SELECT TOP " & FK02.gstrFK02_Top
            End If

            'WHERE追加分
            'Where句追加検索条件(部分一致: 口座マスタの検索)
            Select Case m_Aimai
            Case enmAimai.Cd
                For Each strBassui In PI_Bassui
                    'パラメータが入力されていた場合に検索条件に追加
                    If strBassui <> "" Then
                        ' Each space-separated word adds its own AND condition, so a row must
                        ' match every word. With "contains" selected, m_TopWildCard is "%", so "ab
                        ' cd" becomes KOZA_CD LIKE '%ab%' AND KOZA_CD LIKE '%cd%'. With "starts
                        ' with" it is "", which gives LIKE 'ab%'. Single quotes are doubled so
                        ' they stay inside the literal.
                        strWhereAddition = strWhereAddition & " AND (KO.KOZA_CD LIKE '" & m_TopWildCard & Replace(strBassui, "'", "''") & "%') "
                    End If
                Next

            ' Matches the kana holder name. The word is escaped through Com06.Com06_ForSql instead
            ' of the quote-doubling Replace used by the other two fields.
            Case enmAimai.Km
                For Each strBassui In PI_Bassui
                    'パラメータが入力されていた場合に検索条件に追加
                    If strBassui <> "" Then
                        strWhereAddition = strWhereAddition & " AND (KO.KANAMEIGI LIKE '" & m_TopWildCard & Com06.Com06_ForSql(strBassui, False) & "%') "
                    End If
                Next

            ' Matches the account name, using the same wildcard and quote-doubling rules as the
            ' code case.
            Case enmAimai.Nm
                For Each strBassui In PI_Bassui
                    'パラメータが入力されていた場合に検索条件に追加
                    If strBassui <> "" Then
                        strWhereAddition = strWhereAddition & " AND (KO.KOZA_NM LIKE '" & m_TopWildCard & Replace(strBassui, "'", "''") & "%')"
                    End If
                Next

            End Select


            'SQLの作成
            strSQL = strSelect & FK02.gstrFK02_Sql & strWhereAddition

            'ORDER句
            Select Case m_Sort
                ' Follows the sort radio chosen on screen; any value other than Km falls through
                ' to code order.
                Case enmSort.Km
                    strSQL = strSQL & "ORDER BY KO.KANAMEIGI "
                Case Else
                    strSQL = strSQL & "ORDER BY KO.KOZA_CD "
            End Select

            'パラメータが正常に入力されている場合に続行
            ret = FK01.gcnnMain.ExecuteAdapter(strSQL, m_ds, "")
            ' A non-zero result is a failure. Com01Err.Inv sets no message in this routine, while
            ' any other error code sets the generic load-failure text.
            If ret <> 0 Then
                If ret <> Com01Def.Com01Err.Inv Then
                    '共通処理外エラー
                    msg = "口座マスタの読み込みに失敗しました。"
                End If
            End If

        Catch ex As Exception
            '例外発生時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Frame 0 is the current method, so the message names this class and method under the
            ' exception text.
            msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            'メッセージの表示
            If msg <> "" Then
                ' Shown from Finally so that the error-code path and the exception path share one
                ' display. An empty msg means success and shows nothing.
                MessageBox.Show(msg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "コントロールクリックイベント"

#Region "検索則指定"
    ''' <summary>
    ''' The guard skips the reset when the same field is already selected, so typed text is kept. A
    ''' real switch clears the text, because words typed for one field rarely fit another.
    ''' </summary>
    Private Sub radBassuiCd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBassuiCd.CheckedChanged
        If m_Aimai = enmAimai.Cd Then Exit Sub

        m_Aimai = enmAimai.Cd
        Me.txtAimai.Text = ""
        ' Codes take their IME setting from the shared code editor settings, the kana field uses
        ' half-width katakana and the name field uses hiragana.
        DirectCast(Me.txtAimai, GrapeCity.Win.Editors.EditBase).ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
    End Sub

    Private Sub radBassuiKm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBassuiKm.CheckedChanged
        If m_Aimai = enmAimai.Km Then Exit Sub

        m_Aimai = enmAimai.Km
        Me.txtAimai.Text = ""
        DirectCast(Me.txtAimai, GrapeCity.Win.Editors.EditBase).ImeMode = ImeMode.KatakanaHalf
    End Sub

    Private Sub radBassuiNm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBassuiNm.CheckedChanged
        If m_Aimai = enmAimai.Nm Then Exit Sub

        m_Aimai = enmAimai.Nm
        Me.txtAimai.Text = ""
        DirectCast(Me.txtAimai, GrapeCity.Win.Editors.EditBase).ImeMode = ImeMode.Hiragana
    End Sub

#End Region

#Region "一覧Sort則指定"
    ''' <summary>
    ''' Only records the choice; it takes effect at the next search when the ORDER BY is built.
    ''' </summary>
    Private Sub radSortCd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSortCd.CheckedChanged
        '一覧ソート
        m_Sort = enmSort.Cd
    End Sub

    Private Sub radSortKm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSortKm.CheckedChanged
        '一覧ソート
        m_Sort = enmSort.Km
    End Sub
#End Region


#Region "一覧Sort則指定(品)"
    ''' <summary>
    ''' Stores the product list order; nothing here reruns the search.
    ''' </summary>
    Private Sub radHinSortCd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radHinSortCd.CheckedChanged
        '品一覧ソート
        m_SortHin = enmHinSort.Cd
    End Sub

    Private Sub radHinSortKm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radHinSortKm.CheckedChanged
        '品一覧ソート
        m_SortHin = enmHinSort.Km
    End Sub

    Private Sub radHinSortBnrSunpou_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radHinSortBnrSunpou.CheckedChanged
        '品一覧ソート
        m_SortHin = enmHinSort.BnrSunpou
    End Sub
#End Region

#Region "クリア"
    ''' <summary>
    ''' Resets the business-unit combo to its first item and clears the fuzzy text and every
    ''' code/name pair. The radio choices, the checkboxes and the result grid are left as they are.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        With Me
            .cboJigyou.SelectedIndex = 0
            .txtAimai.Text = ""
            .txtBassui1_Cd.Text = ""
            .lblBassui1_Rm.Text = ""

            .txtHinBnrCd1.Text = ""
            .txtHinBnrCd2.Text = ""
            .txtHinBnrCd3.Text = ""
            .txtHinBnrCd4.Text = ""
            .txtHinBnrCd5.Text = ""
            .txtHinBnrCd6.Text = ""
            .lblHinBnrNm1.Text = ""
            .lblHinBnrNm2.Text = ""
            .lblHinBnrNm3.Text = ""
            .lblHinBnrNm4.Text = ""
            .lblHinBnrNm5.Text = ""
            .lblHinBnrNm6.Text = ""
            .txtKousyuCd.Text = ""
            .lblKousyuNm.Text = ""
            .txtKeijouCd.Text = ""
            .lblKeijouNm.Text = ""

        End With
    End Sub
#End Region

#End Region

#Region "Spread"
    ''' <summary>
    ''' A double-click on a header row does nothing. A double-click on a cell acts like pressing OK
    ''' and passes Nothing for both event arguments.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        If e.ColumnHeader Then Exit Sub
        Me.btnOk_Click(Nothing, Nothing)
    End Sub


    Private Sub spdMain_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spdMain.Enter

    End Sub

    Private Sub spdMain_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles spdMain.Leave

    End Sub

#End Region

#Region "BackgrondWorker"
    ''' <summary>
    ''' Runs the search selected by the restored mode. Both the fuzzy words and the wildcard are
    ''' prepared before the dispatch, because the search routines read them.
    ''' </summary>
    Private Sub bgWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
        ' Filled by splitting the fuzzy text on single spaces. For example, "ab  cd" gives "ab",
        ' "", "cd", and the search routines skip the empty entry.
        Dim strBassui() As String

        Dim msg As String = ""

        ' e.Result starts at -255, and RunWorkerCompleted later reads it back as an integer.
        Try

            'BackGrondbgWorkerの終了コードを設定
            e.Result = -255


            'パラメータをセット
            strBassui = Split(Me.txtAimai.Text, " ")

            '2013/09/11
            If radBasyoFukumu.Checked Then
                '取引先・品マスタの検索条件について  　場所「含む」の時「%」追加
                m_TopWildCard = "%"
            Else
                '　「始まる」の時は削除
                m_TopWildCard = ""
            End If
            ' Put back the mode and base SQL the form was opened with before every search, so each
            ' run starts from them and not from whatever the shared FK02 fields hold now.
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql

            '検索ボタン押下
            Select Case FK02.genmFK02_Mode
                ' One search routine per mode. A mode not listed here runs no query and leaves
                ' m_ds as it was.
                Case FK02.FK02Mode.Toksk
                    Call SearchToksk(strBassui)
                Case FK02.FK02Mode.Seqsk
                    Call SearchSeqsk(strBassui)
                Case FK02.FK02Mode.Sirsk
                    Call SearchSirsk(strBassui)
                Case FK02.FK02Mode.Sihsk
                    Call SearchSihsk(strBassui)
                Case FK02.FK02Mode.Nounyu
                    Call SearchNounyu(strBassui)
                Case FK02.FK02Mode.Chokuso
                    Call SearchChokuso(strBassui)
                Case FK02.FK02Mode.Unsou
                    Call SearchUnsou(strBassui)
                Case FK02.FK02Mode.Soufu
                    Call SearchSoufu(strBassui)
                Case FK02.FK02Mode.Hin
                    Call SearchHin(strBassui)
                Case FK02.FK02Mode.Tekiyou
                    Call SearchTekiyou(strBassui)
                Case FK02.FK02Mode.Koza
                    Call SearchKoza(strBassui)
            End Select


        Catch ex As Exception
            '例外発生時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The same error text format as in SearchKoza: the exception message, then this class
            ' and method.
            msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            If msg <> "" Then
                '例外発生時
                MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    Private Sub bgWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorker.ProgressChanged
    End Sub

    ''' <summary>
    ''' Binds the dataset filled by the search to the grid, formats the columns for the current mode
    ''' and sets focus and the OK button.
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted

        Dim msg As String = ""

        Try
            ' An empty dataset, or a first table with no columns, leaves the grid untouched. The
            ' Finally block still re-enables the form.
            If m_ds.Tables.Count = 0 Then Exit Try
            If m_ds.Tables(0).Columns.Count = 0 Then Exit Try

            ' Restores the initial mode and SQL again, so the binding below uses the same mode
            ' that the search ran under.
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql

            ' Column widths are saved before the data source is replaced and written back after
            ' the SetCol routine, so widths set before the search carry over to the new results.
            Dim lstColWidth As New List(Of Single)
            Dim i As Integer
            For i = 0 To Me.spdMain.ActiveSheet.ColumnCount - 1
                lstColWidth.Add(Me.spdMain.ActiveSheet.Columns(i).Width)
            Next

            Select Case FK02.genmFK02_Mode
                Case FK02.FK02Mode.Toksk
                    With spdMain.ActiveSheet
                        ' For each mode the enum value is the grid column index and the string is
                        ' the dataset column name it shows.
                        .DataSource = m_ds.Tables(0)

                        .BindDataColumn(enmToksk.Cd, "TOKSK_CD")
                        .BindDataColumn(enmToksk.Km, "TOKSK_KM")
                        .BindDataColumn(enmToksk.Nm1, "TOKSK_NM1")
                        .BindDataColumn(enmToksk.Nm2, "TOKSK_NM2")
                    End With
                    Call SetColToksk()
                Case FK02.FK02Mode.Seqsk
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)

                        ' The Seqsk mode binds the same layout and column names as Toksk, but
                        ' formats them with SetColSeqsk.
                        .BindDataColumn(enmToksk.Cd, "TOKSK_CD")
                        .BindDataColumn(enmToksk.Km, "TOKSK_KM")
                        .BindDataColumn(enmToksk.Nm1, "TOKSK_NM1")
                        .BindDataColumn(enmToksk.Nm2, "TOKSK_NM2")
                    End With
                    Call SetColSeqsk()
                Case FK02.FK02Mode.Sirsk
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)

                        .BindDataColumn(enmSirsk.Cd, "SIRSK_CD")
                        .BindDataColumn(enmSirsk.Km, "SIRSK_KM")
                        .BindDataColumn(enmSirsk.Nm1, "SIRSK_NM1")
                        .BindDataColumn(enmSirsk.Nm2, "SIRSK_NM2")
                    End With
                    Call SetColSirsk()
                Case FK02.FK02Mode.Sihsk
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)

                        ' The Sihsk mode binds and formats exactly like Sirsk, including
                        ' SetColSirsk.
                        .BindDataColumn(enmSirsk.Cd, "SIRSK_CD")
                        .BindDataColumn(enmSirsk.Km, "SIRSK_KM")
                        .BindDataColumn(enmSirsk.Nm1, "SIRSK_NM1")
                        .BindDataColumn(enmSirsk.Nm2, "SIRSK_NM2")
                    End With
                    Call SetColSirsk()
                Case FK02.FK02Mode.Nounyu
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)

                        .BindDataColumn(enmNounyu.Cd, "NOUNYU_CD")
                        .BindDataColumn(enmNounyu.Nm1, "NOUNYU_NM1")
                        .BindDataColumn(enmNounyu.Nm2, "NOUNYU_NM2")
                        .BindDataColumn(enmNounyu.TokskCd, "TOKSK_CD")
                        .BindDataColumn(enmNounyu.TokskRm, "TOKSK_RM")
                    End With
                    Call SetColNounyu()
                Case FK02.FK02Mode.Chokuso
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)

                        .BindDataColumn(enmChokuso.Cd, "CHOKUSO_CD")
                        .BindDataColumn(enmChokuso.Nm1, "CHOKUSO_NM1")
                        .BindDataColumn(enmChokuso.Nm2, "CHOKUSO_NM2")
                        .BindDataColumn(enmChokuso.SirskCd, "SIRSK_CD")
                        .BindDataColumn(enmChokuso.SirskRm, "SIRSK_RM")
                    End With
                    Call SetColChokuso()
                Case FK02.FK02Mode.Unsou
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)

                        .BindDataColumn(enmUnsou.Cd, "UNSOU_CD")
                        .BindDataColumn(enmUnsou.Nm, "UNSOU_NM")
                    End With
                    Call SetColUnsou()
                Case FK02.FK02Mode.Soufu
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)

                        .BindDataColumn(enmSoufu.Cd, "SOUFU_CD")
                        .BindDataColumn(enmSoufu.Nm1, "SOUFU_NM1")
                        .BindDataColumn(enmSoufu.Nm2, "SOUFU_NM2")
                    End With
                    Call SetColSoufu()
                Case FK02.FK02Mode.Hin
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)

                        .BindDataColumn(enmHin.Cd, "HIN_CD")
                        .BindDataColumn(enmHin.Nm, "HIN_NM")
                        .BindDataColumn(enmHin.Nm2, "HIN_NM2")
                        .BindDataColumn(enmHin.Km, "HIN_KM")
                    End With
                    Call SetColHin()
                Case FK02.FK02Mode.Tekiyou
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)

                        .BindDataColumn(enmTeki.Cd, "TEKI_CD")
                        .BindDataColumn(enmTeki.Nm1, "TEKI_NM1")
                        .BindDataColumn(enmTeki.Nm2, "TEKI_NM2")
                    End With
                    Call SetColTekiyou()
                Case FK02.FK02Mode.Koza
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)

                        .BindDataColumn(enmKoza.Cd, "KOZA_CD")
                        .BindDataColumn(enmKoza.Nm, "KOZA_NM")
                        .BindDataColumn(enmKoza.KozaSyuNm, "KOZA_SYU_NM")
                        .BindDataColumn(enmKoza.Kanameigi, "KANAMEIGI")
                    End With
                    Call SetColKoza()
            End Select
            ' CInt succeeds on the -255 default, because DoWork sets e.Result before any other
            ' step.
            Dim bgWorkerResult As Integer = CInt(e.Result) 'bgWorkerからの結果を取得

            '列幅を固定
            For i = 0 To Me.spdMain.ActiveSheet.ColumnCount - 1
                ' Writes the saved widths back by index, overriding whatever the binding and
                ' SetCol routine set.
                Me.spdMain.ActiveSheet.Columns(i).Width = lstColWidth.Item(i)
            Next

            ' 取引先マスタの検索結果で画面表示を制御する
            If spdMain.ActiveSheet.Rows.Count > 0 Then
                '対象レコードがある場合
                Me.ActiveControl = Me.spdMain
                ' At least one row was found, so focus moves to the grid and OK is enabled to take
                ' the selected row.
                Me.btnOk.Enabled = True
            Else
                '対象レコードがない場合
                If radBassuiCd.Checked Then
                    ' No rows were found, so focus returns to the radio that matches the current
                    ' search field, and OK is disabled so nothing can be chosen.
                    Me.ActiveControl = Me.radBassuiCd
                ElseIf radBassuiKm.Checked Then
                    Me.ActiveControl = Me.radBassuiKm
                Else
                    Me.ActiveControl = Me.radBassuiNm
                End If
                Me.btnOk.Enabled = False
            End If

        Catch ex As Exception
            '例外発生時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            ' Runs on every path, including the early exits above: the form is re-enabled, the
            ' cursor reset and the progress animation stopped.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '---Aniコントロール終了
            Me.Ani_ProgressRev1.EndDsp()


            If msg <> "" Then
                '例外発生時
                MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region
    ''' <summary>
    ''' The label shows 含む when the contains radio is checked and 始まる otherwise. DoWork reads the
    ''' same radio to choose between "%" and "" as the leading wildcard.
    ''' </summary>
    Private Sub radBasyoFukumu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBasyoFukumu.CheckedChanged
        '2013/09/11 編集
        If radBasyoFukumu.Checked Then
            lblFukumu.Text = "含む"
        Else
            lblFukumu.Text = "始まる"
        End If
    End Sub


    ''' <summary>
    ''' 消費税込チェックボックスの初期化
    ''' </summary>
    ''' <param name="PI_CheckOn"></param>
    ''' <remarks></remarks>
    Private Sub InitSyokeihiChk(ByVal PI_CheckOn As Integer, _
                                ByVal PI_LockOn As Integer)

        '2017/09/05 保留処理(伝票入力・請求入力共通対応)
        If FK01.gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then
            ' Shown only when the unpaid option is Ari; otherwise the else branch hides the panel.
            Me.lblSyokeihiTitle.Visible = True
            Me.pnlSyokeihi.Visible = True

            ' A zero argument falls back to the form's initial value, and zero there too checks
            ' both boxes. Otherwise bit 1 checks the off box and bit 2 the on box: 2 checks only
            ' the on box, and 3 checks both.
            If PI_CheckOn = 0 Then
                If m_init_SYOKEIHI_FL_CheckOn = 0 Then
                    Me.chkSyokeihiOff.Checked = True
                    Me.chkSyokeihiOn.Checked = True
                Else
                    '外部設定の補正
                    Me.chkSyokeihiOff.Checked = False
                    Me.chkSyokeihiOn.Checked = False
                    If (m_init_SYOKEIHI_FL_CheckOn And 1) > 0 Then
                        Me.chkSyokeihiOff.Checked = True
                    End If
                    If (m_init_SYOKEIHI_FL_CheckOn And 2) > 0 Then
                        Me.chkSyokeihiOn.Checked = True
                    End If
                End If
            Else
                '外部設定の補正
                Me.chkSyokeihiOff.Checked = False
                Me.chkSyokeihiOn.Checked = False
                If (PI_CheckOn And 1) > 0 Then
                    Me.chkSyokeihiOff.Checked = True
                End If
                If (PI_CheckOn And 2) > 0 Then
                    Me.chkSyokeihiOn.Checked = True
                End If
            End If

            ' Both boxes are first unlocked with a transparent background, then bit 1 of PI_LockOn
            ' locks the off box and bit 2 the on box. A lock value of 3 therefore freezes both
            ' boxes.
            Me.chkSyokeihiOff.Enabled = True
            Me.chkSyokeihiOff.BackColor = Color.Transparent
            Me.chkSyokeihiOn.Enabled = True
            Me.chkSyokeihiOn.BackColor = Color.Transparent
            If PI_LockOn <> 0 Then
                If (PI_LockOn And 1) > 0 Then
                    Me.chkSyokeihiOff.Enabled = False
                    Me.chkSyokeihiOff.BackColor = CtlDef.lockedBackColor
                End If
                If (PI_LockOn And 2) > 0 Then
                    Me.chkSyokeihiOn.Enabled = False
                    Me.chkSyokeihiOn.BackColor = CtlDef.lockedBackColor
                End If
            End If
        Else
            ' With the option off the panel is hidden and both boxes are checked, so both states
            ' pass the filter.
            Me.lblSyokeihiTitle.Visible = False
            Me.pnlSyokeihi.Visible = False

            '保留処理をさせない場合は、全てCheckにしてコントロールをスルーする
            Me.chkSyokeihiOff.Checked = True
            Me.chkSyokeihiOn.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' 完成品チェックボックスの初期化
    ''' </summary>
    ''' <param name="PI_CheckOn"></param>
    ''' <remarks></remarks>
    Private Sub InitKanseihinChk(ByVal PI_CheckOn As Integer, _
                                ByVal PI_LockOn As Integer)

        ' Always visible. It uses the same check and lock bit scheme as the tax checkboxes, with
        ' m_init_KANSEIHIN_FL_CheckOn as the fallback when the argument is zero.
        lblKanseihinTitle.Visible = True
        pnlKanseihin.Visible = True

        If PI_CheckOn = 0 Then
            If m_init_KANSEIHIN_FL_CheckOn = 0 Then
                Me.chkKanseihinOFF.Checked = True
                Me.chkKanseihinON.Checked = True
            Else
                '外部設定の補正
                Me.chkKanseihinOFF.Checked = False
                Me.chkKanseihinON.Checked = False
                If (m_init_KANSEIHIN_FL_CheckOn And 1) > 0 Then
                    Me.chkKanseihinOFF.Checked = True
                End If
                If (m_init_KANSEIHIN_FL_CheckOn And 2) > 0 Then
                    Me.chkKanseihinON.Checked = True
                End If
            End If
        Else
            '外部設定の補正
            Me.chkKanseihinOFF.Checked = False
            Me.chkKanseihinON.Checked = False
            If (PI_CheckOn And 1) > 0 Then
                Me.chkKanseihinOFF.Checked = True
            End If
            If (PI_CheckOn And 2) > 0 Then
                Me.chkKanseihinON.Checked = True
            End If
        End If

        Me.chkKanseihinOFF.Enabled = True
        Me.chkKanseihinOFF.BackColor = Color.Transparent
        Me.chkKanseihinON.Enabled = True
        Me.chkKanseihinON.BackColor = Color.Transparent
        ' Bit 1 locks the OFF box and bit 2 the ON box. Both boxes were unlocked just above, so a
        ' zero lock value leaves them editable.
        If PI_LockOn <> 0 Then
            If (PI_LockOn And 1) > 0 Then
                Me.chkKanseihinOFF.Enabled = False
                Me.chkKanseihinOFF.BackColor = CtlDef.lockedBackColor
            End If
            If (PI_LockOn And 2) > 0 Then
                Me.chkKanseihinON.Enabled = False
                Me.chkKanseihinON.BackColor = CtlDef.lockedBackColor
            End If
        End If
    End Sub

    ''' <summary>
    ''' 品対象チェックボックスの初期化
    ''' </summary>
    ''' <param name="PI_CheckOn"></param>
    ''' <remarks></remarks>
    Private Sub InitLotFlChk(ByVal PI_CheckOn As Integer, _
                             ByVal PI_LockOn As Integer)

        ' PI_CheckOn is compared with the FK02Hin_LotFlParam values: Normal checks only the normal
        ' box, Lot only the lot box, and any other value checks both.
        lblHinTaisyo.Visible = True
        pnlHinTaisyo.Visible = True

        Select Case PI_CheckOn
            Case FK02.FK02Hin_LotFlParam.LotFl_Normal
                Me.chkLotFl_Normal.Checked = True
                Me.chkLotFl_Lot.Checked = False
            Case FK02.FK02Hin_LotFlParam.LotFl_Lot
                Me.chkLotFl_Normal.Checked = False
                Me.chkLotFl_Lot.Checked = True
            Case Else
                Me.chkLotFl_Normal.Checked = True
                Me.chkLotFl_Lot.Checked = True
        End Select

        ' Any non-zero lock value disables both boxes together, without looking at individual
        ' bits. This routine never re-enables them when the value is zero.
        If PI_LockOn <> 0 Then
            Me.chkLotFl_Lot.Enabled = False
            Me.chkLotFl_Normal.Enabled = False
            Me.chkLotFl_Lot.BackColor = CtlDef.lockedBackColor
            Me.chkLotFl_Normal.BackColor = CtlDef.lockedBackColor
        End If
    End Sub
End Class
