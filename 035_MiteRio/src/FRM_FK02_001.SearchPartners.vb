Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    '初期時のキー位置指定

    '曖昧コード検索 

    'コード順検索/名前順検索

#Region "OKボタンが押された時の処理"
    ''' <summary>
    ''' Copies the grid's active row into the FK02 record that matches the form's mode, sets
    ''' FK02.gblnFK02_Select to True and closes the form, so the code that showed this form reads
    ''' the chosen row from the FK02 fields after it closes.
    ''' </summary>
    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Dim Wst_ErrMsg As String    'エラー発生時のメッセージ
        Dim WusrRec As DataRow

        Wst_ErrMsg = ""

        Try
            ' With no table or no rows, Exit Try goes straight to Finally with an empty message,
            ' so nothing is shown, the form stays open and gblnFK02_Select keeps its earlier
            ' value.
            If m_ds.Tables.Count = 0 Then Exit Try
            If m_ds.Tables(0).Rows.Count = 0 Then Exit Try

            ' The sheet's active row index is used directly as the row position in the first
            ' table, so the sheet is expected to list the table rows in the same order.
            WusrRec = m_ds.Tables(0).Rows(spdMain.ActiveSheet.ActiveRowIndex)

            'パラメータのモード設定
            FK02.genmFK02_Mode = m_iniFK02Mode

            'データ取得用SQLをセット
            FK02.gstrFK02_Sql = m_iniSql

            ' Mode and SQL were just restored from m_iniFK02Mode and m_iniSql, the values this
            ' form holds, so this dispatch and any later reader of FK02 see the mode the form was
            ' opened for rather than whatever FK02 held.
            Select Case FK02.genmFK02_Mode

                ' The customer mode and the billing mode share SetTokskRec and differ only in the
                ' target record; the mode is passed so the helper can tell them apart.
                Case FK02.FK02Mode.Toksk    '得意先マスタ
                    '読込みデータを該当のレコードへ移送
                    FK02.SetTokskRec(WusrRec, FK02.genmFK02_Mode, FK02.gusrFK02_Toksk)

                Case FK02.FK02Mode.Seqsk    '請求先マスタ
                    '読込みデータを該当のレコードへ移送
                    FK02.SetTokskRec(WusrRec, FK02.genmFK02_Mode, FK02.gusrFK02_Seqsk)


                ' The supplier mode and the payee mode share SetSirskRec in the same way, each
                ' writing its own record.
                Case FK02.FK02Mode.Sirsk    '仕入先
                    '読込みデータを該当のレコードへ移送
                    FK02.SetSirskRec(WusrRec, FK02.genmFK02_Mode, FK02.gusrFK02_Sirsk)

                Case FK02.FK02Mode.Sihsk
                    '読込みデータを該当のレコードへ移送
                    FK02.SetSirskRec(WusrRec, FK02.genmFK02_Mode, FK02.gusrFK02_Sihsk)

                ' Each column goes through Trim, which converts it to a string first; a DBNull
                ' column cannot be converted, so the exception lands in Catch and the form stays
                ' open.
                Case FK02.FK02Mode.Nounyu   '納入先マスタ
                    '読込みデータを該当のレコードへ移送
                    With FK02.gusrFK02_Nounyu
                        .NOUNYU_CD = Trim(WusrRec("NOUNYU_CD"))
                        .NOUNYU_NM1 = Trim(WusrRec("NOUNYU_NM1"))
                        .NOUNYU_NM2 = Trim(WusrRec("NOUNYU_NM2"))
                        .TOKSK_CD = Trim(WusrRec("TOKSK_CD"))
                        .NOUNYU_RM = Trim(WusrRec("NOUNYU_RM"))
                        .POST_NO = Trim(WusrRec("POST_NO"))
                        .ADR1 = Trim(WusrRec("ADR1"))
                        .ADR2 = Trim(WusrRec("ADR2"))
                        .TELNO = Trim(WusrRec("TELNO"))
                        .FAXNO = Trim(WusrRec("FAXNO"))
                        .JIGYOU_CD = Trim(WusrRec("JIGYOU_CD"))
                    End With

                Case FK02.FK02Mode.Chokuso  '直送先マスタ
                    '読込みデータを該当のレコードへ移送
                    With FK02.gusrFK02_Chokuso
                        .CHOKUSO_CD = Trim(WusrRec("CHOKUSO_CD"))
                        .CHOKUSO_NM1 = Trim(WusrRec("CHOKUSO_NM1"))
                        .CHOKUSO_NM2 = Trim(WusrRec("CHOKUSO_NM2"))
                        .SIRSK_CD = Trim(WusrRec("SIRSK_CD"))
                        .CHOKUSO_RM = Trim(WusrRec("CHOKUSO_RM"))
                        .POST_NO = Trim(WusrRec("POST_NO"))
                        .ADR1 = Trim(WusrRec("ADR1"))
                        .ADR2 = Trim(WusrRec("ADR2"))
                        .TELNO = Trim(WusrRec("TELNO"))
                        .JIGYOU_CD = Trim(WusrRec("JIGYOU_CD"))
                    End With

                ' Only the code and the name are copied for this mode.
                Case FK02.FK02Mode.Unsou
                    With FK02.gusrFK02_Unsou
                        .UNSOU_CD = Trim(WusrRec("UNSOU_CD"))
                        .UNSOU_NM = Trim(WusrRec("UNSOU_NM"))
                    End With

                Case FK02.FK02Mode.Soufu
                    With FK02.gusrFK02_Soufu
                        .SOUFU_CD = Trim(WusrRec("SOUFU_CD"))
                        .SOUFU_NM1 = Trim(WusrRec("SOUFU_NM1"))
                        .SOUFU_NM2 = Trim(WusrRec("SOUFU_NM2"))
                        .SOUFU_RM = Trim(WusrRec("SOUFU_RM"))
                        .POST_NO = Trim(WusrRec("POST_NO"))
                        .ADR1 = Trim(WusrRec("ADR1"))
                        .ADR2 = Trim(WusrRec("ADR2"))
                        .TELNO = Trim(WusrRec("TELNO"))
                    End With

                ' Unlike the customer and supplier helpers, SetHinRec takes no mode argument.
                Case FK02.FK02Mode.Hin  '品名マスタ
                    '読込みデータを該当のレコードへ移送
                    FK02.SetHinRec(WusrRec, FK02.gusrFK02_Hin)

                Case FK02.FK02Mode.Tekiyou
                    With FK02.gusrFK02_Tekiyou
                        .TEKI_CD = Trim(WusrRec("TEKI_CD"))
                        .TEKI_NM1 = Trim(WusrRec("TEKI_NM1"))
                        .TEKI_NM2 = Trim(WusrRec("TEKI_NM2"))
                    End With

                Case FK02.FK02Mode.Koza
                    '読込みデータを該当のレコードへ移送
                    With FK02.gusrFK02_Koza
                        .KOZA_CD = Trim(WusrRec("KOZA_CD"))
                        .BANK_CD = Trim(WusrRec("BANK_CD"))
                        .SITEN_CD = Trim(WusrRec("SITEN_CD"))
                        ' KOZA_SYU is the one field cast to the genmKozaSyu enum instead of
                        ' trimmed; its display text travels separately in KOZA_SYU_NM.
                        .KOZA_SYU = CType(WusrRec("KOZA_SYU"), genmKozaSyu)
                        .KOZA_SYU_NM = Trim(WusrRec("KOZA_SYU_NM"))
                        .KOZA_NO = Trim(WusrRec("KOZA_NO"))
                        .KOZA_NM = Trim(WusrRec("KOZA_NM"))
                        .BANK_KM = Trim(WusrRec("BANK_KM"))
                        .SITEN_KM = Trim(WusrRec("SITEN_KM"))
                        .KANAMEIGI = Trim(WusrRec("KANAMEIGI"))
                        .YAYOI_HJO = Trim(WusrRec("YAYOI_HJO"))         '202011 add
                        .BUGYO_HJO = Trim(WusrRec("BUGYO_HJO"))         '202011 add
                    End With
            End Select

            ' The flag is set only after a record has been copied; any exception in the Select
            ' reaches Catch first, so a failed copy never reports a selection.
            FK02.gblnFK02_Select = True

            ' Exit Sub inside Try still runs Finally, but the message is empty there, so no box
            ' appears.
            Me.Close()
            Exit Sub

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message shows the
            ' exception text followed by this form's type name and the method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            Wst_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

            Exit Sub

        Finally
            ' Each handler here shows its error from Finally, so any path that set a message,
            ' whether by a failure code or by an exception, raises exactly one box.
            If Wst_ErrMsg <> "" Then
                MessageBox.Show(Wst_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "キャンセルボタンが押された時の処理"
    ''' <summary>
    ''' Cancel marks that nothing was chosen and leaves the FK02 records as they were.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        FK02.gblnFK02_Select = False

        Me.Close()

    End Sub
#End Region

#Region "得意先マスタ検索"
    '-----------------------------------------------------------------------------
    '機能      :得意先マスタ検索
    '
    '
    '   PI_Bassui:コード/名前に該当する条件の配列
    '-----------------------------------------------------------------------------
    Private Sub SearchToksk(ByRef PI_Bassui() As String)
        Dim Wst_Bassui As String    '検索条件
        Dim WstSql1 As String
        Dim WstSql2 As String
        Dim Wst_Sql As String
        Dim Wrc As Com01Def.Com01Err
        Dim Wst_ErrMsg As String    'エラー発生時のメッセージ

        Wst_ErrMsg = ""

        Wst_Sql = ""

        WstSql2 = ""
        WstSql1 = ""

        ' The query is built in three parts: WstSql1 is the SELECT head ending in "TK.*, ",
        ' FK02.gstrFK02_Sql must continue with more columns, the FROM aliasing TK and an open
        ' WHERE clause, and WstSql2 appends AND conditions. The result is loaded into m_ds, which
        ' btnOk_Click reads.
        Try
            ' When FK02.gstrFK02_Top holds a limit, it caps the rows; a value of 100 gives "SELECT
            ' TOP 100 TK.*, ".
            If FK02.gstrFK02_Top = Nothing Then
                WstSql1 = WstSql1 & "SELECT TK.*, "
            Else
                WstSql1 = WstSql1 & "SELECT TOP " & CStr(FK02.gstrFK02_Top) & " TK.*, "
            End If

            ' The office filter applies only when an item is selected and its Tag text is not
            ' empty; an item with an empty Tag means no office filter. A Tag of 01 adds " AND
            ' (TK.JIGYOU_CD = '01')".
            If cboJigyou.SelectedItem IsNot Nothing Then                    '事業所が選択されてる場合
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then             '事業所ではない場合
                    WstSql2 = WstSql2 & " AND (TK.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString & "')"
                End If
            End If

            ' m_Aimai picks the column, and each non-empty term adds its own AND clause, so a row
            ' must match every term; empty entries are skipped. Single quotes are doubled, and
            ' m_TopWildCard goes before the term with % after it, so the term AB becomes LIKE
            ' m_TopWildCard & "AB%".
            Select Case m_Aimai
                Case enmAimai.Cd            'コード検索
                    For Each Wst_Bassui In PI_Bassui
                        If Wst_Bassui <> "" Then
                            WstSql2 = WstSql2 & " AND (TK.TOKSK_CD LIKE '" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Km            'カナ名で検索
                    For Each Wst_Bassui In PI_Bassui
                        If Wst_Bassui <> "" Then
                            ' The kana and name searches use N'' literals so that Japanese text is
                            ' sent as Unicode; the code search uses a plain literal.
                            WstSql2 = WstSql2 & " AND (TK.TOKSK_KM LIKE N'" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Nm            '漢字名で検索
                    For Each Wst_Bassui In PI_Bassui
                        If Wst_Bassui <> "" Then
                            ' In name mode a term matches if it fits either TOKSK_NM1 or
                            ' TOKSK_NM2.
                            WstSql2 = WstSql2 & " AND ((TK.TOKSK_NM1 LIKE N'" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%') OR (TK.TOKSK_NM2 LIKE N'" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%'))"
                        End If
                    Next
            End Select

            ' Because every clause in WstSql2 begins with " AND", the SQL in FK02.gstrFK02_Sql has
            ' to end inside a WHERE condition.
            Wst_Sql = WstSql1 & FK02.gstrFK02_Sql & WstSql2

            ' Only enmSort.Km sorts by kana; any other value, including an unset one, sorts by
            ' code.
            Select Case m_Sort
                Case enmSort.Km     'カナ順に並べる
                    Wst_Sql = Wst_Sql & "ORDER BY TK.TOKSK_KM "
                Case Else           'コード順に並べる
                    Wst_Sql = Wst_Sql & "ORDER BY TK.TOKSK_CD "
            End Select

            ' ExecuteAdapter fills m_ds from the built SQL. Ok and Inv both pass without a
            ' message, and any other result code shows the read-failure text. An empty result
            ' leaves m_ds without rows, which btnOk_Click then ignores.
            Wrc = FK01.gcnnMain.ExecuteAdapter(Wst_Sql, m_ds, "")
            Select Case Wrc
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                Case Else
                    Wst_ErrMsg = "得意先マスタの読み込みに失敗しました。"
            End Select

            ' Exit Sub still runs Finally, which shows the message only if one was set above.
            Exit Sub

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            Wst_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

            Exit Sub

        Finally
            If Wst_ErrMsg <> "" Then
                MessageBox.Show(Wst_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "得意先マスタ検索（請求先取得）"
    '-----------------------------------------------------------------------------
    '機能      :得意先マスタ検索（請求先取得）
    '
    '
    '   PI_Bassui:コード/名前に該当する条件の配列
    '-----------------------------------------------------------------------------
    Private Sub SearchSeqsk(ByRef PI_Bassui() As String)
        Dim Wst_Bassui As String    '検索条件
        Dim WstSql1 As String
        Dim WstSql2 As String
        Dim Wst_Sql As String
        Dim Wrc As Com01Def.Com01Err
        Dim Wst_ErrMsg As String    'エラー発生時のメッセージ

        Wst_ErrMsg = ""

        Wst_Sql = ""

        ' This builds the same query as SearchToksk, with the same TK alias and TOKSK columns;
        ' only the failure message differs, so the two must be changed together.
        WstSql2 = ""
        WstSql1 = ""

        Try
            If FK02.gstrFK02_Top = Nothing Then
                WstSql1 = WstSql1 & "SELECT TK.*, "
            Else
                WstSql1 = WstSql1 & "SELECT TOP " & CStr(FK02.gstrFK02_Top) & " TK.*, "
            End If

            If cboJigyou.SelectedItem IsNot Nothing Then                '事業所が選択されてる場合
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then         '事業所以外なら
                    WstSql2 = WstSql2 & " AND (TK.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString & "')"
                End If
            End If

            Select Case m_Aimai
                Case enmAimai.Cd            'コード検索
                    For Each Wst_Bassui In PI_Bassui
                        If Wst_Bassui <> "" Then
                            ' Each non-empty term adds its own AND clause, so all terms must
                            ' match; quotes are doubled and m_TopWildCard goes before the term.
                            WstSql2 = WstSql2 & " AND (TK.TOKSK_CD LIKE '" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Km            'カナ名で検索
                    For Each Wst_Bassui In PI_Bassui
                        If Wst_Bassui <> "" Then
                            WstSql2 = WstSql2 & " AND (TK.TOKSK_KM LIKE N'" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Nm            '漢字名で検索
                    For Each Wst_Bassui In PI_Bassui
                        If Wst_Bassui <> "" Then
                            WstSql2 = WstSql2 & " AND ((TK.TOKSK_NM1 LIKE N'" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%') OR (TK.TOKSK_NM2 LIKE N'" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%'))"
                        End If
                    Next
            End Select

            Wst_Sql = WstSql1 & FK02.gstrFK02_Sql & WstSql2

            Select Case m_Sort
                Case enmSort.Km     'カナ順に並べる
                    Wst_Sql = Wst_Sql & "ORDER BY TK.TOKSK_KM "
                Case Else           'コード順に並べる
                    Wst_Sql = Wst_Sql & "ORDER BY TK.TOKSK_CD "
            End Select

            ' Ok and Inv are both accepted silently; any other code gives the billing-specific
            ' failure message.
            Wrc = FK01.gcnnMain.ExecuteAdapter(Wst_Sql, m_ds, "")
            Select Case Wrc
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                Case Else
                    Wst_ErrMsg = "得意先マスタの読み込みに失敗しました。（請求先取得）"
            End Select

            Exit Sub

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            Wst_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

            Exit Sub

        Finally
            If Wst_ErrMsg <> "" Then
                MessageBox.Show(Wst_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "仕入先マスタ検索"
    '-----------------------------------------------------------------------------
    '機能      :仕入先マスタ検索
    '
    '
    '   PI_Bassui:コード/名前に該当する条件の配列
    '-----------------------------------------------------------------------------
    Private Sub SearchSirsk(ByRef PI_Bassui() As String)
        Dim Wst_Bassui As String    '検索条件
        Dim WstSql1 As String
        Dim WstSql2 As String
        Dim Wst_Sql As String
        Dim Wrc As Com01Def.Com01Err
        Dim Wst_ErrMsg As String    'エラー発生時のメッセージ

        Wst_ErrMsg = ""

        Wst_Sql = ""

        ' Same three-part build as the customer search, but on the SK alias and the SIRSK columns,
        ' so FK02.gstrFK02_Sql must alias the supplier table as SK.
        WstSql2 = ""
        WstSql1 = ""

        Try
            If FK02.gstrFK02_Top = Nothing Then
                WstSql1 = WstSql1 & "SELECT SK.*, "
            Else
                WstSql1 = WstSql1 & "SELECT TOP " & CStr(FK02.gstrFK02_Top) & " SK.*, "
            End If

            ' An empty Tag on the selected office item means no office filter is added.
            If cboJigyou.SelectedItem IsNot Nothing Then            '事業所が選択されてる場合
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then                 '事業所以外なら
                    WstSql2 = WstSql2 & " AND (SK.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString & "')"
                End If
            End If

            Select Case m_Aimai
                Case enmAimai.Cd            'コード検索
                    For Each Wst_Bassui In PI_Bassui
                        If Wst_Bassui <> "" Then
                            WstSql2 = WstSql2 & " AND (SK.SIRSK_CD LIKE '" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Km            'カナ名で検索
                    For Each Wst_Bassui In PI_Bassui
                        If Wst_Bassui <> "" Then
                            WstSql2 = WstSql2 & " AND (SK.SIRSK_KM LIKE N'" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%') "
                        End If
                    Next
                ' A term matches when it fits either SIRSK_NM1 or SIRSK_NM2, and each term adds a
                ' separate AND.
                Case enmAimai.Nm            '漢字名で検索
                    For Each Wst_Bassui In PI_Bassui
                        If Wst_Bassui <> "" Then
                            WstSql2 = WstSql2 & " AND ((SK.SIRSK_NM1 LIKE N'" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%') OR (SK.SIRSK_NM2 LIKE N'" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%'))"
                        End If
                    Next
            End Select


            Wst_Sql = WstSql1 & FK02.gstrFK02_Sql & WstSql2

            ' Kana order is used only for enmSort.Km; any other value falls back to code order.
            Select Case m_Sort
                Case enmSort.Km     'カナ順に並べる
                    Wst_Sql = Wst_Sql & "ORDER BY SK.SIRSK_KM "
                Case Else           'コード順に並べる
                    Wst_Sql = Wst_Sql & "ORDER BY SK.SIRSK_CD "
            End Select

            ' Ok and Inv are both accepted silently; any other code shows the supplier
            ' read-failure message.
            Wrc = FK01.gcnnMain.ExecuteAdapter(Wst_Sql, m_ds, "")
            Select Case Wrc
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                Case Else
                    Wst_ErrMsg = "仕入先マスタの読み込みに失敗しました。"
            End Select

            Exit Sub

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            Wst_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

            Exit Sub

        Finally
            If Wst_ErrMsg <> "" Then
                MessageBox.Show(Wst_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "仕入先マスタ検索（支払先取得）"
    '-----------------------------------------------------------------------------
    '機能      :仕入先マスタ検索（支払先取得）
    '
    '
    '   PI_Bassui:コード/名前に該当する条件の配列
    '-----------------------------------------------------------------------------
    Private Sub SearchSihsk(ByRef PI_Bassui() As String)
        Dim Wst_Bassui As String    '検索条件
        Dim WstSql1 As String
        Dim WstSql2 As String
        Dim Wst_Sql As String
        Dim Wrc As Com01Def.Com01Err
        Dim Wst_ErrMsg As String    'エラー発生時のメッセージ

        Wst_ErrMsg = ""

        Wst_Sql = ""

        ' The payee search builds the same SQL as SearchSirsk against SK and the SIRSK columns;
        ' only the failure text differs.
        WstSql2 = ""
        WstSql1 = ""

        Try
            If FK02.gstrFK02_Top = Nothing Then
                WstSql1 = WstSql1 & "SELECT SK.*, "
            Else
                WstSql1 = WstSql1 & "SELECT TOP " & CStr(FK02.gstrFK02_Top) & " SK.*, "
            End If

            If cboJigyou.SelectedItem IsNot Nothing Then        '事業所が選択されてる場合
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then             '事業所以外なら
                    WstSql2 = WstSql2 & " AND (SK.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString & "')"
                End If
            End If

            Select Case m_Aimai
                Case enmAimai.Cd            'コード検索
                    For Each Wst_Bassui In PI_Bassui
                        If Wst_Bassui <> "" Then
                            ' Each term is quote-doubled and prefixed with m_TopWildCard, and all
                            ' non-empty terms must match.
                            WstSql2 = WstSql2 & " AND (SK.SIRSK_CD LIKE '" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Km            'カナ名で検索
                    For Each Wst_Bassui In PI_Bassui
                        If Wst_Bassui <> "" Then
                            WstSql2 = WstSql2 & " AND (SK.SIRSK_KM LIKE N'" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Nm            '漢字名で検索
                    For Each Wst_Bassui In PI_Bassui
                        If Wst_Bassui <> "" Then
                            WstSql2 = WstSql2 & " AND ((SK.SIRSK_NM1 LIKE N'" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%') OR (SK.SIRSK_NM2 LIKE N'" & m_TopWildCard & Replace(Wst_Bassui, "'", "''") & "%'))"
                        End If
                    Next
            End Select


            Wst_Sql = WstSql1 & FK02.gstrFK02_Sql & WstSql2

            Select Case m_Sort
                Case enmSort.Km     'カナ順に並べる
                    Wst_Sql = Wst_Sql & "ORDER BY SK.SIRSK_KM "
                Case Else           'コード順に並べる
                    Wst_Sql = Wst_Sql & "ORDER BY SK.SIRSK_CD "
            End Select

            ' Ok and Inv pass silently; any other code shows the payee-specific message.
            Wrc = FK01.gcnnMain.ExecuteAdapter(Wst_Sql, m_ds, "")
            Select Case Wrc
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                Case Else
                    Wst_ErrMsg = "仕入先マスタの読み込みに失敗しました。（支払先取得）"
            End Select

            Exit Sub

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            Wst_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

            Exit Sub

        Finally
            If Wst_ErrMsg <> "" Then
                MessageBox.Show(Wst_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class
