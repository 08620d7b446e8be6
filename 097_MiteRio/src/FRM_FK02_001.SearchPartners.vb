' Implements the confirm and search side of a master-record lookup dialog. Each search routine
' builds one SQL query from the user's words, the selected business-unit combo entry, the match
' mode m_Aimai and the sort mode m_Sort, and loads the result into the shared dataset m_ds. On OK,
' the row at the spread sheet's active row is read back out of m_ds, and its trimmed columns are
' copied into the FK02 global record chosen by the lookup mode. FK02.gblnFK02_Select then tells
' the caller whether a record was chosen. A search therefore has to fill m_ds before OK can return
' anything, and every handler reports its errors in a message box instead of raising them.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Runtime.InteropServices

Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

#Region "定数"
#End Region


#Region "変数宣言"

#End Region

    ''' <summary>
    ''' Copies the selected result row into the FK02 global record for the current mode, sets the
    ''' selection flag and closes the form, in that order.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Dim strMsg As String = ""

        Try

            ' With no table or no rows, Exit Try jumps straight to Finally with strMsg still
            ' empty, so nothing is shown, the form stays open and the selection flag is left as it
            ' was.
            If m_ds.Tables.Count = 0 Then Exit Try
            If m_ds.Tables(0).Rows.Count = 0 Then Exit Try

            ' The sheet's active row index is used directly as an index into table 0, so the sheet
            ' rows must be in the same order as the table rows or a different record is returned.
            Dim dtr As DataRow = m_ds.Tables(0).Rows(spdMain.ActiveSheet.ActiveRowIndex)

            ' Puts the mode and base SQL kept in this form's fields back into the FK02 globals
            ' before the switch, so both the branch taken here and what the caller later reads
            ' match the values the form started with.
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql

            Select Case FK02.genmFK02_Mode

                ' Toksk and Seqsk share the same row-to-record copier, and the mode argument and
                ' the target global are the only differences; Sirsk and Sihsk below pair up the
                ' same way.
                Case FK02.FK02Mode.Toksk
                    FK02.SetTokskRec(dtr, FK02.genmFK02_Mode, FK02.gusrFK02_Toksk)

                Case FK02.FK02Mode.Seqsk
                    FK02.SetTokskRec(dtr, FK02.genmFK02_Mode, FK02.gusrFK02_Seqsk)

                Case FK02.FK02Mode.Sirsk
                    FK02.SetSirskRec(dtr, FK02.genmFK02_Mode, FK02.gusrFK02_Sirsk)

                Case FK02.FK02Mode.Sihsk
                    FK02.SetSirskRec(dtr, FK02.genmFK02_Mode, FK02.gusrFK02_Sihsk)

                Case FK02.FK02Mode.Nounyu
                    ' Every text column is passed through CStr and Trim, so padding from
                    ' fixed-width columns is removed before the values reach the caller.
                    With FK02.gusrFK02_Nounyu
                        .NOUNYU_CD = Trim(CStr(dtr("NOUNYU_CD")))
                        .NOUNYU_NM1 = Trim(CStr(dtr("NOUNYU_NM1")))
                        .NOUNYU_NM2 = Trim(CStr(dtr("NOUNYU_NM2")))
                        .TOKSK_CD = Trim(CStr(dtr("TOKSK_CD")))
                        .NOUNYU_RM = Trim(CStr(dtr("NOUNYU_RM")))
                        .POST_NO = Trim(CStr(dtr("POST_NO")))
                        .ADR1 = Trim(CStr(dtr("ADR1")))
                        .ADR2 = Trim(CStr(dtr("ADR2")))
                        .TELNO = Trim(CStr(dtr("TELNO")))
                        .FAXNO = Trim(CStr(dtr("FAXNO")))
                        .JIGYOU_CD = Trim(CStr(dtr("JIGYOU_CD")))
                    End With

                Case FK02.FK02Mode.Chokuso
                    With FK02.gusrFK02_Chokuso
                        .CHOKUSO_CD = Trim(CStr(dtr("CHOKUSO_CD")))
                        .CHOKUSO_NM1 = Trim(CStr(dtr("CHOKUSO_NM1")))
                        .CHOKUSO_NM2 = Trim(CStr(dtr("CHOKUSO_NM2")))
                        .SIRSK_CD = Trim(CStr(dtr("SIRSK_CD")))
                        .CHOKUSO_RM = Trim(CStr(dtr("CHOKUSO_RM")))
                        .POST_NO = Trim(CStr(dtr("POST_NO")))
                        .ADR1 = Trim(CStr(dtr("ADR1")))
                        .ADR2 = Trim(CStr(dtr("ADR2")))
                        .TELNO = Trim(CStr(dtr("TELNO")))
                        .JIGYOU_CD = Trim(CStr(dtr("JIGYOU_CD")))
                    End With

                Case FK02.FK02Mode.Unsou
                    FK02.gusrFK02_Unsou.UNSOU_CD = Trim(CStr(dtr("UNSOU_CD")))
                    FK02.gusrFK02_Unsou.UNSOU_NM = Trim(CStr(dtr("UNSOU_NM")))

                Case FK02.FK02Mode.Soufu
                    FK02.gusrFK02_Soufu.SOUFU_CD = Trim(CStr(dtr("SOUFU_CD")))
                    FK02.gusrFK02_Soufu.SOUFU_NM1 = Trim(CStr(dtr("SOUFU_NM1")))
                    FK02.gusrFK02_Soufu.SOUFU_NM2 = Trim(CStr(dtr("SOUFU_NM2")))
                    FK02.gusrFK02_Soufu.SOUFU_RM = Trim(CStr(dtr("SOUFU_RM")))
                    FK02.gusrFK02_Soufu.POST_NO = Trim(CStr(dtr("POST_NO")))
                    FK02.gusrFK02_Soufu.ADR1 = Trim(CStr(dtr("ADR1")))
                    FK02.gusrFK02_Soufu.ADR2 = Trim(CStr(dtr("ADR2")))
                    FK02.gusrFK02_Soufu.TELNO = Trim(CStr(dtr("TELNO")))

                Case FK02.FK02Mode.Hin
                    FK02.SetHinRec(dtr, FK02.gusrFK02_Hin)

                Case FK02.FK02Mode.Tekiyou
                    FK02.gusrFK02_Tekiyou.TEKI_CD = Trim(CStr(dtr("TEKI_CD")))
                    FK02.gusrFK02_Tekiyou.TEKI_NM1 = Trim(CStr(dtr("TEKI_NM1")))
                    FK02.gusrFK02_Tekiyou.TEKI_NM2 = Trim(CStr(dtr("TEKI_NM2")))

                Case FK02.FK02Mode.Koza
                    FK02.gusrFK02_Koza.KOZA_CD = Trim(CStr(dtr("KOZA_CD")))
                    FK02.gusrFK02_Koza.BANK_CD = Trim(CStr(dtr("BANK_CD")))
                    FK02.gusrFK02_Koza.SITEN_CD = Trim(CStr(dtr("SITEN_CD")))
                    ' KOZA_SYU is the only numeric field copied here; if this conversion or any
                    ' CStr above throws (for example on a DBNull value), control goes to Catch, so
                    ' the flag is not set and the form does not close.
                    FK02.gusrFK02_Koza.KOZA_SYU = CInt(dtr("KOZA_SYU"))
                    FK02.gusrFK02_Koza.KOZA_SYU_NM = Trim(CStr(dtr("KOZA_SYU_NM")))
                    FK02.gusrFK02_Koza.KOZA_NO = Trim(CStr(dtr("KOZA_NO")))
                    FK02.gusrFK02_Koza.KOZA_NM = Trim(CStr(dtr("KOZA_NM")))
                    FK02.gusrFK02_Koza.BANK_KM = Trim(CStr(dtr("BANK_KM")))
                    FK02.gusrFK02_Koza.SITEN_KM = Trim(CStr(dtr("SITEN_KM")))
                    FK02.gusrFK02_Koza.KANAMEIGI = Trim(CStr(dtr("KANAMEIGI")))
                    FK02.gusrFK02_Koza.YAYOI_HJO = Trim(CStr(dtr("YAYOI_HJO")))
                    FK02.gusrFK02_Koza.BUGYO_HJO = Trim(CStr(dtr("BUGYO_HJO")))

            End Select

            ' Set only after the whole copy has succeeded, so a True flag means the matching FK02
            ' record has been completely filled.
            FK02.gblnFK02_Select = True

            Me.Close()

        Catch ex As Exception

            ' A StackTrace built here has frame 0 at this handler, so the message names this
            ' form's type and this method, not the place where the exception was first thrown.
            Dim st As StackTrace = New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally

            ' Finally shows a message only when strMsg was filled, either by Catch or, in the
            ' search routines, by a failed database read.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        ' False tells the caller that the FK02 records were not refreshed by this dialog.
        FK02.gblnFK02_Select = False

        Me.Close()

    End Sub

    ''' <summary>
    ''' 得意先名称あいまい検索
    ''' </summary>
    Private Sub SearchToksk(ByRef PI_Bassui() As String)

        Dim strWord As String

        Dim strWhere As String = ""
        Dim strSQL As String = ""
        Dim selectString As String = ""

        Dim enmErr As Com01Def.Com01Err
        Dim strMsg As String = ""

        Try

            ' A value of 0 means no row limit; for example, 50 gives "SELECT TOP 50 TK.*, ". The
            ' trailing comma relies on FK02.gstrFK02_Sql continuing the select list.
            If FK02.gstrFK02_Top = 0 Then
                selectString = selectString & "SELECT TK.*, "
            Else
                selectString = selectString & "SELECT TOP " & CStr(FK02.gstrFK02_Top) & " TK.*, "
            End If

            ' The filter on the business unit is added only when an item is selected and its Tag
            ' is non-empty; single quotes are doubled, so a Tag of A'B becomes 'A''B' in the SQL.
            If cboJigyou.SelectedItem IsNot Nothing = True Then
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    strWhere = strWhere & " AND (TK.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "')"
                End If
            End If

            Select Case m_Aimai
                Case enmAimai.Cd
                    ' Each non-empty word adds its own AND clause, so a row must match all of the
                    ' words. For example, with words {"AB","C"} and m_TopWildCard set to %, the
                    ' code column must be LIKE '%AB%' and also LIKE '%C%'. Empty entries are
                    ' skipped, and if there are none, no word condition is added.
                    For Each strWord In PI_Bassui
                        If strWord <> "" Then
                            strWhere = strWhere & " AND (TK.TOKSK_CD LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Km
                    For Each strWord In PI_Bassui
                        If strWord <> "" Then
                            strWhere = strWhere & " AND (TK.TOKSK_KM LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Nm
                    For Each strWord In PI_Bassui
                        If strWord <> "" Then
                            ' In the name mode, a word matches if it appears in either name
                            ' column, and the words are still ANDed together.
                            strWhere = strWhere & " AND ((TK.TOKSK_NM1 LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%') OR (TK.TOKSK_NM2 LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ' The parts are joined as they are, so FK02.gstrFK02_Sql has to supply the rest of the
            ' columns, the FROM and a WHERE condition that the " AND ..." clauses can follow.
            strSQL = selectString & FK02.gstrFK02_Sql & strWhere
            ' Any sort mode other than Km falls back to ordering by code.
            Select Case m_Sort
                Case enmSort.Km
                    strSQL = strSQL & "ORDER BY TK.TOKSK_KM "
                Case Else
                    strSQL = strSQL & "ORDER BY TK.TOKSK_CD "
            End Select

            ' ExecuteAdapter loads the query result into m_ds, and that table is what btnOk_Click
            ' later indexes with the sheet's active row.
            enmErr = FK01.gcnnMain.ExecuteAdapter(strSQL, m_ds, "")

            If enmErr <> Com01Def.Com01Err.Ok And enmErr <> Com01Def.Com01Err.Inv Then  '該当無しを除く異常発生時
                strMsg = "得意先マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 請求先名称あいまい検索
    ''' </summary>
    Private Sub SearchSeqsk(ByRef PI_Bassui() As String)

        Dim strWord As String

        Dim strWhere As String = ""
        Dim strSQL As String = ""
        Dim selectString As String = ""

        Dim enmErr As Com01Def.Com01Err
        Dim strMsg As String = ""

        Try

            ' The query is built the same way as in SearchToksk, on the TK alias and the TOKSK
            ' columns; only the failure message differs, so which rows come back is decided by
            ' FK02.gstrFK02_Sql.
            If FK02.gstrFK02_Top = 0 Then
                selectString = selectString & "SELECT TK.*, "
            Else
                selectString = selectString & "SELECT TOP " & CStr(FK02.gstrFK02_Top) & " TK.*, "
            End If

            ' The same business-unit filter as in SearchToksk: it is skipped when nothing is
            ' selected or the Tag is empty.
            If cboJigyou.SelectedItem IsNot Nothing = True Then
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    strWhere = strWhere & " AND (TK.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "')"
                End If
            End If

            Select Case m_Aimai
                Case enmAimai.Cd
                    ' Code mode: every non-empty word must match TK.TOKSK_CD with m_TopWildCard in
                    ' front and % after it.
                    For Each strWord In PI_Bassui
                        If strWord <> "" Then
                            strWhere = strWhere & " AND (TK.TOKSK_CD LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Km
                    For Each strWord In PI_Bassui
                        If strWord <> "" Then
                            strWhere = strWhere & " AND (TK.TOKSK_KM LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Nm
                    For Each strWord In PI_Bassui
                        If strWord <> "" Then
                            strWhere = strWhere & " AND ((TK.TOKSK_NM1 LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%') OR (TK.TOKSK_NM2 LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ' The WHERE fragment is appended to the base SQL from FK02, which must already contain
            ' a WHERE for the leading AND to be valid.
            strSQL = selectString & FK02.gstrFK02_Sql & strWhere
            Select Case m_Sort
                Case enmSort.Km
                    strSQL = strSQL & "ORDER BY TK.TOKSK_KM "
                Case Else
                    strSQL = strSQL & "ORDER BY TK.TOKSK_CD "
            End Select

            ' Fills m_ds, replacing the result of any earlier search that the OK handler would
            ' otherwise read.
            enmErr = FK01.gcnnMain.ExecuteAdapter(strSQL, m_ds, "")

            If enmErr <> Com01Def.Com01Err.Ok And enmErr <> Com01Def.Com01Err.Inv Then  '該当無しを除く異常発生時
                ' The suffix in parentheses is the only thing that tells this failure apart from
                ' SearchToksk's.
                strMsg = "得意先マスタの読み込みに失敗しました。（請求先取得）"
            End If

        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 仕入先名称あいまい検索
    ''' </summary>
    Private Sub SearchSirsk(ByRef PI_Bassui() As String)

        Dim strWord As String

        Dim strWhere As String = ""
        Dim strSQL As String = ""
        Dim selectString As String = ""

        Dim enmErr As Com01Def.Com01Err
        Dim strMsg As String = ""

        Try

            ' Supplier-side searches use the SK alias, so FK02.gstrFK02_Sql must define SK for
            ' this query to run.
            If FK02.gstrFK02_Top = 0 Then
                selectString = selectString & "SELECT SK.*, "
            Else
                selectString = selectString & "SELECT TOP " & CStr(FK02.gstrFK02_Top) & " SK.*, "
            End If

            ' The business-unit filter here targets SK.JIGYOU_CD, with quotes doubled as in the
            ' other routines.
            If cboJigyou.SelectedItem IsNot Nothing = True Then
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    strWhere = strWhere & " AND (SK.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "')"
                End If
            End If

            Select Case m_Aimai
                Case enmAimai.Cd
                    For Each strWord In PI_Bassui
                        If strWord <> "" Then
                            ' Each non-empty word adds a LIKE on SK.SIRSK_CD; for example, the
                            ' word X'Y is sent as 'X''Y%' after m_TopWildCard.
                            strWhere = strWhere & " AND (SK.SIRSK_CD LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Km
                    For Each strWord In PI_Bassui
                        If strWord <> "" Then
                            strWhere = strWhere & " AND (SK.SIRSK_KM LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Nm
                    For Each strWord In PI_Bassui
                        If strWord <> "" Then
                            ' A word matches if it appears in either SIRSK_NM1 or SIRSK_NM2, and
                            ' separate words must all match.
                            strWhere = strWhere & " AND ((SK.SIRSK_NM1 LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%') OR (SK.SIRSK_NM2 LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ' The row limit, base SQL and word filters are combined in that fixed order before
            ' ORDER BY is appended.
            strSQL = selectString & FK02.gstrFK02_Sql & strWhere
            Select Case m_Sort
                Case enmSort.Km
                    strSQL = strSQL & "ORDER BY SK.SIRSK_KM "
                Case Else
                    strSQL = strSQL & "ORDER BY SK.SIRSK_CD "
            End Select

            ' Results go into the same m_ds that btnOk_Click reads with the Sirsk and Sihsk modes.
            enmErr = FK01.gcnnMain.ExecuteAdapter(strSQL, m_ds, "")

            If enmErr <> Com01Def.Com01Err.Ok And enmErr <> Com01Def.Com01Err.Inv Then  '該当無しを除く異常発生時
                strMsg = "仕入先マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 支払先名称あいまい検索
    ''' </summary>
    Private Sub SearchSihsk(ByRef PI_Bassui() As String)

        Dim strWord As String

        Dim strWhere As String = ""
        Dim strSQL As String = ""
        Dim selectString As String = ""

        Dim enmErr As Com01Def.Com01Err
        Dim strMsg As String = ""

        Try

            ' Query building matches SearchSirsk on the SK alias and SIRSK columns, with the row
            ' limit taken from FK02.gstrFK02_Top.
            If FK02.gstrFK02_Top = 0 Then
                selectString = selectString & "SELECT SK.*, "
            Else
                selectString = selectString & "SELECT TOP " & CStr(FK02.gstrFK02_Top) & " SK.*, "
            End If

            ' Filters on the business unit only when the selected item's Tag is non-empty.
            If cboJigyou.SelectedItem IsNot Nothing = True Then
                If cboJigyou.SelectedItem.Tag.ToString <> "" Then
                    strWhere = strWhere & " AND (SK.JIGYOU_CD = '" & cboJigyou.SelectedItem.Tag.ToString.Replace("'", "''") & "')"
                End If
            End If

            Select Case m_Aimai
                Case enmAimai.Cd
                    ' Each non-empty word must match the code column, and the words are ANDed
                    ' together.
                    For Each strWord In PI_Bassui
                        If strWord <> "" Then
                            strWhere = strWhere & " AND (SK.SIRSK_CD LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Km
                    For Each strWord In PI_Bassui
                        If strWord <> "" Then
                            strWhere = strWhere & " AND (SK.SIRSK_KM LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%') "
                        End If
                    Next
                Case enmAimai.Nm
                    For Each strWord In PI_Bassui
                        If strWord <> "" Then
                            strWhere = strWhere & " AND ((SK.SIRSK_NM1 LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%') OR (SK.SIRSK_NM2 LIKE '" & m_TopWildCard & strWord.Replace("'", "''") & "%'))"
                        End If
                    Next
            End Select

            ' Sorting falls back to SK.SIRSK_CD for any mode other than Km.
            strSQL = selectString & FK02.gstrFK02_Sql & strWhere
            Select Case m_Sort
                Case enmSort.Km
                    strSQL = strSQL & "ORDER BY SK.SIRSK_KM "
                Case Else
                    strSQL = strSQL & "ORDER BY SK.SIRSK_CD "
            End Select

            enmErr = FK01.gcnnMain.ExecuteAdapter(strSQL, m_ds, "")

            If enmErr <> Com01Def.Com01Err.Ok And enmErr <> Com01Def.Com01Err.Inv Then  '該当無しを除く異常発生時
                ' The suffix in parentheses is all that distinguishes this failure from
                ' SearchSirsk's.
                strMsg = "仕入先マスタの読み込みに失敗しました。（支払先取得）"
            End If

        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

End Class
