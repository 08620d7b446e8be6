' Builds and runs lookup queries for a selection dialog and passes the chosen rows back through
' shared FK02 fields. Each Search method starts from a SELECT prefix, with TOP added when
' FK02.gstrFK02_Top is non-zero. It appends the base SQL held in FK02.gstrFK02_Sql, then AND
' clauses taken from the form's controls, the PI_Bassui terms (matched by m_Aimai mode) and the
' m_kensakuKana prefixes. It then adds an ORDER BY chosen by the two sort combos and fills m_ds
' through FK01.gcnnMain.ExecuteAdapter. The decide button turns the rows in m_dtHinMulti into a
' list of records, sets gblnFK02_Select to True and closes the form; cancel sets the flag to False
' and closes.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.ItemMap

Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------
    ' 変数定義部
    '------------------------------------------------------------------------------

    '検索関連変数

    '------------------------------------------------------------------------------
    ' 画面イベント部
    '------------------------------------------------------------------------------
    Private Sub btnKettei_Click(sender As Object, e As EventArgs) Handles btnKettei.Click
        ' errMsg stays empty on success; only the catch handler fills it, and the Finally block
        ' shows a message box only in that case, so each failure path produces exactly one
        ' message.
        Dim errMsg As String = ""

        ' If an exception interrupts the copy loop, gblnFK02_Select is never set to True and Close
        ' is skipped, so the dialog stays open with the error shown.
        Try
            ' With nothing selected, the handler returns before touching any shared value, so the
            ' dialog stays open and gblnFK02_Select keeps whatever it held before.
            If m_dtHinMulti Is Nothing OrElse m_dtHinMulti.Rows.Count = 0 Then Return

            ' Writes the mode and base SQL captured in m_iniFK02Mode and m_iniSql back into the
            ' shared fields, so the caller reads those initial values rather than anything set
            ' during the search.
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql

            '複数選択した商品をListにして返却
            FK02.gusrFK02Multi_Hin = New List(Of FK02.gtypHin_Rec)
            ' A new list replaces any earlier one, and rows are copied in m_dtHinMulti order, so
            ' three selected rows give a three-item list in the same order.
            For i As Integer = 0 To m_dtHinMulti.Rows.Count - 1
                Dim gtypHinData As New FK02.gtypHin_Rec
                ' Each row gets its own new record, initialized before SetHinRec copies the row
                ' into it, so no values carry over from the previous row.
                gtypHinData.Initialize()
                FK02.SetHinRec(m_dtHinMulti.Rows(i), gtypHinData)
                FK02.gusrFK02Multi_Hin.Add(gtypHinData)
            Next

            'グローバル項目に値設定
            FK02.gblnFK02_Select = True

            '自画面を閉じる
            Me.Close()

        Catch ex As Exception
            ' For a StackTrace created here, frame 0 is the current method, so the message ends
            ' with this form's type name and the handler's name under the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Cancel clears the flag and closes without touching gusrFK02Multi_Hin or the SQL fields, so
    ''' any list left from an earlier selection stays in place.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        '変数をFALSEに設定
        FK02.gblnFK02_Select = False

        Me.Close()
    End Sub

    '------------------------------------------------------------------------------
    ' 画面処理部
    '------------------------------------------------------------------------------
    Private Sub SearchToksk(ByRef PI_Bassui As String())

        ' Every clause added to strWhere begins with " AND", so FK02.gstrFK02_Sql has to end in a
        ' WHERE condition that those clauses can extend. With no filters, strWhere stays empty and
        ' the base SQL runs unchanged.
        Dim strWhere As String = ""
        Dim strSql As String = ""
        Dim strTop As String = ""
        Dim iRet As Com01Def.Com01Err
        Dim errMsg As String = ""

        Try
            ' A zero limit gives no TOP clause; a limit of 50 gives "SELECT TOP 50 TK.*, ". The
            ' trailing comma means the base SQL has to continue the column list before its FROM.
            If FK02.gstrFK02_Top = 0 Then
                strTop = strTop & "SELECT TK.*, "
            Else
                strTop = strTop & "SELECT TOP " & FK02.gstrFK02_Top & " TK.*, "
            End If

            '事業所コード
            If cboJigyou.SelectedItem IsNot Nothing AndAlso cboJigyou.SelectedItem.Tag.ToString <> "" Then
                ' The office code comes from the selected item's Tag. Rows of that office pass,
                ' and so do rows whose JIGYOU_CD is empty. When no office is chosen, this filter
                ' is not added.
                strWhere = strWhere & " AND (TK.JIGYOU_CD = " & "'" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "' OR TK.JIGYOU_CD = '')"
            End If

            '電話番号
            If txtTel.Text.Trim.Replace("-", "") <> "" Then
                ' Hyphens are removed from both the input and the stored number, and the value is
                ' wrapped in % on both sides. Input "03-12" becomes "0312" and matches a stored
                ' "03-1234-5678" anywhere in the number.
                strWhere = strWhere & " AND (REPLACE(TK.TELNO,'-','') LIKE '%" & txtTel.Text.Trim.Replace("-", "").Replace("'", "''") & "%')"
            End If

            'コード指定の場合
            Select Case m_Aimai
                ' m_Aimai picks the column that the PI_Bassui terms are matched against; any other
                ' mode value adds no term clauses. Each non-empty term adds its own AND clause, so
                ' every term has to match. Terms {"AB","","C"} give two clauses, '…AB%' and '…C%',
                ' and the empty one is skipped. m_TopWildCard is placed before each term, so with
                ' "%" a term can appear anywhere, and with an empty value it has to be a prefix.
                Case enmAimai.Cd
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            strWhere = strWhere & " AND (TK.TOKSK_CD LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%') "
                        End If
                    Next
                Case enmAimai.Km
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            ' Japanese_CI_AS compares without regard to case. Because it has no KS
                            ' or WS suffix, it also ignores the kana type and the character width,
                            ' so these LIKEs match regardless of case, kana type or width.
                            strWhere = strWhere & " AND (TK.TOKSK_KM LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS ) "
                        End If
                    Next
                Case enmAimai.Nm
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            ' A name term matches when either name column contains it at the
                            ' wildcard position. The two columns are ORed inside one group, and
                            ' that group is ANDed with the other terms.
                            strWhere = strWhere & " AND ((TK.TOKSK_NM1 LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS) OR (TK.TOKSK_NM2 LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS))"
                        End If
                    Next

            End Select

            'カナがある場合
            If m_kensakuKana.Length > 0 Then
                ' Unlike the terms, the kana prefixes are ORed into one group. {"ア","カ"} yields
                ' AND ((TK.TOKSK_KM LIKE 'ア%' …) OR (TK.TOKSK_KM LIKE 'カ%' …)), so a row passes
                ' when it starts with any one prefix. No leading wildcard is used here. Length is
                ' read directly, so m_kensakuKana has to be an array, even an empty one.
                Dim ari As String = ""
                For cnt As Integer = 0 To m_kensakuKana.Length - 1

                    If cnt = 0 Then
                        ari = " (TK.TOKSK_KM LIKE '" & EscapeLiteral(m_kensakuKana(cnt)) & "%' COLLATE Japanese_CI_AS) "
                    Else
                        ari = ari & " OR (TK.TOKSK_KM LIKE '" & EscapeLiteral(m_kensakuKana(cnt)) & "%' COLLATE Japanese_CI_AS) "
                    End If

                Next
                strWhere = strWhere & " AND (" & ari & ") "
            End If

            ' The parts join in a fixed order: the SELECT prefix, then the base SQL, then the
            ' filters. ORDER BY is appended after this, so it always follows the last filter.
            strSql = strTop & FK02.gstrFK02_Sql & strWhere

            'ソートキー
            If cboSortKey.SelectedIndex = 1 Then
                ' cboSortKey index 1 sorts by the kana column; any other index, including -1 when
                ' nothing is selected, sorts by code. cboSortType index 1 means descending, and
                ' any other index means ascending.
                If cboSortType.SelectedIndex = 1 Then
                    strSql = strSql & "ORDER BY TK.TOKSK_KM DESC"
                Else
                    strSql = strSql & "ORDER BY TK.TOKSK_KM ASC"
                End If
            Else
                If cboSortType.SelectedIndex = 1 Then
                    strSql = strSql & "ORDER BY TK.TOKSK_CD DESC"
                Else
                    strSql = strSql & "ORDER BY TK.TOKSK_CD ASC"
                End If
            End If

            ' ExecuteAdapter fills m_ds with the result, which this method does not read. Any
            ' status other than Ok or Inv is reported as a load failure, while Inv passes silently
            ' just like Ok.
            iRet = FK01.gcnnMain.ExecuteAdapter(strSql, m_ds, "")
            If iRet <> Com01Def.Com01Err.Ok And iRet <> Com01Def.Com01Err.Inv Then
                errMsg = "得意先・現場マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same query as SearchToksk, over the same TK columns and filters. It differs only in
    ''' the message shown when ExecuteAdapter reports a failure, so a change to either method's
    ''' query needs the same change in the other.
    ''' </summary>
    Private Sub SearchSeqsk(ByRef PI_Bassui As String())

        Dim strWhere As String = ""
        Dim strSql As String = ""
        Dim strTop As String = ""
        Dim iRet As Com01Def.Com01Err
        Dim errMsg As String = ""

        Try
            If FK02.gstrFK02_Top = 0 Then
                strTop = strTop & "SELECT TK.*, "
            Else
                strTop = strTop & "SELECT TOP " & FK02.gstrFK02_Top & " TK.*, "
            End If


            ' The office filter again admits rows with an empty JIGYOU_CD alongside the chosen
            ' office's rows.
            If cboJigyou.SelectedItem IsNot Nothing AndAlso cboJigyou.SelectedItem.Tag.ToString <> "" Then
                strWhere = strWhere & " AND (TK.JIGYOU_CD = " & "'" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "' OR TK.JIGYOU_CD = '')"
            End If

            If txtTel.Text.Trim.Replace("-", "") <> "" Then
                strWhere = strWhere & " AND (REPLACE(TK.TELNO,'-','') LIKE '%" & txtTel.Text.Trim.Replace("-", "").Replace("'", "''") & "%')"
            End If
            Select Case m_Aimai
                Case enmAimai.Cd
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            strWhere = strWhere & " AND (TK.TOKSK_CD LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%') "
                        End If
                    Next
                Case enmAimai.Km
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            strWhere = strWhere & " AND (TK.TOKSK_KM LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS) "
                        End If
                    Next
                Case enmAimai.Nm
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            strWhere = strWhere & " AND ((TK.TOKSK_NM1 LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS) OR (TK.TOKSK_NM2 LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS))"
                        End If
                    Next

            End Select
            'カナがある場合
            If m_kensakuKana.Length > 0 Then
                Dim ari As String = ""
                For cnt As Integer = 0 To m_kensakuKana.Length - 1

                    If cnt = 0 Then
                        ari = " (TK.TOKSK_KM LIKE '" & EscapeLiteral(m_kensakuKana(cnt)) & "%' COLLATE Japanese_CI_AS) "
                    Else
                        ari = ari & " OR (TK.TOKSK_KM LIKE '" & EscapeLiteral(m_kensakuKana(cnt)) & "%' COLLATE Japanese_CI_AS) "
                    End If

                Next

                strWhere = strWhere & " AND (" & ari & ") "
            End If

            ' This method adds only the prefix, filters and sort. The table behind the TK alias,
            ' and any joined columns after "TK.*, ", come from FK02.gstrFK02_Sql.
            strSql = strTop & FK02.gstrFK02_Sql & strWhere

            'ソートキー
            If cboSortKey.SelectedIndex = 1 Then
                If cboSortType.SelectedIndex = 1 Then
                    strSql = strSql & "ORDER BY TK.TOKSK_KM DESC"
                Else
                    strSql = strSql & "ORDER BY TK.TOKSK_KM ASC"
                End If
            Else
                If cboSortType.SelectedIndex = 1 Then
                    strSql = strSql & "ORDER BY TK.TOKSK_CD DESC"
                Else
                    strSql = strSql & "ORDER BY TK.TOKSK_CD ASC"
                End If
            End If


            iRet = FK01.gcnnMain.ExecuteAdapter(strSql, m_ds, "")
            ' As in SearchToksk, both Ok and Inv count as success here, and the failure text
            ' differs only by its trailing note.
            If iRet <> Com01Def.Com01Err.Ok And iRet <> Com01Def.Com01Err.Inv Then
                errMsg = "得意先マスタの読み込みに失敗しました。（請求先取得）"
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Differs from the TK searches in three ways. The office filter is replaced by an exact
    ''' TOKSK_CD match from txtBassui1_Cd. The phone filter checks three columns. The results are
    ''' always grouped by TOKSK_CD before the chosen sort.
    ''' </summary>
    Private Sub SearchGenba(ByRef PI_Bassui As String())

        Dim strWhere As String = ""
        Dim strSql As String = ""
        Dim strTop As String = ""
        Dim iRet As Com01Def.Com01Err
        Dim errMsg As String = ""

        Try
            If FK02.gstrFK02_Top = 0 Then
                strTop = strTop & "SELECT GE.* "
            Else
                strTop = strTop & "SELECT TOP " & FK02.gstrFK02_Top & " GE.* "
            End If

            '仮想請求先コード
            If txtBassui1_Cd.Text <> "" Then
                ' The code is compared with = rather than LIKE, so only rows with that exact
                ' TOKSK_CD are returned. An empty box adds no condition and rows of every TOKSK_CD
                ' are returned.
                strWhere = strWhere & " AND (GE.TOKSK_CD = " & "'" & txtBassui1_Cd.Text.Replace("'", "''") & "')"
            End If

            '電話番号
            If txtTel.Text.Trim.Replace("-", "") <> "" Then
                ' A match in any one of TEL1, TEL2 or TEL3 is enough. The three LIKEs sit inside
                ' one parenthesized group, so together they act as a single AND term next to the
                ' other filters.
                strWhere = strWhere & " AND ("
                strWhere = strWhere & "  REPLACE(GE.TEL1,'-','') LIKE '%" & txtTel.Text.Trim.Replace("-", "").Replace("'", "''") & "%' OR "
                strWhere = strWhere & "  REPLACE(GE.TEL2,'-','') LIKE '%" & txtTel.Text.Trim.Replace("-", "").Replace("'", "''") & "%' OR "
                strWhere = strWhere & "  REPLACE(GE.TEL3,'-','') LIKE '%" & txtTel.Text.Trim.Replace("-", "").Replace("'", "''") & "%')"
            End If
            'コード指定の場合
            Select Case m_Aimai
                Case enmAimai.Cd
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            strWhere = strWhere & " AND (GE.GENBA_CD LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%') "
                        End If
                    Next
                Case enmAimai.Km
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            strWhere = strWhere & " AND (GE.GENBA_KM LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS) "
                        End If
                    Next
                Case enmAimai.Nm
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            ' As in the other searches, each name term is an OR of the two name
                            ' columns, ANDed with the remaining terms.
                            strWhere = strWhere & " AND ((GE.GENBA_NM1 LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS) OR (GE.GENBA_NM2 LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS))"
                        End If
                    Next

            End Select

            'カナがある場合
            If m_kensakuKana.Length > 0 Then
                Dim ari As String = ""
                For cnt As Integer = 0 To m_kensakuKana.Length - 1

                    If cnt = 0 Then
                        ' The kana prefixes here are matched against GENBA_KM, and any one prefix
                        ' is enough.
                        ari = " (GE.GENBA_KM LIKE '" & EscapeLiteral(m_kensakuKana(cnt)) & "%' COLLATE Japanese_CI_AS) "
                    Else
                        ari = ari & " OR (GE.GENBA_KM LIKE '" & EscapeLiteral(m_kensakuKana(cnt)) & "%' COLLATE Japanese_CI_AS) "
                    End If

                Next

                strWhere = strWhere & " AND (" & ari & ") "
            End If

            strSql = strTop & FK02.gstrFK02_Sql & strWhere

            'ソートキー
            If cboSortKey.SelectedIndex = 1 Then
                If cboSortType.SelectedIndex = 1 Then
                    ' TOKSK_CD stays ascending whichever direction is chosen. cboSortType only
                    ' flips the GENBA_KM or GENBA_CD order within each TOKSK_CD group.
                    strSql = strSql & "ORDER BY GE.TOKSK_CD ASC, GE.GENBA_KM DESC"
                Else
                    strSql = strSql & "ORDER BY GE.TOKSK_CD ASC, GE.GENBA_KM ASC"
                End If
            Else
                If cboSortType.SelectedIndex = 1 Then
                    strSql = strSql & "ORDER BY GE.TOKSK_CD ASC, GE.GENBA_CD DESC"
                Else
                    strSql = strSql & "ORDER BY GE.TOKSK_CD ASC, GE.GENBA_CD ASC"
                End If
            End If

            ' The same status rule applies: only results other than Ok and Inv produce the
            ' message.
            iRet = FK01.gcnnMain.ExecuteAdapter(strSql, m_ds, "")
            If iRet <> Com01Def.Com01Err.Ok And iRet <> Com01Def.Com01Err.Inv Then
                errMsg = "現場マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Supplier search over SK columns. It has no phone filter, so txtTel is ignored here.
    ''' Otherwise it follows SearchToksk, with SIRSK columns in place of the TOKSK ones.
    ''' </summary>
    Private Sub SearchSirsk(ByRef PI_Bassui As String())

        Dim strWhere As String = ""
        Dim strSql As String = ""
        Dim strTop As String = ""
        Dim iRet As Com01Def.Com01Err
        Dim errMsg As String = ""

        Try
            If FK02.gstrFK02_Top = 0 Then
                strTop = strTop & "SELECT SK.*, "
            Else
                strTop = strTop & "SELECT TOP " & FK02.gstrFK02_Top & " SK.*, "
            End If

            '事業所コード
            If cboJigyou.SelectedItem IsNot Nothing AndAlso cboJigyou.SelectedItem.Tag.ToString <> "" Then
                ' Rows with an empty JIGYOU_CD pass alongside those of the chosen office, as in
                ' the customer searches.
                strWhere = strWhere & " AND (SK.JIGYOU_CD = " & "'" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "' OR SK.JIGYOU_CD = '')"
            End If

            'コード指定の場合
            Select Case m_Aimai
                ' Code, kana and name terms use the same AND-per-term rule and the m_TopWildCard
                ' prefix as the other searches.
                Case enmAimai.Cd
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            strWhere = strWhere & " AND (SK.SIRSK_CD LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%') "
                        End If
                    Next
                Case enmAimai.Km
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            strWhere = strWhere & " AND (SK.SIRSK_KM LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS) "
                        End If
                    Next
                Case enmAimai.Nm
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            strWhere = strWhere & " AND ((SK.SIRSK_NM1 LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS) OR (SK.SIRSK_NM2 LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS))"
                        End If
                    Next

            End Select

            'カナがある場合
            If m_kensakuKana.Length > 0 Then
                Dim ari As String = ""
                For cnt As Integer = 0 To m_kensakuKana.Length - 1

                    If cnt = 0 Then
                        ari = " (SK.SIRSK_KM LIKE '" & EscapeLiteral(m_kensakuKana(cnt)) & "%' COLLATE Japanese_CI_AS) "
                    Else
                        ari = ari & " OR (SK.SIRSK_KM LIKE '" & EscapeLiteral(m_kensakuKana(cnt)) & "%' COLLATE Japanese_CI_AS) "
                    End If

                Next

                strWhere = strWhere & " AND (" & ari & ") "
            End If

            ' With no filters and no kana, the query is just the prefix, the base SQL and the
            ' ORDER BY.
            strSql = strTop & FK02.gstrFK02_Sql & strWhere

            'ソートキー
            If cboSortKey.SelectedIndex = 1 Then
                If cboSortType.SelectedIndex = 1 Then
                    strSql = strSql & "ORDER BY SK.SIRSK_KM DESC"
                Else
                    strSql = strSql & "ORDER BY SK.SIRSK_KM ASC"
                End If
            Else
                If cboSortType.SelectedIndex = 1 Then
                    strSql = strSql & "ORDER BY SK.SIRSK_CD DESC"
                Else
                    strSql = strSql & "ORDER BY SK.SIRSK_CD ASC"
                End If
            End If

            ' Inv is accepted like Ok, and any other status produces the supplier message.
            iRet = FK01.gcnnMain.ExecuteAdapter(strSql, m_ds, "")
            If iRet <> Com01Def.Com01Err.Ok And iRet <> Com01Def.Com01Err.Inv Then
                errMsg = "仕入先マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Identical to SearchSirsk, down to every SIRSK column and filter, except for the failure
    ''' message. Edits to one query usually belong in both.
    ''' </summary>
    Private Sub SearchSihsk(ByRef PI_Bassui As String())

        Dim strWhere As String = ""
        Dim strSql As String = ""
        Dim strTop As String = ""
        Dim iRet As Com01Def.Com01Err
        Dim errMsg As String = ""

        Try
            If FK02.gstrFK02_Top = 0 Then
                strTop = strTop & "SELECT SK.*, "
            Else
                strTop = strTop & "SELECT TOP " & FK02.gstrFK02_Top & " SK.*, "
            End If

            '事業所コード
            If cboJigyou.SelectedItem IsNot Nothing AndAlso cboJigyou.SelectedItem.Tag.ToString <> "" Then
                strWhere = strWhere & " AND (SK.JIGYOU_CD = " & "'" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "' OR SK.JIGYOU_CD = '')"
            End If

            'コード指定の場合
            Select Case m_Aimai
                Case enmAimai.Cd
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            strWhere = strWhere & " AND (SK.SIRSK_CD LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%') "
                        End If
                    Next
                Case enmAimai.Km
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            strWhere = strWhere & " AND (SK.SIRSK_KM LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS) "
                        End If
                    Next
                Case enmAimai.Nm
                    Dim aryKana As String() = PI_Bassui
                    For Each strBuf As String In aryKana
                        If strBuf <> "" Then
                            strWhere = strWhere & " AND ((SK.SIRSK_NM1 LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS) OR (SK.SIRSK_NM2 LIKE '" & m_TopWildCard & EscapeLiteral(strBuf) & "%' COLLATE Japanese_CI_AS))"
                        End If
                    Next

            End Select

            'カナがある場合
            If m_kensakuKana.Length > 0 Then
                Dim ari As String = ""
                For cnt As Integer = 0 To m_kensakuKana.Length - 1

                    If cnt = 0 Then
                        ari = " (SK.SIRSK_KM LIKE '" & EscapeLiteral(m_kensakuKana(cnt)) & "%' COLLATE Japanese_CI_AS) "
                    Else
                        ari = ari & " OR (SK.SIRSK_KM LIKE '" & EscapeLiteral(m_kensakuKana(cnt)) & "%' COLLATE Japanese_CI_AS) "
                    End If

                Next

                strWhere = strWhere & " AND (" & ari & ") "
            End If

            strSql = strTop & FK02.gstrFK02_Sql & strWhere

            'ソートキー
            If cboSortKey.SelectedIndex = 1 Then
                If cboSortType.SelectedIndex = 1 Then
                    strSql = strSql & "ORDER BY SK.SIRSK_KM DESC"
                Else
                    strSql = strSql & "ORDER BY SK.SIRSK_KM ASC"
                End If
            Else
                If cboSortType.SelectedIndex = 1 Then
                    strSql = strSql & "ORDER BY SK.SIRSK_CD DESC"
                Else
                    strSql = strSql & "ORDER BY SK.SIRSK_CD ASC"
                End If
            End If

            iRet = FK01.gcnnMain.ExecuteAdapter(strSql, m_ds, "")
            If iRet <> Com01Def.Com01Err.Ok And iRet <> Com01Def.Com01Err.Inv Then
                ' The trailing note is the only thing that tells this failure apart from
                ' SearchSirsk's.
                errMsg = "仕入先マスタの読み込みに失敗しました。（支払先取得）"
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Doubles single quotes so a term can sit inside a quoted SQL literal: O'Neil becomes O''Neil.
    ''' Nothing yields an empty string, so a Nothing kana entry becomes a bare '%' that matches
    ''' every non-null kana value. % and _ in the input are left as they are and keep their LIKE
    ''' meaning.
    ''' </summary>
    Private Shared Function EscapeLiteral(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function
End Class
