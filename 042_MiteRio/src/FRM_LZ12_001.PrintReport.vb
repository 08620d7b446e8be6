' Builds an Excel stock report from two tables. m_dsZan holds one balance row per warehouse and
' item, and m_ds holds detail rows. PrintData walks the balance rows and drops any that the
' exclusion flags in m_Joken reject. For each remaining item it fills the page header, prints a
' carry-forward row, prints each matching detail row while summing its quantities (SUR) and
' weights (JUR) into m_hinKei, and ends with a subtotal row. KaiPage starts a fresh page from the
' design rows and resets m_xlsOutRowCount, the row counter shared with PrintKeisen and the row
' printers. ReadIni and WriteIni persist the m_Joken option flags under the form's name, using
' "0"/"1" values.
Partial Public Class FRM_LZ12_001
    Inherits FRM_COM01_001

    '-------------------------------------------------------------
    ' 定数定義
    '-------------------------------------------------------------

    '-----------------------------------------------------------------------
    ' 変数宣言
    '-----------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    ' 機能      : データをレポートに出力する
    '-------------------------------------------------------------------------------
    Private Function PrintData(ByVal PI_ForExcel As Boolean) As Integer
        ' strErrMsg doubles as the outcome text: when it is non-empty at Finally, it is shown to
        ' the user, whether it came from an exception, a cancel or a row printer.
        Dim strErrMsg As String = ""
        Dim row1 As DataRow
        Dim ds As DataTable
        Dim dsZan As DataTable
        ' Stays -255 unless the whole loop completes, so a cancel, a failed row printer or an
        ' exception all return -255.
        Dim rtn As Integer = -255
        ' Becomes True once the first printed item has filled the page opened by Page.Start.
        ' Excluded rows can come first, so ix = 0 alone cannot mark the first printed item.
        Dim sbFirst As Boolean = False

        Try
            ' ds supplies the detail rows and dsZan the balance rows (START_ZAN/END_ZAN); the
            ' outer loop is driven by dsZan.
            ds = m_ds.Tables(0)
            dsZan = m_dsZan.Tables(0)

            With XlsxReport1
                ' The progress bar is sized to the balance row count, because CountUp runs once
                ' per balance row, including excluded ones.
                m_frmSyori.SetBarValue(dsZan.Rows.Count, 0, 0)

                'ﾌｧｲﾙ設定
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm

                'レポート開始
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Speed, C_XLS_SHEET_NM)
                ' The report engine needs the template FileName set and Report.Start called before
                ' File, and both before any page or cell call.
                .Report.File()
                ' Opens page "1" on the design sheet. KaiPage repeats the same Repeat range after
                ' every Page.Next, so all pages share one layout.
                .Page.Start(m_Design_ShtNm, "1")
                .Page.Repeat(1, m_Design_PageRow)

                ' Row positions in KaiPage and PrintKeisen are computed as m_Design_StartRow plus
                ' this counter, so it must start at 0 on a new page.
                m_xlsOutRowCount = 0

                ' Holds a code distinct from the item codes until the first printed item assigns
                ' its own HinCd.
                m_hinKei.HinCd = "123456789012345678900" 'わざとちがう値を入れる

                m_frmSyori.SetBarValue(dsZan.Rows.Count, 0, 0)
                ' One pass per balance row; an item is printed only if it survives the exclusion
                ' tests below.
                For ix As Integer = 0 To dsZan.Rows.Count - 1
                    row1 = Nothing
                    ' Linear search for the first detail row whose trimmed SOUKO_CD and HIN_CD
                    ' both match; row1 stays Nothing when the item has no details. The later
                    ' detail loop starts here and stops at the first non-matching row, so an
                    ' item's details must be contiguous in ds or the rest are skipped.
                    For iy As Integer = 0 To ds.Rows.Count - 1
                        '通常　同倉庫コード かつ　同商品コード
                        If Trim(dsZan.Rows(ix).Item("SOUKO_CD")) = Trim(ds.Rows(iy).Item("SOUKO_CD")) _
                            And Trim(dsZan.Rows(ix).Item("HIN_CD")) = Trim(ds.Rows(iy).Item("HIN_CD")) Then
                            row1 = ds.Rows(iy)
                            Exit For
                        End If
                    Next

                    '初期在庫０（数・重量）（全て）を除く
                    If m_Joken.Jogai_StartZan0 = True _
                        And CDec(dsZan.Rows(ix).Item("START_ZAN_SUR")) = 0 _
                        And CDec(dsZan.Rows(ix).Item("START_ZAN_JUR")) = 0 Then

                        '回転のみ（始まり在庫と終わり在庫に変動なし）を除く
                    ElseIf m_Joken.Jogai_Hassei0 = True AndAlso row1 Is Nothing Then

                        '終わり在庫０（数・重量）（全て）を除く
                    ElseIf m_Joken.Jogai_EndZan0 = True _
                        And CDec(dsZan.Rows(ix).Item("END_ZAN_SUR")) = 0 _
                        And CDec(dsZan.Rows(ix).Item("END_ZAN_JUR")) = 0 Then

                        '全て０を除く
                    ElseIf m_Joken.Jogai_All0 = True _
                        AndAlso row1 Is Nothing _
                        AndAlso CDec(dsZan.Rows(ix).Item("START_ZAN_SUR")) = 0 _
                        And CDec(dsZan.Rows(ix).Item("START_ZAN_JUR")) = 0 _
                        And CDec(dsZan.Rows(ix).Item("END_ZAN_SUR")) = 0 _
                        And CDec(dsZan.Rows(ix).Item("END_ZAN_JUR")) = 0 Then

                    Else
                        ' Reached only when no enabled exclusion matched, because the If/ElseIf
                        ' branches above are deliberately empty. For example, with Jogai_Hassei0
                        ' on, an item with no detail rows is skipped even if its balances are
                        ' nonzero. Jogai_All0 skips an item only when it has no details and all
                        ' four balances are 0.
                        m_hinKei.Initialize()

                        m_hinKei.SoukoCd = Trim(dsZan.Rows(ix).Item("SOUKO_CD"))
                        m_hinKei.SoukoRm = Trim(dsZan.Rows(ix).Item("SOUKO_RM"))
                        m_hinKei.HinCd = Trim(dsZan.Rows(ix).Item("HIN_CD"))
                        m_hinKei.HinNm = Trim(dsZan.Rows(ix).Item("HIN_NM"))
                        m_hinKei.HinKm = Trim(dsZan.Rows(ix).Item("HIN_KM"))
                        m_hinKei.Kikaku = Trim(dsZan.Rows(ix).Item("KIKAKU"))
                        m_hinKei.HinRm = Trim(dsZan.Rows(ix).Item("HIN_RM"))
                        m_hinKei.StartZanSur = CDec(dsZan.Rows(ix).Item("START_ZAN_SUR"))
                        m_hinKei.StartZanJur = CDec(dsZan.Rows(ix).Item("START_ZAN_JUR"))
                        ' The running (current) balance starts equal to this item's opening
                        ' balance.
                        m_hinKei.CurrentZanSur = m_hinKei.StartZanSur
                        m_hinKei.CurrentZanJur = m_hinKei.StartZanJur

                        ' The first printed item writes its header into the already-open first
                        ' page instead of calling KaiPage.
                        If ix = 0 Or sbFirst = False Then
                            .Cell("**会社コード").Value = gstrKaiCd
                            .Cell("**会社略名").Value = gstrKaiRyk
                            .Cell("**倉庫コード").Value = m_hinKei.SoukoCd
                            .Cell("**倉庫略名").Value = m_hinKei.SoukoRm
                            .Cell("**条件").Value = m_prtJoken
                            ' InvariantInfo keeps the "/" separators literal regardless of the
                            ' machine's regional date settings.
                            .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                            .Cell("**商品コード").Value = m_hinKei.HinCd
                            .Cell("**商品カナ").Value = m_hinKei.HinKm
                            ' Item name and specification share one cell, joined by a single
                            ' space.
                            .Cell("**商品名_規格・型番").Value = m_hinKei.HinNm & " " & m_hinKei.Kikaku
                            ' The title for the third dimension column is written only when
                            ' gunyUSE_SUNPOU_3 is set; otherwise the template's cell is left
                            ' unchanged.
                            If gunyUSE_SUNPOU_3 Then .Cell("**寸法３タイトル").Value = "寸法３"
                            If PI_ForExcel = True Then
                                ' Only in Excel mode: the sheet name placeholder becomes warehouse
                                ' short name + "_" + item short name, e.g. "A" and "B" give "A_B".
                                .Cell("**エクセル出力時改シート名").Value = m_hinKei.SoukoRm & "_" & m_hinKei.HinRm
                            End If
                            sbFirst = True
                        Else
                            ' PI_MustKaiPage = True forces a break however much room is left, so
                            ' every printed item after the first starts on its own page with its
                            ' own header values. Passing PI_ForExcel also sets that page's sheet
                            ' name.
                            Call KaiPage(True, PI_ForExcel)
                        End If

                        ' The carry-forward row precedes the details. A negative return jumps to
                        ' PrintEnd, skipping the normal Page.End/Report.End, which Finally then
                        ' performs.
                        If PrintRowKurikosi(strErrMsg) < 0 Then
                            GoTo PrintEnd
                        End If

                        If row1 IsNot Nothing Then
                            ' Starts at the first match found above and runs until the key
                            ' changes. ds.Rows.IndexOf(row1) recovers that position, because the
                            ' search loop's index is out of scope here.
                            For iz As Integer = ds.Rows.IndexOf(row1) To ds.Rows.Count - 1
                                If m_hinKei.SoukoCd = Trim(ds.Rows(iz).Item("SOUKO_CD")) _
                                    And m_hinKei.HinCd = Trim(ds.Rows(iz).Item("HIN_CD")) Then
                                    ' Each detail row is printed before its values are added to
                                    ' the totals.
                                    If PrintRowMeisai(ds.Rows(iz), strErrMsg) < 0 Then
                                        GoTo PrintEnd
                                    End If

                                    ' Purchase (SIR) amounts are summed only for rows whose
                                    ' KAKOU_FL is not "1"; all other quantities are summed for
                                    ' every matching row.
                                    If CStr(ds.Rows(iz).Item("KAKOU_FL")) <> "1" Then
                                        ' DBNull values are skipped rather than counted as zero,
                                        ' e.g. SIR_SUR values 5, DBNull and 3 sum to 8.
                                        If IsDBNull(ds.Rows(iz).Item("SIR_SUR")) = False Then
                                            m_hinKei.SirSur += CDec(ds.Rows(iz).Item("SIR_SUR"))
                                        End If
                                        If IsDBNull(ds.Rows(iz).Item("SIR_JUR")) = False Then
                                            m_hinKei.SirJur += CDec(ds.Rows(iz).Item("SIR_JUR"))
                                        End If
                                    End If
                                    If IsDBNull(ds.Rows(iz).Item("URI_SUR")) = False Then
                                        m_hinKei.UriSur += CDec(ds.Rows(iz).Item("URI_SUR"))
                                    End If
                                    If IsDBNull(ds.Rows(iz).Item("URI_JUR")) = False Then
                                        m_hinKei.UriJur += CDec(ds.Rows(iz).Item("URI_JUR"))
                                    End If
                                    If IsDBNull(ds.Rows(iz).Item("NYU_SUR")) = False Then
                                        m_hinKei.NyuSur += CDec(ds.Rows(iz).Item("NYU_SUR"))
                                    End If
                                    If IsDBNull(ds.Rows(iz).Item("NYU_JUR")) = False Then
                                        m_hinKei.NyuJur += CDec(ds.Rows(iz).Item("NYU_JUR"))
                                    End If
                                    If IsDBNull(ds.Rows(iz).Item("SYU_SUR")) = False Then
                                        m_hinKei.SyuSur += CDec(ds.Rows(iz).Item("SYU_SUR"))
                                    End If
                                    If IsDBNull(ds.Rows(iz).Item("SYU_JUR")) = False Then
                                        m_hinKei.SyuJur += CDec(ds.Rows(iz).Item("SYU_JUR"))
                                    End If
                                    If IsDBNull(ds.Rows(iz).Item("CUT_SUR")) = False Then
                                        m_hinKei.CutSur += CDec(ds.Rows(iz).Item("CUT_SUR"))
                                    End If
                                    If IsDBNull(ds.Rows(iz).Item("CUT_JUR")) = False Then
                                        m_hinKei.CutJur += CDec(ds.Rows(iz).Item("CUT_JUR"))
                                    End If
                                    If IsDBNull(ds.Rows(iz).Item("PRD_SUR")) = False Then
                                        m_hinKei.PrdSur += CDec(ds.Rows(iz).Item("PRD_SUR"))
                                    End If
                                    If IsDBNull(ds.Rows(iz).Item("PRD_JUR")) = False Then
                                        m_hinKei.PrdJur += CDec(ds.Rows(iz).Item("PRD_JUR"))
                                    End If
                                    If IsDBNull(ds.Rows(iz).Item("MAC_SUR")) = False Then
                                        m_hinKei.MacSur += CDec(ds.Rows(iz).Item("MAC_SUR"))
                                    End If
                                    If IsDBNull(ds.Rows(iz).Item("MAC_JUR")) = False Then
                                        m_hinKei.MacJur += CDec(ds.Rows(iz).Item("MAC_JUR"))
                                    End If
                                Else
                                    ' Leaves at the first row with a different key; together with
                                    ' the start index, this confines the sums to one contiguous
                                    ' run.
                                    Exit For
                                End If
                            Next
                        End If

                        '小計行
                        If PrintRowKei(strErrMsg) < 0 Then
                            ' The subtotal is attempted only after the detail loop, so m_hinKei
                            ' holds the item's complete sums. Failure aborts the same way as the
                            ' other row printers.
                            GoTo PrintEnd
                        End If
                    End If

                    m_frmSyori.CountUp(0)
                    ' DoEvents lets the progress form process the click that sets CancelClicked. A
                    ' cancel shows its message in Finally and leaves rtn at -255.
                    Application.DoEvents()
                    With m_frmSyori
                        If .CancelClicked = True Then
                            strErrMsg = "処理を中止しました。"
                            GoTo PrintEnd
                        End If
                    End With
                Next

                ' Normal close of the page and report after all balance rows are processed.
                .Page.End()
                .Report.End()
            End With

            ' Set only after the full loop and the report close succeed.
            rtn = 0

' The label sits inside Try, so each GoTo lands here and Finally still runs.
PrintEnd:

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the current method, so the message names this class
            ' and PrintData.
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        Finally
            ' Ends the page and report on every path, including aborts after a partial start.
            ' Errors here, such as ending an already ended report after a normal close, are
            ' swallowed so they cannot replace the real message.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Returns 0 when the report was fully written, or -255 otherwise.
        Return rtn
    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 改シートの有無
    '-------------------------------------------------------------------------------
    Private Function KaiPage(ByVal PI_MustKaiPage As Boolean _
                             , ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean

        ' True means a page break was made and the row counter reset.
        Dim rtn As Boolean = False
        Dim sp As Integer

        ' sp is the sheet row where the next block would start. For example, with StartRow 5 and
        ' 40 rows already written, sp is 45.
        sp = m_xlsOutRowCount + m_Design_StartRow

        With XlsxReport1
            ' A break happens when forced, when sp is at or past the page's last row, or when a
            ' block of m_Design_Rows would overrun it. With PageRow 50 and Rows 3, sp 45 needs
            ' rows 45–47 and stays; sp 49 would reach 51, so it breaks.
            If PI_MustKaiPage = True _
                Or sp >= m_Design_PageRow _
                Or sp + (m_Design_Rows - 1) > m_Design_PageRow Then
                ' The new page is rebuilt from the same design rows as the first page, so its
                ' header cells must be refilled with the current item's values.
                .Page.Next(True)
                .Page.Repeat(1, m_Design_PageRow)
                .Cell("**会社コード").Value = gstrKaiCd
                .Cell("**会社略名").Value = gstrKaiRyk
                .Cell("**倉庫コード").Value = m_hinKei.SoukoCd
                .Cell("**倉庫略名").Value = m_hinKei.SoukoRm
                .Cell("**条件").Value = m_prtJoken
                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                .Cell("**商品コード").Value = m_hinKei.HinCd
                .Cell("**商品カナ").Value = m_hinKei.HinKm
                .Cell("**商品名_規格・型番").Value = m_hinKei.HinNm & " " & m_hinKei.Kikaku
                If gunyUSE_SUNPOU_3 Then .Cell("**寸法３タイトル").Value = "寸法３"
                ' The sheet name is replaced only when the caller asks, which PrintData does only
                ' in Excel mode.
                If PI_ReplaceKaiSheetNm = True Then .Cell("**エクセル出力時改シート名").Value = m_hinKei.SoukoRm & "_" & m_hinKei.HinRm
                ' The next row position restarts at m_Design_StartRow on the new page.
                m_xlsOutRowCount = 0
                rtn = True
            End If
        End With

        Return rtn
    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 罫線を出力する
    '-------------------------------------------------------------------------------
    Private Function PrintKeisen() As Integer
        Dim strErrMsg As String = ""
        Dim rtn As Integer = -255

        Try

            With XlsxReport1
                Dim bStyle As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.LineThin
                Dim cSt As Integer = 1                          '開始列

                ' The block spans m_Design_Rows rows starting one row above the current count
                ' position. For example, StartRow 5, count 3 and Rows 2 give rows 7–8, across
                ' columns 1 to m_Design_Cols.
                Dim rSt As Integer = m_Design_StartRow + m_xlsOutRowCount - 1   '開始行
                Dim cEd As Integer = cSt + m_Design_Cols - 1 '終了列
                Dim rEd As Integer = rSt + (m_Design_Rows - 1)   '終了行

                ' The first call covers the whole block; the next four outline its top row, bottom
                ' row, first column and last column with thin black lines.
                .Pos(cSt, rSt, cEd, rEd).Attr.LineRight(bStyle, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(cSt, rSt, cEd, rSt).Attr.LineTop(bStyle, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(cSt, rEd, cEd, rEd).Attr.LineBottom(bStyle, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(cSt, rSt, cSt, rEd).Attr.LineLeft(bStyle, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(cEd, rSt, cEd, rEd).Attr.LineRight(bStyle, AdvanceSoftware.VBReport.xlColor.Black)
            End With

            ' 0 on success. An exception leaves -255 and shows the message in Finally.
            rtn = 0
        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn
    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : XlsxReport1_Errorイベント
    ' 機能説明  : エラーが発生した場合にErrorイベントが発生します。
    ' 　　　　  : スルーさせるエラーはresultにForceContinueを設定してください。
    '-------------------------------------------------------------------------------
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Every report engine error goes to the shared judge, which decides which errors the
        ' report continues past.
        Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    '-------------------------------------------------------------------------------
    ' 機能      : 開始商品CDFrｖalidatedイベント
    ' 機能説明  : 開始商品CDFrの入力チェックを行う
    '-------------------------------------------------------------------------------
    Private Sub txtHinCdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHinCdFr.Validated
        ' Keeps the range ordered by plain string comparison: From "200" and To "150" make To
        ' "200". An empty To is less than any non-empty From, so it is filled too. The To label is
        ' copied along with the code so the two stay consistent.
        If txtHinCdTo.Text < txtHinCdFr.Text Then
            txtHinCdTo.Text = txtHinCdFr.Text
            lblHinRmTo.Text = lblHinRmFr.Text
        End If
    End Sub

    '-------------------------------------------------------------------------------
    ' 機能      : INIファイルからの読込
    '-------------------------------------------------------------------------------
    Private Function ReadIni() As Integer
        Dim strErrMsg As String = ""
        Dim wkStr As String = ""
        Dim rtn As Integer = -255

        Try
            ' A flag turns off only when the read returns 0 and the value is exactly "0", so a
            ' missing file or key leaves the data flags on. Requiring the 0 return stops a stale
            ' wkStr from an earlier read from being used.
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "NskData", wkStr) = 0 And wkStr = "0" Then
                m_Joken.NskData = False
            Else
                m_Joken.NskData = True
            End If
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "CutData", wkStr) = 0 And wkStr = "0" Then
                m_Joken.CutData = False
            Else
                m_Joken.CutData = True
            End If
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "PrdData", wkStr) = 0 And wkStr = "0" Then
                m_Joken.PrdData = False
            Else
                m_Joken.PrdData = True
            End If
            ' The exclusion flags are the opposite: each is on only when the read succeeds with
            ' "1", and off when the key is missing.
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_Hassei0", wkStr) = 0 And wkStr = "1" Then
                m_Joken.Jogai_Hassei0 = True
            Else
                m_Joken.Jogai_Hassei0 = False
            End If
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_StartZan0", wkStr) = 0 And wkStr = "1" Then
                m_Joken.Jogai_StartZan0 = True
            Else
                m_Joken.Jogai_StartZan0 = False
            End If
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_EndZan0", wkStr) = 0 And wkStr = "1" Then
                m_Joken.Jogai_EndZan0 = True
            Else
                m_Joken.Jogai_EndZan0 = False
            End If
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_All0", wkStr) = 0 And wkStr = "1" Then
                m_Joken.Jogai_All0 = True
            Else
                m_Joken.Jogai_All0 = False
            End If

            ' 0 unless an exception occurred; a failed read simply leaves that flag at its
            ' default.
            rtn = 0

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn
    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : INIファイルへの書込
    '-------------------------------------------------------------------------------
    Private Function WriteIni() As Integer
        Dim strErrMsg As String = ""
        Dim rtn As Integer = -255

        Try
            ' Writes "1"/"0" under the same section (the form's Name) and keys that ReadIni reads,
            ' so the saved settings round-trip.
            If m_Joken.NskData = True Then
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "NskData", "1")
            Else
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "NskData", "0")
            End If
            If m_Joken.CutData = True Then
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "CutData", "1")
            Else
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "CutData", "0")
            End If
            If m_Joken.PrdData = True Then
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "PrdData", "1")
            Else
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "PrdData", "0")
            End If
            If m_Joken.Jogai_Hassei0 = True Then
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_Hassei0", "1")
            Else
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_Hassei0", "0")
            End If
            If m_Joken.Jogai_StartZan0 = True Then
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_StartZan0", "1")
            Else
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_StartZan0", "0")
            End If
            If m_Joken.Jogai_EndZan0 = True Then
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_EndZan0", "1")
            Else
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_EndZan0", "0")
            End If
            If m_Joken.Jogai_All0 = True Then
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_All0", "1")
            Else
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_All0", "0")
            End If

            ' Com05_IniSet's return values are not checked, so 0 means only that no exception was
            ' thrown.
            rtn = 0

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn
    End Function


End Class
