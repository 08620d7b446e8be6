' Loads one master table per method into the form's shared DataSet m_ds for this search form's
' result list. Each method builds a SELECT from an optional TOP limit (FK02.gstrFK02_Top), the
' base text gstrFK02_Sql, a chain of " AND (...)" conditions taken from the filter controls and
' the keys in PI_Bassui, and an ORDER BY chosen from m_Sort or m_SortHin. It then runs the text
' through FK01.gcnnMain.ExecuteAdapter. m_Aimai picks the column the keys are matched against, and
' m_TopWildCard goes in front of every key pattern. The product search can instead narrow the rows
' already in m_ds in memory, and every method reports failure in one message box from its Finally
' block.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Imports CASTCommon.MessageManager

Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    '''<summary>
    '''納入先マスタ読込
    '''</summary>
    '''<param name="PI_Bassui">抽出キー</param>
    Private Sub SearchNounyu(ByRef PI_Bassui() As String)
        ' strSql holds the SELECT head and strWhere collects conditions that each begin with "
        ' AND", so they can follow gstrFK02_Sql in any order. A non-empty strErr is the only
        ' signal that the Finally block should warn the user.
        Dim strKey As String
        Dim strWhere As String = ""
        Dim strWork1 As String = ""
        Dim strSql As String = ""
        Dim com01Err As Com01Def.Com01Err
        Dim strErr As String = ""

        Try
            '取得データ数指定
            If FK02.gstrFK02_Top = 0 Then
                ' A Top of 0 means no row limit. Any other value, for example 200, gives "SELECT
                ' TOP 200" directly in front of gstrFK02_Sql.
                strSql &= "SELECT "
            Else
                strSql &= "SELECT TOP " & FK02.gstrFK02_Top & ""
            End If

            '得意先コード指定
            If txtBassui1_Cd.Text <> "" Then
                ' Single quotes are doubled so the code stays inside the literal; for example A'1
                ' is sent as 'A''1'. The partner filter here compares the customer code column
                ' TOKSK_CD.
                strWhere &= " AND (NN.TOKSK_CD = '" & txtBassui1_Cd.Text.Replace("'", "''") & "')"
            End If

            '事業所コード指定
            If cboJigyou.SelectedItem Is Nothing = False Then
                ' Only an item whose Tag text is non-empty narrows by site. With no selection, or
                ' a selected item whose Tag is empty, rows from every site are kept.
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    strWhere &= " AND (NN.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "')"
                End If
            End If

            '入力コード検索
            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' Each non-empty key adds its own AND, so a row must match every key.
                            ' Example: key "AB" gives NOUNYU_CD LIKE m_TopWildCard + "AB%", a
                            ' prefix match unless m_TopWildCard adds more.
                            strWhere &= " AND (NN.NOUNYU_CD LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Km
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' Kana mode follows the same AND-per-key pattern, applied to the kana
                            ' column.
                            strWhere &= " AND (NN.NOUNYU_KM LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' In name mode a key is satisfied when either name column matches its
                            ' pattern. Keys are still joined by AND, so keys "AB" and "CD" must
                            ' both be found, each in NM1 or NM2.
                            strWhere &= " AND ((NN.NOUNYU_NM1 LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') OR (NN.NOUNYU_NM2 LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ''データ取得
            strWork1 = strSql & gstrFK02_Sql & strWhere

            ' When m_Sort is Km, rows are ordered by kana; any other value falls back to the code
            ' column.
            Select Case m_Sort
                Case enmSort.Km
                    strWork1 &= "ORDER BY NN.NOUNYU_KM "
                Case Else
                    strWork1 &= "ORDER BY NN.NOUNYU_CD "
            End Select

            ' ExecuteAdapter fills m_ds, which the rest of the form reads. Both Ok and Inv are
            ' accepted as success, and any other result turns into the failure message.
            com01Err = FK01.gcnnMain.ExecuteAdapter(strWork1, m_ds, "")
            If com01Err <> Com01Def.Com01Err.Ok And com01Err <> Com01Def.Com01Err.Inv Then
                strErr = "納入先マスタの読み込みに失敗しました。"
                ' Return inside Try still runs Finally, and Finally is where the message is
                ' actually shown.
                Return
            End If

        Catch ex As Exception
            ' GetFrame(0) of a freshly built StackTrace is this method itself. The message
            ' therefore shows the exception text, then the class name and this Sub's name.
            Dim objSt As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErr = ex.Message & _
                vbCrLf & vbCrLf & _
                objSt.GetMethod().ReflectedType.ToString() & _
                vbCrLf & _
                objSt.GetMethod().Name
        Finally
            ' Both the result-code path and the Catch path only set strErr, so this is the single
            ' place the user sees an error, with C_MODULE_NAME as the caption.
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '''<summary>
    '''直送先マスタ読込
    '''</summary>
    '''<param name="PI_Bassui">抽出キー</param>
    Private Sub SearchChokuso(ByRef PI_Bassui() As String)
        ' Same construction as SearchNounyu, using the CS alias. The one difference is that the
        ' code text box filters on the supplier code SIRSK_CD instead of the customer code.
        Dim strKey As String
        Dim strWhere As String = ""
        Dim strWork1 As String = ""
        Dim strSql As String = ""
        Dim com01Err As Com01Def.Com01Err
        Dim strErr As String = ""

        Try
            '取得データ数指定
            If FK02.gstrFK02_Top = 0 Then
                strSql &= "SELECT "
            Else
                ' With no row limit set the query reads "SELECT " followed by gstrFK02_Sql;
                ' otherwise the limit number comes right after TOP.
                strSql &= "SELECT TOP " & FK02.gstrFK02_Top & ""
            End If

            '仕入先コード指定
            If txtBassui1_Cd.Text <> "" Then
                ' The same text box feeds this supplier condition. What it means depends on which
                ' master is being searched.
                strWhere &= " AND (CS.SIRSK_CD = '" & txtBassui1_Cd.Text.Replace("'", "''") & "')"
            End If

            '事業所コード指定
            If cboJigyou.SelectedItem Is Nothing = False Then
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    strWhere &= " AND (CS.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "')"
                End If
            End If

            '入力コード検索
            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' Every non-empty key adds its own condition, so three keys give three
                            ' ANDed LIKE clauses on CHOKUSO_CD. Empty entries in PI_Bassui are
                            ' skipped, and an array holding only empty keys adds no key filter.
                            strWhere &= " AND (CS.CHOKUSO_CD LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Km
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            strWhere &= " AND (CS.CHOKUSO_KM LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' In name mode a row matches a key through either NM1 or NM2.
                            strWhere &= " AND ((CS.CHOKUSO_NM1 LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') OR (CS.CHOKUSO_NM2 LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ''データ取得
            strWork1 = strSql & gstrFK02_Sql & strWhere

            ' Sorting follows m_Sort: kana for Km, and code for anything else.
            Select Case m_Sort
                Case enmSort.Km
                    strWork1 &= "ORDER BY CS.CHOKUSO_KM "
                Case Else
                    strWork1 &= "ORDER BY CS.CHOKUSO_CD "
            End Select


            ' Results land in the shared m_ds. Ok and Inv both count as success.
            com01Err = FK01.gcnnMain.ExecuteAdapter(strWork1, m_ds, "")
            If com01Err <> Com01Def.Com01Err.Ok And com01Err <> Com01Def.Com01Err.Inv Then
                strErr = "直送先マスタの読み込みに失敗しました。"
                Return
            End If

        Catch ex As Exception
            ' The text shows the exception message plus this class and method name from the
            ' current stack frame.
            Dim objSt As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErr = ex.Message & _
                vbCrLf & vbCrLf & _
                objSt.GetMethod().ReflectedType.ToString() & _
                vbCrLf & _
                objSt.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '''<summary>
    '''運送会社マスタ読込
    '''</summary>
    '''<param name="PI_Bassui">抽出キー</param>
    Private Sub SearchUnsou(ByRef PI_Bassui() As String)
        ' Carrier search has no partner-code or site filter. Its sort is fixed to the code column
        ' whatever m_Sort holds.
        Dim strKey As String
        Dim strWhere As String = ""
        Dim strWork1 As String = ""
        Dim strSql As String = ""
        Dim com01Err As Com01Def.Com01Err
        Dim strErr As String = ""

        Try
            '取得データ数指定
            If FK02.gstrFK02_Top = 0 Then
                strSql &= "SELECT "
            Else
                ' The row limit is inserted into the SELECT head exactly as in the other searches.
                strSql &= "SELECT TOP " & FK02.gstrFK02_Top & ""
            End If

            '入力コード検索
            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            strWhere &= " AND (US.UNSOU_CD LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Km
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            strWhere &= " AND (US.UNSOU_KM LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' Unlike the other masters, name mode here checks the single column
                            ' UNSOU_NM.
                            strWhere &= " AND (US.UNSOU_NM LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next
            End Select

            ''データ取得
            strWork1 = strSql & gstrFK02_Sql & strWhere

            ' The ORDER BY is appended unconditionally, so carrier results always come back in
            ' code order.
            strWork1 &= "ORDER BY US.UNSOU_CD "

            ' m_Sort is not consulted on this path; the query goes straight to ExecuteAdapter
            ' after the fixed sort.
            com01Err = FK01.gcnnMain.ExecuteAdapter(strWork1, m_ds, "")
            If com01Err <> Com01Def.Com01Err.Ok And com01Err <> Com01Def.Com01Err.Inv Then
                strErr = "運送会社マスタの読み込みに失敗しました。"
                Return
            End If

        Catch ex As Exception
            Dim objSt As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErr = ex.Message & _
                vbCrLf & vbCrLf & _
                objSt.GetMethod().ReflectedType.ToString() & _
                vbCrLf & _
                objSt.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '''<summary>
    '''送付元マスタ読込
    '''</summary>
    '''<param name="PI_Bassui">抽出キー</param>
    Private Sub SearchSoufu(ByRef PI_Bassui() As String)
        ' Sender search matches the shape of SearchNounyu but adds no partner-code or site
        ' condition. Only the keys and the row limit shape the query.
        Dim strKey As String
        Dim strWhere As String = ""
        Dim strWork1 As String = ""
        Dim strSql As String = ""
        Dim com01Err As Com01Def.Com01Err
        Dim strErr As String = ""

        Try
            '取得データ数指定
            If FK02.gstrFK02_Top = 0 Then
                strSql &= "SELECT "
            Else
                strSql &= "SELECT TOP " & FK02.gstrFK02_Top & ""
            End If

            '入力コード検索
            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            strWhere &= " AND (SF.SOUFU_CD LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Km
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' Kana keys are matched against SOUFU_KM, with one ANDed clause per
                            ' key.
                            strWhere &= " AND (SF.SOUFU_KM LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' Either of the two name columns may satisfy each key.
                            strWhere &= " AND ((SF.SOUFU_NM1 LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') OR (SF.SOUFU_NM2 LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ''データ取得
            strWork1 = strSql & gstrFK02_Sql & strWhere

            ' Kana order for Km, and code order otherwise.
            Select Case m_Sort
                Case enmSort.Km
                    strWork1 &= "ORDER BY SF.SOUFU_KM "
                Case Else
                    strWork1 &= "ORDER BY SF.SOUFU_CD "
            End Select


            ' Failure codes other than Ok and Inv set the sender-master message shown in Finally.
            com01Err = FK01.gcnnMain.ExecuteAdapter(strWork1, m_ds, "")
            If com01Err <> Com01Def.Com01Err.Ok And com01Err <> Com01Def.Com01Err.Inv Then
                strErr = "送付元マスタの読み込みに失敗しました。"
                Return
            End If

        Catch ex As Exception
            Dim objSt As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErr = ex.Message & _
                vbCrLf & vbCrLf & _
                objSt.GetMethod().ReflectedType.ToString() & _
                vbCrLf & _
                objSt.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '''<summary>
    '''商品マスタ読込
    '''</summary>
    '''<param name="PI_Bassui">抽出キー</param>
    Private Sub SearchHin(ByRef PI_Bassui() As String)
        ' Product search adds several extra filters: a partner code whose column depends on the
        ' label text, a site condition, six category codes, and lot and tax check boxes. It also
        ' has its own sort enum, and when narrowing is on it filters the rows already loaded
        ' instead of querying.
        Dim strKey As String
        Dim strWhere As String = ""
        Dim strWork1 As String = ""
        Dim strSql As String = ""
        Dim com01Err As Com01Def.Com01Err
        Dim strErr As String = ""

        Try
            '取得データ数指定
            If FK02.gstrFK02_Top = 0 Then
                strSql &= "SELECT "
            Else
                strSql &= "SELECT TOP " & FK02.gstrFK02_Top & ""
            End If

            ''サポート品検索
            If lblBassui1.Text <> "" Then
                ' The label text decides the column. "得意先" filters on TOKSK_CD and "仕入先" filters
                ' on SIRSK_CD. Any other label adds no partner condition even when the code box is
                ' filled.
                If lblBassui1.Text = "得意先" Then
                    '得意先
                    If txtBassui1_Cd.Text <> "" Then
                        strWhere &= " AND (HN.TOKSK_CD = '" & txtBassui1_Cd.Text.Replace("'", "''") & "')"
                    End If
                ElseIf lblBassui1.Text = "仕入先" Then
                    '仕入先
                    If txtBassui1_Cd.Text <> "" Then
                        strWhere &= " AND (HN.SIRSK_CD = '" & txtBassui1_Cd.Text.Replace("'", "''") & "')"
                    End If
                End If
            End If

            '事業所コード指定
            If cboJigyou.SelectedItem Is Nothing = False Then
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    ' Products whose JIGYOU_CD is blank pass every site filter, so they appear
                    ' whichever site is chosen.
                    strWhere &= " AND (HN.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "' OR HN.JIGYOU_CD = '')"
                End If
            End If

            '品番分類コード指定
            If txtHinBnrCd1.Text <> "" Then
                ' Each filled category box adds an exact-match condition, and the conditions are
                ' ANDed. For example, boxes 1 and 3 filled need both HIN_BNR_CD1 and HIN_BNR_CD3
                ' to match.
                strWhere &= " AND (HN.HIN_BNR_CD1 = '" & txtHinBnrCd1.Text.Replace("'", "''") & "')"
            End If

            If txtHinBnrCd2.Text <> "" Then
                strWhere &= " AND (HN.HIN_BNR_CD2 = '" & txtHinBnrCd2.Text.Replace("'", "''") & "')"
            End If

            If txtHinBnrCd3.Text <> "" Then
                strWhere &= " AND (HN.HIN_BNR_CD3 = '" & txtHinBnrCd3.Text.Replace("'", "''") & "')"
            End If

            If txtHinBnrCd4.Text <> "" Then
                strWhere &= " AND (HN.HIN_BNR_CD4 = '" & txtHinBnrCd4.Text.Replace("'", "''") & "')"
            End If

            If txtHinBnrCd5.Text <> "" Then
                strWhere &= " AND (HN.HIN_BNR_CD5 = '" & txtHinBnrCd5.Text.Replace("'", "''") & "')"
            End If

            If txtHinBnrCd6.Text <> "" Then
                strWhere &= " AND (HN.HIN_BNR_CD6 = '" & txtHinBnrCd6.Text.Replace("'", "''") & "')"
            End If

            ''ロット区分
            If Not (chkLotFl_Normal.Checked And chkLotFl_Lot.Checked) Then
                ' Listに条件を格納する
                Dim fields As New List(Of String)
                ' The block runs only when the two boxes are not both checked. If neither is
                ' checked, fields stays empty and nothing is added, so only a single checked box
                ' filters. For example, Normal alone gives " AND ( HN.LOT_FL = 0 )".
                If chkLotFl_Normal.Checked Then
                    fields.Add(" HN.LOT_FL = " & 0 & " ")
                End If
                If chkLotFl_Lot.Checked Then
                    fields.Add(" HN.LOT_FL = " & 1 & " ")
                End If
                ' 条件は１本なら通常のAND
                If fields.Count = 1 Then
                    strWhere &= " AND (" & fields(0) & ")"
                    ' 条件は複数なら追加したfieldsの中でORで
                ElseIf fields.Count > 1 Then
                    ' Two or more entries are joined by OR inside one bracket that is ANDed to the
                    ' rest, for example " AND ( A OR  B )".
                    strWhere &= " AND ("
                    For i As Integer = 0 To fields.Count - 1
                        If i = fields.Count - 1 Then
                            strWhere &= fields(i) & ")"
                        Else
                            strWhere &= fields(i) & " OR "
                        End If
                    Next
                End If
            End If

            ''消費税区分
            If Not (chkSyokeihiOff.Checked And chkSyokeihiOn.Checked) Then
                ' Listに条件を格納する
                Dim fields As New List(Of String)
                ' The tax flag follows the same rule as the lot flag: with both boxes or neither
                ' checked there is no condition, and one checked box filters SYOKEIHI_FL to 0 or
                ' 1.
                If chkSyokeihiOff.Checked Then
                    fields.Add(" HN.SYOKEIHI_FL = 0 ")
                End If
                If chkSyokeihiOn.Checked Then
                    fields.Add(" HN.SYOKEIHI_FL = 1 ")
                End If
                ' 条件が１本なら通常のAND
                If fields.Count = 1 Then
                    strWhere &= " AND (" & fields(0) & ")"
                    ' 条件は複数なら追加したfieldsの中でORでつなげて、外側でANDする
                ElseIf fields.Count > 1 Then
                    strWhere &= " AND ("
                    For i As Integer = 0 To fields.Count - 1
                        If i = fields.Count - 1 Then
                            strWhere &= fields(i) & ")"
                        Else
                            strWhere &= fields(i) & " OR "
                        End If
                    Next
                End If
            End If

            '入力コード検索
            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            strWhere &= " AND (HN.HIN_CD LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Km
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            strWhere &= " AND (HN.HIN_KM LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' Product name mode checks the single column HIN_NM.
                            strWhere &= " AND (HN.HIN_NM LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next
            End Select

            ''データ取得
            strWork1 = strSql & gstrFK02_Sql & strWhere

            ' m_SortHin has its own enum. In BnrSunpou mode, combo index 0 to 5 picks HIN_BNR_CD1
            ' to HIN_BNR_CD6, followed by the four SUNPOU columns. Any other index, such as -1
            ' with nothing selected, adds no ORDER BY.
            Select Case m_SortHin
                Case enmHinSort.Km
                    strWork1 &= "ORDER BY HN.HIN_KM "
                Case enmHinSort.BnrSunpou
                    Select Case cboSortBnrSunpou.SelectedIndex
                        Case 0
                            strWork1 &= "ORDER BY HN.HIN_BNR_CD1, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 1
                            strWork1 &= "ORDER BY HN.HIN_BNR_CD2, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 2
                            strWork1 &= "ORDER BY HN.HIN_BNR_CD3, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 3
                            strWork1 &= "ORDER BY HN.HIN_BNR_CD4, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 4
                            strWork1 &= "ORDER BY HN.HIN_BNR_CD5, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 5
                            strWork1 &= "ORDER BY HN.HIN_BNR_CD6, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                    End Select
                Case Else
                    strWork1 &= "ORDER BY HN.HIN_CD "
            End Select

            ' In narrowing mode no query is run. The strWhere just built filters the rows already
            ' in m_ds.Tables(0), so the TOP limit, gstrFK02_Sql and the SQL ORDER BY have no
            ' effect on this path.
            If chkSiborikomi.Visible = True And chkSiborikomi.Checked = True Then
                Dim strWhereResult As String
                ' Substring(4) drops the leading " AND" of the first condition; for example " AND
                ' (HN.HIN_CD LIKE 'A%') " becomes " (HN.HIN_CD LIKE 'A%') ". If no condition was
                ' added, strWhere is empty and Substring throws, which the Catch turns into a
                ' message box.
                strWhereResult = strWhere.Substring(4)
                ' DataTable columns carry no table alias, so the aliases are stripped. "JI_HN."
                ' must be removed before "HN.", otherwise "JI_HN.JIGYOU_CD" would become
                ' "JI_JIGYOU_CD".
                strWhereResult = strWhereResult.Replace("JI_HN.", "")
                strWhereResult = strWhereResult.Replace("HN.", "")
                ' The KO. prefix maps to column names beginning with M59_ in the loaded table.
                strWhereResult = strWhereResult.Replace("KO.", "M59_")
                Dim resultTable As New DataTable
                ' Clone copies only the schema, giving an empty table with the same columns to
                ' import the matches into.
                resultTable = m_ds.Tables(0).Clone

                Dim foundRows() As DataRow
                Select Case m_SortHin
                    Case enmHinSort.Km
                        ' DataTable.Select applies the filter and the sort in one call, using the
                        ' DataColumn expression syntax instead of SQL.
                        foundRows = m_ds.Tables(0).Select(strWhereResult, "HIN_KM ASC")
                    Case enmHinSort.BnrSunpou
                        ' This path follows cboSortBnrSunpou like the SQL path, falling back to
                        ' HIN_BNR_CD1 when no category in range is selected.
                        Dim strBnrCol As String = "HIN_BNR_CD1"
                        If cboSortBnrSunpou.SelectedIndex >= 1 And cboSortBnrSunpou.SelectedIndex <= 5 Then
                            ' For example, index 2 gives "HIN_BNR_CD3". Index 0 also yields
                            ' HIN_BNR_CD1, the same as the default.
                            strBnrCol = "HIN_BNR_CD" & (cboSortBnrSunpou.SelectedIndex + 1)
                        End If
                        foundRows = m_ds.Tables(0).Select(strWhereResult, strBnrCol & ", SUNPOU_1, SUNPOU_2, SUNPOU_3, SUNPOU_4 ASC")
                    Case Else
                        foundRows = m_ds.Tables(0).Select(strWhereResult, "HIN_CD ASC")
                End Select

                For i As Integer = 0 To foundRows.Length - 1
                    ' ImportRow copies each row's values into resultTable, because a DataRow that
                    ' belongs to one table cannot be added to another directly.
                    resultTable.ImportRow(foundRows(i))
                Next

                ' The loaded table is removed and the filtered one appended. When m_ds held only
                ' that table, the narrowed rows become Tables(0) again, so a further narrowing
                ' works on them.
                m_ds.Tables.RemoveAt(0)
                m_ds.Tables.Add(resultTable)
            Else
                ' Without narrowing, the product query runs like the other searches, and Ok or Inv
                ' counts as success.
                com01Err = FK01.gcnnMain.ExecuteAdapter(strWork1, m_ds, "")
                If com01Err <> Com01Def.Com01Err.Ok And com01Err <> Com01Def.Com01Err.Inv Then
                    strErr = "商品マスタの読み込みに失敗しました。"
                    Return
                End If

            End If

        Catch ex As Exception
            Dim objSt As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErr = ex.Message & _
                vbCrLf & vbCrLf & _
                objSt.GetMethod().ReflectedType.ToString() & _
                vbCrLf & _
                objSt.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '''<summary>
    '''摘要マスタ読込
    '''</summary>
    '''<param name="PI_Bassui">抽出キー</param>
    Private Sub SearchTekiyou(ByRef PI_Bassui() As String)
        ' Description search supports only code and name modes, so in kana mode the keys add no
        ' condition. Results are always ordered by TEKI_CD.
        Dim strKey As String
        Dim strWhere As String = ""
        Dim strWork1 As String = ""
        Dim strSql As String = ""
        Dim com01Err As Com01Def.Com01Err
        Dim strErr As String = ""

        Try
            '取得データ数指定
            If FK02.gstrFK02_Top = 0 Then
                strSql &= "SELECT "
            Else
                strSql &= "SELECT TOP " & FK02.gstrFK02_Top & ""
            End If

            '入力コード検索
            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' Code keys are matched against TEKI_CD, one ANDed LIKE clause per
                            ' non-empty key.
                            strWhere &= " AND (TY.TEKI_CD LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' A key matches when either description column matches its pattern.
                            strWhere &= " AND ((TY.TEKI_NM1 LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') OR (TY.TEKI_NM2 LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ''データ取得
            strWork1 = strSql & gstrFK02_Sql & strWhere

            ' The sort is fixed to code order, independent of m_Sort.
            strWork1 &= "ORDER BY TY.TEKI_CD "

            ' A failure sets the description-master message, which Finally then displays.
            com01Err = FK01.gcnnMain.ExecuteAdapter(strWork1, m_ds, "")
            If com01Err <> Com01Def.Com01Err.Ok And com01Err <> Com01Def.Com01Err.Inv Then
                strErr = "摘要マスタの読み込みに失敗しました。"
                Return
            End If

        Catch ex As Exception
            Dim objSt As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErr = ex.Message & _
                vbCrLf & vbCrLf & _
                objSt.GetMethod().ReflectedType.ToString() & _
                vbCrLf & _
                objSt.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '''<summary>
    '''口座マスタ読込
    '''</summary>
    '''<param name="PI_Bassui">抽出キー</param>
    Private Sub SearchKoza(ByRef PI_Bassui() As String)
        ' Account search uses the KO alias and matches kana keys against the holder column
        ' KANAMEIGI. In narrowing mode, SearchHin maps the same alias to M59_ column names.
        Dim strKey As String
        Dim strWhere As String = ""
        Dim strWork1 As String = ""
        Dim strSql As String = ""
        Dim com01Err As Com01Def.Com01Err
        Dim strErr As String = ""

        Try
            '取得データ数指定
            If FK02.gstrFK02_Top = 0 Then
                strSql &= "SELECT "
            Else
                strSql &= "SELECT TOP " & FK02.gstrFK02_Top & ""
            End If

            '入力コード検索
            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' Code keys are matched against KOZA_CD with the usual quote doubling.
                            strWhere &= " AND (KO.KOZA_CD LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Km
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' The kana key is passed through Com06_ForSql with False before being
                            ' placed in the literal, instead of the quote doubling used everywhere
                            ' else.
                            strWhere &= " AND (KO.KANAMEIGI LIKE '" & m_TopWildCard & Com06_ForSql(strKey, False) & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strKey In PI_Bassui
                        If strKey <> "" Then
                            ' Name mode checks the single column KOZA_NM.
                            strWhere &= " AND (KO.KOZA_NM LIKE '" & m_TopWildCard & strKey.Replace("'", "''") & "%')"
                        End If
                    Next
            End Select

            ''データ取得
            strWork1 = strSql & gstrFK02_Sql & strWhere

            ' In Km mode accounts are sorted by the kana holder column KANAMEIGI; otherwise they
            ' are sorted by KOZA_CD.
            Select Case m_Sort
                Case enmSort.Km
                    strWork1 &= "ORDER BY KO.KANAMEIGI "
                Case Else
                    strWork1 &= "ORDER BY KO.KOZA_CD "
            End Select


            com01Err = FK01.gcnnMain.ExecuteAdapter(strWork1, m_ds, "")
            If com01Err <> Com01Def.Com01Err.Ok And com01Err <> Com01Def.Com01Err.Inv Then
                ' A failure sets the account-master message, and Finally shows it to the user.
                strErr = "口座マスタの読み込みに失敗しました。"
                Return
            End If

        Catch ex As Exception
            Dim objSt As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErr = ex.Message & _
                vbCrLf & vbCrLf & _
                objSt.GetMethod().ReflectedType.ToString() & _
                vbCrLf & _
                objSt.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

End Class
