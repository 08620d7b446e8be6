' Builds and runs one SELECT per master this form can search, with six methods each filling the
' shared dataset m_ds. Each method joins three parts: a SELECT or SELECT TOP prefix from
' gstrFK02_Top, the base text gstrFK02_Sql, and AND-joined conditions taken from the form's
' controls and from the terms in PI_Bassui, matched according to m_Aimai. An ORDER BY chosen by
' m_Sort or m_SortHin closes the statement. gstrFK02_Sql, gstrFK02_Top, m_TopWildCard and the
' match and sort modes must be set before any call. A rejected return code or an exception does
' not propagate: each method ends with one message box in its Finally block. The item search can
' also narrow, in memory, the rows that m_ds already holds.
Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    '******************************************************************************
    '*
    '* 機能名称        : 商品マスタ(抽出表示)フォーム Module
    '*
    '* 機能説明        : 商品マスタの抽出・表示を行う
    '*
    '******************************************************************************

    ' モジュール名

    ' 検索条件保存用

    ' 検索結果再表示用

#Region "Search 納入先"
    ''' <summary>
    ''' 納入先マスタの読み込み
    ''' </summary>
    ''' <param name="PI_Bassui">検索対象の納入先情報（チェックデジットを除く）</param>
    ''' <remarks></remarks>
    Private Sub SearchNounyu(ByRef PI_Bassui() As String)
        ' 検索条件
        Dim t_Where As String = ""
        ' t_Sql is assembled in order: the prefix from t_Top, then gstrFK02_Sql, then t_Where, and
        ' last the ORDER BY clause.
        Dim t_Sql As String = ""
        Dim t_Top As String = ""

        ' Only Ok and Inv count as success after the query. Any other code from ExecuteAdapter
        ' becomes the failure message below.
        Dim t_RtnCd As Com01Def.Com01Err                'SQLクエリー実行後の戻り
        Dim t_ErrMsg As String = ""

        Try
            ' TopWordの設定
            If gstrFK02_Top = 0 Then            ' TOP(未選択)
                ' A gstrFK02_Top of 0 means no row limit, and the prefix is plain "SELECT ".
                t_Top = t_Top & "SELECT "
            Else
                ' For a value such as 50 the prefix becomes "SELECT TOP 50", with no trailing
                ' space. gstrFK02_Sql must therefore begin with its own separator before the
                ' column list.
                t_Top = t_Top & "SELECT TOP " & gstrFK02_Top & ""
            End If

            ' Where文の作成
            ' 得意先
            If txtBassui1_Cd.Text <> "" Then
                ' Every condition starts with " AND", so gstrFK02_Sql must already end inside a
                ' WHERE clause that an AND can extend. Doubling single quotes keeps a typed quote
                ' inside the literal. An empty box adds no filter.
                t_Where = t_Where & " AND (NN.TOKSK_CD = '" & txtBassui1_Cd.Text.Replace("'", "''") & "')"
            End If

            ' 事業所
            If Not cboJigyou.SelectedItem Is Nothing Then
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    ' The selected item's Tag supplies the code compared with JIGYOU_CD. With no
                    ' selection, or with an item whose Tag is empty, the column stays unfiltered.
                    t_Where = t_Where & " AND (NN.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString & "')"
                End If
            End If

            ' あいまい検索
            Select Case m_Aimai
                ' m_Aimai decides which column the terms are tested against. A value that matches
                ' none of the cases adds no term condition at all.
                Case enmAimai.Cd
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            ' Each non-empty term adds its own LIKE, and these are joined by AND,
                            ' so a row must match every term. For example, the terms "AB" and "12"
                            ' give two conditions, each being m_TopWildCard, then the term, then
                            ' %. Empty terms are skipped, and an array with no non-empty term adds
                            ' no filter. Doubling the quote only escapes the literal; % or _ typed
                            ' in a term still act as LIKE wildcards.
                            t_Where = t_Where & " AND (NN.NOUNYU_CD LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Km
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            t_Where = t_Where & " AND (NN.NOUNYU_KM LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            ' In name mode each term may match either NM1 or NM2, but separate
                            ' terms are still joined by AND. So with two terms, a row needs each
                            ' term to match one of the two columns, not necessarily the same one.
                            t_Where = t_Where & " AND ((NN.NOUNYU_NM1 LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') OR (NN.NOUNYU_NM2 LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ' SQL文の作成
            t_Sql = t_Top & gstrFK02_Sql & t_Where

            ' ORDER BY　句を作成 (KM順の場合はNOUNYU_KM、CD順の場合はNOUNYU_CD)
            Select Case m_Sort
                Case enmSort.Km
                    ' ORDER BY is appended with no leading space, so the text before it must end
                    ' in a space or a closing parenthesis. Every m_Sort value other than Km sorts
                    ' by NOUNYU_CD.
                    t_Sql = t_Sql & "ORDER BY NN.NOUNYU_KM "
                Case Else
                    t_Sql = t_Sql & "ORDER BY NN.NOUNYU_CD "
            End Select

            ' SQL文を実行し、結果をデータセット（m_ds）に保存（複数テーブル）
            t_RtnCd = gcnnMain.ExecuteAdapter(t_Sql, m_ds, "")
            If t_RtnCd <> Com01Def.Com01Err.Ok And _
               t_RtnCd <> Com01Def.Com01Err.Inv Then
                ' メッセージの設定（データの取得ができなかった場合）
                t_ErrMsg = "納入先マスタの読み込みに失敗しました。"
            End If

        Catch ex As System.Exception
            ' エラー処理
            Dim st As New System.Diagnostics.StackTrace()
            ' The StackTrace is created inside the Catch, so frame 0 is this method itself. The
            ' message names this method and its class, not the deeper call where the exception
            ' arose.
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            t_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' エラーメッセージの表示
            If t_ErrMsg <> "" Then
                ' One message covers both failure paths, a rejected return code or a caught
                ' exception. Nothing is rethrown, so the method returns normally either way and
                ' only the box signals the failure.
                MessageBox.Show(t_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "Search 直送先"
    ''' <summary>
    ''' 直送先マスタの読み込み
    ''' </summary>
    ''' <param name="PI_Bassui">検索対象の直送先情報（チェックデジットを除く）</param>
    ''' <remarks></remarks>
    Private Sub SearchChokuso(ByRef PI_Bassui() As String)
        ' 検索条件
        Dim t_Where As String = ""
        Dim t_Sql As String = ""
        Dim t_Top As String = ""

        Dim t_RtnCd As Com01Def.Com01Err                'SQLクエリー実行後の戻り
        Dim t_ErrMsg As String = ""

        ' The steps match SearchNounyu but use the CHOKUSO columns. The code box here is compared
        ' with SIRSK_CD instead of TOKSK_CD.
        Try
            ' TopWordの設定
            If gstrFK02_Top = 0 Then            ' TOP(未選択)
                t_Top = t_Top & "SELECT "
            Else
                t_Top = t_Top & "SELECT TOP " & gstrFK02_Top & ""
            End If

            ' Where文の作成
            ' 仕入先
            If txtBassui1_Cd.Text <> "" Then
                ' As in the other reads, an empty code box skips this condition. Otherwise the
                ' escaped text must equal SIRSK_CD exactly, with no wildcard.
                t_Where = t_Where & " AND (CS.SIRSK_CD = '" & txtBassui1_Cd.Text.Replace("'", "''") & "')"
            End If

            ' 事業所
            If Not cboJigyou.SelectedItem Is Nothing Then
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    t_Where = t_Where & " AND (CS.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString & "')"
                End If
            End If

            ' あいまい検索
            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            t_Where = t_Where & " AND (CS.CHOKUSO_CD LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Km
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            t_Where = t_Where & " AND (CS.CHOKUSO_KM LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            ' Both LIKE patterns receive the same escaped term, so a term found in
                            ' either name column satisfies that term's condition.
                            t_Where = t_Where & " AND ((CS.CHOKUSO_NM1 LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') OR (CS.CHOKUSO_NM2 LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ' SQL文の作成
            t_Sql = t_Top & gstrFK02_Sql & t_Where

            ' ORDER BY　句を作成
            Select Case m_Sort
                Case enmSort.Km     ' KM順の場合はCHOKUSO_KM順

                    ' Only Km chooses CHOKUSO_KM. Every other m_Sort value, including one never
                    ' set by the caller, falls through to CHOKUSO_CD.
                    t_Sql = t_Sql & "ORDER BY CS.CHOKUSO_KM "
                Case Else         ' CD順の場合はCHOKUSO_CD順
                    t_Sql = t_Sql & "ORDER BY CS.CHOKUSO_CD "
            End Select

            ' SQL文を実行し、結果をデータセット（m_ds）に保存（複数テーブル）
            t_RtnCd = gcnnMain.ExecuteAdapter(t_Sql, m_ds, "")
            If t_RtnCd <> Com01Def.Com01Err.Ok And _
               t_RtnCd <> Com01Def.Com01Err.Inv Then
                ' メッセージの設定（データの取得ができなかった場合）
                t_ErrMsg = "直送先マスタの読み込みに失敗しました。"
            End If

        Catch ex As System.Exception
            ' エラー処理
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            t_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' エラーメッセージの表示
            If t_ErrMsg <> "" Then
                MessageBox.Show(t_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "Search 運送会社"
    ''' <summary>
    ''' 運送会社マスタの読み込み
    ''' </summary>
    ''' <param name="PI_Bassui">検索対象の運送会社情報（チェックデジットを除く）</param>
    ''' <remarks></remarks>
    Private Sub SearchUnsou(ByRef PI_Bassui() As String)
        ' 検索条件
        Dim t_Where As String = ""
        Dim t_Sql As String = ""
        Dim t_Top As String = ""

        Dim t_RtnCd As Com01Def.Com01Err                'SQLクエリー実行後の戻り
        Dim t_ErrMsg As String = ""

        ' Unlike the two reads above, no code box or office condition is added, so only the search
        ' terms narrow the rows. The order is always UNSOU_CD, whatever m_Sort holds.
        Try
            ' TopWordの設定
            If gstrFK02_Top = 0 Then            ' TOP(未選択)
                t_Top = t_Top & "SELECT "
            Else
                t_Top = t_Top & "SELECT TOP " & gstrFK02_Top & ""
            End If

            ' あいまい検索
            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            t_Where = t_Where & " AND (US.UNSOU_CD LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Km
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            t_Where = t_Where & " AND (US.UNSOU_KM LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            ' Name mode here tests the single UNSOU_NM column, so each non-empty
                            ' term adds exactly one LIKE.
                            t_Where = t_Where & " AND (US.UNSOU_NM LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next
            End Select

            ' SQL文の作成
            t_Sql = t_Top & gstrFK02_Sql & t_Where

            ' ORDER BY　句を作成
            t_Sql = t_Sql & "ORDER BY US.UNSOU_CD "

            ' SQL文を実行し、結果をデータセット（m_ds）に保存（複数テーブル）
            t_RtnCd = gcnnMain.ExecuteAdapter(t_Sql, m_ds, "")
            If t_RtnCd <> Com01Def.Com01Err.Ok And _
               t_RtnCd <> Com01Def.Com01Err.Inv Then
                ' メッセージの設定（データの取得ができなかった場合）
                t_ErrMsg = "運送会社マスタの読み込みに失敗しました。"
            End If

        Catch ex As System.Exception
            ' エラー処理
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            t_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' エラーメッセージの表示
            If t_ErrMsg <> "" Then
                MessageBox.Show(t_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "Search 送付元"
    ''' <summary>
    ''' 送付元の読み込み
    ''' </summary>
    ''' <param name="PI_Bassui">検索対象の送付元情報（チェックデジットを除く）</param>
    ''' <remarks></remarks>
    Private Sub SearchSoufu(ByRef PI_Bassui() As String)
        ' 検索条件
        Dim t_Where As String = ""
        Dim t_Sql As String = ""
        Dim t_Top As String = ""

        Dim t_RtnCd As Com01Def.Com01Err                'SQLクエリー実行後の戻り
        Dim t_ErrMsg As String = ""

        ' As in SearchUnsou, only the search terms filter: there is no code box or office
        ' condition. Unlike it, name mode tests two name columns, and m_Sort picks the order.
        Try
            ' TopWordの設定
            If gstrFK02_Top = 0 Then            ' TOP(未選択)
                t_Top = t_Top & "SELECT "
            Else
                t_Top = t_Top & "SELECT TOP " & gstrFK02_Top & ""
            End If

            ' あいまい検索
            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            t_Where = t_Where & " AND (SF.SOUFU_CD LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Km
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            t_Where = t_Where & " AND (SF.SOUFU_KM LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            ' A row satisfies each term if either SOUFU_NM1 or SOUFU_NM2 matches.
                            ' Several terms must all be satisfied.
                            t_Where = t_Where & " AND ((SF.SOUFU_NM1 LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') OR (SF.SOUFU_NM2 LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ' SQL文の作成
            t_Sql = t_Top & gstrFK02_Sql & t_Where

            ' ORDER BY　句を作成
            Select Case m_Sort
                Case enmSort.Km     ' KM順の場合はSF_KM順

                    ' Km sorts by SOUFU_KM. Any other m_Sort value uses SOUFU_CD.
                    t_Sql = t_Sql & "ORDER BY SF.SOUFU_KM "
                Case Else         ' CD順の場合はSF_CD順
                    t_Sql = t_Sql & "ORDER BY SF.SOUFU_CD "
            End Select

            ' SQL文を実行し、結果をデータセット（m_ds）に保存（複数テーブル）
            t_RtnCd = gcnnMain.ExecuteAdapter(t_Sql, m_ds, "")
            If t_RtnCd <> Com01Def.Com01Err.Ok And _
               t_RtnCd <> Com01Def.Com01Err.Inv Then
                ' メッセージの設定（データの取得ができなかった場合）
                t_ErrMsg = "送付元マスタの読み込みに失敗しました。"
            End If

        Catch ex As System.Exception
            ' エラー処理
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            t_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' エラーメッセージの表示
            If t_ErrMsg <> "" Then
                MessageBox.Show(t_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "Search 商品"
    ''' <summary>
    ''' 商品在庫マスタの読み込み
    ''' </summary>
    ''' <param name="PI_Bassui">検索対象の商品情報（チェックデジットを除く）</param>
    ''' <remarks></remarks>
    Private Sub SearchHin(ByRef PI_Bassui() As String)
        ' 検索条件
        Dim t_Where As String = ""
        Dim t_Sql As String = ""
        Dim t_Top As String = ""

        Dim t_RtnCd As Com01Def.Com01Err                'SQLクエリー実行後の戻り
        Dim t_ErrMsg As String = ""

        ' This is the longest WHERE in the class. It combines an optional code-box condition, the
        ' office, the attribute codes, three checkbox-pair flags and the search terms. The result
        ' is either run against the database or applied to rows already in m_ds when narrowing is
        ' on.
        Try
            ' TopWordの設定
            If gstrFK02_Top = 0 Then            ' TOP(未選択)
                t_Top = t_Top & "SELECT "
            Else
                t_Top = t_Top & "SELECT TOP " & gstrFK02_Top & ""
            End If

            ' Where文の作成
            ' 抜粋条件
            ' 抜粋先の値で検索
            If lblBassui1.Text <> "" Then
                ' The label text decides which column the code box filters. A label that is
                ' neither of the two listed adds no condition, even when the box holds a value.
                Select Case lblBassui1.Text
                    Case "得意先"
                        ' 得意先
                        If txtBassui1_Cd.Text <> "" Then
                            t_Where = t_Where & " AND (HN.TOKSK_CD = '" & txtBassui1_Cd.Text.Replace("'", "''") & "')"
                        End If
                    Case "仕入先"
                        ' 仕入先
                        If txtBassui1_Cd.Text <> "" Then
                            t_Where = t_Where & " AND (HN.SIRSK_CD = '" & txtBassui1_Cd.Text.Replace("'", "''") & "')"
                        End If
                End Select
            End If

            ' 事業所
            If Not cboJigyou.SelectedItem Is Nothing Then
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    ' Here rows whose JIGYOU_CD is empty also pass. For example, a Tag of "10"
                    ' keeps rows with JIGYOU_CD '10' or ''.
                    t_Where = t_Where & " AND (HN.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString & "' OR HN.JIGYOU_CD = '')"
                End If
            End If

            ' 項主コード
            If txtKousyuCd.Text <> "" Then
                ' Each attribute box adds an exact-match condition only when it is non-empty. All
                ' the boxes that are filled must match together.
                t_Where = t_Where & " AND (HN.KOUSYU_CD = '" & txtKousyuCd.Text.Replace("'", "''") & "')"
            End If

            ' 形状コード
            If txtKeijouCd.Text <> "" Then
                t_Where = t_Where & " AND (HN.KEIJOU_CD = '" & txtKeijouCd.Text.Replace("'", "''") & "')"
            End If

            ' 番組１～６コード
            If txtHinBnrCd1.Text <> "" Then
                ' The six category boxes work independently. Filling boxes 1 and 4, for example,
                ' adds two conditions that must both hold.
                t_Where = t_Where & " AND (HN.HIN_BNR_CD1 = '" & txtHinBnrCd1.Text.Replace("'", "''") & "')"
            End If
            If txtHinBnrCd2.Text <> "" Then
                t_Where = t_Where & " AND (HN.HIN_BNR_CD2 = '" & txtHinBnrCd2.Text.Replace("'", "''") & "')"
            End If
            If txtHinBnrCd3.Text <> "" Then
                t_Where = t_Where & " AND (HN.HIN_BNR_CD3 = '" & txtHinBnrCd3.Text.Replace("'", "''") & "')"
            End If
            If txtHinBnrCd4.Text <> "" Then
                t_Where = t_Where & " AND (HN.HIN_BNR_CD4 = '" & txtHinBnrCd4.Text.Replace("'", "''") & "')"
            End If
            If txtHinBnrCd5.Text <> "" Then
                t_Where = t_Where & " AND (HN.HIN_BNR_CD5 = '" & txtHinBnrCd5.Text.Replace("'", "''") & "')"
            End If
            If txtHinBnrCd6.Text <> "" Then
                t_Where = t_Where & " AND (HN.HIN_BNR_CD6 = '" & txtHinBnrCd6.Text.Replace("'", "''") & "')"
            End If

            ' LOTFL
            If Not (chkLotFl_Normal.Checked And chkLotFl_Lot.Checked) Then
                ' A checkbox pair yields a filter only when exactly one box is ticked. With both
                ' ticked, or with neither ticked, no condition is added and rows of both kinds
                ' return. With only the normal box ticked, the clause becomes " AND ( HN.LOT_FL =
                ' 0 )".
                Dim lstLot As New List(Of String)
                If chkLotFl_Normal.Checked Then
                    ' 通常
                    lstLot.Add(" HN.LOT_FL = " & CStr(0) & " ")
                End If
                If chkLotFl_Lot.Checked Then
                    ' ロット
                    lstLot.Add(" HN.LOT_FL = " & CStr(1) & " ")
                End If
                If lstLot.Count = 1 Then
                    t_Where = t_Where & " AND (" & lstLot(0) & ")"
                ElseIf lstLot.Count > 1 Then
                    t_Where = t_Where & " AND ("
                    For idx As Integer = 0 To lstLot.Count - 1
                        If idx = lstLot.Count - 1 Then
                            t_Where = t_Where & lstLot(idx) & ")"
                        Else
                            t_Where = t_Where & lstLot(idx) & " OR "
                        End If
                    Next
                End If
            End If

            ' 消費税対象
            If Not (chkSyokeihiOff.Checked And chkSyokeihiOn.Checked) Then
                ' The same pair rule applies to SYOKEIHI_FL: ticking only the off box keeps rows
                ' with value 0, and ticking only the on box keeps rows with value 1.
                Dim lstSyokeihi As New List(Of String)
                If chkSyokeihiOff.Checked Then
                    ' 対象外
                    lstSyokeihi.Add(" HN.SYOKEIHI_FL = 0 ")
                End If
                If chkSyokeihiOn.Checked Then
                    ' 対象
                    lstSyokeihi.Add(" HN.SYOKEIHI_FL = 1 ")
                End If
                If lstSyokeihi.Count = 1 Then
                    t_Where = t_Where & " AND (" & lstSyokeihi(0) & ")"
                ElseIf lstSyokeihi.Count > 1 Then
                    t_Where = t_Where & " AND ("
                    For idx As Integer = 0 To lstSyokeihi.Count - 1
                        If idx = lstSyokeihi.Count - 1 Then
                            t_Where = t_Where & lstSyokeihi(idx) & ")"
                        Else
                            t_Where = t_Where & lstSyokeihi(idx) & " OR "
                        End If
                    Next
                End If
            End If

            ' 完成品区分
            If Not (chkKanseihinOFF.Checked And chkKanseihinON.Checked) Then
                ' The same pair rule applies to KANSEIHIN_FL, again comparing the flag with 0 or
                ' 1.
                Dim lstKanseihin As New List(Of String)
                If chkKanseihinOFF.Checked Then
                    ' 対象外
                    lstKanseihin.Add(" HN.KANSEIHIN_FL = 0 ")
                End If
                If chkKanseihinON.Checked Then
                    ' 対象
                    lstKanseihin.Add(" HN.KANSEIHIN_FL = 1 ")
                End If
                If lstKanseihin.Count = 1 Then
                    t_Where = t_Where & " AND (" & lstKanseihin(0) & ")"
                ElseIf lstKanseihin.Count > 1 Then
                    t_Where = t_Where & " AND ("
                    For idx As Integer = 0 To lstKanseihin.Count - 1
                        If idx = lstKanseihin.Count - 1 Then
                            t_Where = t_Where & lstKanseihin(idx) & ")"
                        Else
                            t_Where = t_Where & lstKanseihin(idx) & " OR "
                        End If
                    Next
                End If
            End If

            ' あいまい検索
            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            t_Where = t_Where & " AND (HN.HIN_CD LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Km
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            t_Where = t_Where & " AND (HN.HIN_KM LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            ' Item name mode uses the single HIN_NM column, unlike the two-column
                            ' name search of some other masters.
                            t_Where = t_Where & " AND (HN.HIN_NM LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next
            End Select

            ' SQL文の作成
            t_Sql = t_Top & gstrFK02_Sql & t_Where

            ' ORDER BY　句を作成
            Select Case m_SortHin
                Case enmHinSort.Km     ' KM順の場合はHIN_KM順
                    t_Sql = t_Sql & "ORDER BY HN.HIN_KM "
                Case enmHinSort.BnrSunpou
                    ' SelectedIndex 0 to 5 picks HIN_BNR_CD1 to HIN_BNR_CD6 as the first key,
                    ' followed by the four SUNPOU columns. An index outside that range, such as -1
                    ' with nothing chosen, appends no ORDER BY.
                    Select Case cboSortBnrSunpou.SelectedIndex
                        Case 0 'HIN_BNR_CD1
                            t_Sql = t_Sql & "ORDER BY HN.HIN_BNR_CD1, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 1 'HIN_BNR_CD2
                            t_Sql = t_Sql & "ORDER BY HN.HIN_BNR_CD2, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 2 'HIN_BNR_CD3
                            t_Sql = t_Sql & "ORDER BY HN.HIN_BNR_CD3, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 3 'HIN_BNR_CD4
                            t_Sql = t_Sql & "ORDER BY HN.HIN_BNR_CD4, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 4 'HIN_BNR_CD5
                            t_Sql = t_Sql & "ORDER BY HN.HIN_BNR_CD5, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                        Case 5 'HIN_BNR_CD6
                            t_Sql = t_Sql & "ORDER BY HN.HIN_BNR_CD6, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 "
                    End Select
                Case Else       ' CD順の場合はHIN_CD
                    t_Sql = t_Sql & "ORDER BY HN.HIN_CD "
            End Select

            'パターン１に対して絞込みをかける場合
            If chkSiborikomi.Visible And chkSiborikomi.Checked Then

                ' Substring(4) drops the leading " AND" of the first condition so the text can
                ' serve as a DataTable filter expression. For example, " AND ( HN.LOT_FL = 0 )"
                ' becomes " ( HN.LOT_FL = 0 )". This requires at least one condition: with an
                ' empty t_Where the call throws, and the Catch reports it.
                Dim shori_fillter As String = t_Where.Substring(4)

                ' The prefixes are removed because DataTable.Select works with bare column names.
                ' JI_HN. is stripped before HN., since the HN. pass alone would leave "JI_" in
                ' front of the column. KO. columns are expected under an M59_ prefix in the loaded
                ' table.
                shori_fillter = shori_fillter.Replace("JI_HN.", "")
                shori_fillter = shori_fillter.Replace("HN.", "")
                shori_fillter = shori_fillter.Replace("KO.", "M59_")

                Dim dtWK As New DataTable
                Dim drowWKS As DataRow()


                ' Clone copies only the schema, so dtWK starts empty with the same columns and the
                ' same table name as the loaded table.
                dtWK = m_ds.Tables(0).Clone()
                'Select実行
                Select Case m_SortHin
                    Case enmHinSort.Km
                        ' Select filters and sorts in memory the rows left by the previous search.
                        ' No database call is made on this path.
                        drowWKS = m_ds.Tables(0).Select(shori_fillter, "HIN_KM ASC")
                    Case enmHinSort.BnrSunpou
                        ' This mirrors the SQL sort, but an index outside 0 to 5 falls back to
                        ' HIN_BNR_CD1: index 3 gives HIN_BNR_CD4, and -1 gives HIN_BNR_CD1. ASC is
                        ' written only after SUNPOU_4, and the earlier keys use the default
                        ' ascending order.
                        Dim bnrNo As Integer = If(cboSortBnrSunpou.SelectedIndex >= 0 AndAlso cboSortBnrSunpou.SelectedIndex <= 5, cboSortBnrSunpou.SelectedIndex + 1, 1)
                        drowWKS = m_ds.Tables(0).Select(shori_fillter, "HIN_BNR_CD" & CStr(bnrNo) & ", SUNPOU_1, SUNPOU_2, SUNPOU_3, SUNPOU_4 ASC")
                    Case Else
                        drowWKS = m_ds.Tables(0).Select(shori_fillter, "HIN_CD ASC")
                End Select
                '取得した行をテーブルに追加
                For dr As Integer = 0 To drowWKS.Length - 1
                    ' ImportRow copies each matched row, values and row state, into dtWK,
                    ' preserving the sorted order returned by Select.
                    dtWK.ImportRow(drowWKS(dr))
                Next

                '元のテーブルを消去して絞込みの結果で置き換える
                m_ds.Tables.RemoveAt(0)
                ' The old table is removed first because the clone keeps its name, and the
                ' collection rejects a second table with the same name. Add appends, so dtWK is at
                ' index 0 only when m_ds held no other table.
                m_ds.Tables.Add(dtWK)


            Else
                ' SQL文を実行し、結果をデータセット（m_ds）に保存（複数テーブル）
                t_RtnCd = gcnnMain.ExecuteAdapter(t_Sql, m_ds, "")
                ' Only this branch executes t_Sql. The narrowing branch above uses t_Where alone
                ' and never queries the database.
                If t_RtnCd <> Com01Def.Com01Err.Ok And _
                   t_RtnCd <> Com01Def.Com01Err.Inv Then
                    ' メッセージの設定（データの取得ができなかった場合）
                    t_ErrMsg = "商品マスタの読み込みに失敗しました。"
                End If
            End If

        Catch ex As System.Exception
            ' エラー処理
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            t_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' エラーメッセージの表示
            If t_ErrMsg <> "" Then
                MessageBox.Show(t_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "Search 適用"
    ''' <summary>
    ''' 適用マスタの読み込み
    ''' </summary>
    ''' <param name="PI_Bassui">検索対象の適用情報（チェックデジットを除く）</param>
    ''' <remarks></remarks>
    Private Sub SearchTekiyou(ByRef PI_Bassui() As String)
        ' 検索条件
        Dim t_Where As String = ""
        Dim t_Sql As String = ""
        Dim t_Top As String = ""

        Dim t_RtnCd As Com01Def.Com01Err                'SQLクエリー実行後の戻り
        Dim t_ErrMsg As String = ""

        ' Like SearchUnsou, only the search terms filter. There is no Km case, so with m_Aimai set
        ' to Km no term condition is added and the rows are limited only by gstrFK02_Sql and TOP.
        ' The order is always TEKI_CD.
        Try
            ' TopWordの設定
            If gstrFK02_Top = 0 Then            ' TOP(未選択)
                t_Top = t_Top & "SELECT "
            Else
                t_Top = t_Top & "SELECT TOP " & gstrFK02_Top & ""
            End If

            ' あいまい検索
            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            t_Where = t_Where & " AND (TY.TEKI_CD LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') "
                        End If
                    Next

                Case enmAimai.Nm
                    For Each strWk As String In PI_Bassui
                        If strWk <> "" Then
                            ' A term is satisfied when either TEKI_NM1 or TEKI_NM2 matches.
                            ' Several terms must all be satisfied.
                            t_Where = t_Where & " AND ((TY.TEKI_NM1 LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%') OR (TY.TEKI_NM2 LIKE '" & m_TopWildCard & strWk.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ' SQL文の作成
            t_Sql = t_Top & gstrFK02_Sql & t_Where

            ' ORDER BY　句を作成
            t_Sql = t_Sql & "ORDER BY TY.TEKI_CD "

            ' SQL文を実行し、結果をデータセット（m_ds）に保存（複数テーブル）
            t_RtnCd = gcnnMain.ExecuteAdapter(t_Sql, m_ds, "")
            ' The same success test as the other reads applies: Ok and Inv pass, and any other
            ' code produces the message below.
            If t_RtnCd <> Com01Def.Com01Err.Ok And _
               t_RtnCd <> Com01Def.Com01Err.Inv Then
                ' メッセージの設定（データの取得ができなかった場合）
                t_ErrMsg = "口座マスタの読み込みに失敗しました。"
            End If

        Catch ex As System.Exception
            ' エラー処理
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            t_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' エラーメッセージの表示
            If t_ErrMsg <> "" Then
                MessageBox.Show(t_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region
End Class
