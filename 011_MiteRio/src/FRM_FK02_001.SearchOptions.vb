Option Explicit On

Imports System.ComponentModel

Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    '検索の種類

    'ソートの種類

    '品物マスタのソートの種類

    '初期動作モード

    '初期検索SQL（登録の時は初期分類がある為）

    '取得用データセット

#Region "列挙型定数"

    ''' <summary>
    ''' Grid column indexes for the 品物 mode. ColEnd is one past the last column, so it equals the
    ''' column count.
    ''' </summary>
    Private Enum enmHin
        Cd = 0
        Nm = 1
        Nm2 = 2
        Km = 3
        ColEnd = 4
    End Enum

    ''' <summary>
    ''' Column indexes for the 得意先 grid. bgWorker_RunWorkerCompleted binds TOKSK_CD, TOKSK_NM1,
    ''' TOKSK_NM2 and TOKSK_KM to columns 0 to 3, matching these values, and ColEnd 4 is the column
    ''' count.
    ''' </summary>
    Private Enum enmToksk
        Cd = 0
        Nm1 = 1
        Nm2 = 2
        Km = 3
        ColEnd = 4
    End Enum

    ''' <summary>
    ''' Same layout as enmToksk. The Seqsk grid is also bound to the TOKSK_ column names, so these
    ''' indexes line up with the Toksk binding.
    ''' </summary>
    Private Enum enmSeqsk
        Cd = 0
        Nm1 = 1
        Nm2 = 2
        Km = 3
        ColEnd = 4
    End Enum

    ''' <summary>
    ''' Column indexes for the SIRSK_ binding: code 0, NM1 1, NM2 2, kana 3. ColEnd 4 is the column
    ''' count.
    ''' </summary>
    Private Enum enmSirsk
        Cd = 0
        Nm1 = 1
        Nm2 = 2
        Km = 3
        ColEnd = 4
    End Enum

    ''' <summary>
    ''' Same layout as enmSirsk. Sihsk mode binds the same SIRSK_ column names and uses SetColSirsk.
    ''' </summary>
    Private Enum enmSihsk
        Cd = 0
        Nm1 = 1
        Nm2 = 2
        Km = 3
        ColEnd = 4
    End Enum

    ''' <summary>
    ''' Three columns, bound to SOUFU_CD, SOUFU_NM1 and SOUFU_NM2. There is no kana column, although
    ''' the kana search still filters on SOUFU_KM.
    ''' </summary>
    Private Enum enmSoufu
        Cd = 0
        Nm1 = 1
        Nm2 = 2
        ColEnd = 3
    End Enum

    ''' <summary>
    ''' Delivery places show the owning customer code and TOKSK_RM in columns 3 and 4; ColEnd 5 is
    ''' the column count.
    ''' </summary>
    Private Enum enmNounyu
        Cd = 0
        Nm1 = 1
        Nm2 = 2
        TokskCd = 3
        TokskRm = 4
        ColEnd = 5
    End Enum

    ''' <summary>
    ''' Direct-ship places show the supplier code and SIRSK_RM in columns 3 and 4.
    ''' </summary>
    Private Enum enmChokuso
        Cd = 0
        Nm1 = 1
        Nm2 = 2
        SirskCd = 3
        SirskRm = 4
        ColEnd = 5
    End Enum


    ''' <summary>
    ''' Three columns, bound to TEKI_CD, TEKI_NM1 and TEKI_NM2.
    ''' </summary>
    Private Enum enmTeki
        Cd = 0
        Nm1 = 1
        Nm2 = 2
        ColEnd = 3
    End Enum

    ''' <summary>
    ''' Two columns, bound to UNSOU_CD and UNSOU_NM, so ColEnd 2 is the column count.
    ''' </summary>
    Private Enum enmUnsou
        Cd = 0
        Nm = 1
        ColEnd = 2
    End Enum

    ''' <summary>
    ''' The search methods test only for Km. Cd, or any other value of m_Sort, falls to the code
    ''' order.
    ''' </summary>
    Private Enum enmSort
        Cd = 0
        Km = 1
    End Enum

    ''' <summary>
    ''' 品物 adds a third order, BnrSunpou, to the code and kana orders.
    ''' </summary>
    Private Enum enmHinSort
        Cd = 0
        Km = 1
        BnrSunpou = 2
    End Enum

    ''' <summary>
    ''' The two search positions shown by the labels 含む and 始まる. The search itself reads
    ''' radBasyoFukumu directly and not this enum.
    ''' </summary>
    Private Enum enmBasyo
        Fukumu = 0
        Hajimaru = 1
    End Enum

    ''' <summary>
    ''' Selects which column the search words are matched against: code, kana or name.
    ''' </summary>
    Private Enum enmAimai
        Cd = 0
        Km = 1
        Nm = 2
    End Enum
    ''' <summary>
    ''' Bound to KOZA_CD, KOZA_NM, KOZA_SYU_NM and KANAMEIGI in that column order. ColEnd 4 is the
    ''' column count.
    ''' </summary>
    Private Enum enmKoza
        Cd = 0
        Nm = 1
        KozaSyuNm = 2
        Kanameigi = 3
        ColEnd = 4
    End Enum
#End Region

#Region " バックグラウンドワーカー"

#Region " 金融機関マスタ"
    '''-------------------------------------------------------------------------
    ''' <summary>
    '''     金融機関マスタを検索する </summary>
    '''
    ''' <param name="PI_Bassui">検索欄の文字列を空白で区切った配列</param>
    '''
    '''-------------------------------------------------------------------------
    Private Sub SearchKoza(ByRef PI_Bassui() As String)

        Dim QueryWordIt As String               '口座を前方一致で検索する為の文字列
        Dim SqlWordTmp As String                '検索条件のSql

        ' Holds only "SELECT " or "SELECT TOP n". The column list, FROM and any WHERE come from
        ' FK02.gstrFK02_Sql, which must end so that " AND (...)" conditions can follow it
        ' directly.
        Dim SqlFrom As String               '検索条件(From)

        Dim intRet As Com01Def.Com01Err     'メソッドの戻り値
        Dim ErrMsg As String                '例外メッセージ格納用

        Dim strWord As String

        ' SqlWordTmp collects one AND condition per nonempty word. When every word is empty it
        ' stays empty, and the query is just the base SQL plus ORDER BY.
        SqlWordTmp = ""
        SqlFrom = ""

        'エラーメッセージの初期化
        ErrMsg = ""

        ' Failures are only collected into ErrMsg and nothing is rethrown. bgWorker_DoWork
        ' therefore carries on, and RunWorkerCompleted binds whatever m_ds then holds.
        Try
            'Top指定のSelect文を作成
            If FK02.gstrFK02_Top = 0 Then            '全て表示
                ' With 0, no TOP clause is written, so every matching row is returned.
                SqlFrom &= "SELECT "
            Else
                ' No space follows the count. For a top of 100 the text is "SELECT TOP 100"
                ' followed directly by FK02.gstrFK02_Sql, which must supply the separating space.
                SqlFrom &= "SELECT TOP " & FK02.gstrFK02_Top & ""
            End If
            ' Only the column picked by the search-type radio buttons is filtered. All three cases
            ' build the same LIKE shape.
            Select Case m_Aimai         '検索対象
                Case enmAimai.Cd    'コード参照
                    For Each QueryWordIt In PI_Bassui
                        If QueryWordIt <> "" Then
                            ' Each nonempty word adds its own AND condition, so a row must match
                            ' every word. With m_TopWildCard and the trailing % this gives LIKE
                            ' '%AB%' when "含む" is chosen and LIKE 'AB%' otherwise. Single quotes
                            ' are doubled to stay inside the SQL literal.
                            SqlWordTmp &= " AND (KO.KOZA_CD LIKE '" & Me.m_TopWildCard & QueryWordIt.Replace("'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Km 'カナ検索
                    For Each QueryWordIt In PI_Bassui
                        If QueryWordIt <> "" Then
                            ' Kana words are passed through Com06.Com06_ForSql instead of the
                            ' quote doubling used for the code and name cases.
                            SqlWordTmp &= " AND (KO.KANAMEIGI LIKE '" & Me.m_TopWildCard & Com06.Com06_ForSql(QueryWordIt, False) & "%') "
                        End If
                    Next
                Case enmAimai.Nm '名前参照
                    For Each QueryWordIt In PI_Bassui
                        If QueryWordIt <> "" Then
                            ' This condition ends in ")" with no trailing space. The ORDER BY
                            ' appended below has no leading space, so the parenthesis is what
                            ' separates the two.
                            SqlWordTmp &= " AND (KO.KOZA_NM LIKE '" & Me.m_TopWildCard & QueryWordIt.Replace("'", "''") & "%')"
                        End If
                    Next
            End Select
            '戻り用Sql文の作成   gstrFK02_SqlにWhere句の設定がされていれば追加する
            strWord = SqlFrom & FK02.gstrFK02_Sql & SqlWordTmp
            '並び替え文字列を指定
            Select Case m_Sort '並び替え指定
                Case enmSort.Km
                    ' Sorting by kana uses KANAMEIGI; any other setting sorts by KOZA_CD.
                    strWord &= "ORDER BY KO.KANAMEIGI "
                Case Else
                    strWord &= "ORDER BY KO.KOZA_CD "
            End Select

            'SQL文送信
            intRet = FK01.gcnnMain.ExecuteAdapter(strWord, m_ds, "")

            ' Com01Err.Inv is not treated as a failure; only other nonzero results show the
            ' read-error message.
            If intRet <> 0 And intRet <> Com01Def.Com01Err.Inv Then
                'エラーメッセージの設定
                ErrMsg = "口座マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception
            '例外が発生した時の処理
            Dim stFrame As StackFrame = (New StackTrace).GetFrame(0)

            'エラーメッセージの設定
            ErrMsg = ex.Message & _
                     vbNewLine & vbNewLine & _
                     stFrame.GetMethod().ReflectedType.ToString & vbNewLine & _
                     stFrame.GetMethod().Name

        Finally
            ' Errors from both the failed read and an exception are shown here once, captioned
            ' with the module name.
            If ErrMsg <> "" Then
                ' SearchKoza runs on the worker thread from bgWorker_DoWork. The message box is
                ' therefore raised through Me.Invoke on the UI thread, with the form as its owner.
                Me.Invoke(New Func(Of DialogResult)(Function() MessageBox.Show(Me, ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)))
            End If
        End Try

    End Sub
#End Region

#Region " 検索処理"
    ''' <summary>
    ''' Runs on the background thread. It reads the search text and the position radio through
    ''' Invoke, sets m_TopWildCard, restores the shared FK02 state, then calls one Search method
    ''' that fills m_ds. Binding to the grid happens afterwards, in bgWorker_RunWorkerCompleted.
    ''' </summary>
    Private Sub bgWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        ' Filled by splitting txtAimai on single half-width spaces, so "AB  12" gives "AB", "" and
        ' "12". Every Search method skips the empty entries, and a full-width space does not split
        ' words.
        Dim strBassui() As String           '検索文字列
        Dim ErrMsg As String = ""           '例外メッセージ格納用

        Try
            e.Result = -255

            '検索欄の文字列を空白で区切る
            strBassui = Split(CStr(Me.Invoke(New Func(Of String)(Function() txtAimai.Text))), " ")

            'ワイルドカードの設定
            If CBool(Me.Invoke(New Func(Of Boolean)(Function() radBasyoFukumu.Checked))) Then
                ' m_TopWildCard is a form field read by every Search method. A leading "%" turns
                ' the prefix match on each word into a contains match, so "AB" matches "XABY".
                m_TopWildCard = "%"
            Else
                ' An empty prefix leaves only the trailing "%", so each word must match from the
                ' start of the column.
                m_TopWildCard = ""
            End If

            ' The search methods read the shared FK02 mode and SQL, so both are reset to the
            ' values this dialog started with before every search.
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql

            'マスタ種類ごとの検索
            Select Case FK02.genmFK02_Mode
                ' A mode not listed here calls no Search method, which leaves m_ds as it was
                ' before this search.
                Case FK02.FK02Mode.Toksk
                    SearchToksk(strBassui)
                Case FK02.FK02Mode.Seqsk
                    SearchSeqsk(strBassui)
                Case FK02.FK02Mode.Sirsk
                    SearchSirsk(strBassui)
                Case FK02.FK02Mode.Sihsk
                    SearchSihsk(strBassui)
                Case FK02.FK02Mode.Nounyu
                    SearchNounyu(strBassui)
                Case FK02.FK02Mode.Chokuso
                    SearchChokuso(strBassui)
                Case FK02.FK02Mode.Unsou
                    SearchUnsou(strBassui)
                Case FK02.FK02Mode.Soufu
                    SearchSoufu(strBassui)
                Case FK02.FK02Mode.Hin
                    SearchHin(strBassui)
                Case FK02.FK02Mode.Tekiyou
                    SearchTekiyou(strBassui)
                Case FK02.FK02Mode.Koza
                    SearchKoza(strBassui)
            End Select

        Catch ex As Exception
            '例外が発生した時の処理
            Dim stFrame As StackFrame = (New StackTrace).GetFrame(0)

            'エラーメッセージの設定
            ErrMsg = ex.Message & _
                     vbNewLine & vbNewLine & _
                     stFrame.GetMethod().ReflectedType.ToString & vbNewLine & _
                     stFrame.GetMethod().Name

        Finally
            ' Only exceptions from reading the controls or dispatching reach this point. Each
            ' Search method catches and shows its own errors.
            If ErrMsg <> "" Then
                Me.Invoke(New Func(Of DialogResult)(Function() MessageBox.Show(Me, ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)))
            End If
        End Try

    End Sub

    Private Sub bgWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork. It binds m_ds.Tables(0) to the grid using the column
    ''' layout of the current mode, then sets focus and enables OK only when rows came back.
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim ErrMsg As String = ""           '例外メッセージ格納用

        Try
            '取得データが無い場合は抜ける
            If m_ds.Tables.Count = 0 Then
                Return
            End If
            If m_ds.Tables(0).Columns.Count = 0 Then
                Return
            End If

            ' Restored again so the Select below follows the dialog's initial mode, whatever value
            ' FK02 was left holding.
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql

            'スプレッドへデータを連結
            Select Case FK02.genmFK02_Mode
                Case FK02.FK02Mode.Toksk
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        ' Grid column numbers follow the enm* enums for each mode (here enmToksk:
                        ' Cd 0, Nm1 1, Nm2 2, Km 3). The query for this mode must return these
                        ' column names.
                        .BindDataColumn(0, "TOKSK_CD")
                        .BindDataColumn(3, "TOKSK_KM")
                        .BindDataColumn(1, "TOKSK_NM1")
                        .BindDataColumn(2, "TOKSK_NM2")
                    End With
                    ' Each SetCol method is called only after its columns have been bound to the
                    ' new data source.
                    SetColToksk()
                ' Seqsk is bound to the TOKSK_ column names, so its query must return them under
                ' those names.
                Case FK02.FK02Mode.Seqsk
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "TOKSK_CD")
                        .BindDataColumn(3, "TOKSK_KM")
                        .BindDataColumn(1, "TOKSK_NM1")
                        .BindDataColumn(2, "TOKSK_NM2")
                    End With
                    SetColSeqsk()
                Case FK02.FK02Mode.Sirsk
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "SIRSK_CD")
                        .BindDataColumn(3, "SIRSK_KM")
                        .BindDataColumn(1, "SIRSK_NM1")
                        .BindDataColumn(2, "SIRSK_NM2")
                    End With
                    SetColSirsk()
                ' Sihsk is bound to the SIRSK_ column names and uses the SetColSirsk layout.
                Case FK02.FK02Mode.Sihsk
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "SIRSK_CD")
                        .BindDataColumn(3, "SIRSK_KM")
                        .BindDataColumn(1, "SIRSK_NM1")
                        .BindDataColumn(2, "SIRSK_NM2")
                    End With
                    SetColSirsk()
                ' Columns 3 and 4 show the owning customer, so the Nounyu query must also return
                ' TOKSK_CD and TOKSK_RM.
                Case FK02.FK02Mode.Nounyu
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "NOUNYU_CD")
                        .BindDataColumn(1, "NOUNYU_NM1")
                        .BindDataColumn(2, "NOUNYU_NM2")
                        .BindDataColumn(3, "TOKSK_CD")
                        .BindDataColumn(4, "TOKSK_RM")
                    End With
                    SetColNounyu()
                ' The Chokuso query must likewise return SIRSK_CD and SIRSK_RM for columns 3 and
                ' 4.
                Case FK02.FK02Mode.Chokuso
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "CHOKUSO_CD")
                        .BindDataColumn(1, "CHOKUSO_NM1")
                        .BindDataColumn(2, "CHOKUSO_NM2")
                        .BindDataColumn(3, "SIRSK_CD")
                        .BindDataColumn(4, "SIRSK_RM")
                    End With
                    SetColChokuso()
                ' Only two columns are bound here, matching enmUnsou.ColEnd 2.
                Case FK02.FK02Mode.Unsou
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "UNSOU_CD")
                        .BindDataColumn(1, "UNSOU_NM")
                    End With
                    SetColUnsou()
                Case FK02.FK02Mode.Soufu
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "SOUFU_CD")
                        .BindDataColumn(1, "SOUFU_NM1")
                        .BindDataColumn(2, "SOUFU_NM2")
                    End With
                    SetColSoufu()
                ' HIN_KM goes to column 3, after both name columns, which follows the enmHin
                ' values.
                Case FK02.FK02Mode.Hin
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "HIN_CD")
                        .BindDataColumn(1, "HIN_NM")
                        .BindDataColumn(2, "HIN_NM2")
                        .BindDataColumn(3, "HIN_KM")
                    End With
                    SetColHin()
                Case FK02.FK02Mode.Tekiyou
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "TEKI_CD")
                        .BindDataColumn(1, "TEKI_NM1")
                        .BindDataColumn(2, "TEKI_NM2")
                    End With
                    SetColTekiyou()
                ' KANAMEIGI is the column SearchKoza uses for kana search and kana sort; it is
                ' shown in column 3.
                Case FK02.FK02Mode.Koza
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "KOZA_CD")
                        .BindDataColumn(1, "KOZA_NM")
                        .BindDataColumn(2, "KOZA_SYU_NM")
                        .BindDataColumn(3, "KANAMEIGI")
                    End With
                    SetColKoza()
            End Select

            Select Case CInt(e.Result)
            End Select

            'フォーカスの制御
            If spdMain.ActiveSheet.Rows.Count > 0 Then
                ' With at least one row, the grid takes focus and OK is enabled so a row can be
                ' confirmed.
                Me.ActiveControl = spdMain
                btnOk.Enabled = True
            Else
                ' With no rows, focus returns to whichever search-type radio is checked, falling
                ' back to the name radio, and OK is disabled.
                If radBassuiCd.Checked Then
                    Me.ActiveControl = radBassuiCd
                ElseIf radBassuiKm.Checked Then
                    Me.ActiveControl = radBassuiKm
                Else
                    Me.ActiveControl = radBassuiNm
                End If
                btnOk.Enabled = False
            End If

        Catch ex As Exception
            '例外が発生した時の処理
            Dim stFrame As StackFrame = (New StackTrace).GetFrame(0)

            'エラーメッセージの設定
            ErrMsg = ex.Message & _
                     vbNewLine & vbNewLine & _
                     stFrame.GetMethod().ReflectedType.ToString & vbNewLine & _
                     stFrame.GetMethod().Name

        Finally
            ' Runs on every path, including the early Returns and exceptions, so the form never
            ' stays disabled with a wait cursor.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If ErrMsg <> "" Then
                ' This handler runs on the UI thread, so the message box is shown directly without
                ' Invoke.
                MessageBox.Show(ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#End Region

#Region "検索種類ラジオボタン"

    ''' <summary>
    ''' A switch fires CheckedChanged on both the old and the new radio. The guard makes the old
    ''' radio's event a no-op, since m_Aimai still equals its type, so the text is cleared only
    ''' once, for the new type.
    ''' </summary>
    Private Sub radBassuiCd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '検索の種類を制御
        If m_Aimai <> enmAimai.Cd Then
            m_Aimai = enmAimai.Cd                       'コード参照
            txtAimai.Text = ""                          '入力欄の文字列消去
            ' Code entry takes its IME mode from FK01.gusrEditerCharSet_MstCd, whereas kana uses
            ' half-width katakana and name uses hiragana.
            txtAimai.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode             '文字の種類制御
        End If
    End Sub

    Private Sub radBassuiKm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '検索ラジオの設定
        If m_Aimai <> enmAimai.Km Then
            m_Aimai = enmAimai.Km       'カナ検
            txtAimai.Text = ""
            txtAimai.ImeMode = ImeMode.KatakanaHalf
        End If
    End Sub

    Private Sub radBassuiNm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '検索ラジオの設定
        If m_Aimai <> enmAimai.Nm Then
            m_Aimai = enmAimai.Nm       '名検
            txtAimai.Text = ""
            txtAimai.ImeMode = ImeMode.Hiragana
        End If
    End Sub

#End Region

#Region "並び順ラジオボタン"

    ''' <summary>
    ''' m_Sort is only read at the next search. Km selects the kana ORDER BY in the search methods,
    ''' and Cd falls to their default code order.
    ''' </summary>
    Private Sub radSortCd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        '並び順コードの設定
        m_Sort = enmSort.Cd
    End Sub

    Private Sub radSortKm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        '並び順コードの設定
        m_Sort = enmSort.Km
    End Sub

#End Region

#Region "品物マスタでの並び順ラジオボタン"

    ''' <summary>
    ''' m_SortHin is used only by SearchHin, both for the SQL ORDER BY and for the DataTable sort on
    ''' the refine path.
    ''' </summary>
    Private Sub radHinSortCd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radHinSortCd.CheckedChanged
        '並び順コードの設定
        m_SortHin = enmHinSort.Cd
    End Sub

    Private Sub radHinSortKm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radHinSortKm.CheckedChanged
        '並び順コードの設定
        m_SortHin = enmHinSort.Km
    End Sub

    ''' <summary>
    ''' BnrSunpou also depends on cboSortBnrSunpou, whose index SearchHin reads when the search
    ''' runs.
    ''' </summary>
    Private Sub radHinSortBnrSunpou_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radHinSortBnrSunpou.CheckedChanged
        '並び順コードの設定
        m_SortHin = enmHinSort.BnrSunpou
    End Sub

#End Region

#Region "1-1-7クリアボタン"
    ''' <summary>
    ''' Resets the filter fields, with cboJigyou index 0 taken as the reset choice. The search type,
    ''' sort order and flag check boxes are left as they are.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '初期化処理
        cboJigyou.SelectedIndex = 0
        txtAimai.Text = ""
        txtBassui1_Cd.Text = ""
        lblBassui1_Rm.Text = ""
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
        txtKousyuCd.Text = ""
        lblKousyuNm.Text = ""
        txtKeijouCd.Text = ""
        lblKeijouNm.Text = ""
    End Sub
#End Region

#Region "スプレッドダブルクリック"

    ''' <summary>
    ''' Double-clicking confirms the current row through the OK handler, which receives Nothing for
    ''' both sender and e, so btnOk_Click must not rely on its arguments.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs)
        '確定ボタンの体を借りる
        btnOk_Click(Nothing, Nothing)
    End Sub

#End Region

#Region "スプレッドフォーカス制御"

    Private Sub spdMain_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub spdMain_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

#End Region

#Region "検索位置ラジオボタン"

    Private Sub radBasyoFukumu_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        '検索位置の表示
        If radBasyoFukumu.Checked Then
            ' Only the label changes here; the wildcard itself is read from radBasyoFukumu when
            ' the search runs.
            lblFukumu.Text = "含む"
        Else
            lblFukumu.Text = "始まる"
        End If
    End Sub

#End Region

#Region "チェックボックス初期化"

    ''' <summary>
    ''' PI_CheckOn uses bit 1 for Off and bit 2 for On. Zero falls back to
    ''' m_init_SYOKEIHI_FL_CheckOn. For example, PI_CheckOn = 2 leaves only On checked. PI_LockOn
    ''' uses the same bits to disable a box and give it the locked color.
    ''' </summary>
    Private Sub InitSyokeihiChk(ByVal PI_CheckOn As Integer, ByVal PI_LockOn As Integer)
        If FK01.gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then
            lblSyokeihiTitle.Visible = True
            pnlSyokeihi.Visible = True

            'チェック状態の設定
            If PI_CheckOn = 0 Then
                ' A stored default of 0 also checks both boxes. For example,
                ' m_init_SYOKEIHI_FL_CheckOn = 1 checks only Off. With both boxes checked,
                ' SearchHin adds no SYOKEIHI_FL condition.
                If m_init_SYOKEIHI_FL_CheckOn = 0 Then
                    chkSyokeihiOff.Checked = True
                    chkSyokeihiOn.Checked = True
                Else
                    chkSyokeihiOff.Checked = False
                    chkSyokeihiOn.Checked = False
                    If (m_init_SYOKEIHI_FL_CheckOn And 1) > 0 Then
                        chkSyokeihiOff.Checked = True
                    End If
                    If (m_init_SYOKEIHI_FL_CheckOn And 2) > 0 Then
                        chkSyokeihiOn.Checked = True
                    End If
                End If
            Else
                ' Both boxes are cleared first so that any unset bit leaves its box unchecked. A
                ' value of 3 checks both.
                chkSyokeihiOff.Checked = False
                chkSyokeihiOn.Checked = False
                If (PI_CheckOn And 1) > 0 Then
                    chkSyokeihiOff.Checked = True
                End If
                If (PI_CheckOn And 2) > 0 Then
                    chkSyokeihiOn.Checked = True
                End If
            End If

            'ロック状態の設定
            chkSyokeihiOff.Enabled = True
            chkSyokeihiOff.BackColor = Color.Transparent
            chkSyokeihiOn.Enabled = True
            chkSyokeihiOn.BackColor = Color.Transparent
            ' Both boxes were unlocked just above, so a call with PI_LockOn 0 undoes an earlier
            ' lock. A value of 3 locks both boxes.
            If PI_LockOn <> 0 Then
                If (PI_LockOn And 1) > 0 Then
                    chkSyokeihiOff.Enabled = False
                    chkSyokeihiOff.BackColor = CtlDef.lockedBackColor
                End If
                If (PI_LockOn And 2) > 0 Then
                    chkSyokeihiOn.Enabled = False
                    chkSyokeihiOn.BackColor = CtlDef.lockedBackColor
                End If
            End If
        Else
            ' Without the 未払 option the panel is hidden and both boxes are left checked.
            lblSyokeihiTitle.Visible = False
            pnlSyokeihi.Visible = False
            ' With both boxes checked, SearchHin adds no SYOKEIHI_FL filter while the panel is
            ' hidden.
            chkSyokeihiOff.Checked = True
            chkSyokeihiOn.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same rules as InitSyokeihiChk, except the panel is always shown.
    ''' </summary>
    Private Sub InitKanseihinChk(ByVal PI_CheckOn As Integer, ByVal PI_LockOn As Integer)
        lblKanseihinTitle.Visible = True
        pnlKanseihin.Visible = True

        'チェック状態の設定
        If PI_CheckOn = 0 Then
            ' SearchHin adds no KANSEIHIN_FL condition when both boxes are checked. It also adds
            ' none when neither is checked, because its list of conditions stays empty.
            If m_init_KANSEIHIN_FL_CheckOn = 0 Then
                chkKanseihinOFF.Checked = True
                chkKanseihinON.Checked = True
            Else
                chkKanseihinOFF.Checked = False
                chkKanseihinON.Checked = False
                If (m_init_KANSEIHIN_FL_CheckOn And 1) > 0 Then
                    chkKanseihinOFF.Checked = True
                End If
                If (m_init_KANSEIHIN_FL_CheckOn And 2) > 0 Then
                    chkKanseihinON.Checked = True
                End If
            End If
        Else
            chkKanseihinOFF.Checked = False
            chkKanseihinON.Checked = False
            If (PI_CheckOn And 1) > 0 Then
                chkKanseihinOFF.Checked = True
            End If
            If (PI_CheckOn And 2) > 0 Then
                chkKanseihinON.Checked = True
            End If
        End If

        'ロック状態の設定
        chkKanseihinOFF.Enabled = True
        chkKanseihinOFF.BackColor = Color.Transparent
        chkKanseihinON.Enabled = True
        chkKanseihinON.BackColor = Color.Transparent
        ' Same bit rule as the check state. For example, PI_LockOn = 2 disables only
        ' chkKanseihinON and leaves OFF editable.
        If PI_LockOn <> 0 Then
            If (PI_LockOn And 1) > 0 Then
                chkKanseihinOFF.Enabled = False
                chkKanseihinOFF.BackColor = CtlDef.lockedBackColor
            End If
            If (PI_LockOn And 2) > 0 Then
                chkKanseihinON.Enabled = False
                chkKanseihinON.BackColor = CtlDef.lockedBackColor
            End If
        End If
    End Sub

#End Region

End Class
