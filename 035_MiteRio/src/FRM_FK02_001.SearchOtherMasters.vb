' Each Search method turns the form's filter controls and an array of search terms into one SELECT
' statement for one master table, runs it through gcnnMain.ExecuteAdapter with the shared m_ds,
' and shows any failure in a message box instead of throwing. Every statement is built in the same
' order: a SELECT or SELECT TOP prefix chosen by gstrFK02_Top, the shared text gstrFK02_Sql, a run
' of conditions that each begin with " AND", then an ORDER BY. Because the conditions are only
' appended, gstrFK02_Sql must already supply the column list, the FROM and a WHERE clause for them
' to extend. Entered text goes into quoted literals only after SqlEscape has doubled its quotes.
' The product search can instead narrow the rows already held in m_ds.Tables(0) without querying
' the database.
Option Strict Off
Option Explicit On
Imports GrapeCity.Win.Editors
Imports System.Runtime.InteropServices
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win
Imports GrapeCity.Win.CalendarList
Imports GrapeCity.Win.Editors.Fields
Imports MiteRio.Com01Def

Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    '/*======================================================================================================*/
    '/*==================================== メンバー定数定義 ================================================*/

    '/*==================================== メンバー変数定義 ================================================*/

    '/// <summary>
    '/// SQL文字列のエスケープ
    '/// </summary>
    Private Function SqlEscape(ByVal PI_Value As String) As String
        ' Doubles every single quote so the value can sit inside a '...' literal, e.g. O'B becomes
        ' O''B. A Nothing argument is returned unchanged. DataTable.Select also reads a doubled
        ' quote as one quote, so the escaped text works on the narrowing path of SearchHin too.
        If PI_Value Is Nothing Then
            Return PI_Value
        End If
        Return PI_Value.Replace("'", "''")
    End Function

#Region "納入先マスタ読込処理"
    '/// <summary>
    '/// 納入先マスタ読込処理
    '/// </summary>
    Private Sub SearchNounyu(ByRef PI_Bassui() As String)
        ' Reads NN rows. The code in txtBassui1_Cd is compared with TOKSK_CD, the office in
        ' cboJigyou narrows the rows, the terms in PI_Bassui are matched against the column that
        ' m_Aimai picks, and m_Sort chooses kana or code order.
        Dim strData As String
        Dim strBuf As String = ""
        Dim strSQL As String = ""       'SQL（検索条件）格納用
        Dim strSQL1 As String = ""      'SQL（検索）格納用
        Dim rtn As Com01Err             'サブルーチン戻り値
        Dim strErr As String = ""       'エラーメッセージ格納用

        Try
            'SQL文（トップ）
            If gstrFK02_Top = 0 Then         '９９９件一覧
                ' A gstrFK02_Top of 0 leaves the row count unlimited. Any other value becomes TOP
                ' n, e.g. 100 gives "SELECT TOP 100". No space follows n, so gstrFK02_Sql has to
                ' begin with one.
                strSQL1 = strSQL1 & "SELECT "
            Else                             '100件一覧
                strSQL1 = strSQL1 & "SELECT TOP " & gstrFK02_Top
            End If

            '得意先コードがある場合
            If txtBassui1_Cd.Text <> "" Then
                ' An exact match, not LIKE: only rows whose TOKSK_CD equals the whole entered code
                ' are kept, and an empty box adds no condition.
                strSQL = strSQL & " AND (NN.TOKSK_CD = '" & SqlEscape(txtBassui1_Cd.Text) & "')"
            End If

            '事業所コードがある場合
            If cboJigyou.SelectedItem IsNot Nothing AndAlso cboJigyou.SelectedItem.Tag.ToString <> "" Then
                ' The office code comes from the Tag of the selected item, not from its displayed
                ' text. No selection, or an empty Tag, leaves every office in the result.
                strSQL = strSQL & " AND (NN.JIGYOU_CD = '" & SqlEscape(cboJigyou.SelectedItem.Tag.ToString) & "')"
            End If

            '検索文字（コード・名称）が入力されている場合
            Select Case m_Aimai
                Case enmAimai.Cd                                    'コード検索
                    ' PI_Bassui is only read here. Empty elements are skipped, so an array holding
                    ' only empty strings adds no term condition, and every row that passes the
                    ' other filters is returned.
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            ' Each non-empty search term adds its own AND condition, so a row must
                            ' match every term. m_TopWildCard is put in front of each term and "%"
                            ' after it. If m_TopWildCard holds "%", the term "AB" becomes LIKE
                            ' '%AB%'. If it is empty, the term becomes LIKE 'AB%', a prefix match.
                            strSQL = strSQL & " AND (NN.NOUNYU_CD LIKE '" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
                Case enmAimai.Km                                'カナ検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            ' Kana and name terms use the N prefix, so the literal is passed as
                            ' Unicode text, while code terms above use a plain literal.
                            strSQL = strSQL & " AND (NN.NOUNYU_KM LIKE N'" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
                Case enmAimai.Nm                                '名称検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            ' The OR pair is wrapped in parentheses so it acts as one condition in
                            ' the AND chain. Different terms may match different columns: with
                            ' terms AB and CD in prefix mode, a row whose NM1 starts with AB and
                            ' whose NM2 starts with CD is kept.
                            strSQL = strSQL & " AND ((NN.NOUNYU_NM1 LIKE N'" & m_TopWildCard & SqlEscape(strData) & "%') OR (NN.NOUNYU_NM2 LIKE N'" & m_TopWildCard & SqlEscape(strData) & "%'))"
                        End If
                    Next
            End Select

            ' Whenever strSQL is non-empty it starts with " AND", which is why it goes straight
            ' after gstrFK02_Sql. With no filters at all it is empty, and the statement ends with
            ' gstrFK02_Sql.
            strBuf = strSQL1 & gstrFK02_Sql & strSQL
            ' ORDER BY is appended with no leading space. Each condition ends in a space or a
            ' closing parenthesis, which keeps the keywords apart. Any m_Sort value other than Km
            ' orders by code, and with TOP in force this order also decides which n rows are
            ' returned.
            Select Case m_Sort                      '表示順の指定がある時
                Case enmSort.Km
                    strBuf = strBuf & "ORDER BY NN.NOUNYU_KM "
                Case Else
                    strBuf = strBuf & "ORDER BY NN.NOUNYU_CD "
            End Select

            '納入先マスタ読込
            rtn = gcnnMain.ExecuteAdapter(strBuf, m_ds, "")

            ' Any return value other than 0 and Com01Err.Inv counts as a failure. Inv passes
            ' without a message, and only the fixed text is shown, not details from rtn.
            If rtn <> 0 And rtn <> Com01Err.Inv Then
                strErr = "納入先マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names the form's
            ' class and SearchNounyu rather than the place where the exception arose.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message + vbCrLf + vbCrLf _
                    + sf.GetMethod.ReflectedType.ToString + vbCrLf _
                    + sf.GetMethod.Name
        Finally
            '/// エラーメッセージ出力 ///
            If strErr <> "" Then
                ' Runs for both a failed read and a caught exception, so the user sees at most one
                ' message and the caller gets control back with no error signal.
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "直送先マスタ読込処理"
    '/// <summary>
    '/// 直送先ﾏｽﾀ読込処理
    '/// </summary>
    Private Sub SearchChokuso(ByRef PI_Bassui() As String)
        ' Follows the same flow as SearchNounyu but reads CS rows. The code in txtBassui1_Cd is
        ' compared with SIRSK_CD instead of TOKSK_CD, and the terms are matched against
        ' CHOKUSO_CD, CHOKUSO_KM or CHOKUSO_NM1/NM2.
        Dim strData As String
        Dim strBuf As String = ""
        Dim strSQL As String = ""       'SQL（検索条件）格納用
        Dim strSQL1 As String = ""      'SQL（検索）格納用
        Dim rtn As Com01Err             'サブルーチン戻り値
        Dim strErr As String = ""       'エラーメッセージ格納用

        Try
            'SQL文（トップ）
            If gstrFK02_Top = 0 Then         '９９９件一覧
                strSQL1 = strSQL1 & "SELECT "
            Else                             '100件一覧
                strSQL1 = strSQL1 & "SELECT TOP " & gstrFK02_Top
            End If

            '仕入先コードがある場合
            If txtBassui1_Cd.Text <> "" Then
                ' Equality on SIRSK_CD, so only rows whose SIRSK_CD equals the full text in the
                ' box are kept.
                strSQL = strSQL & " AND (CS.SIRSK_CD = '" & SqlEscape(txtBassui1_Cd.Text) & "')"
            End If

            '事業所コードがある場合
            If cboJigyou.SelectedItem IsNot Nothing AndAlso cboJigyou.SelectedItem.Tag.ToString <> "" Then
                strSQL = strSQL & " AND (CS.JIGYOU_CD = '" & SqlEscape(cboJigyou.SelectedItem.Tag.ToString) & "')"
            End If

            '検索文字（コード・名称）が入力されている場合
            Select Case m_Aimai
                Case enmAimai.Cd                                    'コード検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            ' Each term is escaped on its own before the wildcards are placed
                            ' around it, so a quote inside one term cannot close the literal
                            ' early.
                            strSQL = strSQL & " AND (CS.CHOKUSO_CD LIKE '" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
                Case enmAimai.Km                                'カナ検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            strSQL = strSQL & " AND (CS.CHOKUSO_KM LIKE N'" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
                Case enmAimai.Nm                                '名称検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            ' Without the outer parentheses, AND would bind tighter than OR, and a
                            ' match on CHOKUSO_NM2 alone would be enough to get past the
                            ' conditions added before it.
                            strSQL = strSQL & " AND ((CS.CHOKUSO_NM1 LIKE N'" & m_TopWildCard & SqlEscape(strData) & "%') OR (CS.CHOKUSO_NM2 LIKE N'" & m_TopWildCard & SqlEscape(strData) & "%'))"
                        End If
                    Next
            End Select

            strBuf = strSQL1 & gstrFK02_Sql & strSQL
            ' Only Km changes the order. Every other m_Sort value falls through to code order.
            Select Case m_Sort                      '表示順の指定がある時
                Case enmSort.Km
                    strBuf = strBuf & "ORDER BY CS.CHOKUSO_KM "
                Case Else
                    strBuf = strBuf & "ORDER BY CS.CHOKUSO_CD "
            End Select

            '直送先マスタ読込
            rtn = gcnnMain.ExecuteAdapter(strBuf, m_ds, "")

            ' The same failure test as in the other searches: any result other than 0 and
            ' Com01Err.Inv brings up the message.
            If rtn <> 0 And rtn <> Com01Err.Inv Then
                strErr = "直送先マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception
            ' As in the other searches, the frame names this method so the message shows where the
            ' read failed.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message + vbCrLf + vbCrLf _
                    + sf.GetMethod.ReflectedType.ToString + vbCrLf _
                    + sf.GetMethod.Name
        Finally
            '/// エラーメッセージ出力 ///
            If strErr <> "" Then
                ' The message is shown from Finally, so a failed return code and an exception both
                ' end here and nothing propagates to the caller.
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "運送会社マスタ読込処理"
    '/// <summary>
    '/// 運送会社マスタ読込処理
    '/// </summary>
    Private Sub SearchUnsou(ByRef PI_Bassui() As String)
        ' Reads US rows with no code-box or office filter. Only the PI_Bassui terms narrow the
        ' result, and m_Sort is never consulted.
        Dim strData As String
        Dim strBuf As String = ""
        Dim strSQL As String = ""       'SQL（検索条件）格納用
        Dim strSQL1 As String = ""      'SQL（検索）格納用
        Dim rtn As Com01Err             'サブルーチン戻り値
        Dim strErr As String = ""       'エラーメッセージ格納用

        Try
            'SQL文（トップ）
            If gstrFK02_Top = 0 Then         '９９９件一覧
                strSQL1 = strSQL1 & "SELECT "
            Else                             '100件一覧
                ' The same TOP rule as the other searches: 0 means no limit, and any other value
                ' caps the rows after ordering.
                strSQL1 = strSQL1 & "SELECT TOP " & gstrFK02_Top
            End If

            '検索文字（コード・名称）が入力されている場合
            Select Case m_Aimai
                Case enmAimai.Cd                                    'コード検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            strSQL = strSQL & " AND (US.UNSOU_CD LIKE '" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
                Case enmAimai.Km                                'カナ検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            ' Unlike the NN, CS and product searches, the kana and name literals
                            ' here carry no N prefix.
                            strSQL = strSQL & " AND (US.UNSOU_KM LIKE '" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
                Case enmAimai.Nm                                '名称検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            ' The name search looks at the single UNSOU_NM column, so each term
                            ' must match that one column.
                            strSQL = strSQL & " AND (US.UNSOU_NM LIKE '" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
            End Select

            strBuf = strSQL1 & gstrFK02_Sql & strSQL
            ' The order is always by UNSOU_CD, whatever m_Sort holds. With TOP set, the lowest n
            ' codes that pass the conditions are the ones returned.
            strBuf = strBuf & "ORDER BY US.UNSOU_CD "

            '運送会社マスタ読込
            rtn = gcnnMain.ExecuteAdapter(strBuf, m_ds, "")

            ' Com01Err.Inv is the only non-zero result that is not reported.
            If rtn <> 0 And rtn <> Com01Err.Inv Then
                strErr = "運送会社マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message + vbCrLf + vbCrLf _
                    + sf.GetMethod.ReflectedType.ToString + vbCrLf _
                    + sf.GetMethod.Name
        Finally
            '/// エラーメッセージ出力 ///
            If strErr <> "" Then
                ' Shows the read failure or the exception text in one box with C_MODULE_NAME as
                ' its caption.
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "送付元マスタ読込処理"
    '/// <summary>
    '/// 送付元マスタ読込処理
    '/// </summary>
    Private Sub SearchSoufu(ByRef PI_Bassui() As String)
        ' Reads SF rows filtered only by the PI_Bassui terms, with m_Sort choosing kana or code
        ' order. None of its literals carry the N prefix.
        Dim strData As String
        Dim strBuf As String = ""
        Dim strSQL As String = ""       'SQL（検索条件）格納用
        Dim strSQL1 As String = ""      'SQL（検索）格納用
        Dim rtn As Com01Err             'サブルーチン戻り値
        Dim strErr As String = ""       'エラーメッセージ格納用

        Try
            'SQL文（トップ）
            If gstrFK02_Top = 0 Then         '９９９件一覧
                strSQL1 = strSQL1 & "SELECT "
            Else                             '100件一覧
                strSQL1 = strSQL1 & "SELECT TOP " & gstrFK02_Top
            End If

            '検索文字（コード・名称）が入力されている場合
            Select Case m_Aimai
                Case enmAimai.Cd                                    'コード検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            ' In prefix mode "12" matches codes that begin with 12. With a leading
                            ' % from m_TopWildCard it matches codes that contain 12 anywhere.
                            strSQL = strSQL & " AND (SF.SOUFU_CD LIKE '" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
                Case enmAimai.Km                                'カナ検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            strSQL = strSQL & " AND (SF.SOUFU_KM LIKE '" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
                Case enmAimai.Nm                                '名称検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            ' Each term has to match SOUFU_NM1 or SOUFU_NM2, and the pair is
                            ' grouped so the OR stays inside this one condition.
                            strSQL = strSQL & " AND ((SF.SOUFU_NM1 LIKE '" & m_TopWildCard & SqlEscape(strData) & "%') OR (SF.SOUFU_NM2 LIKE '" & m_TopWildCard & SqlEscape(strData) & "%'))"
                        End If
                    Next
            End Select

            strBuf = strSQL1 & gstrFK02_Sql & strSQL
            ' Kana order is used only when m_Sort is Km. Every other value sorts by SOUFU_CD.
            Select Case m_Sort                      '表示順の指定がある時
                Case enmSort.Km
                    strBuf = strBuf & "ORDER BY SF.SOUFU_KM "
                Case Else
                    strBuf = strBuf & "ORDER BY SF.SOUFU_CD "
            End Select

            '送付元マスタ読込
            rtn = gcnnMain.ExecuteAdapter(strBuf, m_ds, "")

            ' Any non-zero result other than Com01Err.Inv is treated as a failed read.
            If rtn <> 0 And rtn <> Com01Err.Inv Then
                strErr = "送付元マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message + vbCrLf + vbCrLf _
                    + sf.GetMethod.ReflectedType.ToString + vbCrLf _
                    + sf.GetMethod.Name
        Finally
            '/// エラーメッセージ出力 ///
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "商品マスタ読込処理"
    '/// <summary>
    '/// 商品マスタ読込処理
    '/// </summary>
    Private Sub SearchHin(ByRef PI_Bassui() As String)
        ' Builds the largest filter set: a customer or supplier code, the office, the kind, shape
        ' and six classification code boxes, three pairs of flag checkboxes, and the PI_Bassui
        ' terms. It then either queries the database or narrows the rows already in m_ds.
        Dim strData As String
        Dim strBuf As String = ""
        Dim strSQL As String = ""       'SQL（検索条件）格納用
        Dim strSQL1 As String = ""      'SQL（検索）格納用
        Dim rtn As Com01Err             'サブルーチン戻り値
        Dim strErr As String = ""       'エラーメッセージ格納用

        Try
            'SQL文（トップ）
            If gstrFK02_Top = 0 Then         '９９９件一覧
                strSQL1 = strSQL1 & "SELECT "
            Else                             '100件一覧
                strSQL1 = strSQL1 & "SELECT TOP " & gstrFK02_Top
            End If

            ' The caption of lblBassui1 decides which column txtBassui1_Cd is compared with: 得意先
            ' uses TOKSK_CD, 仕入先 uses SIRSK_CD, and any other caption, including an empty one,
            ' ignores the box.
            If lblBassui1.Text <> "" Then
                If lblBassui1.Text = "得意先" Then
                    '得意先コードがある場合
                    If txtBassui1_Cd.Text <> "" Then
                        strSQL = strSQL & " AND (HN.TOKSK_CD = '" & SqlEscape(txtBassui1_Cd.Text) & "')"
                    End If
                ElseIf lblBassui1.Text = "仕入先" Then
                    '仕入先コードがある場合
                    If txtBassui1_Cd.Text <> "" Then
                        strSQL = strSQL & " AND (HN.SIRSK_CD = '" & SqlEscape(txtBassui1_Cd.Text) & "')"
                    End If
                End If
            End If


            '事業所コードがある場合
            If cboJigyou.SelectedItem IsNot Nothing AndAlso cboJigyou.SelectedItem.Tag.ToString <> "" Then
                ' Unlike the other searches, rows whose JIGYOU_CD is empty are kept alongside the
                ' rows of the selected office.
                strSQL = strSQL & " AND (HN.JIGYOU_CD = '" & SqlEscape(cboJigyou.SelectedItem.Tag.ToString) & "' OR HN.JIGYOU_CD = '')"
            End If
            '工種コード
            If txtKousyuCd.Text <> "" Then
                ' Each code box adds an exact-match condition only when it has text. All the
                ' filled boxes apply together, so filling more of them can only shrink the result.
                strSQL = strSQL & " AND (HN.KOUSYU_CD = '" & SqlEscape(txtKousyuCd.Text) & "')"
            End If


            '形状コード
            If txtKeijouCd.Text <> "" Then
                strSQL = strSQL & " AND (HN.KEIJOU_CD = '" & SqlEscape(txtKeijouCd.Text) & "')"
            End If


            '分類コード１
            If txtHinBnrCd1.Text <> "" Then
                ' The six classification boxes map one-to-one onto HIN_BNR_CD1 to HIN_BNR_CD6.
                strSQL = strSQL & " AND (HN.HIN_BNR_CD1 = '" & SqlEscape(txtHinBnrCd1.Text) & "')"
            End If

            '分類コード２
            If txtHinBnrCd2.Text <> "" Then
                strSQL = strSQL & " AND (HN.HIN_BNR_CD2 = '" & SqlEscape(txtHinBnrCd2.Text) & "')"
            End If

            '分類コード３
            If txtHinBnrCd3.Text <> "" Then
                strSQL = strSQL & " AND (HN.HIN_BNR_CD3 = '" & SqlEscape(txtHinBnrCd3.Text) & "')"
            End If

            '分類コード４
            If txtHinBnrCd4.Text <> "" Then
                strSQL = strSQL & " AND (HN.HIN_BNR_CD4 = '" & SqlEscape(txtHinBnrCd4.Text) & "')"
            End If

            '分類コード５
            If txtHinBnrCd5.Text <> "" Then
                strSQL = strSQL & " AND (HN.HIN_BNR_CD5 = '" & SqlEscape(txtHinBnrCd5.Text) & "')"
            End If

            '分類コード６
            If txtHinBnrCd6.Text <> "" Then
                strSQL = strSQL & " AND (HN.HIN_BNR_CD6 = '" & SqlEscape(txtHinBnrCd6.Text) & "')"
            End If

            'ロットフラグ
            'ロットフラグ　両方チェックが入っている場合、それぞれの条件だと最終的な戻りは同じため、条件を付けない
            If (chkLotFl_Normal.Checked And chkLotFl_Lot.Checked) = False Then
                ' The block runs unless both boxes are checked. With exactly one checked, the list
                ' gets one entry and the result is " AND ( HN.LOT_FL = 0 )" or "= 1". With neither
                ' checked, the list stays empty and, as with both checked, no LOT_FL condition is
                ' added.
                Dim lotFlList As New List(Of String)

                If chkLotFl_Normal.Checked Then
                    'あるものだけ抽出
                    lotFlList.Add(" HN.LOT_FL = 0 ")
                End If
                If chkLotFl_Lot.Checked Then
                    'あるものだけ抽出
                    lotFlList.Add(" HN.LOT_FL = 1 ")
                End If
                'リストのカウントによって条件分けして入力
                If lotFlList.Count = 1 Then
                    strSQL = strSQL & " AND (" & lotFlList(0) & ")"
                ElseIf lotFlList.Count > 1 Then
                    strSQL = strSQL & " AND ("
                    For i As Integer = 0 To lotFlList.Count - 1
                        If i = lotFlList.Count - 1 Then
                            strSQL = strSQL & lotFlList(i) & ")"
                        Else
                            strSQL = strSQL & lotFlList(i) & " OR "
                        End If
                    Next
                End If
            End If

            '消費品フラグ
            If (chkSyokeihiOff.Checked And chkSyokeihiOn.Checked) = False Then
                ' The same rule for SYOKEIHI_FL: one checked box filters on 0 or 1, and none or
                ' both checked leave the flag unfiltered.
                Dim syokeihiFlList As New List(Of String)

                If chkSyokeihiOff.Checked Then
                    'あるものだけ抽出
                    syokeihiFlList.Add(" HN.SYOKEIHI_FL = 0 ")
                End If
                If chkSyokeihiOn.Checked Then
                    'あるものだけ抽出
                    syokeihiFlList.Add(" HN.SYOKEIHI_FL = 1 ")
                End If

                'リストのカウントによって条件分けして入力
                If syokeihiFlList.Count = 1 Then
                    strSQL = strSQL & " AND (" & syokeihiFlList(0) & ")"
                ElseIf syokeihiFlList.Count > 1 Then
                    strSQL = strSQL & " AND ("
                    For i As Integer = 0 To syokeihiFlList.Count - 1
                        If i = syokeihiFlList.Count - 1 Then
                            strSQL = strSQL & syokeihiFlList(i) & ")"
                        Else
                            strSQL = strSQL & syokeihiFlList(i) & " OR "
                        End If
                    Next
                End If
            End If

            '完成品フラグ
            If (chkKanseihinOFF.Checked And chkKanseihinON.Checked) = False Then
                ' The same rule again for KANSEIHIN_FL. Each of the three flag pairs is decided on
                ' its own.
                Dim kanseihinFlList As New List(Of String)

                If chkKanseihinOFF.Checked Then
                    'あるものだけ抽出
                    kanseihinFlList.Add(" HN.KANSEIHIN_FL = 0 ")
                End If
                If chkKanseihinON.Checked Then
                    'あるものだけ抽出
                    kanseihinFlList.Add(" HN.KANSEIHIN_FL = 1 ")
                End If

                'リストのカウントによって条件分けして入力
                If kanseihinFlList.Count = 1 Then
                    strSQL = strSQL & " AND (" & kanseihinFlList(0) & ")"
                ElseIf kanseihinFlList.Count > 1 Then
                    strSQL = strSQL & " AND ("
                    For i As Integer = 0 To kanseihinFlList.Count - 1
                        If i = kanseihinFlList.Count - 1 Then
                            strSQL = strSQL & kanseihinFlList(i) & ")"
                        Else
                            strSQL = strSQL & kanseihinFlList(i) & " OR "
                        End If
                    Next
                End If
            End If

            '検索文字（コード・名称）が入力されている場合
            Select Case m_Aimai
                Case enmAimai.Cd                                    'コード検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            ' Code, kana and name each match a single product column. Only the
                            ' kana and name literals use N'...'.
                            strSQL = strSQL & " AND (HN.HIN_CD LIKE '" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
                Case enmAimai.Km                                'カナ検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            strSQL = strSQL & " AND (HN.HIN_KM LIKE N'" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
                Case enmAimai.Nm                                '名称検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            strSQL = strSQL & " AND (HN.HIN_NM LIKE N'" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
            End Select

            strBuf = strSQL1 & gstrFK02_Sql & strSQL
            ' m_SortHin, not m_Sort, picks the product order.
            Select Case m_SortHin                      '表示順の指定がある時
                Case enmHinSort.Km
                    strBuf = strBuf & "ORDER BY HN.HIN_KM "
                Case enmHinSort.BnrSunpou
                    ' Index 0 to 5 selects HIN_BNR_CD1 to HIN_BNR_CD6 as the first key, e.g. index
                    ' 2 sorts by HIN_BNR_CD3 and then SUNPOU_1 to SUNPOU_4. Any other index, such
                    ' as -1 when nothing is selected, appends no ORDER BY.
                    Select Case cboSortBnrSunpou.SelectedIndex
                        Case 0
                            strBuf = strBuf & "ORDER BY HN.HIN_BNR_CD1, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 1
                            strBuf = strBuf & "ORDER BY HN.HIN_BNR_CD2, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 2
                            strBuf = strBuf & "ORDER BY HN.HIN_BNR_CD3, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 3
                            strBuf = strBuf & "ORDER BY HN.HIN_BNR_CD4, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 4
                            strBuf = strBuf & "ORDER BY HN.HIN_BNR_CD5, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 5
                            strBuf = strBuf & "ORDER BY HN.HIN_BNR_CD6, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                    End Select
                Case Else
                    strBuf = strBuf & "ORDER BY HN.HIN_CD "
            End Select

            '絞り込み（読込済みデータから抽出）
            If chkSiborikomi.Visible And chkSiborikomi.Checked Then
                ' Narrowing reuses the conditions built above on the rows already loaded.
                ' Substring(4) drops the leading " AND" so the text starts with a condition, which
                ' requires strSQL to hold at least one. The table prefixes are then removed,
                ' because DataTable.Select sees bare column names.
                Dim w_sql As String = strSQL.Substring(4)
                ' JI_HN. has to be replaced before HN. In the reverse order, the HN. inside it
                ' would be removed first and leave JI_ in front of the column name.
                w_sql = w_sql.Replace("JI_HN.", "")
                w_sql = w_sql.Replace("HN.", "")
                w_sql = w_sql.Replace("KO.", "M59_")
                ' DataTable.Select takes plain quoted literals, so the N prefix is dropped.
                w_sql = w_sql.Replace("LIKE N'", "LIKE '")
                Dim dt_temp As New DataTable
                ' Clone copies the columns but no rows, giving an empty table of the same shape to
                ' receive the matches.
                dt_temp = m_ds.Tables(0).Clone

                Dim drSelected() As DataRow
                ' No database query runs on this path, so the sort passed to Select repeats the
                ' order that strBuf would have used.
                Select Case m_SortHin
                    Case enmHinSort.Km
                        drSelected = m_ds.Tables(0).Select(w_sql, "HIN_KM ASC")
                    Case enmHinSort.BnrSunpou
                        Dim w_bnr As Integer = cboSortBnrSunpou.SelectedIndex + 1
                        ' Out-of-range indexes fall back to the first classification code, e.g.
                        ' SelectedIndex -1 gives 0 and then 1. The SQL path instead adds no ORDER
                        ' BY in that case.
                        If w_bnr < 1 Or w_bnr > 6 Then w_bnr = 1
                        drSelected = m_ds.Tables(0).Select(w_sql, "HIN_BNR_CD" & w_bnr & ", SUNPOU_1, SUNPOU_2, SUNPOU_3, SUNPOU_4 ASC")
                    Case Else
                        drSelected = m_ds.Tables(0).Select(w_sql, "HIN_CD ASC")
                End Select

                'それをdt_tempに入れる
                For i As Integer = 0 To drSelected.Length - 1
                    ' ImportRow copies each matched row, with its values and row state, into
                    ' dt_temp in the sorted order that Select returned.
                    dt_temp.ImportRow(drSelected(i))
                Next

                'mdsの中を入れ替える
                m_ds.Tables.RemoveAt(0)
                ' m_ds drops its earlier result table and gains dt_temp, so the loaded rows are
                ' replaced by the narrowed ones. rtn is not set on this path, so only an exception
                ' can bring up a message.
                m_ds.Tables.Add(dt_temp)

            Else
                '商品マスタ読込
                rtn = gcnnMain.ExecuteAdapter(strBuf, m_ds, "")

                ' Only the database path checks rtn. Any non-zero result other than Com01Err.Inv
                ' is reported.
                If rtn <> 0 And rtn <> Com01Err.Inv Then
                    strErr = "商品マスタの読み込みに失敗しました。"
                End If
            End If

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message + vbCrLf + vbCrLf _
                    + sf.GetMethod.ReflectedType.ToString + vbCrLf _
                    + sf.GetMethod.Name
        Finally
            '/// エラーメッセージ出力 ///
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "口座マスタ読込処理"
    '/// <summary>
    '/// 口座マスタ読込処理
    '/// </summary>
    Private Sub SearchTekiyou(ByRef PI_Bassui() As String)
        ' Reads TY rows filtered only by the PI_Bassui terms, and always ordered by TEKI_CD. There
        ' is no kana case, so with m_Aimai set to Km the terms add no condition.
        Dim strData As String
        Dim strBuf As String = ""
        Dim strSQL As String = ""       'SQL（検索条件）格納用
        Dim strSQL1 As String = ""      'SQL（検索）格納用
        Dim rtn As Com01Err             'サブルーチン戻り値
        Dim strErr As String = ""       'エラーメッセージ格納用

        Try
            'SQL文（トップ）
            If gstrFK02_Top = 0 Then         '９９９件一覧
                strSQL1 = strSQL1 & "SELECT "
            Else                             '100件一覧
                strSQL1 = strSQL1 & "SELECT TOP " & gstrFK02_Top
            End If

            '検索文字（コード・名称）が入力されている場合
            Select Case m_Aimai
                Case enmAimai.Cd                                    'コード検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            ' Codes use a plain literal. The two name columns below use N'...'.
                            strSQL = strSQL & " AND (TY.TEKI_CD LIKE '" & m_TopWildCard & SqlEscape(strData) & "%') "
                        End If
                    Next
                Case enmAimai.Nm                                '名称検索
                    For Each strData In PI_Bassui
                        If strData <> "" Then
                            ' Each term may prefix-match either TEKI_NM1 or TEKI_NM2, and every
                            ' term must match one of them.
                            strSQL = strSQL & " AND ((TY.TEKI_NM1 LIKE N'" & m_TopWildCard & SqlEscape(strData) & "%') OR (TY.TEKI_NM2 LIKE N'" & m_TopWildCard & SqlEscape(strData) & "%'))"
                        End If
                    Next
            End Select

            strBuf = strSQL1 & gstrFK02_Sql & strSQL
            ' The order is fixed to TEKI_CD, whatever m_Sort holds, so with TOP set the lowest
            ' codes are returned.
            strBuf = strBuf & "ORDER BY TY.TEKI_CD "

            '口座マスタ読込
            rtn = gcnnMain.ExecuteAdapter(strBuf, m_ds, "")

            ' The same failure rule as the other searches: 0 and Com01Err.Inv pass without a
            ' message.
            If rtn <> 0 And rtn <> Com01Err.Inv Then
                strErr = "口座マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message + vbCrLf + vbCrLf _
                    + sf.GetMethod.ReflectedType.ToString + vbCrLf _
                    + sf.GetMethod.Name
        Finally
            '/// エラーメッセージ出力 ///
            If strErr <> "" Then
                ' Shows the read failure or the exception text once, and the caller continues
                ' without an error signal.
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class
