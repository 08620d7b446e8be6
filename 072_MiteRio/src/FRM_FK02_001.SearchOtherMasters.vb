' Builds and runs the master-record searches behind a lookup form and shows the results in the
' spdMain grid. bgWorker_DoWork splits the text in txtAimai at spaces into terms and picks
' contains or starts-with matching from cboBasyo. It then restores the shared FK02 mode and base
' query from this form's initial values and dispatches to one search method per mode.
' SearchNounyu, SearchHin, SearchTekiyou and SearchKoza each append AND conditions and an ORDER BY
' to that base query, then fill m_ds. bgWorker_RunWorkerCompleted binds m_ds.Tables(0) to grid
' columns for the same mode, moves focus, enables or disables OK, and re-enables the form.
' m_Aimai, m_TopWildCard and m_kensakuKana are form state shared between the event handlers, the
' worker and the search methods.
Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

#Region "定数定義"

#End Region

#Region "変数定義"

    'バックグラウンド用
#End Region

#Region "処理"

#Region "検索処理"

    ''' <summary>
    ''' 検索処理（納入先）
    ''' </summary>
    ''' <param name="PI_Bassui">あいまい検索値</param>
    Private Sub SearchNounyu(ByRef PI_Bassui() As String)
        ' Each of the four search methods here has the same shape. strSELECT holds the SELECT/TOP
        ' prefix, strWhere collects conditions that each begin with " AND", and strSql is the
        ' final query text. A non-empty strMsg at the end is shown once, in Finally.
        Dim strBassui As String
        Dim strWhere As String = ""
        Dim strSql As String = ""
        Dim strA As Com01Def.Com01Err
        Dim strMsg As String = ""
        Dim strSELECT As String = ""

        Try
            '件数設定
            If FK02.gstrFK02_Top = 0 Then
                ' When gstrFK02_Top is 0, no row limit is applied. This prefix ends in "NN.*, ",
                ' so FK02.gstrFK02_Sql must continue the select list after the comma. The other
                ' search methods instead end their prefix right after SELECT.
                strSELECT += ("SELECT NN.*, ")
            Else
                ' Example: gstrFK02_Top = 50 gives "SELECT TOP 50 NN.*, ", which limits the result
                ' to the first 50 rows in the ORDER BY chosen below.
                strSELECT += ("SELECT TOP " & FK02.gstrFK02_Top & " NN.*, ")
            End If

            '============================================================================
            '①特有の検索項目（条件指定）
            '============================================================================

            '検索条件-1 ==================================================
            If txtBassui1_Cd.Text <> "" Then
                ' Optional exact match on TOKSK_CD from txtBassui1_Cd, with single quotes doubled
                ' so the value stays inside the literal. Every condition starts with " AND", so
                ' FK02.gstrFK02_Sql must already end inside a WHERE clause.
                strWhere &= (" AND (NN.TOKSK_CD = '" & txtBassui1_Cd.Text.Replace("'", "''")) & "')"
            End If

            '検索条件-案件マスタ =========================================
            If cboJigyou.SelectedItem IsNot Nothing Then
                If cboJigyou.SelectedItem.Tag.ToString() <> "" Then
                    ' Rows whose JIGYOU_CD is an empty string are also kept, so unassigned records
                    ' appear whichever item is chosen. A blank Tag adds no filter at all.
                    strWhere &= (" AND (NN.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString().Replace("'", "''") & "' OR NN.JIGYOU_CD = '')")
                End If
            End If


            '============================================================================
            '②検索のあいまい化
            '============================================================================

            Select Case m_Aimai
                'コード検索
                Case enmAimai.Cd
                    ' Adds one LIKE per non-empty term, joined by AND, so a row must match every
                    ' term. Empty terms, such as those produced by doubled spaces, are skipped.
                    ' Each term passes through Com06.Com06_ForSql before it is placed in the
                    ' literal.
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strWhere &= (" AND (NN.NOUNYU_CD LIKE '" & m_TopWildCard & Com06.Com06_ForSql(strBassui, False) & "%') ")
                        End If
                    Next
                'カナ検索
                Case enmAimai.Km
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            ' LOWER on both sides and the Japanese_CI_AS_KS collation make the
                            ' match case-insensitive. The KS part keeps hiragana and katakana
                            ' distinct.
                            strWhere &= (" AND (LOWER(NN.NOUNYU_KM) LIKE LOWER('" & m_TopWildCard & Com06.Com06_ForSql(strBassui, False) & "%') COLLATE Japanese_CI_AS_KS ) ")
                        End If
                    Next
                '名称検索
                Case enmAimai.Nm
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            ' A term matches when it appears in either NOUNYU_NM1 or NOUNYU_NM2.
                            ' Separate terms are still ANDed with one another.
                            strWhere &= (" AND ((LOWER(NN.NOUNYU_NM1) LIKE LOWER('" & m_TopWildCard & Com06.Com06_ForSql(strBassui, False) & "%') COLLATE Japanese_CI_AS_KS ) OR (LOWER(NN.NOUNYU_NM2) LIKE LOWER('" & m_TopWildCard & Com06.Com06_ForSql(strBassui, False) & "%') COLLATE Japanese_CI_AS_KS ))")
                        End If
                    Next
            End Select

            ' m_kensakuKana holds kana prefixes. They are ORed together, and the group is ANDed
            ' with the other conditions. They always match from the start, because m_TopWildCard
            ' is not used here. Example: {"ア","カ"} gives AND ( (NN.NOUNYU_KM LIKE 'ア%' …) OR
            ' (NN.NOUNYU_KM LIKE 'カ%' …) ). RunWorkerCompleted empties the array after each
            ' search.
            If m_kensakuKana.Length > 0 Then
                Dim sql As String = ""

                For j = 0 To m_kensakuKana.Length - 1
                    If j = 0 Then
                        sql = " (NN.NOUNYU_KM LIKE '" & (m_kensakuKana(j).Replace("'", "''") & "%' COLLATE Japanese_CI_AS_KS )" & " ")
                    Else
                        sql &= (" OR (NN.NOUNYU_KM LIKE '" & (m_kensakuKana(j).Replace("'", "''") & "%' COLLATE Japanese_CI_AS_KS )" & " "))
                    End If
                Next

                strWhere &= (" AND (" & sql & ") ")

            End If
            ' The ORDER BY below is appended with no leading space. This text must therefore end
            ' in a space or a closing parenthesis, as every condition built above does. When no
            ' conditions were added, the ending of the base query itself is relied on.
            strSql = strSELECT & FK02.gstrFK02_Sql & strWhere

            'ソート指定
            If cboSortKey.SelectedIndex = 1 Then
                'カナ名
                If cboSortType.SelectedIndex = 1 Then
                    ' cboSortKey index 1 sorts by the kana column; any other index, including no
                    ' selection, sorts by code. cboSortType index 1 means descending; anything
                    ' else means ascending.
                    strSql &= ("ORDER BY NN.NOUNYU_KM DESC")
                Else
                    strSql &= ("ORDER BY NN.NOUNYU_KM ASC")
                End If
            Else '【未設定】
                If cboSortType.SelectedIndex = 1 Then
                    strSql &= ("ORDER BY NN.NOUNYU_CD DESC")
                Else
                    strSql &= ("ORDER BY NN.NOUNYU_CD ASC")
                End If
            End If

            ' ExecuteAdapter fills m_ds from strSql. Any status other than Ok or Inv is reported
            ' as a load failure.
            strA = FK01.gcnnMain.ExecuteAdapter(strSql, m_ds, "")

            If strA <> Com01Def.Com01Err.Ok And strA <> Com01Def.Com01Err.Inv Then
                strMsg = "納入先マスタの読み込みに失敗しました。"
            End If
        Catch ex As Exception
            ' GetFrame(0) is the frame of the running method, so the message lists the exception
            ' text, then this class and method name. The error is shown instead of rethrown, so
            ' the caller carries on normally.
            Dim stMsg As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                                    stMsg.GetMethod.ReflectedType.ToString & ControlChars.CrLf &
                                    stMsg.GetMethod.Name
        Finally
            ' Finally runs for both a failure status and an exception, so one MessageBox covers
            ' both paths.
            If strMsg <> "" Then
                MessageBox.Show(strMsg,
                                C_MODULE_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' 検索処理（商品）
    ''' </summary>
    ''' <param name="PI_Bassui">あいまい検索値</param>
    ''' <remarks></remarks>
    Private Sub SearchHin(ByRef PI_Bassui() As String)
        Dim strBassui As String
        Dim strSql As String = ""
        Dim strWhere As String = ""
        Dim strSELECT As String = ""
        Dim strA As Com01Def.Com01Err
        Dim strMsg As String = ""

        Try
            '件数設定
            If FK02.gstrFK02_Top = 0 Then
                ' Here the prefix ends right after SELECT (or SELECT TOP n), so the base query for
                ' product mode supplies the whole column list.
                strSELECT &= "SELECT "
            Else
                strSELECT &= "SELECT TOP " & FK02.gstrFK02_Top & " "
            End If

            '============================================================================
            '①特有の検索項目（条件指定）
            '============================================================================
            If lblBassui1.Text <> "" Then
                ' The caption of lblBassui1 decides which code column txtBassui1_Cd filters: 得意先
                ' uses TOKSK_CD and 仕入先 uses SIRSK_CD. With any other caption, the code box is
                ' ignored.
                If lblBassui1.Text = "得意先" Then
                    If txtBassui1_Cd.Text <> "" Then
                        strWhere &= (" AND (HN.TOKSK_CD = '" & txtBassui1_Cd.Text.Replace("'", "''")) & "')"
                    End If
                ElseIf lblBassui1.Text = "仕入先" Then
                    If txtBassui1_Cd.Text <> "" Then
                        strWhere &= (" AND (HN.SIRSK_CD = '" & txtBassui1_Cd.Text.Replace("'", "''")) & "')"
                    End If
                End If
            End If

            '検索条件-案件マスタ =========================================
            If cboJigyou.SelectedItem IsNot Nothing Then
                If cboJigyou.SelectedItem.Tag.ToString() <> "" Then
                    ' As in SearchNounyu, rows with a blank JIGYOU_CD stay in the result for any
                    ' selection.
                    strWhere &= (" AND (HN.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString().Replace("'", "''") & "' OR HN.JIGYOU_CD = '')")
                End If
            End If

            '検索条件-品名分類コード１ ==================================================
            If txtHinBnrCd1.Text <> "" Then
                ' The three classification boxes are independent exact matches. Each filled box
                ' narrows the result further.
                strWhere &= (" AND (HN.HIN_BNR_CD1 = '" & txtHinBnrCd1.Text.Replace("'", "''")) & "')"
            End If

            '検索条件-品名分類コード２ ==================================================
            If txtHinBnrCd2.Text <> "" Then
                strWhere &= (" AND (HN.HIN_BNR_CD2 = '" & txtHinBnrCd2.Text.Replace("'", "''")) & "')"
            End If

            '検索条件-品名分類コード３ ==================================================
            If txtHinBnrCd3.Text <> "" Then
                strWhere &= (" AND (HN.HIN_BNR_CD3 = '" & txtHinBnrCd3.Text.Replace("'", "''")) & "')"
            End If

            '検索条件-対象設定 ===========================================
            If radHinTaisyoIppan.Checked Then
                ' The 一般 option excludes any HIN_CD listed as KANSEIHIN_CD in M59_KOUSEI_HIN_H for
                ' company FK01.gstrKaiCd. The other two options test KO.KOUSEIHIN_FL against 1 or
                ' 2, so the base query must expose the alias KO. With no option checked, no
                ' condition is added.
                strWhere &= (" AND HN.HIN_CD NOT IN (SELECT KANSEIHIN_CD FROM M59_KOUSEI_HIN_H WHERE KAISYA_CD = '" & FK01.gstrKaiCd.Replace("'", "''") & "') ")
            ElseIf radHinTaisyoKousei.Checked Then
                strWhere &= (" AND KO.KOUSEIHIN_FL = 1 ")
            ElseIf radHinTaisyoSet.Checked Then
                strWhere &= (" AND KO.KOUSEIHIN_FL = 2 ")
            End If

            '検索条件-軽減税率 ==================================================
            If (chkSyokeihiOff.Checked = False) Or (chkSyokeihiOn.Checked = False) Then
                ' This block is entered unless both boxes are checked. With one box checked it
                ' adds a single condition; for example, only chkSyokeihiOn gives " AND (
                ' HN.SYOKEIHI_FL = 1 )". With neither checked the list stays empty, so no filter
                ' is added and the result matches the both-checked case.
                Dim WrkList As New List(Of String)
                If chkSyokeihiOff.Checked Then
                    WrkList.Add(" HN.SYOKEIHI_FL = 0 ")
                End If
                If chkSyokeihiOn.Checked Then
                    WrkList.Add(" HN.SYOKEIHI_FL = 1 ")
                End If
                If WrkList.Count = 1 Then
                    strWhere &= (" AND (" & WrkList(0) & ")")
                ElseIf WrkList.Count > 1 Then
                    strWhere &= (" AND (")
                    For wI As Integer = 0 To WrkList.Count - 1
                        If wI = WrkList.Count - 1 Then
                            strWhere &= (WrkList(wI) & ")")
                        Else
                            strWhere &= (WrkList(wI) & " OR ")
                        End If
                    Next
                End If
            End If

            '============================================================================
            '②検索のあいまい化
            '============================================================================

            Select Case m_Aimai
                'コード検索
                Case enmAimai.Cd
                    ' Example: txtAimai "ab cd" with cboBasyo index 0 (m_TopWildCard "%") yields
                    ' AND (HN.HIN_CD LIKE '%ab%') AND (HN.HIN_CD LIKE '%cd%'). With any other
                    ' index the terms become 'ab%' and 'cd%', which is starts-with matching.
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strWhere &= (" AND (HN.HIN_CD LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') ")
                        End If
                    Next
                'カナ検索
                Case enmAimai.Km
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            ' Japanese_CI_AS has no KS part, so it is kana-insensitive. Unlike the
                            ' kana search in SearchNounyu, hiragana and katakana terms match each
                            ' other here.
                            strWhere &= (" AND (HN.HIN_KM LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%' COLLATE Japanese_CI_AS) ")
                        End If
                    Next
                '名称検索
                Case enmAimai.Nm
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strWhere &= (" AND (HN.HIN_NM LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%' COLLATE Japanese_CI_AS) ")
                        End If
                    Next
            End Select

            ' This is the same OR group of kana prefixes as in SearchNounyu, applied to HIN_KM
            ' with the kana-insensitive collation.
            If m_kensakuKana.Length > 0 Then
                Dim sql As String = ""

                For j = 0 To m_kensakuKana.Length - 1
                    If j = 0 Then
                        sql = " (HN.HIN_KM LIKE '" & (m_kensakuKana(j).Replace("'", "''") & "%' COLLATE Japanese_CI_AS) ")
                    Else
                        sql &= (" OR (HN.HIN_KM LIKE '" & (m_kensakuKana(j).Replace("'", "''") & "%' COLLATE Japanese_CI_AS) "))

                    End If
                Next

                strWhere &= (" AND (" & sql & ") ")

            End If

            strSql = strSELECT & FK02.gstrFK02_Sql & strWhere

            'ソート指定
            If cboSortKey.SelectedIndex = 1 Then
                'カナ名
                If cboSortType.SelectedIndex = 1 Then
                    strSql &= ("ORDER BY HN.HIN_KM DESC")
                Else
                    strSql &= ("ORDER BY HN.HIN_KM ASC")
                End If
            Else '規定値
                If cboSortType.SelectedIndex = 1 Then
                    strSql &= ("ORDER BY HN.HIN_CD DESC")
                Else
                    strSql &= ("ORDER BY HN.HIN_CD ASC")
                End If
            End If

            ' ExecuteAdapter fills m_ds. Only Ok and Inv are treated as success.
            strA = FK01.gcnnMain.ExecuteAdapter(strSql, m_ds, "")

            If strA <> Com01Def.Com01Err.Ok And strA <> Com01Def.Com01Err.Inv Then
                strMsg = "商品マスタの読み込みに失敗しました。"
                ' Exit Sub inside Try still runs Finally, so the message is shown. The
                ' m_dtHinMulti setup below is skipped when loading fails.
                Exit Sub
            End If

            ' In Hin_Multi mode, m_dtHinMulti is created only while it is Nothing. Clone copies
            ' the result table's columns without rows, and a string KANRI_NO column is added.
            ' Later searches keep the existing table, so its columns follow the first successful
            ' result.
            If m_iniFK02Mode = FK02.FK02Mode.Hin_Multi AndAlso m_dtHinMulti Is Nothing Then
                m_dtHinMulti = m_ds.Tables(0).Clone
                m_dtHinMulti.Columns.Add("KANRI_NO", Type.GetType("System.String"))
            End If


        Catch ex As Exception
            Dim stMsg As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                                    stMsg.GetMethod.ReflectedType.ToString() & ControlChars.CrLf &
                                    stMsg.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg,
                                C_MODULE_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 検索処理（摘要）
    ''' </summary>
    ''' <param name="PI_Bassui">あいまい検索値</param>
    ''' <remarks></remarks>
    Private Sub SearchTekiyou(ByRef PI_Bassui() As String)
        Dim strBassui As String
        Dim strSql As String = ""
        Dim strWhere As String = ""
        Dim strSELECT As String = ""
        Dim strA As Com01Def.Com01Err
        Dim strMsg As String = ""

        Try
            '件数設定
            If FK02.gstrFK02_Top = 0 Then
                strSELECT &= "SELECT "
            Else
                strSELECT &= "SELECT TOP " & FK02.gstrFK02_Top & " "
            End If

            '============================================================================
            '①特有の検索項目（条件指定）
            '============================================================================

            '============================================================================
            '②検索のあいまい化
            '============================================================================

            Select Case m_Aimai
                'コード検索
                Case enmAimai.Cd
                    ' Only code and name terms are handled here. With m_Aimai on Km no case
                    ' matches, so txtAimai adds no condition and m_kensakuKana is not read by this
                    ' method.
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strWhere &= (" AND (TY.TEKI_CD LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') ")
                        End If
                    Next
                '名称検索
                Case enmAimai.Nm
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strWhere &= (" AND (TY.TEKI_NM LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%' COLLATE Japanese_CI_AS)")
                        End If
                    Next
            End Select

            strSql = strSELECT & FK02.gstrFK02_Sql & strWhere

            'ソート指定
            If cboSortType.SelectedIndex = 1 Then
                ' Sorting is always by TEKI_CD. cboSortKey is not consulted; only cboSortType
                ' index 1 switches to descending.
                strSql &= ("ORDER BY TY.TEKI_CD DESC")
            Else
                strSql &= ("ORDER BY TY.TEKI_CD ASC")
            End If


            ' ExecuteAdapter fills m_ds; any status other than Ok or Inv produces the message
            ' below.
            strA = FK01.gcnnMain.ExecuteAdapter(strSql, m_ds, "")

            If strA <> Com01Def.Com01Err.Ok And strA <> Com01Def.Com01Err.Inv Then
                strMsg = "口座マスタの読み込みに失敗しました。"
            End If
        Catch ex As Exception
            Dim stMsg As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                                    stMsg.GetMethod.ReflectedType.ToString() & ControlChars.CrLf &
                                    stMsg.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg,
                                C_MODULE_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 検索処理（口座マスタ）
    ''' </summary>
    ''' <param name="PI_Bassui">あいまい検索値</param>
    ''' <remarks></remarks>
    Private Sub SearchKoza(ByRef PI_Bassui() As String)
        Dim strBassui As String
        Dim strSql As String = ""
        Dim strWhere As String = ""
        Dim strSELECT As String = ""
        Dim strA As Com01Def.Com01Err
        Dim strMsg As String = ""

        Try
            '件数設定
            If FK02.gstrFK02_Top = 0 Then
                strSELECT &= "SELECT "
            Else
                strSELECT &= "SELECT TOP " & FK02.gstrFK02_Top & " "
            End If

            '============================================================================
            '①特有の検索項目（条件指定）
            '============================================================================

            '============================================================================
            '②検索のあいまい化
            '============================================================================

            Select Case m_Aimai
                'コード検索
                Case enmAimai.Cd
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strWhere &= " AND (KO.KOZA_CD LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') "
                        End If
                    Next
                'カナ検索
                Case enmAimai.Km
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            ' The kana term goes through Com06.Com06_ForSql and carries no COLLATE
                            ' clause, so the match follows the collation of KANAMEIGI itself.
                            strWhere &= " AND (KO.KANAMEIGI LIKE '" & m_TopWildCard & Com06.Com06_ForSql(strBassui, False) & "%') "
                        End If
                    Next
                '名称検索
                Case enmAimai.Nm
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strWhere &= " AND (KO.KOZA_NM LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%' COLLATE Japanese_CI_AS)"
                        End If
                    Next
            End Select

            strSql = strSELECT & FK02.gstrFK02_Sql & strWhere

            'ソート指定
            If cboSortKey.SelectedIndex = 1 Then
                'カナ名
                If cboSortType.SelectedIndex = 1 Then
                    ' Sort key index 1 orders by KANAMEIGI; otherwise the order is by KOZA_CD.
                    strSql &= ("ORDER BY KO.KANAMEIGI DESC")
                Else
                    strSql &= ("ORDER BY KO.KANAMEIGI ASC")
                End If
            Else '規定値
                If cboSortType.SelectedIndex = 1 Then
                    strSql &= ("ORDER BY KO.KOZA_CD DESC")
                Else
                    strSql &= ("ORDER BY KO.KOZA_CD ASC")
                End If
            End If


            ' ExecuteAdapter fills m_ds; only Ok and Inv avoid the message.
            strA = FK01.gcnnMain.ExecuteAdapter(strSql, m_ds, "")

            If strA <> Com01Def.Com01Err.Ok And strA <> Com01Def.Com01Err.Inv Then
                strMsg = "口座マスタの読み込みに失敗しました。"
            End If
        Catch ex As Exception
            Dim stMsg As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                                    stMsg.GetMethod.ReflectedType.ToString() & ControlChars.CrLf &
                                    stMsg.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg,
                                C_MODULE_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "コントロールイベント"

    ''' <summary>
    ''' 抜き取り条件変更後の処理(コード)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub radBassuiCd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBassuiCd.CheckedChanged
        ' CheckedChanged also fires when a radio button becomes unchecked; the guard acts only
        ' when m_Aimai actually changes. Switching mode clears txtAimai, so text typed for one
        ' mode is not searched under another. Code mode takes its IME setting from
        ' FK01.gusrEditerCharSet_MstCd.
        If m_Aimai <> enmAimai.Cd Then
            m_Aimai = enmAimai.Cd : txtAimai.Text = "" : txtAimai.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
        End If
    End Sub
    ''' <summary>
    ''' 抜き取り条件変更後の処理(カナ)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub radBassuiKm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBassuiKm.CheckedChanged
        If m_Aimai <> enmAimai.Km Then
            ' Kana mode switches the IME to half-width katakana for typing kana terms.
            m_Aimai = enmAimai.Km : txtAimai.Text = "" : txtAimai.ImeMode = ImeMode.KatakanaHalf
        End If
    End Sub
    ''' <summary>
    ''' 抜き取り条件変更後の処理(名称)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub radBassuiNm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBassuiNm.CheckedChanged
        If m_Aimai <> enmAimai.Nm Then
            ' Name mode switches the IME to hiragana.
            m_Aimai = enmAimai.Nm : txtAimai.Text = "" : txtAimai.ImeMode = ImeMode.Hiragana
        End If
    End Sub

    ''' <summary>
    ''' クリアボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        ' Resets the 案件 combo to its first item and clears the search text, the txtBassui1_Cd code
        ' and its name label. Other filters, such as the classification boxes, the target radios
        ' and the tax checkboxes, keep their values.
        cboJigyou.SelectedIndex = 0
        txtAimai.Text = ""
        txtBassui1_Cd.Text = ""
        lblBassui1_Rm.Text = ""
    End Sub

    ''' <summary>
    ''' スプレッドダブルクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub spdMain_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        ' Double-clicking a cell acts as pressing OK. Because Nothing is passed, btnOk_Click must
        ' not depend on sender or e.
        btnOk_Click(Nothing, Nothing)
    End Sub

    Private Sub spdMain_Enter(sender As Object, e As EventArgs) Handles spdMain.Enter

    End Sub
    ''' <summary>
    ''' セル選択時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub spdMain_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMain.EnterCell
        ' Runs the detail checkbox handler with Nothing arguments on every cell move, so that
        ' handler must work without sender or e.
        chkShowSyosai_CheckedChanged(Nothing, Nothing)
    End Sub

    Private Sub spdMain_Leave(sender As Object, e As EventArgs) Handles spdMain.Leave

    End Sub
#End Region

#Region "バックグラウンド(検索)"
    ''' <summary>
    ''' 繰り返し処理 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub bgWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
        Dim strBassuis As String()
        Dim strMsg As String = ""
        Try
            ' -255 is the result left for RunWorkerCompleted, which copies it into iRet. Nothing
            ' in this method replaces it.
            e.Result = -255

            '抜き取り値を設定
            strBassuis = Split(txtAimai.Text, " ")
            '検索位置設定
            If cboBasyo.SelectedIndex = 0 Then
                ' Index 0 (含む) puts a leading % before every term, so it matches anywhere; any
                ' other index matches only from the start. Split on a single space turns an empty
                ' txtAimai into one empty term, which every search method skips, so only the other
                ' filters apply.
                m_TopWildCard = "%"
            Else
                m_TopWildCard = ""
            End If

            ' The search methods read FK02.gstrFK02_Sql as the start of every query. Restoring
            ' these shared values from this form's initial mode and SQL here guarantees they are
            ' correct when the methods run.
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql

            '対象CDの選択
            Select Case FK02.genmFK02_Mode

                Case FK02.FK02Mode.Toksk
                    '＜得意先マスタ＞==============================================
                    SearchToksk(strBassuis)

                Case FK02.FK02Mode.Seqsk
                    '＜請求先マスタ＞==============================================
                    SearchSeqsk(strBassuis)

                Case FK02.FK02Mode.Genba
                    '＜現場マスタ＞================================================
                    SearchGenba(strBassuis)

                Case FK02.FK02Mode.Sirsk
                    '＜仕入先マスタ＞==============================================
                    SearchSirsk(strBassuis)

                Case FK02.FK02Mode.Sihsk
                    '＜仕入先マスタ(発注用)＞==============================================
                    SearchSihsk(strBassuis)

                Case FK02.FK02Mode.Nounyu
                    '＜納入先マスタ＞==============================================
                    SearchNounyu(strBassuis)

                ' Single and multi product modes share SearchHin, which also prepares m_dtHinMulti
                ' in multi mode.
                Case FK02.FK02Mode.Hin, FK02.FK02Mode.Hin_Multi
                    '＜商品マスタ＞================================================
                    SearchHin(strBassuis)

                Case FK02.FK02Mode.Tekiyou
                    '＜摘要マスタ＞================================================
                    SearchTekiyou(strBassuis)

                Case FK02.FK02Mode.Koza
                    '＜相手先口座マスタ＞================================================
                    SearchKoza(strBassuis)

                ' No search runs in this mode, so m_ds keeps its earlier contents, and
                ' RunWorkerCompleted binds nothing for it.
                Case FK02.FK02Mode.Toksk_2
                    '・請求書Ⅱ用【得意先】
            End Select

        Catch ex As Exception
            ' An exception in dispatch is shown under C_MSGBOX_TITLE. The search methods use
            ' C_MODULE_NAME as their title instead.
            Dim stMsg As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                                    stMsg.GetMethod.ReflectedType.ToString & ControlChars.CrLf &
                                    stMsg.GetMethod.Name
        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg,
                                C_MSGBOX_TITLE,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' プログレス部分
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub bgWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorker.ProgressChanged

    End Sub
    ''' <summary>
    ''' 処理完了時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub bgWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
        Dim strMsg As String = ""
        Dim iRet As Integer
        Try
            '候補値格納
            ReDim m_kensakuKana(-1)
            'データが取得できてなかったら戻り
            If (m_ds.Tables.Count = 0) Then
                ' m_kensakuKana is emptied before these checks, so kana candidates never carry
                ' over even when nothing loaded. With no table or no columns the grid is left as
                ' it was. Exit Sub still runs Finally, so the form is re-enabled.
                Exit Sub
            End If
            If m_ds.Tables(0).Columns.Count = 0 Then
                Exit Sub
            End If

            ' The same shared FK02 values are restored before the binding choice, so the grid
            ' layout follows this form's mode.
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql

            Select Case FK02.genmFK02_Mode

                Case FK02.FK02Mode.Toksk
                    '＜得意先マスタ＞==============================================
                    With spdMain.ActiveSheet
                        ' DataSource is the first result table. BindDataColumn maps each grid
                        ' column index to a result column name, so the base query for this mode
                        ' must return exactly these names. The mode's SetCol method runs
                        ' afterwards.
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "TOKSK_CD")     '得意先ｺｰﾄﾞ
                        .BindDataColumn(1, "TOKSK_NM1")    '得意先名1
                        .BindDataColumn(2, "TOKSK_NM2")    '得意先名2
                        .BindDataColumn(3, "ADR1")         '住所1
                        .BindDataColumn(4, "ADR2")         '住所2
                    End With
                    SetColToksk()

                Case FK02.FK02Mode.Seqsk
                    '＜請求先マスタ＞==============================================
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "SEQSK_CD")     '請求先ｺｰﾄﾞ
                        .BindDataColumn(1, "TOKSK_NM1")    '得意先名1
                        .BindDataColumn(2, "TOKSK_NM2")    '得意先名2
                    End With
                    SetColSeqsk()

                Case FK02.FK02Mode.Genba
                    '＜現場マスタ＞================================================
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "TOKSK_CD")     '得意先ｺｰﾄﾞ
                        .BindDataColumn(1, "GENBA_CD")    '現場ｺｰﾄﾞ
                        .BindDataColumn(2, "GENBA_NM1")    '現場名1
                        .BindDataColumn(3, "GENBA_NM2")    '現場名2
                        .BindDataColumn(4, "ADR1")         '住所1
                        .BindDataColumn(5, "ADR2")         '住所2
                    End With
                    SetColGenba()

                Case FK02.FK02Mode.Sirsk
                    '＜仕入先マスタ＞==============================================
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "SIRSK_CD")     '仕入先ｺｰﾄﾞ
                        .BindDataColumn(1, "SIRSK_NM1")    '仕入先名1
                        .BindDataColumn(2, "SIRSK_NM2")    '仕入先名2
                    End With
                    SetColSirsk()

                Case FK02.FK02Mode.Sihsk
                    '＜仕入先マスタ(発注用)＞==============================================
                    With spdMain.ActiveSheet
                        ' This mode reuses the column names and SetColSirsk from Sirsk, so its
                        ' query must return SIRSK_CD, SIRSK_NM1 and SIRSK_NM2.
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "SIRSK_CD")     '仕入先ｺｰﾄﾞ
                        .BindDataColumn(1, "SIRSK_NM1")    '仕入先名1
                        .BindDataColumn(2, "SIRSK_NM2")    '仕入先名2
                    End With
                    SetColSirsk()

                Case FK02.FK02Mode.Nounyu
                    '＜納入先マスタ＞==============================================
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "NOUNYU_CD")     '納入先ｺｰﾄﾞ
                        .BindDataColumn(1, "NOUNYU_NM1")    '納入先名1
                        .BindDataColumn(2, "NOUNYU_NM2")    '納入先名2
                    End With
                    SetColNounyu()

                Case FK02.FK02Mode.Hin
                    '＜商品マスタ＞================================================
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "HIN_CD")       '商品ｺｰﾄﾞ
                        ' Only grid columns 0 and 2 are bound here; column 1 gets no data column.
                        .BindDataColumn(2, "HIN_NM")       '商品名
                    End With
                    SetColHin()
                    ' Unlike Hin_Multi below, single product mode also runs the detail handler
                    ' after binding.
                    chkShowSyosai_CheckedChanged(Nothing, Nothing)
                Case FK02.FK02Mode.Hin_Multi
                    '商品（連続入力）は構成品も含めて選択可にする。
                    '＜商品マスタ＞================================================
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "HIN_CD")       '商品ｺｰﾄﾞ
                        .BindDataColumn(2, "HIN_NM")       '商品名
                    End With
                    SetColHin()

                Case FK02.FK02Mode.Tekiyou
                    '＜摘要マスタ＞================================================
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "TEKI_CD")       '摘要ｺｰﾄﾞ
                        .BindDataColumn(1, "TEKI_NM")        '摘要名
                    End With
                    SetColTekiyou()

                Case FK02.FK02Mode.Koza
                    '＜相手先口座マスタ＞================================================
                    With spdMain.ActiveSheet
                        .DataSource = m_ds.Tables(0)
                        .BindDataColumn(0, "KOZA_CD")      '口座コード
                        .BindDataColumn(1, "KOZA_NM")          '口座名
                        .BindDataColumn(2, "KOZA_SYU_NM")  '口座種類名
                        .BindDataColumn(3, "KANAMEIGI")      'カナ名
                    End With
                    SetColKoza()

                Case FK02.FK02Mode.Toksk_2
                    '・請求書Ⅱ用【得意先】
            End Select

            ' Receives the -255 set at the start of DoWork.
            iRet = e.Result

            ' When the grid has rows, focus goes to the grid and OK is enabled. When it is empty,
            ' focus returns to whichever search-mode radio is checked and OK is disabled, so
            ' nothing can be confirmed from an empty result.
            If spdMain.ActiveSheet.Rows.Count > 0 Then
                Me.ActiveControl = spdMain
                btnOk.Enabled = True
            Else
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
            Dim stMsg As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                                    stMsg.GetMethod.ReflectedType.ToString() & ControlChars.CrLf &
                                    stMsg.GetMethod.Name
        Finally
            ' The form is re-enabled and the cursor restored in every outcome, including the early
            ' exits and any exception above.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            'アニメーション停止
            Ani_ProgressRev1.EndDsp()


            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "コントロールイベント(検索)"

    Private Sub cboBasyo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboBasyo.SelectedIndexChanged

        ' The label mirrors the matching rule in bgWorker_DoWork: index 0 adds a leading % so
        ' terms match anywhere (含む); other indexes match only from the start (始まる).
        If cboBasyo.SelectedIndex = 0 Then
            lblFukumu.Text = "含む"
        Else
            lblFukumu.Text = "始まる"
        End If


    End Sub

#End Region

#End Region

End Class
