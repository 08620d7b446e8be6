' Lets the user pick one partner-type record from a search grid and returns it through shared FK02
' fields. Each search routine builds a SELECT from an optional TOP count, the shared fragment
' FK02.gstrFK02_Sql, a cboJigyou division filter and one AND filter per search term. It then adds
' an ORDER BY chosen by m_Sort and fills m_ds through FK01.gcnnMain.ExecuteAdapter. OK reads table
' 0 of m_ds at the grid's active row, copies that row into the record for the current mode and
' sets FK02.gblnFK02_Select, while Cancel clears that flag. A search must fill m_ds first, and the
' grid rows must follow the table's row order.
Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

#Region "定数定義 ---------------------------------------------------------"

#End Region

#Region "変数定義 ---------------------------------------------------------"

    '-------------------------------------------------------------------------------------------------
#End Region

#Region "コントロール定義 -------------------------------------------------"
#End Region

#Region "プロパティ定義 ---------------------------------------------------"
    '-------------------------------------------------------------------------------------------------
#End Region

#Region "イベント定義 -----------------------------------------------------"

    ''' <summary>
    ''' OKボタン押下処理
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' strMsg stays empty on the normal path. Only the Catch fills it, and the Finally shows a
        ' message only when it is non-empty.
        Dim strMsg As String = ""
        Try
            ' With no table or no rows the handler returns without touching the shared records or
            ' the select flag, and the form stays open.
            If m_ds.Tables.Count = 0 Then Exit Sub
            If m_ds.Tables(0).Rows.Count = 0 Then Exit Sub

            'シート上で選択されている行の情報を退避
            '   選択行の行インデックスのテーブルからRowオブジェクト取得
            Dim targetRow As DataRow = m_ds.Tables(0).Rows(spdMain.ActiveSheet.ActiveRowIndex)

            ' Mode and SQL are overwritten with the values held in m_iniFK02Mode and m_iniSql, so
            ' the Select Case below dispatches on that stored mode whatever FK02.genmFK02_Mode
            ' held before.
            FK02.genmFK02_Mode = m_iniFK02Mode '選択されたときのModeをもどす
            FK02.gstrFK02_Sql = m_iniSql '選択されたときのSqlをもどす

            '   ユーザ定義へサブルーチン経由で転記
            Select Case FK02.genmFK02_Mode
                ' Customer and bill-to rows both go through SetTokskRec and differ only in the
                ' target record; the mode is passed along with it.
                Case FK02.FK02Mode.Toksk            ' 共通.得意先        (ユーザ定義 gusrFK02_Toksk)
                    FK02.SetTokskRec(targetRow, FK02.genmFK02_Mode, FK02.gusrFK02_Toksk)
                Case FK02.FK02Mode.Seqsk            ' 共通.請求先        (ユーザ定義 gusrFK02_Toksk)
                    FK02.SetTokskRec(targetRow, FK02.genmFK02_Mode, FK02.gusrFK02_Seqsk)
                ' Supplier and payee rows likewise share SetSirskRec and differ only in the target
                ' record.
                Case FK02.FK02Mode.Sirsk            ' 共通.仕入先        (ユーザ定義 gusrFK02_Sirsk)
                    FK02.SetSirskRec(targetRow, FK02.genmFK02_Mode, FK02.gusrFK02_Sirsk)
                Case FK02.FK02Mode.Sihsk            ' 共通.支払先        (ユーザ定義 gusrFK02_Sirsk)
                    FK02.SetSirskRec(targetRow, FK02.genmFK02_Mode, FK02.gusrFK02_Sihsk)
                ' Fields are copied column by column with Trim(CStr(...)). A DBNull column makes
                ' CStr throw, and a missing column makes the DataRow indexer throw. Either lands
                ' in the Catch, so the flag is not set and the form stays open.
                Case FK02.FK02Mode.Nounyu           ' 共通.納入先        (ユーザ定義 gusrFK02_Nounyu)
                    FK02.gusrFK02_Nounyu.NOUNYU_CD = Trim(CStr(targetRow("NOUNYU_CD")))
                    FK02.gusrFK02_Nounyu.NOUNYU_NM1 = Trim(CStr(targetRow("NOUNYU_NM1")))
                    FK02.gusrFK02_Nounyu.NOUNYU_NM2 = Trim(CStr(targetRow("NOUNYU_NM2")))
                    FK02.gusrFK02_Nounyu.TOKSK_CD = Trim(CStr(targetRow("TOKSK_CD")))
                    FK02.gusrFK02_Nounyu.NOUNYU_RM = Trim(CStr(targetRow("NOUNYU_RM")))
                    FK02.gusrFK02_Nounyu.POST_NO = Trim(CStr(targetRow("POST_NO")))
                    FK02.gusrFK02_Nounyu.ADR1 = Trim(CStr(targetRow("ADR1")))
                    FK02.gusrFK02_Nounyu.ADR2 = Trim(CStr(targetRow("ADR2")))
                    FK02.gusrFK02_Nounyu.TELNO = Trim(CStr(targetRow("TELNO")))
                    FK02.gusrFK02_Nounyu.FAXNO = Trim(CStr(targetRow("FAXNO")))
                    FK02.gusrFK02_Nounyu.JIGYOU_CD = Trim(CStr(targetRow("JIGYOU_CD")))
                ' Same column-by-column copy as the delivery case, so the same DBNull and
                ' missing-column rules apply.
                Case FK02.FK02Mode.Chokuso          ' 共通.直送先        (ユーザ定義 gusrFK02_Chokuso)
                    FK02.gusrFK02_Chokuso.CHOKUSO_CD = Trim(CStr(targetRow("CHOKUSO_CD")))
                    FK02.gusrFK02_Chokuso.CHOKUSO_NM1 = Trim(CStr(targetRow("CHOKUSO_NM1")))
                    FK02.gusrFK02_Chokuso.CHOKUSO_NM2 = Trim(CStr(targetRow("CHOKUSO_NM2")))
                    FK02.gusrFK02_Chokuso.SIRSK_CD = Trim(CStr(targetRow("SIRSK_CD")))
                    FK02.gusrFK02_Chokuso.CHOKUSO_RM = Trim(CStr(targetRow("CHOKUSO_RM")))
                    FK02.gusrFK02_Chokuso.POST_NO = Trim(CStr(targetRow("POST_NO")))
                    FK02.gusrFK02_Chokuso.ADR1 = Trim(CStr(targetRow("ADR1")))
                    FK02.gusrFK02_Chokuso.ADR2 = Trim(CStr(targetRow("ADR2")))
                    FK02.gusrFK02_Chokuso.TELNO = Trim(CStr(targetRow("TELNO")))
                    FK02.gusrFK02_Chokuso.JIGYOU_CD = Trim(CStr(targetRow("JIGYOU_CD")))
                ' The transport record takes only a code and a name.
                Case FK02.FK02Mode.Unsou            ' 共通.運送         (ユーザ定義 gusrFK02_Unsou)
                    FK02.gusrFK02_Unsou.UNSOU_CD = Trim(CStr(targetRow("UNSOU_CD")))
                    FK02.gusrFK02_Unsou.UNSOU_NM = Trim(CStr(targetRow("UNSOU_NM")))
                ' Same column-by-column copy as the delivery case, so the same DBNull and
                ' missing-column rules apply.
                Case FK02.FK02Mode.Soufu            ' 共通.送付先        (ユーザ定義 gusrFK02_Soufu)
                    FK02.gusrFK02_Soufu.SOUFU_CD = Trim(CStr(targetRow("SOUFU_CD")))
                    FK02.gusrFK02_Soufu.SOUFU_NM1 = Trim(CStr(targetRow("SOUFU_NM1")))
                    FK02.gusrFK02_Soufu.SOUFU_NM2 = Trim(CStr(targetRow("SOUFU_NM2")))
                    FK02.gusrFK02_Soufu.SOUFU_RM = Trim(CStr(targetRow("SOUFU_RM")))
                    FK02.gusrFK02_Soufu.POST_NO = Trim(CStr(targetRow("POST_NO")))
                    FK02.gusrFK02_Soufu.ADR1 = Trim(CStr(targetRow("ADR1")))
                    FK02.gusrFK02_Soufu.ADR2 = Trim(CStr(targetRow("ADR2")))
                    FK02.gusrFK02_Soufu.TELNO = Trim(CStr(targetRow("TELNO")))
                ' Customer item names go through SetHinRec, which receives no mode.
                Case FK02.FK02Mode.Hin              ' 共通.客先品名      (ユーザ定義 gusrFK02_Hin)
                    FK02.SetHinRec(targetRow, FK02.gusrFK02_Hin)
                ' The summary record takes a code and two name columns, each trimmed.
                Case FK02.FK02Mode.Tekiyou          ' 共通.摘要　　     (ユーザ定義 gusrFK02_Tekiyou)
                    FK02.gusrFK02_Tekiyou.TEKI_CD = Trim(CStr(targetRow("TEKI_CD")))
                    FK02.gusrFK02_Tekiyou.TEKI_NM1 = Trim(CStr(targetRow("TEKI_NM1")))
                    FK02.gusrFK02_Tekiyou.TEKI_NM2 = Trim(CStr(targetRow("TEKI_NM2")))
                ' The account record mixes trimmed text columns with one enum column, KOZA_SYU.
                Case FK02.FK02Mode.Koza             ' 口座          (ユーザ定義 gusrFK02_Koza)
                    FK02.gusrFK02_Koza.KOZA_CD = Trim(CStr(targetRow("KOZA_CD")))
                    FK02.gusrFK02_Koza.BANK_CD = Trim(CStr(targetRow("BANK_CD")))
                    FK02.gusrFK02_Koza.SITEN_CD = Trim(CStr(targetRow("SITEN_CD")))
                    ' KOZA_SYU is read as an integer and cast to FKDef.genmKozaSyu. The cast does
                    ' not check that the number is a defined member, so an unlisted code is stored
                    ' as it is. KOZA_SYU_NM is read separately from its own column.
                    FK02.gusrFK02_Koza.KOZA_SYU = CType(CInt(targetRow("KOZA_SYU")), FKDef.genmKozaSyu)
                    FK02.gusrFK02_Koza.KOZA_SYU_NM = Trim(CStr(targetRow("KOZA_SYU_NM")))
                    FK02.gusrFK02_Koza.KOZA_NO = Trim(CStr(targetRow("KOZA_NO")))
                    FK02.gusrFK02_Koza.KOZA_NM = Trim(CStr(targetRow("KOZA_NM")))
                    FK02.gusrFK02_Koza.BANK_KM = Trim(CStr(targetRow("BANK_KM")))
                    FK02.gusrFK02_Koza.SITEN_KM = Trim(CStr(targetRow("SITEN_KM")))
                    FK02.gusrFK02_Koza.KANAMEIGI = Trim(CStr(targetRow("KANAMEIGI")))
                    FK02.gusrFK02_Koza.YAYOI_HJO = Trim(CStr(targetRow("YAYOI_HJO")))
                    FK02.gusrFK02_Koza.BUGYO_HJO = Trim(CStr(targetRow("BUGYO_HJO")))
            End Select
            '選択フラグをON
            FK02.gblnFK02_Select = True

            '画面を閉じる
            Me.Close()
            ' A mode matched by no Case also reaches here, so the flag becomes True with no record
            ' copied. Exit Sub inside Try still runs the Finally, which shows nothing because
            ' strMsg is empty.
            Exit Sub

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this handler's own frame, so the message gives the
            ' exception text, then this form's type and the method name.
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                & stFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                & stFrame.GetMethod.Name
        Finally
            ' Runs on both paths; only an exception leaves strMsg non-empty.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 閉じるボタン押下
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' False tells the caller that no row was chosen. The shared records keep whatever they
        ' held before.
        FK02.gblnFK02_Select = False
        Me.Close()

    End Sub

#End Region

#Region "関数定義 ---------------------------------------------------------"
    ''' <summary>
    ''' 得意先マスタDB読込み
    ''' </summary>
    ''' <param name="PI_Bassui">検索文字列="" の場合は全件取得</param>
    Private Sub SearchToksk(ByRef PI_Bassui() As String)
        ' Here strMsg carries the full SQL text, not a message; errors go to strErrMsg. strSql
        ' holds the SELECT head and strTemp collects the AND filters.
        Dim strMsg As String = ""
        Dim strTemp As String = ""
        Dim stce As Com01Def.Com01Err
        Dim strSql As String = ""
        Dim strBassui As String

        Dim strErrMsg As String = ""        'エラーメッセージ
        Try
            ' Zero means no row limit. For example, 100 gives "SELECT TOP 100 TK.*, ". The head
            ' ends in a comma, so FK02.gstrFK02_Sql must continue the select list and supply FROM
            ' with alias TK and a WHERE clause that the AND filters can extend.
            If FK02.gstrFK02_Top = 0 Then
                strSql = strSql & "SELECT TK.*, "
            Else
                strSql = strSql & "SELECT TOP " & FK02.gstrFK02_Top & " TK.*, "
            End If

            '事業区分
            If cboJigyou.SelectedItem IsNot Nothing Then
                ' An item whose Tag is empty adds no division filter, and neither does an empty
                ' selection. Otherwise the Tag is matched exactly against JIGYOU_CD, with quotes
                ' doubled.
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    strTemp = strTemp & " AND (TK.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "')"
                End If
            End If

            ' 検索条件
            Select Case m_Aimai
                ' A Nothing term array throws in For Each and ends in the Catch message. An
                ' m_Aimai value outside the three cases adds no term filter at all.
                Case FRM_FK02_001.enmAimai.Cd      ' コード
                    ' Each non-empty term adds its own AND, so a record must match every term.
                    ' Terms {"AB","C"} give TOKSK_CD LIKE m_TopWildCard+'AB%' AND TOKSK_CD LIKE
                    ' m_TopWildCard+'C%'.
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            ' m_TopWildCard goes in front of the term. An empty value gives a
                            ' starts-with match and "%" gives a contains match. Single quotes are
                            ' doubled so the term stays inside the SQL literal.
                            strTemp = strTemp & " AND (TK.TOKSK_CD LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') "
                        End If
                    Next
                ' Kana search follows the code-search pattern on TOKSK_KM.
                Case FRM_FK02_001.enmAimai.Km      ' カナ
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strTemp = strTemp & " AND (TK.TOKSK_KM LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') "
                        End If
                    Next
                ' A name term matches when either TOKSK_NM1 or TOKSK_NM2 matches. The OR is
                ' wrapped in parentheses so it stays inside the AND chain. For example, "AB" with
                ' an empty m_TopWildCard gives AND ((TK.TOKSK_NM1 LIKE 'AB%') OR (TK.TOKSK_NM2
                ' LIKE 'AB%')).
                Case FRM_FK02_001.enmAimai.Nm      ' 名称
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strTemp = strTemp & " AND ((TK.TOKSK_NM1 LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') " _
                                              & "OR (TK.TOKSK_NM2 LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select


            ' The order is head, shared fragment, then filters. With no terms and no division, the
            ' query is the head plus the fragment and returns every row the fragment allows, up to
            ' the TOP limit.
            strMsg = strSql & FK02.gstrFK02_Sql & strTemp

            ' Any m_Sort other than Km, including an unset value, sorts by code.
            Select Case m_Sort
                Case FRM_FK02_001.enmSort.Km       ' カナ
                    strMsg = strMsg & "ORDER BY TK.TOKSK_KM "
                Case Else                       ' コード
                    strMsg = strMsg & "ORDER BY TK.TOKSK_CD "
            End Select

            ' btnOk_Click later indexes table 0 of m_ds with the grid's active row, so this
            ' result's row order is the order the grid has to show.
            stce = FK01.gcnnMain.ExecuteAdapter(strMsg, m_ds, "")

            ' Both Ok and Inv are accepted. Only another status sets the failure text, which the
            ' Finally shows.
            If stce <> Com01Def.Com01Err.Ok And stce <> Com01Def.Com01Err.Inv Then
                strErrMsg = "得意先マスタの読み込みに失敗しました。"
                Exit Sub
            End If
            Exit Sub

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            ' As in btnOk_Click, frame 0 names this method in the message.
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & stFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & stFrame.GetMethod.Name
        Finally
            ' Reached on every exit, including the Exit Sub lines inside Try; an empty strErrMsg
            ' means success.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Bill-to search builds the same query as SearchToksk over the TK customer columns. Only its
    ''' failure text differs, marking the bill-to lookup.
    ''' </summary>
    Private Sub SearchSeqsk(ByRef PI_Bassui() As String)
        Dim strMsg As String = ""
        Dim strTemp As String = ""
        Dim stce As Com01Def.Com01Err
        Dim strSql As String = ""
        Dim strBassui As String

        Dim strErrMsg As String = ""        'エラーメッセージ
        Try
            ' Same TOP rule as SearchToksk: zero means no limit, and the shared fragment must
            ' continue the select list and define TK.
            If FK02.gstrFK02_Top = 0 Then
                strSql = strSql & "SELECT TK.*, "
            Else
                strSql = strSql & "SELECT TOP " & FK02.gstrFK02_Top & " TK.*, "
            End If

            '事業区分
            If cboJigyou.SelectedItem IsNot Nothing Then
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    strTemp = strTemp & " AND (TK.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "')"
                End If
            End If

            ' 検索条件
            Select Case m_Aimai
                Case FRM_FK02_001.enmAimai.Cd      ' コード
                    ' Each non-empty term adds its own AND and empty terms are skipped, so an
                    ' array of empty strings adds no term filter.
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strTemp = strTemp & " AND (TK.TOKSK_CD LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') "
                        End If
                    Next
                Case FRM_FK02_001.enmAimai.Km      ' カナ
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strTemp = strTemp & " AND (TK.TOKSK_KM LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') "
                        End If
                    Next
                Case FRM_FK02_001.enmAimai.Nm      ' 名称
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strTemp = strTemp & " AND ((TK.TOKSK_NM1 LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') " _
                                              & "OR (TK.TOKSK_NM2 LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select


            ' Same assembly order as SearchToksk: head, shared fragment, then the AND filters.
            strMsg = strSql & FK02.gstrFK02_Sql & strTemp

            Select Case m_Sort
                Case FRM_FK02_001.enmSort.Km       ' カナ
                    strMsg = strMsg & "ORDER BY TK.TOKSK_KM "
                Case Else                       ' コード
                    strMsg = strMsg & "ORDER BY TK.TOKSK_CD "
            End Select

            stce = FK01.gcnnMain.ExecuteAdapter(strMsg, m_ds, "")

            ' Ok and Inv count as success here too. Any other status shows the bill-to failure
            ' text.
            If stce <> Com01Def.Com01Err.Ok And stce <> Com01Def.Com01Err.Inv Then
                strErrMsg = "得意先マスタの読み込みに失敗しました。（請求先取得）"
                Exit Sub
            End If
            Exit Sub

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & stFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & stFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 仕入先マスタDB読込み
    ''' </summary>
    ''' <param name="PI_Bassui">検索文字列="" の場合は全件取得</param>
    Private Sub SearchSirsk(ByRef PI_Bassui() As String)
        ' strMsg again carries the SQL text, while strErrMsg carries the error shown in the
        ' Finally.
        Dim strMsg As String = ""
        Dim strTemp As String = ""
        Dim stce As Com01Def.Com01Err
        Dim strSql As String = ""
        Dim strBassui As String

        Dim strErrMsg As String = ""        'エラーメッセージ
        Try
            ' Supplier queries use alias SK, so FK02.gstrFK02_Sql must define SK rather than TK
            ' when this routine runs.
            If FK02.gstrFK02_Top = 0 Then
                strSql = strSql & "SELECT SK.*, "
            Else
                strSql = strSql & "SELECT TOP " & FK02.gstrFK02_Top & " SK.*, "
            End If

            '事業区分
            If cboJigyou.SelectedItem IsNot Nothing Then
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    strTemp = strTemp & " AND (SK.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "')"
                End If
            End If

            ' 検索条件
            Select Case m_Aimai
                Case FRM_FK02_001.enmAimai.Cd      ' コード
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            ' The same rules as the customer search apply: one AND per non-empty
                            ' term, with m_TopWildCard in front of each term.
                            strTemp = strTemp & " AND (SK.SIRSK_CD LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') "
                        End If
                    Next
                Case FRM_FK02_001.enmAimai.Km      ' カナ
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strTemp = strTemp & " AND (SK.SIRSK_KM LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') "
                        End If
                    Next
                Case FRM_FK02_001.enmAimai.Nm      ' 名称
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            ' Either SIRSK_NM1 or SIRSK_NM2 can satisfy a name term, and each
                            ' further term narrows the result with another AND.
                            strTemp = strTemp & " AND ((SK.SIRSK_NM1 LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') " _
                                              & "OR (SK.SIRSK_NM2 LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ' Built in the same order as the customer query, so the same fragment rules apply.
            strMsg = strSql & FK02.gstrFK02_Sql & strTemp

            Select Case m_Sort
                Case FRM_FK02_001.enmSort.Km       ' カナ
                    strMsg = strMsg & "ORDER BY SK.SIRSK_KM "
                Case Else                       ' コード
                    strMsg = strMsg & "ORDER BY SK.SIRSK_CD "
            End Select


            ' The result replaces what btnOk_Click will read. Ok and Inv are treated as success.
            stce = FK01.gcnnMain.ExecuteAdapter(strMsg, m_ds, "")
            If stce <> Com01Def.Com01Err.Ok And stce <> Com01Def.Com01Err.Inv Then
                strErrMsg = "仕入先マスタの読み込みに失敗しました。"
                Exit Sub
            End If

            Exit Sub

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & stFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & stFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Payee search builds the same query as SearchSirsk over the SK supplier columns; only its
    ''' failure text differs.
    ''' </summary>
    Private Sub SearchSihsk(ByRef PI_Bassui() As String)
        Dim strMsg As String = ""
        Dim strTemp As String = ""
        Dim stce As Com01Def.Com01Err
        Dim strSql As String = ""
        Dim strBassui As String

        Dim strErrMsg As String = ""        'エラーメッセージ
        Try
            ' Same TOP rule and SK alias requirement as SearchSirsk.
            If FK02.gstrFK02_Top = 0 Then
                strSql = strSql & "SELECT SK.*, "
            Else
                strSql = strSql & "SELECT TOP " & FK02.gstrFK02_Top & " SK.*, "
            End If

            '事業区分
            If cboJigyou.SelectedItem IsNot Nothing Then
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    strTemp = strTemp & " AND (SK.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "')"
                End If
            End If

            ' 検索条件
            Select Case m_Aimai
                Case FRM_FK02_001.enmAimai.Cd      ' コード
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strTemp = strTemp & " AND (SK.SIRSK_CD LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') "
                        End If
                    Next
                Case FRM_FK02_001.enmAimai.Km      ' カナ
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strTemp = strTemp & " AND (SK.SIRSK_KM LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') "
                        End If
                    Next
                Case FRM_FK02_001.enmAimai.Nm      ' 名称
                    For Each strBassui In PI_Bassui
                        If strBassui <> "" Then
                            strTemp = strTemp & " AND ((SK.SIRSK_NM1 LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%') " _
                                              & "OR (SK.SIRSK_NM2 LIKE '" & m_TopWildCard & strBassui.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ' Same assembly order: head, shared fragment, then the filters.
            strMsg = strSql & FK02.gstrFK02_Sql & strTemp

            Select Case m_Sort
                Case FRM_FK02_001.enmSort.Km       ' カナ
                    strMsg = strMsg & "ORDER BY SK.SIRSK_KM "
                Case Else                       ' コード
                    strMsg = strMsg & "ORDER BY SK.SIRSK_CD "
            End Select

            stce = FK01.gcnnMain.ExecuteAdapter(strMsg, m_ds, "")
            ' Any status other than Ok or Inv shows the payee failure text.
            If stce <> Com01Def.Com01Err.Ok And stce <> Com01Def.Com01Err.Inv Then
                strErrMsg = "仕入先マスタの読み込みに失敗しました。（支払先取得）"
                Exit Sub
            End If

            Exit Sub

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & stFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & stFrame.GetMethod.Name
        Finally
            ' Shows either the failure text or the exception details with this method's name, and
            ' nothing when the query succeeded.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

End Class
