Option Explicit On

''' <summary>
''' 入金明細表 メイン画面
''' 条件名を選び（既定条件または登録条件），入金日・請求先・並べ替えを指定して，
''' F5で一覧表示，F9でExcel出力，F7で条件登録，F6で登録条件呼出を行う。
''' </summary>
Public Class FRM_LU02_001

    ''' <summary>
    ''' Set while the condition combo is filled in Load, so cboJoken_SelectedIndexChanged returns at
    ''' once instead of loading a default condition for each list change.
    ''' </summary>
    Private m_blnLoading As Boolean = False

    Private Sub FRM_LU02_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, "")   'メニューに画面を知らせる
        Dim strErrMsg As String = ""

        ' The flag is raised before Items.Clear and AddRange, which can change the selection. It
        ' is lowered before SelectedIndex = 0, so that one selection runs the handler and fills
        ' the controls from the first entry's default condition.
        m_blnLoading = True
        Me.Text = C_MSGBOX_TITLE
        SetSortCombo(cboSort1, cboSort2, cboSort3)
        cboJoken.Items.Clear()
        cboJoken.Items.AddRange(New Object() {"請求先別入金明細表", "担当者別入金明細表", "消込残合計表", "入金合計表"})
        m_blnLoading = False
        cboJoken.SelectedIndex = 0

        ' F8, F10 and F11 are marked out of use. F5, F6, F7 and F9 are the keys overridden in this
        ' class.
        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
    End Sub

    Private Sub cboJoken_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboJoken.SelectedIndexChanged
        Dim strErrMsg As String = ""
        If m_blnLoading Then Exit Sub
        ' On failure the message is shown and SetCtrlFromJoken is skipped, so the controls keep
        ' what they showed before.
        If SetDefaultJoken(m_curJoken, cboJoken.Text, strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        SetCtrlFromJoken()
    End Sub

    ''' <summary>条件を画面へ表示する</summary>
    Friend Sub SetCtrlFromJoken()
        ' This is the reverse of SetJokenFromCtrl. Sort keys are placed by combo text, so a key
        ' name that is not in a combo's list does not select an item.
        txtDenYmdFr.Text = m_curJoken.DenYmdFr
        txtDenYmdTo.Text = m_curJoken.DenYmdTo
        txtSeqskCd.Text = m_curJoken.SeqskCd
        cboSort1.Text = m_curJoken.Key(1)
        cboSort2.Text = m_curJoken.Key(2)
        cboSort3.Text = m_curJoken.Key(3)
    End Sub

    ''' <summary>画面の入力を条件へ移す</summary>
    Friend Sub SetJokenFromCtrl()
        ' All values are trimmed, so FncErrCheck and the fetch routines see no leading or trailing
        ' spaces.
        m_curJoken.DenYmdFr = txtDenYmdFr.Text.Trim
        m_curJoken.DenYmdTo = txtDenYmdTo.Text.Trim
        m_curJoken.SeqskCd = txtSeqskCd.Text.Trim
        m_curJoken.Key(1) = cboSort1.Text.Trim
        m_curJoken.Key(2) = cboSort2.Text.Trim
        m_curJoken.Key(3) = cboSort3.Text.Trim
    End Sub

    ''' <summary>入力チェック 戻り値&lt;0:エラー</summary>
    Friend Function FncErrCheck(ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Only sort key 1 is required. Keys 2 and 3 may stay empty.
        If m_curJoken.Key(1) = "" Then
            PO_ErrMsg = "並べ替え順を指定してください"
            Return -1
        End If
        ' This is an ordinal string comparison. It orders the range correctly only when both
        ' values use the same width and layout. Either bound may be empty, which leaves that side
        ' open.
        If m_curJoken.DenYmdFr <> "" AndAlso m_curJoken.DenYmdTo <> "" AndAlso m_curJoken.DenYmdFr > m_curJoken.DenYmdTo Then
            PO_ErrMsg = "入金日の範囲が正しくありません"
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' 表示データ取得 戻り値&lt;0:エラー, 0以上:件数
    ''' 集計タイプの条件は合計データ，それ以外は明細データ
    ''' </summary>
    Friend Function FncSearch(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim intRet As Integer

        ' m_curJoken is refreshed from the screen first, because FncErrCheck and both fetch
        ' routines read only m_curJoken.
        SetJokenFromCtrl()
        If FncErrCheck(PO_ErrMsg) < 0 Then Return -1

        PO_ds = New DataSet
        ' The progress form has a single phase, and its bar is set to one step.
        m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中"})
        ' Finally closes the progress form even if a fetch throws. The exception then reaches
        ' SubF5Syori, which has no handler of its own.
        Try
            m_frmSyori.SetBarValue(1, 0, 0)
            If m_curJoken.SyukeiGokei Then
                intRet = GetGokeiData(m_curJoken, PO_ds, PO_ErrMsg)
            Else
                intRet = GetData(m_curJoken, PO_ds, PO_ErrMsg)
            End If
        Finally
            m_frmSyori.Close()
            m_frmSyori = Nothing
        End Try
        If intRet < 0 Then Return -1
        ' No rows gives 0 with a message, not an error. Callers treat <= 0 alike: they clear the
        ' grid and show PO_ErrMsg.
        If PO_ds.Tables.Count = 0 OrElse PO_ds.Tables(0).Rows.Count = 0 Then
            PO_ErrMsg = "該当するデータがありません"
            Return 0
        End If
        Return PO_ds.Tables(0).Rows.Count
    End Function

    ''' <summary>F5 表示</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""
        Dim ds As DataSet = Nothing

        ' A check failure (-1) and an empty result (0) both unbind the grid and show the message.
        If FncSearch(ds, strErrMsg) <= 0 Then
            grdMain.DataSource = Nothing
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        FK01_WriteOpeLog("表示", "入金日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", 請求先: " & txtSeqskCd.Text)
        ' Binding creates one grid column per table column. The loop below hides every column that
        ' ColTitle gives no title for.
        grdMain.DataSource = ds.Tables(0)
        '見出し: 明細は表示項目（１行目・２行目）の名称、合計表は並べ替えキーの名前（名称の列は見出しなし）と金額。どちらにもない列は出さない
        For Each col As DataGridViewColumn In grdMain.Columns
            Dim title As String = ColTitle(col.DataPropertyName)
            col.Visible = title IsNot Nothing
            If title IsNot Nothing Then col.HeaderText = title
        Next
    End Sub

    ''' <summary>列の見出し（Nothing: 表に出さない列）</summary>
    Private Function ColTitle(ByVal PI_ColNm As String) As String
        ' Total mode: KEYn_CD is titled with key n's name, and KEYn_NM stays visible with an empty
        ' title. Unused levels are skipped, so their columns are hidden. For example, Key(2) = ""
        ' hides both KEY2_CD and KEY2_NM.
        If m_curJoken.SyukeiGokei Then
            For n As Integer = 1 To 3
                If m_curJoken.Key(n) = "" Then Continue For
                If PI_ColNm = "KEY" & n & "_CD" Then Return m_curJoken.Key(n)
                If PI_ColNm = "KEY" & n & "_NM" Then Return ""
            Next
            If PI_ColNm = "TARGET_KIN" Then Return MakeCellDef("金額").JpnNm
            Return Nothing
        End If
        ' Detail mode: Hyoji_1 entries are searched before Hyoji_2 entries, and the first match by
        ' field name wins. Entries with an empty fieldNm never match.
        For Each cd As MDL_LU02_001.CellDef In m_curJoken.Hyoji_1.Concat(m_curJoken.Hyoji_2)
            If cd.fieldNm <> "" AndAlso cd.fieldNm = PI_ColNm Then Return cd.JpnNm
        Next
        Return Nothing
    End Function

    ''' <summary>F6 登録条件呼出（条件名の条件を読み込む）</summary>
    Protected Overrides Sub SubF6Syori()
        Dim strErrMsg As String = ""
        ' A return of 15 is handled the same as a negative one. A generic message is used when
        ' SetUserJoken leaves none.
        Dim intRet As Integer = SetUserJoken(m_curJoken, cboJoken.Text.Trim, strErrMsg)
        If intRet < 0 OrElse intRet = 15 Then
            If strErrMsg = "" Then strErrMsg = "指定した条件は登録されていません"
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        SetCtrlFromJoken()
    End Sub

    ''' <summary>F7 条件登録（条件名で現在の条件を登録する）</summary>
    Protected Overrides Sub SubF7Syori()
        Dim strErrMsg As String = ""
        ' The condition name is the combo's text, so a typed name that is not in the list can be
        ' registered.
        Dim strNm As String = cboJoken.Text.Trim
        If strNm = "" Then
            MessageBox.Show("条件名を入力してください", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        SetJokenFromCtrl()
        ' JokenNm is overwritten with the typed name before saving, so the saved condition carries
        ' its registration name.
        m_curJoken.JokenNm = strNm      '登録名（条件名として保存される）
        If SaveUserJoken(strNm, m_curJoken, strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        MessageBox.Show("条件を登録しました", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>エクスポート項目の定義</summary>
    Friend Sub SubSetExportCol_Edit()
        ' The global list is replaced on each call, so repeated F9 presses do not pile up
        ' duplicate columns.
        FK12.gusrFK12_ColEdit = New List(Of FK12.gtypExpCol)
        ' Arguments are the display name, the SQL select expression, the result column name that
        ' FncExport reads rows by, and the Excel format. The result name must match the
        ' expression's column or alias.
        AddExpCol("伝票No", "NH.DEN_NO", "DEN_NO", FK12.enmExpExcelFormat.xlText)
        AddExpCol("入金日", "NH.DEN_YMD", "DEN_YMD", FK12.enmExpExcelFormat.xlText)
        AddExpCol("請求先コード", "NH.TOKSK_CD", "TOKSK_CD", FK12.enmExpExcelFormat.xlText)
        AddExpCol("請求先略名", "TK.TOKSK_RM", "TOKSK_RM", FK12.enmExpExcelFormat.xlText)
        AddExpCol("担当者コード", "NH.TAN_CD", "TAN_CD", FK12.enmExpExcelFormat.xlText)
        AddExpCol("担当者名", "ISNULL(TN.TAN_RM, '') AS TAN_RM", "TAN_RM", FK12.enmExpExcelFormat.xlText)
        AddExpCol("伝区", "DN.DENKU_RM", "DENKU_RM", FK12.enmExpExcelFormat.xlText)
        AddExpCol("取引口座", "ISNULL(KZ.KOZA_NM, '') AS KOZA_NM", "KOZA_NM", FK12.enmExpExcelFormat.xlText)
        AddExpCol("手形No", "NB.TEG_NO", "TEG_NO", FK12.enmExpExcelFormat.xlText)
        AddExpCol("変換手形期日", "NB.TEG_YMD_HEN", "TEG_YMD_HEN", FK12.enmExpExcelFormat.xlText)
        AddExpCol("金額", "NB.KIN", "KIN", FK12.enmExpExcelFormat.xlGeneral)
        AddExpCol("備考", "NB.BIKOU", "BIKOU", FK12.enmExpExcelFormat.xlText)
    End Sub

    Private Sub AddExpCol(ByVal PI_JpnNm As String, ByVal PI_Sql As String, ByVal PI_SaveNm As String, ByVal PI_Type As FK12.enmExpExcelFormat)
        Dim model As New FK12.gtypExpCol
        ' Initialize runs before the fields are set, so any field not set here keeps its
        ' initialized value.
        model.Initialize()
        model.JpnColNm = PI_JpnNm
        model.SqlColNm = PI_Sql
        model.SaveColNm = PI_SaveNm
        model.XlsDataType = PI_Type
        FK12.gusrFK12_ColEdit.Add(model)
    End Sub

    ''' <summary>
    ''' 出力データをExcelファイルへ書き出す（選択された列を見出し付きで）
    ''' 戻り値&lt;0:エラー, 0以上:件数
    ''' </summary>
    Friend Function FncExport(ByVal PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet

        SetJokenFromCtrl()
        If GetExportData(m_curJoken, ds, PO_ErrMsg) < 0 Then Return -1
        If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
            PO_ErrMsg = "出力データは０件でした。"
            Return 0
        End If
        Dim tbl As DataTable = ds.Tables(0)
        Using pkg As New OfficeOpenXml.ExcelPackage()
            Dim ws As OfficeOpenXml.ExcelWorksheet = pkg.Workbook.Worksheets.Add(C_MSGBOX_TITLE)
            ' Header row 1 follows the order of gusrFK12_ColSelect, and the data cells below use
            ' that same order. Cells are 1-based.
            For c As Integer = 0 To UBound(FK12.gusrFK12_ColSelect)
                ws.Cells(1, c + 1).Value = FK12.gusrFK12_ColSelect(c).JpnColNm
            Next
            ' Data row r goes to sheet row r + 2, below the header. For example, r = 0 and c = 0
            ' write cell (2, 1).
            For r As Integer = 0 To tbl.Rows.Count - 1
                For c As Integer = 0 To UBound(FK12.gusrFK12_ColSelect)
                    Dim v As Object = tbl.Rows(r)(FK12.gusrFK12_ColSelect(c).SaveColNm)
                    ' DBNull values leave the cell blank.
                    If IsDBNull(v) Then Continue For
                    ' Text-format columns are written as trimmed strings. Other formats are
                    ' written as the raw value, so numbers stay numeric in the sheet.
                    If FK12.gusrFK12_ColSelect(c).XlsDataType = FK12.enmExpExcelFormat.xlText Then
                        ws.Cells(r + 2, c + 1).Value = CStr(v).Trim
                    Else
                        ws.Cells(r + 2, c + 1).Value = v
                    End If
                Next
            Next
            pkg.SaveAs(New System.IO.FileInfo(PI_FileNm))
        End Using
        Return tbl.Rows.Count
    End Function

    ''' <summary>F9 出力</summary>
    Protected Overrides Sub SubF9Syori()
        Dim strErrMsg As String = ""
        Dim intRet As Integer

        ' The screen is copied and checked before the column dialog opens, so invalid input never
        ' reaches the dialog.
        SetJokenFromCtrl()
        If FncErrCheck(strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' The column list is rebuilt before the dialog is shown.
        SubSetExportCol_Edit()
        Using frmKoumoku As New FRM_FK12_001(C_PG_ID, C_MSGBOX_TITLE)
            ' F9 shows as in use while the dialog is open and is set back to usable after it
            ' closes.
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
            Dim dr As DialogResult = frmKoumoku.ShowDialog(Me)
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
            ' Leaving the Using block here still disposes the dialog.
            If dr <> DialogResult.OK Then Exit Sub
        End Using

        FK01_WriteOpeLog("出力", "入金日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", 請求先: " & txtSeqskCd.Text)
        intRet = FncExport(FK12.gstrFK12_ExportFileNm, strErrMsg)
        ' An error and an empty export both end here with a message. Only a positive count reports
        ' success, with the file name.
        If intRet <= 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        MessageBox.Show(intRet & "件出力しました" & vbCrLf & FK12.gstrFK12_ExportFileNm, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
