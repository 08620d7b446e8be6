''' <summary>
''' Lists product records in a code range in two ways: as a paged report built from an Excel
''' template (preview or direct print), or as an export of user-chosen columns to an .xlsx file or a
''' delimited text file. Load builds the template file name, checks whether Excel can be started,
''' and reads the report layout (sheet name, start row, rows per record, rows per page) from the
''' program's ini file, falling back to the class constants. Every output path first calls SetJoken
''' to copy the on-screen filter into m_clsHin, then fetches data with m_clsHin.GetHin. Progress and
''' cancellation go through the shared m_frmSyori form, which each path creates and closes itself.
''' Errors and results are gathered in a message string and shown once from a Finally block.
''' </summary>
Public Class FRM_M52_002

    '▼------- メンバー変数 -------▼
    Private m_ExcelType As Type = Nothing 'Excelアプリケーション起動の為に必要（使用可否の検査）
    ''' <summary>
    ''' Passed to Page.Start when printing. Load fills it from the ini key SheetName or from
    ''' C_XLS_SHEET_NM, and btnDesignHozon_Click replaces it with the trimmed text from the design
    ''' tab.
    ''' </summary>
    Private m_DesignSheetNm As String '印刷Excelデザイン のシート名
    ''' <summary>
    ''' Row where the first record on each page is placed. The paging loop starts newRow here and
    ''' resets it here after each page break.
    ''' </summary>
    Private m_DesignStartRow As Integer '印刷Excelデザイン のデータ開始行
    ''' <summary>
    ''' Number of template rows one record takes. After the first record, both newRow and the cell
    ''' offset diffRow grow by this amount for each record.
    ''' </summary>
    Private m_DesignItemRow As Integer '印刷Excelデザイン の１データ行数
    ''' <summary>
    ''' Page limit for the paging loop. Once newRow reaches or passes it, a new page starts. It is
    ''' also passed to Page.Repeat after each page break.
    ''' </summary>
    Private m_DesignPageRow As Integer '印刷Excelデザイン の１ページ行数
    ''' <summary>
    ''' Progress and cancel form shared by ReportPrint, MakeTxt and MakeExcel_Direct. Each one
    ''' creates its own instance, polls CancelClicked, and closes it and sets it back to Nothing in
    ''' its Finally block.
    ''' </summary>
    Private m_frmSyori As FRM_COM09_001 = Nothing
    ' Excel帳票のテンプレートファイル名
    Public m_ExcelTemplateNm As String
    '▲------- メンバー変数 -------▲
    Private Sub FRM_M52_002_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays empty unless the Catch fills it, so the Finally block shows a message box only
        ' after a failure.
        Dim strMsg As String = ""
        ' Holds each value read from the ini file in turn. It is reused for all four layout keys.
        Dim strWk As String = ""

        Try
            Call SetShortcuts(Me, GcShortcut1, Nothing, True)

            'データ準備
            m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            'Excelアプリケーション起動の為に必要（使用可否の検査）
            Try
                ' GetTypeFromProgID returns Nothing when the ProgID is not registered, so
                ' m_ExcelType ends up Nothing here as well as in the Catch. The null check below
                ' is the only place it is read.
                m_ExcelType = Type.GetTypeFromProgID("Excel.Application")
            Catch ex As NotImplementedException
                ' No COM activation on this runtime (Mono): the same as Excel not installed.
                m_ExcelType = Nothing
            End Try
            ' Without Excel, the second tab page is removed by position and the Excel button is
            ' disabled. btnText shares the same click handler and stays enabled, because the text
            ' export does not need Excel. If the tabs are reordered, RemoveAt(1) removes a
            ' different page.
            If m_ExcelType Is Nothing Then
                Me.TabControl1.TabPages.RemoveAt(1)
                Me.btnExcel.Enabled = False
            End If

            Me.txtCd1.Text = ""
            Call Me.txtCd1.CdCheck()    '初期表示（名称とフォーカス制御）
            Me.txtCd2.Text = ""
            Call Me.txtCd2.CdCheck()
            ' Starts checked, so SetJoken adds the SiyoKbn condition to every output unless the
            ' user unticks the box.
            Me.chkSiyoKbn.Checked = True

            ' A return value of 0 from Com05_IniGet is taken as success. The key is read from the
            ' section named by Me.Name, which is the same section btnDesignHozon_Click writes. The
            ' sheet name is used as read; only the three row counts below also need IsNumeric.
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SheetName", strWk) = 0 Then
                m_DesignSheetNm = strWk
            Else
                m_DesignSheetNm = C_XLS_SHEET_NM
            End If
            txtDesignSheetNm.Text = m_DesignSheetNm
            ' And evaluates both sides, so IsNumeric runs on strWk in every case. A stored "3.5"
            ' passes and CInt rounds it to 4. A value such as "abc", or a failed read, falls back
            ' to C_XLS_ROW_START (6).
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "StartRow", strWk) = 0 And IsNumeric(strWk) Then
                m_DesignStartRow = CInt(strWk)
            Else
                m_DesignStartRow = C_XLS_ROW_START
            End If
            ' The value actually in effect, from the ini file or the default, is copied into the
            ' design tab's box, so Save writes back exactly what the user sees.
            Me.txtDesignStartRow.Value = m_DesignStartRow
            ' Same rule as StartRow: it must be a readable number or it falls back to
            ' C_XLS_ROW_ITEM (3).
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ItemRow", strWk) = 0 And IsNumeric(strWk) Then
                m_DesignItemRow = CInt(strWk)
            Else
                m_DesignItemRow = C_XLS_ROW_ITEM
            End If
            Me.txtDesignItemRow.Value = m_DesignItemRow
            ' Same rule again: it falls back to C_XLS_ROW_PAGE (68). With the defaults, one page
            ' holds 21 records; the trace in ReportPrint shows why.
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "PageRow", strWk) = 0 And IsNumeric(strWk) Then
                m_DesignPageRow = CInt(strWk)
            Else
                m_DesignPageRow = C_XLS_ROW_PAGE
            End If
            Me.txtDesignPageRow.Value = m_DesignPageRow

            ' Initial focus is on the lower bound of the code range.
            Me.ActiveControl = Me.txtCd1

        Catch ex As Exception
            Dim clsTrace As New StackTrace

            ' The StackTrace is created inside this handler, so frame 0 names this class and
            ' FRM_M52_002_Load, not the method where the exception was thrown.
            strMsg = ex.Message & vbCrLf & vbCrLf & clsTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & clsTrace.GetFrame(0).GetMethod.Name
        Finally
            ' Any failure during Load appears in this message box, with the exception text and the
            ' handler's name.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    'フォームキー押下時処理
    Private Sub FRM_M52_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape is marked handled so it goes no further, and it closes the form through
                ' the same path as the OK button.
                e.Handled = True
                Call btnOK_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' The OK button only closes the form; no settings are saved here.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click, btnOK.Click
        Me.Close()
    End Sub

    'プレビュー
    Private Sub btnPreview_Click(sender As Object, e As System.EventArgs) Handles btnPreview.Click
        ' Writes the code range to the operation log before building the report. The log entry is
        ' written even if ReportPrint later stops for a missing template, no data or a cancel.
        Call FK01_WriteOpeLog("プレビュー", "商品コード: " & Me.txtCd1.Text & " ～ " & Me.txtCd2.Text)
        Call ReportPrint(True)
    End Sub

    'ダイレクト印刷
    Private Sub btnPrint_Click(sender As Object, e As System.EventArgs) Handles btnPrint.Click
        ' Same log-then-print order as preview. Passing False makes ReportPrint send the document
        ' straight to the printer instead of showing the preview dialog.
        Call FK01_WriteOpeLog("印刷", "商品コード: " & Me.txtCd1.Text & " ～ " & Me.txtCd2.Text)
        Call ReportPrint(False)
    End Sub

    ''' <summary>
    ''' Builds the paged report from the template in FK01.gstrXlsDirNm. It fetches the records,
    ''' writes one template block per record into the named "**" cells, breaks pages by the
    ''' m_Design* layout, then previews or prints the result. Every early exit (missing template,
    ''' fetch error, no rows, cancel) sets strMsg and goes through Finally. That block closes the
    ''' report and the progress form and shows the message.
    ''' </summary>
    Protected Sub ReportPrint(ByVal PI_IsPreview As Boolean)
        Const THIS_METHOD_NAME As String = "ReportPrint"
        Dim strMsg As String = ""

        Try
            '▽---------- 印刷デザインのチェック ----------▽
            If Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                ' The message includes the full path that was checked, so the user can see which
                ' template file is missing.
                strMsg = "デザインファイルがありません" & vbCrLf & _
                       "(" & FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If
            '▲---------- 印刷デザインのチェック ----------▲
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})
            ' The progress form is shown before the data fetch, with two stage labels (fetching
            ' and writing).
            m_frmSyori.SetBarValue(1, 0, 0)

            ' Must run before GetHin, which reads the code range and usage filter from
            ' m_clsHin.m_Joken.
            Call SetJoken()

            Dim thisList As New List(Of CLS_M52_Hin.gtypHin)
            ' GetHin fills thisList and writes any error text into strMsg. A negative result exits
            ' with that text. The result 15 is treated as "no rows" and replaced by the no-data
            ' message.
            Dim intRet As Integer = m_clsHin.GetHin(thisList, strMsg)
            If intRet < 0 Then
                Exit Sub
            ElseIf intRet = 15 Then
                strMsg = "出力するデータがありません"
                Exit Sub
            End If

            ' Marks the fetch stage done. DoEvents then lets the progress form process a pending
            ' Cancel click before CancelClicked is checked.
            Call m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                strMsg = "処理を中止しました。"
                Exit Sub
            End If

            If intRet = 15 Then
                strMsg = "出力するデータがありません"
                Exit Sub
            End If

            '▽---------- 印刷処理 ----------▽
            '       (Reportコンポーネントを使って印刷を行う例)
            '-------------------------------------------------

            ' ジグザグ行の確実な削除のため、再作成
            XlsxReport1.Dispose()
            ' XlsxReport1 has a Handles clause, so it is a WithEvents field. Assigning a new
            ' CellReport moves the XlsxReport1_Error handler to the new instance automatically.
            XlsxReport1 = New AdvanceSoftware.VBReport.CellReport

            With XlsxReport1
                ' The progress bar's range is reset to the record count, to match the CountUp(1)
                ' call made for each record in the loop.
                m_frmSyori.SetBarValue(thisList.Count, 0, 0)
                .FileName = FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm
                ' The report name given here must match the name later passed to GetDocument;
                ' otherwise the preview form receives a different document.
                .Report.Start(CType(0, AdvanceSoftware.VBReport.ReportMode), "商品登録")

                .Report.File()
                ' Opens the template sheet named in the design settings. A name changed in the
                ' workbook but not in the ini file makes this step fail.
                .Page.Start(m_DesignSheetNm, "1")

                ' Header rows are set up once for the first page. After each page break the loop
                ' repeats this call, adding the page row count as a second argument.
                .Page.Repeat(1) '****ﾍｯﾀﾞ行は１行目～１行目を印刷

                ' newRow only tracks the page position; cells are addressed by diffRow, an offset
                ' from each named cell. Defaults traced: start 6, 3 rows per record, page 68.
                ' Records 0 to 20 land on rows 6, 9, … 66 with diffRow 0 to 60. Record 21 would
                ' reach row 69, which is 68 or more, so a new page starts and it is written with
                ' diffRow 0.
                Dim newRow As Integer = m_DesignStartRow
                Dim diffRow As Integer = 0
                For ii As Integer = 0 To thisList.Count - 1
                    ' The first record stays at the named cells' own rows, so the offsets only
                    ' start growing from the second record.
                    If ii <> 0 Then
                        newRow = newRow + m_DesignItemRow
                        diffRow = diffRow + m_DesignItemRow
                    End If

                    ' ii <> 0 keeps the first record from triggering a break even if a start row
                    ' at or past the page limit were saved.
                    If ii <> 0 And newRow >= m_DesignPageRow Then
                        newRow = m_DesignStartRow
                        ' Page.Next starts a new page from the same template sheet before the
                        ' header rows are set up again.
                        .Page.Next(True)

                        '****ﾍｯﾀﾞ行は１行目～１行目を印刷
                        .Page.Repeat(1, m_DesignPageRow)

                        ' diffRow goes back to 0, so the record that triggered the break is
                        ' written at the named cells' own rows on the new page.
                        newRow = m_DesignStartRow
                        diffRow = 0
                    End If

                    '▽---------- 印刷処理 ----------▽
                    '**改ページ制御は除く
                    '-------------------------------------------------
                    .Cell("**品名２タイトル", 0, 0).Value = FK01.gstrKIKAKU_TITLE
                    ' Number formats are applied to this record's cells before their values are
                    ' written. The tax-excluded prices and the stock prices all use
                    ' gstrFmtTankaSyosuDisp.
                    .Cell("**員数標準原価単価税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**重量標準原価単価税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**員数標準仕入単価税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**重量標準仕入単価税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**員数標準売上単価税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**重量標準売上単価税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**員数売上単価１税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**員数売上単価２税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**員数売上単価３税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**員数売上単価４税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**重量売上単価１税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**重量売上単価２税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**重量売上単価３税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**重量売上単価４税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**員数在庫単価", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**重量在庫単価", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**員数最終仕入単価税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**重量最終仕入単価税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**員数最終売上単価税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    .Cell("**重量最終売上単価税抜", 0, diffRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                    ' Unit weight uses its own weight format. The three dimensions and the length
                    ' below share the dimension format.
                    .Cell("**単位重量", 0, diffRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                    .Cell("**寸法１", 0, diffRow).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                    .Cell("**寸法２", 0, diffRow).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                    .Cell("**寸法３", 0, diffRow).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                    .Cell("**長さ", 0, diffRow).Attr.Format = FK01.gstrFmtSunpouSyosuDisp

                    ' Plain fields are copied straight from the record into the matching named
                    ' cells at the current offset.
                    .Cell("**商品コード", 0, diffRow).Value = thisList(ii).CD
                    .Cell("**商品カナ", 0, diffRow).Value = thisList(ii).KM
                    .Cell("**品名", 0, diffRow).Value = thisList(ii).NM1
                    .Cell("**員数単位", 0, diffRow).Value = thisList(ii).SUR_TANI_NM
                    ' TANI_JUR goes into a cell that already has gstrFmtJurSyosuDisp, so the
                    ' decimal places shown come from that format string.
                    .Cell("**単位重量", 0, diffRow).Value = thisList(ii).TANI_JUR
                    .Cell("**鋼種名", 0, diffRow).Value = thisList(ii).KOUSYU_NM
                    .Cell("**形状名", 0, diffRow).Value = thisList(ii).KEIJOU_NM
                    .Cell("**得意先略名", 0, diffRow).Value = thisList(ii).TOKSK_RM
                    .Cell("**仕入先略名", 0, diffRow).Value = thisList(ii).SIRSK_RM
                    .Cell("**規格・型番", 0, diffRow).Value = thisList(ii).NM2
                    .Cell("**商品略名", 0, diffRow).Value = thisList(ii).RM
                    .Cell("**寸法印字区分", 0, diffRow).Value = thisList(ii).SUNPOU_INJI_FL

                    ' Only genmKanseihinFl.Kanseihin prints the finished-product label; any other
                    ' value prints the normal-product label.
                    If thisList(ii).KANSEIHIN_FL = genmKanseihinFl.Kanseihin Then
                        .Cell("**完成品区分", 0, diffRow).Value = "完成品"
                    Else
                        .Cell("**完成品区分", 0, diffRow).Value = "通常商品"
                    End If
                    .Cell("**寸法１", 0, diffRow).Value = thisList(ii).SUNPOU_1
                    .Cell("**寸法２", 0, diffRow).Value = thisList(ii).SUNPOU_2
                    .Cell("**寸法３", 0, diffRow).Value = thisList(ii).SUNPOU_3
                    .Cell("**長さ", 0, diffRow).Value = thisList(ii).SUNPOU_4
                    ' Only genmLotFl.LOT prints the lot-product label; anything else prints the
                    ' normal-product label.
                    If thisList(ii).LOT_FL = genmLotFl.LOT Then
                        .Cell("**LOT区分", 0, diffRow).Value = "LOT商品"
                    Else
                        .Cell("**LOT区分", 0, diffRow).Value = "通常商品"
                    End If

                    .Cell("**事業所コード", 0, diffRow).Value = thisList(ii).JIGYOU_CD
                    .Cell("**事業所略名", 0, diffRow).Value = thisList(ii).JIGYOU_RM
                    .Cell("**鋼種コード", 0, diffRow).Value = thisList(ii).KOUSYU_CD
                    .Cell("**形状コード", 0, diffRow).Value = thisList(ii).KEIJOU_CD
                    .Cell("**商品分類１コード", 0, diffRow).Value = thisList(ii).HIN_BNR_CD1
                    .Cell("**商品分類１名", 0, diffRow).Value = thisList(ii).HIN_BNR_NM1
                    .Cell("**商品分類２コード", 0, diffRow).Value = thisList(ii).HIN_BNR_CD2
                    .Cell("**商品分類２名", 0, diffRow).Value = thisList(ii).HIN_BNR_NM2
                    .Cell("**商品分類３コード", 0, diffRow).Value = thisList(ii).HIN_BNR_CD3
                    .Cell("**商品分類３名", 0, diffRow).Value = thisList(ii).HIN_BNR_NM3
                    .Cell("**商品分類４コード", 0, diffRow).Value = thisList(ii).HIN_BNR_CD4
                    .Cell("**商品分類４名", 0, diffRow).Value = thisList(ii).HIN_BNR_NM4
                    .Cell("**商品分類５コード", 0, diffRow).Value = thisList(ii).HIN_BNR_CD5
                    .Cell("**商品分類５名", 0, diffRow).Value = thisList(ii).HIN_BNR_NM5
                    .Cell("**商品分類６コード", 0, diffRow).Value = thisList(ii).HIN_BNR_CD6
                    .Cell("**商品分類６名", 0, diffRow).Value = thisList(ii).HIN_BNR_NM6

                    ' GetValListNm turns the stored code into its display name using the given
                    ' value list. The same lists are used by the two export functions, so all
                    ' outputs show the same names.
                    .Cell("**在庫管理要否", 0, diffRow).Value = MstDef.GetValListNm(m_listZaikoYouhi, thisList(ii).ZAIKO_YOUHI)
                    .Cell("**掛率使用要否", 0, diffRow).Value = MstDef.GetValListNm(m_listKakerituYouhi, thisList(ii).KAKERITU_YOUHI)

                    .Cell("**商品種別発注", 0, diffRow).Value = thisList(ii).HIN_SYU_RM_HTU
                    .Cell("**商品種別仕入", 0, diffRow).Value = thisList(ii).HIN_SYU_RM_SIR
                    .Cell("**商品種別受注", 0, diffRow).Value = thisList(ii).HIN_SYU_RM_JYU
                    .Cell("**商品種別売上", 0, diffRow).Value = thisList(ii).HIN_SYU_RM_URI
                    .Cell("**商品種別入出庫", 0, diffRow).Value = thisList(ii).HIN_SYU_RM_NSK

                    .Cell("**商品区分１", 0, diffRow).Value = thisList(ii).HIN_KBN1
                    .Cell("**商品区分２", 0, diffRow).Value = thisList(ii).HIN_KBN2
                    .Cell("**商品区分３", 0, diffRow).Value = thisList(ii).HIN_KBN3
                    .Cell("**商品区分４", 0, diffRow).Value = thisList(ii).HIN_KBN4
                    .Cell("**商品区分５", 0, diffRow).Value = thisList(ii).HIN_KBN5

                    .Cell("**課税区分売上", 0, diffRow).Value = thisList(ii).KAZEI_URIRM
                    .Cell("**課税区分仕入", 0, diffRow).Value = thisList(ii).KAZEI_SIRRM

                    .Cell("**棚卸評価法", 0, diffRow).Value = MstDef.GetValListNm(m_listTanaHou, thisList(ii).TANA_HOU)
                    .Cell("**売上原価計算法", 0, diffRow).Value = MstDef.GetValListNm(m_listGenkaHou, thisList(ii).GENKA_HOU)

                    ' The expense flag and debit account cells are filled only when
                    ' gunyMIHARAI_OPTION is Ari. Otherwise those template cells keep whatever the
                    ' template holds.
                    If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                        .Cell("**諸経費区分", 0, diffRow).Value = thisList(ii).SYOKEIHI_FL
                        ' Which record fields fill the three debit cells depends on
                        ' gunyKAIKEI_SOFT. A value other than Bugyo_i, Daijin or Yayoi leaves all
                        ' three cells untouched.
                        Select Case gunyKAIKEI_SOFT
                            Case genmKaikeiSoft.Bugyo_i
                                .Cell("**借方科目", 0, diffRow).Value = thisList(ii).BUGYO_KARI_KMK
                                .Cell("**借方補助使用", 0, diffRow).Value = thisList(ii).BUGYO_KARI_HJO_FL
                                .Cell("**借方補助", 0, diffRow).Value = thisList(ii).BUGYO_KARI_HJO
                            Case genmKaikeiSoft.Daijin
                                .Cell("**借方科目", 0, diffRow).Value = thisList(ii).DAIJIN_KARI_KMK
                                .Cell("**借方補助使用", 0, diffRow).Value = thisList(ii).DAIJIN_KARI_HJO_FL
                                .Cell("**借方補助", 0, diffRow).Value = thisList(ii).DAIJIN_KARI_HJO
                            Case genmKaikeiSoft.Yayoi
                                .Cell("**借方科目", 0, diffRow).Value = thisList(ii).YAYOI_KARI_KMK
                                .Cell("**借方補助使用", 0, diffRow).Value = thisList(ii).YAYOI_KARI_HJO_FL
                                .Cell("**借方補助", 0, diffRow).Value = thisList(ii).YAYOI_KARI_HJO
                        End Select
                    End If

                    ' The price values go into cells whose formats were set at the top of this
                    ' iteration. Changing a format there changes how these numbers print.
                    .Cell("**員数標準原価単価税抜", 0, diffRow).Value = thisList(ii).SUR_HGEN_TNK_NUKI
                    .Cell("**重量標準原価単価税抜", 0, diffRow).Value = thisList(ii).JUR_HGEN_TNK_NUKI
                    .Cell("**員数標準仕入単価税抜", 0, diffRow).Value = thisList(ii).SUR_HSIR_TNK_NUKI
                    .Cell("**重量標準仕入単価税抜", 0, diffRow).Value = thisList(ii).JUR_HSIR_TNK_NUKI
                    .Cell("**員数標準売上単価税抜", 0, diffRow).Value = thisList(ii).SUR_HURI_TNK_NUKI
                    .Cell("**重量標準売上単価税抜", 0, diffRow).Value = thisList(ii).JUR_HURI_TNK_NUKI
                    .Cell("**員数売上単価１税抜", 0, diffRow).Value = thisList(ii).SUR_URI_TNK1_NUKI
                    .Cell("**員数売上単価２税抜", 0, diffRow).Value = thisList(ii).SUR_URI_TNK2_NUKI
                    .Cell("**員数売上単価３税抜", 0, diffRow).Value = thisList(ii).SUR_URI_TNK3_NUKI
                    .Cell("**員数売上単価４税抜", 0, diffRow).Value = thisList(ii).SUR_URI_TNK4_NUKI
                    .Cell("**重量売上単価１税抜", 0, diffRow).Value = thisList(ii).JUR_URI_TNK1_NUKI
                    .Cell("**重量売上単価２税抜", 0, diffRow).Value = thisList(ii).JUR_URI_TNK2_NUKI
                    .Cell("**重量売上単価３税抜", 0, diffRow).Value = thisList(ii).JUR_URI_TNK3_NUKI
                    .Cell("**重量売上単価４税抜", 0, diffRow).Value = thisList(ii).JUR_URI_TNK4_NUKI
                    .Cell("**員数在庫単価", 0, diffRow).Value = thisList(ii).SUR_ZAI_TNK
                    .Cell("**重量在庫単価", 0, diffRow).Value = thisList(ii).JUR_ZAI_TNK

                    ' Last purchase price and date are written in pairs, by count first and then
                    ' by weight. Last sales price and date follow in the same order.
                    .Cell("**員数最終仕入単価税抜", 0, diffRow).Value = thisList(ii).SUR_ENDS_TNK_NUKI
                    .Cell("**員数最終仕入日", 0, diffRow).Value = thisList(ii).SUR_ENDS_DAY
                    .Cell("**重量最終仕入単価税抜", 0, diffRow).Value = thisList(ii).JUR_ENDS_TNK_NUKI
                    .Cell("**重量最終仕入日", 0, diffRow).Value = thisList(ii).JUR_ENDS_DAY

                    .Cell("**員数最終売上単価税抜", 0, diffRow).Value = thisList(ii).SUR_ENDU_TNK_NUKI
                    .Cell("**員数最終売上日", 0, diffRow).Value = thisList(ii).SUR_ENDU_DAY
                    .Cell("**重量最終売上単価税抜", 0, diffRow).Value = thisList(ii).JUR_ENDU_TNK_NUKI
                    .Cell("**重量最終売上日", 0, diffRow).Value = thisList(ii).JUR_ENDU_DAY

                    .Cell("**得意先コード", 0, diffRow).Value = thisList(ii).TOKSK_CD
                    .Cell("**仕入先コード", 0, diffRow).Value = thisList(ii).SIRSK_CD
                    .Cell("**リードタイム", 0, diffRow).Value = thisList(ii).LEAD_TIME


                    ' Each of these codes is shown by name through its value list, the same way
                    ' the exports show them.
                    .Cell("**在庫単価区分", 0, diffRow).Value = MstDef.GetValListNm(m_listSurKanriKbn, thisList(ii).SUR_KANRI_KBN)
                    .Cell("**金額端数区分", 0, diffRow).Value = MstDef.GetValListNm(m_listKngHsuFl, thisList(ii).KNG_HSU_FL)
                    .Cell("**重量丸め区分", 0, diffRow).Value = MstDef.GetValListNm(m_listJurHsuFl, thisList(ii).JUR_HSU_FL)
                    .Cell("**単価区分", 0, diffRow).Value = thisList(ii).TANKA_KBN
                    ' Any value other than "P" prints the weight-based label. For example,
                    ' TANKA_KBN "P" prints "P:員数×単価", while "K", an empty string or any other
                    ' letter prints "K:重量×単価".
                    If thisList(ii).TANKA_KBN = "P" Then
                        .Cell("**単価区分名", 0, diffRow).Value = "P:員数×単価"
                    Else
                        .Cell("**単価区分名", 0, diffRow).Value = "K:重量×単価"
                    End If
                    .Cell("**原単価区分", 0, diffRow).Value = thisList(ii).G_TANKA_KBN
                    ' The cost price type follows the same rule as TANKA_KBN: only "P" gets the
                    ' count-based label.
                    If thisList(ii).G_TANKA_KBN = "P" Then
                        .Cell("**原単価区分名", 0, diffRow).Value = "P:員数×単価"
                    Else
                        .Cell("**原単価区分名", 0, diffRow).Value = "K:重量×単価"
                    End If

                    .Cell("**備考", 0, diffRow).Value = thisList(ii).BIKOU
                    .Cell("**備考2", 0, diffRow).Value = thisList(ii).BIKOU2
                    .Cell("**備考3", 0, diffRow).Value = thisList(ii).BIKOU3

                    ' Only genmSiyoKbn.SiyoOn prints "in use"; every other value prints "not in
                    ' use".
                    If thisList(ii).SIYO_KBN = genmSiyoKbn.SiyoOn Then
                        .Cell("**使用区分", 0, diffRow).Value = "使用する"
                    Else
                        .Cell("**使用区分", 0, diffRow).Value = "使用しない"
                    End If

                    ' Timestamps, the input person and the update counter are written as stored,
                    ' with no format set by this loop.
                    .Cell("**登録日時", 0, diffRow).Value = thisList(ii).TRK_YMD
                    .Cell("**更新日時", 0, diffRow).Value = thisList(ii).MNT_YMD

                    .Cell("**入力担当者コード", 0, diffRow).Value = thisList(ii).INPMAN
                    .Cell("**入力担当者略名", 0, diffRow).Value = thisList(ii).INPMAN_RM
                    .Cell("**更新回数", 0, diffRow).Value = thisList(ii).CNTER
                    '▲---------- 印刷処理 ----------▲

                    Call m_frmSyori.CountUp(1)
                    ' Checked after every record, so a cancel stops within one record. Finally
                    ' still ends the page and the report.
                    System.Windows.Forms.Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        strMsg = "処理を中止しました。"
                        Exit Sub
                    End If
                Next

                ' Page and report are ended before GetDocument asks for the finished document.
                .Page.End()
                .Report.End()

                ' The preview form gets the report title and a path under FK01.gstrMyTmpDirNm
                ' built from the same title.
                Dim frmPre As New FRM_COM01_Preview("商品登録", FK01.gstrMyTmpDirNm & "\商品登録", "")
                frmPre.SetDocument(XlsxReport1.GetDocument("商品登録"))
                ' Preview opens a modal dialog owned by this form. Direct printing calls
                ' PrintDirect without showing the dialog.
                If PI_IsPreview = True Then
                    frmPre.ShowDialog(Me)
                Else
                    frmPre.PrintDirect()
                End If
                ' The preview form is disposed as soon as it returns, whichever way it was used.
                frmPre.Dispose()
                frmPre = Nothing
                '▲---------- 印刷処理 ----------▲
            End With

        Catch ex As Exception
            Dim clsTrace As New StackTrace
            ' Frame 0 of a StackTrace created here is ReportPrint itself, so the message names
            ' this class and method.
            strMsg = ex.Message & vbCrLf & vbCrLf & clsTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & clsTrace.GetFrame(0).GetMethod.Name
        Finally
            ' Runs on every exit path, success or early exit, and puts back the enabled state and
            ' the default cursor.
            Me.Enabled = True
            Cursor = System.Windows.Forms.Cursors.Default
            Try
                ' Page.End and Report.End are called again so that a run stopped inside the loop
                ' still closes the report. After a normal run they were already called, and any
                ' error from repeating them is swallowed.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
            Try
                ' Closing is wrapped in its own Try, so a failure to close the progress form
                ' cannot hide the message below.
                If Not m_frmSyori Is Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            ' Shows whichever message was set last: missing template, GetHin's error, no data,
            ' cancelled, or an exception.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies the on-screen filter into m_clsHin.m_Joken. ReportPrint, MakeTxt and MakeExcel_Direct
    ''' all call it just before GetHin, so all outputs use the same conditions.
    ''' </summary>
    Private Sub SetJoken()

        With m_clsHin
            ' Initialize runs first so no condition left over from an earlier run carries into
            ' this one.
            .m_Joken.Initialize()
            ' The code range is passed as typed, including empty text. How an empty bound is
            ' treated is left to GetHin.
            .m_Joken.Cd1 = Me.txtCd1.Text
            .m_Joken.Cd2 = Me.txtCd2.Text
            ' SiyoKbn is set only when the box is ticked; unticked, it keeps the value Initialize
            ' gave it.
            If Me.chkSiyoKbn.Checked Then
                .m_Joken.SiyoKbn = MstDef.defFindSiyoKbn.SiyoOn
            End If
        End With
    End Sub

    'Excel帳票　出力クラスエラー通知
    Private Sub XlsxReport1_Error(sender As Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Error number 37 is returned from quietly; the existing comment treats it as a
        ' cancellation.
        If XlsxReport1.ErrorNo = 37 Then
            '取り消された時は特に処理するものがない
            Return
        End If
        ' Every other report error becomes an exception whose text holds the error number and the
        ' report's own message.
        Throw New Exception("ﾚﾎﾟｰﾄ出力ｴﾗｰ(" & XlsxReport1.ErrorNo.ToString & ")" & vbCrLf & XlsxReport1.ErrorMessage)
    End Sub

    '印刷デザイン用のExcel表示
    Private Sub btnDesignXls_Click(sender As Object, e As System.EventArgs) Handles btnDesignXls.Click
        ' Opens the template file with the program the shell associates with it, so the user can
        ' edit the layout that ReportPrint fills.
        Process.Start(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm)
    End Sub

    '出荷時に戻す
    Private Sub btnSyukkaVal_Click(sender As Object, e As System.EventArgs) Handles btnSyukkaVal.Click
        ' Only the design tab's boxes are reset to the factory constants. The m_Design* fields and
        ' the ini file change only when Save is pressed.
        Me.txtDesignSheetNm.Text = C_XLS_SHEET_NM
        Me.txtDesignStartRow.Value = C_XLS_ROW_START
        Me.txtDesignItemRow.Value = C_XLS_ROW_ITEM
        Me.txtDesignPageRow.Value = C_XLS_ROW_PAGE
    End Sub
    '保存
    Private Sub btnDesignHozon_Click(sender As Object, e As System.EventArgs) Handles btnDesignHozon.Click
        ' The fields used by ReportPrint are updated from the boxes before the ini file is
        ' written, so the next preview uses the new layout at once. Surrounding spaces are trimmed
        ' from the sheet name.
        m_DesignSheetNm = Trim(Me.txtDesignSheetNm.Text)
        m_DesignStartRow = Convert.ToInt32(Me.txtDesignStartRow.Value.Value)
        m_DesignItemRow = Convert.ToInt32(Me.txtDesignItemRow.Value.Value)
        m_DesignPageRow = Convert.ToInt32(Me.txtDesignPageRow.Value.Value)
        ' Written to the same file, section (Me.Name) and key names that Load reads, so the values
        ' come back the next time the form opens.
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SheetName", m_DesignSheetNm)
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "StartRow", m_DesignStartRow)
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ItemRow", m_DesignItemRow)
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "PageRow", m_DesignPageRow)
    End Sub

    ''' <summary>
    ''' Handles both the Excel and the text export and tells them apart by the sender's Name. It
    ''' checks for the list definition file, lets the user choose columns and a file in
    ''' FRM_FK09_001, deletes any file already at that path, and then calls MakeExcel_Direct or
    ''' MakeTxt. Messages from any step are shown once in Finally.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As System.EventArgs) Handles btnExcel.Click, btnText.Click
        ' Any step that fails or is cancelled leaves its text here. Finally shows it, and an empty
        ' string means nothing is shown.
        Dim strMsg As String = ""
        ' Declared outside the Try so Finally can dispose the dialog on every path, whether it was
        ' created or not.
        Dim frmKmk As FRM_FK09_001 = Nothing

        Try
            '▽---------- リスト定義ファイルのチェック ----------▽
            If Com05_CheckFileExist(FK01.gstrXlsDirNm & C_LST_FMT_FILENM, False) <> 0 Then
                strMsg = "テンプレートファイルがありません" & vbCrLf & _
                       "(" & FK01.gstrXlsDirNm & "\FkHb_ListFmtMst.xlsm)"
                Exit Sub
            End If
            '▲---------- リスト定義ファイルのチェック ----------▲
            If DirectCast(sender, System.Windows.Forms.Control).Name = "btnExcel" Then
                ' Only the output type passed to the column dialog differs between the two
                ' buttons; both get the same column list.
                frmKmk = New FRM_FK09_001(MstDef.defMstOutListType.Excel, "商品")
            Else
                frmKmk = New FRM_FK09_001(MstDef.defMstOutListType.Text, "商品")
            End If
            ' Fills the dialog's list with every column this form can export, including the
            ' conditional ones, before the dialog is shown.
            Call CreateKoumokuList(frmKmk.m_List)

            ' If the dialog closes without OK, it is disposed and set to Nothing here, so the
            ' Finally check skips it.
            If frmKmk.ShowDialog <> System.Windows.Forms.DialogResult.OK Then
                frmKmk.Dispose()
                frmKmk = Nothing
                Exit Sub
            End If

            Try
                ' File.Delete does not throw when the file is absent, so only a locked or
                ' protected file reaches this Catch. The message then includes the system's
                ' reason.
                IO.File.Delete(frmKmk.m_FileName)
            Catch ex As Exception
                strMsg = "既存ファイルの削除に失敗しました" & vbCrLf & ex.Message
                Exit Sub
            End Try
            ' The sender's Name is checked again to pick the writer, so renaming either button
            ' changes which branch runs.
            If DirectCast(sender, System.Windows.Forms.Control).Name = "btnExcel" Then
                Call FK01_WriteOpeLog("エクセル", "商品コード: " & Me.txtCd1.Text & " ～ " & Me.txtCd2.Text)
                ' MakeExcel_Direct opens the finished workbook itself, so no success message is
                ' shown on this path.
                If MakeExcel_Direct(frmKmk.m_SelCol, frmKmk.m_FileName, strMsg) < 0 Then
                    Exit Sub
                End If
            Else
                Call FK01_WriteOpeLog("テキスト", "商品コード: " & Me.txtCd1.Text & " ～ " & Me.txtCd2.Text)
                ' The chosen columns, file name, header flag, delimiter and quote characters all
                ' come from the dialog.
                If MakeTxt(frmKmk.m_SelCol, frmKmk.m_FileName, frmKmk.m_ColTitle, frmKmk.m_Kugiri, frmKmk.m_Kakomi, strMsg) < 0 Then
                    Exit Sub
                End If
                ' Shown only after the text file is written. A negative return from MakeTxt has
                ' already left its reason in strMsg.
                MessageBox.Show("出力しました", "商品登録", MessageBoxButtons.OK)
            End If

        Catch ex As Exception
            Dim clsTrace As New StackTrace

            ' Exceptions thrown inside MakeTxt and MakeExcel_Direct are caught there. This Catch
            ' covers the dialog and the steps around them.
            strMsg = ex.Message & vbCrLf & vbCrLf & clsTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & clsTrace.GetFrame(0).GetMethod.Name

        Finally
            ' Disposes the dialog on every path that still holds it, including failures after it
            ' was shown.
            If Not frmKmk Is Nothing Then
                frmKmk.Dispose()
                frmKmk = Nothing
            End If
            '戻り値出力
            If strMsg <> "" Then
                ' The same box shows missing-file, delete-failure and writer messages alike.
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the list of columns the export dialog offers. Each entry pairs a header text
    ''' (JpnColNm) with the DataSet column to read (SqlColNm), an Excel cell type, and, for numbers,
    ''' decimal places and a format string. Some entries depend on FK01 settings. MakeTxt and
    ''' MakeExcel_Direct match special columns by JpnColNm, so header texts used in their Select
    ''' Case must not change.
    ''' </summary>
    Private Sub CreateKoumokuList(ByRef PO_KoumokuList As List(Of MstDef.gtypMstListKoumoku))
        Dim typKoumokuInfo As New MstDef.gtypMstListKoumoku

        With PO_KoumokuList
            ' The list is cleared first, so calling this again does not duplicate entries.
            .Clear()

            ' Every entry is built in the one variable typKoumokuInfo, starting with Initialize.
            ' The same steps are repeated for each column, and every entry starts unchecked.
            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "商品コード" 'Hin.CD
            typKoumokuInfo.SqlColNm = "HIN_CD"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "品名" 'Hin.NM1
            typKoumokuInfo.SqlColNm = "HIN_NM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)


            typKoumokuInfo.Initialize()
            ' The header text includes FK01.gstrKIKAKU_TITLE, so it changes with that setting, as
            ' the size/model column below does.
            typKoumokuInfo.JpnColNm = FK01.gstrKIKAKU_TITLE & "を帳票寸法へ印字する" 'Hin.SUNPOU_INJI_FL
            typKoumokuInfo.SqlColNm = "SUNPOU_INJI_FL"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "カナ" 'Hin.KM
            typKoumokuInfo.SqlColNm = "HIN_KM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)


            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "商品略名" 'Hin.RM
            typKoumokuInfo.SqlColNm = "HIN_RM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "寸法１" 'Hin.SUNPOU_1
            typKoumokuInfo.SqlColNm = "SUNPOU_1"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            ' Dimension columns get 2 decimal places and the shared dimension format. Because the
            ' type is xlGeneral and FormatStr is set, MakeExcel_Direct writes their values as
            ' numbers.
            typKoumokuInfo.SyosuKeta = 2
            typKoumokuInfo.FormatStr = FK01.gstrFmtSunpouSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "寸法１単位" 'Hin.SUNPOU_1_TANI
            typKoumokuInfo.SqlColNm = "SUNPOU_1_TANI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "寸法２" 'Hin.SUNPOU_2
            typKoumokuInfo.SqlColNm = "SUNPOU_2"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = 2
            typKoumokuInfo.FormatStr = FK01.gstrFmtSunpouSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "寸法２単位" 'Hin.SUNPOU_2_TANI
            typKoumokuInfo.SqlColNm = "SUNPOU_2_TANI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            ' The third dimension and its unit are offered only when FK01.gunyUSE_SUNPOU_3 is set.
            If FK01.gunyUSE_SUNPOU_3 Then
                typKoumokuInfo.Initialize()
                typKoumokuInfo.JpnColNm = "寸法３" 'Hin.SUNPOU_3
                typKoumokuInfo.SqlColNm = "SUNPOU_3"
                typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
                typKoumokuInfo.SyosuKeta = 2
                typKoumokuInfo.FormatStr = FK01.gstrFmtSunpouSyosuDisp
                typKoumokuInfo.checked = False
                .Add(typKoumokuInfo)

                typKoumokuInfo.Initialize()
                typKoumokuInfo.JpnColNm = "寸法３単位"   'Hin.SUNPOU_3_TANI
                typKoumokuInfo.SqlColNm = "SUNPOU_3_TANI"
                typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
                typKoumokuInfo.checked = False
                .Add(typKoumokuInfo)
            End If

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "長さ"   'Hin.SUNPOU_4
            typKoumokuInfo.SqlColNm = "SUNPOU_4"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = 2
            typKoumokuInfo.FormatStr = FK01.gstrFmtSunpouSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "長さ単位" 'Hin.SUNPOU_4_TANI
            typKoumokuInfo.SqlColNm = "SUNPOU_4_TANI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            ' The lot column exists only when gunyLOT_YOUHI is Need. Both export functions turn
            ' its code into a name through m_listLotFl.
            If FK01.gunyLOT_YOUHI = genmLotYouhi.Need Then
                typKoumokuInfo.Initialize()
                typKoumokuInfo.JpnColNm = "LOT区分"  'Hin.LOT_FL
                typKoumokuInfo.SqlColNm = "LOT_FL"
                typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
                typKoumokuInfo.checked = False
                .Add(typKoumokuInfo)
            End If

            typKoumokuInfo.Initialize()
            ' The header text becomes "規格・型番(" plus the configured title plus ")".
            typKoumokuInfo.JpnColNm = "規格・型番(" & FK01.gstrKIKAKU_TITLE & ")" 'Hin.NM2
            typKoumokuInfo.SqlColNm = "HIN_NM2"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "数量単位" 'Hin.SUR_TANI_NM
            typKoumokuInfo.SqlColNm = "SUR_TANI_NM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "事業所コード" 'Hin.JIGYOU_CD
            typKoumokuInfo.SqlColNm = "JIGYOU_CD"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "事業所略名" 'Hin.JIGYOU_RM
            typKoumokuInfo.SqlColNm = "JIGYOU_RM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "鋼種コード" 'Hin.KOUSYU_CD
            typKoumokuInfo.SqlColNm = "KOUSYU_CD"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "鋼種名" 'Hin.KOUSYU_NM
            typKoumokuInfo.SqlColNm = "KOUSYU_NM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "形状コード" 'Hin.KEIJOU_CD
            typKoumokuInfo.SqlColNm = "KEIJOU_CD"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "形状名" 'Hin.KEIJOU_NM
            typKoumokuInfo.SqlColNm = "KEIJOU_NM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "表面処理コード" 'Hin.HYOMEN_CD
            typKoumokuInfo.SqlColNm = "HYOMEN_CD"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "表面処理名" 'Hin.HYOMEN_NM
            typKoumokuInfo.SqlColNm = "HYOMEN_NM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "目付"  'Hin.METUKE
            typKoumokuInfo.SqlColNm = "METUKE"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            ' Weight per area gets 3 decimal places but uses the dimension format string.
            typKoumokuInfo.SyosuKeta = 3
            typKoumokuInfo.FormatStr = FK01.gstrFmtSunpouSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            ' Although typed xlGeneral, this column is matched by its header text in both exports
            ' and written as a label, not as a number.
            typKoumokuInfo.JpnColNm = "完成品区分" 'Hin.KANSEIHIN_FL
            typKoumokuInfo.SqlColNm = "KANSEIHIN_FL"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "課税区分売上"
            typKoumokuInfo.SqlColNm = "KAZEI_URIRM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "課税区分仕入"
            typKoumokuInfo.SqlColNm = "KAZEI_SIRRM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            ' The six classification headers are built from the configured names in
            ' FK01.gstrHIN_BNR1 to 6, plus a code or name suffix.
            typKoumokuInfo.JpnColNm = FK01.gstrHIN_BNR1 & "コード"
            typKoumokuInfo.SqlColNm = "HIN_BNR_CD1"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = FK01.gstrHIN_BNR1 & "名"
            typKoumokuInfo.SqlColNm = "HIN_BNR_NM1"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = FK01.gstrHIN_BNR2 & "コード"
            typKoumokuInfo.SqlColNm = "HIN_BNR_CD2"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = FK01.gstrHIN_BNR2 & "名"
            typKoumokuInfo.SqlColNm = "HIN_BNR_NM2"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = FK01.gstrHIN_BNR3 & "コード"
            typKoumokuInfo.SqlColNm = "HIN_BNR_CD3"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = FK01.gstrHIN_BNR3 & "名"
            typKoumokuInfo.SqlColNm = "HIN_BNR_NM3"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = FK01.gstrHIN_BNR4 & "コード"
            typKoumokuInfo.SqlColNm = "HIN_BNR_CD4"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = FK01.gstrHIN_BNR4 & "名"
            typKoumokuInfo.SqlColNm = "HIN_BNR_NM4"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = FK01.gstrHIN_BNR5 & "コード"
            typKoumokuInfo.SqlColNm = "HIN_BNR_CD5"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = FK01.gstrHIN_BNR5 & "名"
            typKoumokuInfo.SqlColNm = "HIN_BNR_NM5"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = FK01.gstrHIN_BNR6 & "コード"
            typKoumokuInfo.SqlColNm = "HIN_BNR_CD6"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = FK01.gstrHIN_BNR6 & "名"
            typKoumokuInfo.SqlColNm = "HIN_BNR_NM6"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "商品種別略名　発注"
            typKoumokuInfo.SqlColNm = "HIN_SYU_RM_HTU"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "商品種別略名　仕入"
            typKoumokuInfo.SqlColNm = "HIN_SYU_RM_SIR"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "商品種別略名　受注"
            typKoumokuInfo.SqlColNm = "HIN_SYU_RM_JYU"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "商品種別略名　売上"
            typKoumokuInfo.SqlColNm = "HIN_SYU_RM_URI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "商品種別略名　入出庫"
            typKoumokuInfo.SqlColNm = "HIN_SYU_RM_NSK"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            ' The production category column appears only in the exports; ReportPrint writes no
            ' cell for it.
            typKoumokuInfo.JpnColNm = "商品種別略名　生産"
            typKoumokuInfo.SqlColNm = "HIN_SYU_RM_PRD"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "商品区分１"
            typKoumokuInfo.SqlColNm = "HIN_KBN1"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "商品区分２"
            typKoumokuInfo.SqlColNm = "HIN_KBN2"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "商品区分３"
            typKoumokuInfo.SqlColNm = "HIN_KBN3"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "商品区分４"
            typKoumokuInfo.SqlColNm = "HIN_KBN4"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "商品区分５"
            typKoumokuInfo.SqlColNm = "HIN_KBN5"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "単位重量"  'Hin.TANI_JUR
            typKoumokuInfo.SqlColNm = "TANI_JUR"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            ' Unit weight carries 6 decimal places and its own format,
            ' FK01.gstrFmtTaniJurSyosuDisp.
            typKoumokuInfo.SyosuKeta = 6
            typKoumokuInfo.FormatStr = FK01.gstrFmtTaniJurSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "リードタイム"
            typKoumokuInfo.SqlColNm = "LEAD_TIME"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            ' This header text and the ones after it up to 売上原価計算法 are Select Case keys in both
            ' exports. Those columns are written through value lists, not raw.
            typKoumokuInfo.JpnColNm = "在庫単価区分"
            typKoumokuInfo.SqlColNm = "SUR_KANRI_KBN"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            ' The price type and cost price type headers are keys too. A stored "P" is exported as
            ' the count-based label and any other value as the weight-based label.
            typKoumokuInfo.JpnColNm = "単価区分"
            typKoumokuInfo.SqlColNm = "TANKA_KBN"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "原単価区分"
            typKoumokuInfo.SqlColNm = "G_TANKA_KBN"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量丸め区分"
            typKoumokuInfo.SqlColNm = "JUR_HSU_FL"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "金額端数区分"
            typKoumokuInfo.SqlColNm = "KNG_HSU_FL"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "掛率使用要否"
            typKoumokuInfo.SqlColNm = "KAKERITU_YOUHI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "在庫管理要否"
            typKoumokuInfo.SqlColNm = "ZAIKO_YOUHI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "棚卸評価法"
            typKoumokuInfo.SqlColNm = "TANA_HOU"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "売上原価計算法"
            typKoumokuInfo.SqlColNm = "GENKA_HOU"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            ' The expense flag and debit columns are offered only when FK01.gunyMIHARAI_OPTION is
            ' Ari, matching the same condition in ReportPrint.
            If FK01.gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                typKoumokuInfo.Initialize()
                typKoumokuInfo.JpnColNm = "諸経費区分"
                typKoumokuInfo.SqlColNm = "SYOKEIHI_FL"
                typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
                typKoumokuInfo.checked = False
                .Add(typKoumokuInfo)

                ' The three debit entries share header texts but read different DataSet columns,
                ' depending on gunyKAIKEI_SOFT. Any other value adds none of them.
                Select Case FK01.gunyKAIKEI_SOFT
                    Case genmKaikeiSoft.Bugyo_i
                        typKoumokuInfo.Initialize()
                        typKoumokuInfo.JpnColNm = "借方科目"
                        typKoumokuInfo.SqlColNm = "BUGYO_KARI_KMK"
                        typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
                        typKoumokuInfo.checked = False
                        .Add(typKoumokuInfo)

                        typKoumokuInfo.Initialize()
                        typKoumokuInfo.JpnColNm = "借方補助使用"
                        typKoumokuInfo.SqlColNm = "BUGYO_KARI_HJO_FL"
                        typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
                        typKoumokuInfo.checked = False
                        .Add(typKoumokuInfo)

                        typKoumokuInfo.Initialize()
                        typKoumokuInfo.JpnColNm = "借方補助"
                        typKoumokuInfo.SqlColNm = "BUGYO_KARI_HJO"
                        typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
                        typKoumokuInfo.checked = False
                        .Add(typKoumokuInfo)
                    Case genmKaikeiSoft.Daijin
                        typKoumokuInfo.Initialize()
                        typKoumokuInfo.JpnColNm = "借方科目"
                        typKoumokuInfo.SqlColNm = "DAIJIN_KARI_KMK"
                        typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
                        typKoumokuInfo.checked = False
                        .Add(typKoumokuInfo)

                        typKoumokuInfo.Initialize()
                        typKoumokuInfo.JpnColNm = "借方補助使用"
                        typKoumokuInfo.SqlColNm = "DAIJIN_KARI_HJO_FL"
                        typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
                        typKoumokuInfo.checked = False
                        .Add(typKoumokuInfo)

                        typKoumokuInfo.Initialize()
                        typKoumokuInfo.JpnColNm = "借方補助"
                        typKoumokuInfo.SqlColNm = "DAIJIN_KARI_HJO"
                        typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
                        typKoumokuInfo.checked = False
                        .Add(typKoumokuInfo)
                    Case genmKaikeiSoft.Yayoi
                        typKoumokuInfo.Initialize()
                        typKoumokuInfo.JpnColNm = "借方科目"
                        typKoumokuInfo.SqlColNm = "YAYOI_KARI_KMK"
                        typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
                        typKoumokuInfo.checked = False
                        .Add(typKoumokuInfo)

                        typKoumokuInfo.Initialize()
                        typKoumokuInfo.JpnColNm = "借方補助使用"
                        typKoumokuInfo.SqlColNm = "YAYOI_KARI_HJO_FL"
                        typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
                        typKoumokuInfo.checked = False
                        .Add(typKoumokuInfo)

                        typKoumokuInfo.Initialize()
                        typKoumokuInfo.JpnColNm = "借方補助"
                        typKoumokuInfo.SqlColNm = "YAYOI_KARI_HJO"
                        typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
                        typKoumokuInfo.checked = False
                        .Add(typKoumokuInfo)
                End Select
            End If

            ' Price columns use the configured number of decimal places,
            ' FK01.gKetaTANKA_SYOSU_DISP, and format string, FK01.gstrFmtTankaSyosuDisp.
            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "員数標準原価単価税抜" 'Hin.SUR_HGEN_TNK_NUKI
            typKoumokuInfo.SqlColNm = "SUR_HGEN_TNK_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量標準原価単価税抜" 'Hin.JUR_HGEN_TNK_NUKI
            typKoumokuInfo.SqlColNm = "JUR_HGEN_TNK_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "員数標準売上単価税抜" 'Hin.SUR_HURI_TNK_NUKI
            typKoumokuInfo.SqlColNm = "SUR_HURI_TNK_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量標準売上単価税抜" 'Hin.JUR_HURI_TNK_NUKI
            typKoumokuInfo.SqlColNm = "JUR_HURI_TNK_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "員数売上単価１税抜" 'Hin.SUR_URI_TNK1_NUKI
            typKoumokuInfo.SqlColNm = "SUR_URI_TNK1_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "員数売上単価２税抜" 'Hin.SUR_URI_TNK2_NUKI
            typKoumokuInfo.SqlColNm = "SUR_URI_TNK2_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "員数売上単価３税抜" 'Hin.SUR_URI_TNK3_NUKI
            typKoumokuInfo.SqlColNm = "SUR_URI_TNK3_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "員数売上単価４税抜" 'Hin.SUR_URI_TNK4_NUKI
            typKoumokuInfo.SqlColNm = "SUR_URI_TNK4_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量売上単価１税抜" 'Hin.JUR_URI_TNK1_NUKI
            typKoumokuInfo.SqlColNm = "JUR_URI_TNK1_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量売上単価２税抜" 'Hin.JUR_URI_TNK2_NUKI
            typKoumokuInfo.SqlColNm = "JUR_URI_TNK2_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量売上単価３税抜" 'Hin.JUR_URI_TNK3_NUKI
            typKoumokuInfo.SqlColNm = "JUR_URI_TNK3_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量売上単価４税抜" 'Hin.JUR_URI_TNK4_NUKI
            typKoumokuInfo.SqlColNm = "JUR_URI_TNK4_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "員数在庫単価" 'Hin.SUR_ZAI_TNK
            typKoumokuInfo.SqlColNm = "SUR_ZAI_TNK"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量在庫単価" 'Hin.JUR_ZAI_TNK
            typKoumokuInfo.SqlColNm = "JUR_ZAI_TNK"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            ' The price-change date is exported as text.
            typKoumokuInfo.JpnColNm = "売上単価変更日"
            typKoumokuInfo.SqlColNm = "CHG_TNK_YMD"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            ' The trailing comments name the current fields, but these entries read the _BF
            ' columns, which are separate values from the current prices.
            typKoumokuInfo.JpnColNm = "旧員数標準売上単価税抜" 'Hin.SUR_HURI_TNK_NUKI
            typKoumokuInfo.SqlColNm = "SUR_HURI_TNK_NUKI_BF"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "旧重量標準売上単価税抜" 'Hin.JUR_HURI_TNK_NUKI
            typKoumokuInfo.SqlColNm = "JUR_HURI_TNK_NUKI_BF"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "旧員数売上単価１税抜" 'Hin.SUR_URI_TNK1_NUKI
            typKoumokuInfo.SqlColNm = "SUR_URI_TNK1_NUKI_BF"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "旧員数売上単価２税抜" 'Hin.SUR_URI_TNK2_NUKI
            typKoumokuInfo.SqlColNm = "SUR_URI_TNK2_NUKI_BF"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "旧員数売上単価３税抜" 'Hin.SUR_URI_TNK3_NUKI
            typKoumokuInfo.SqlColNm = "SUR_URI_TNK3_NUKI_BF"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "旧員数売上単価４税抜" 'Hin.SUR_URI_TNK4_NUKI
            typKoumokuInfo.SqlColNm = "SUR_URI_TNK4_NUKI_BF"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "旧重量売上単価１税抜" 'Hin.JUR_URI_TNK1_NUKI
            typKoumokuInfo.SqlColNm = "JUR_URI_TNK1_NUKI_BF"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "旧重量売上単価２税抜" 'Hin.JUR_URI_TNK2_NUKI
            typKoumokuInfo.SqlColNm = "JUR_URI_TNK2_NUKI_BF"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "旧重量売上単価３税抜" 'Hin.JUR_URI_TNK3_NUKI
            typKoumokuInfo.SqlColNm = "JUR_URI_TNK3_NUKI_BF"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "旧重量売上単価４税抜" 'Hin.JUR_URI_TNK4_NUKI
            typKoumokuInfo.SqlColNm = "JUR_URI_TNK4_NUKI_BF"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "員数標準仕入単価税抜" 'Hin.SUR_HSIR_TNK_NUKI
            typKoumokuInfo.SqlColNm = "SUR_HSIR_TNK_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量標準仕入単価税抜" 'Hin.JUR_HSIR_TNK_NUKI
            typKoumokuInfo.SqlColNm = "JUR_HSIR_TNK_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "得意先コード" 'Hin.TOKSK_CD
            typKoumokuInfo.SqlColNm = "TOKSK_CD"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "得意先略名" 'Hin.TOKSK_RM
            typKoumokuInfo.SqlColNm = "TOKSK_RM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "仕入先コード" 'Hin.SIRSK_CD
            typKoumokuInfo.SqlColNm = "SIRSK_CD"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "仕入先略名" 'Hin.SIRSK_RM
            typKoumokuInfo.SqlColNm = "SIRSK_RM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "員数最終売上単価税抜" 'Hin.SUR_ENDU_TNK_NUKI
            typKoumokuInfo.SqlColNm = "SUR_ENDU_TNK_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "員数最終売上日" 'Hin.SUR_ENDU_DAY
            typKoumokuInfo.SqlColNm = "SUR_ENDU_DAY"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量最終売上単価税抜" 'Hin.JUR_ENDU_TNK_NUKI
            typKoumokuInfo.SqlColNm = "JUR_ENDU_TNK_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量最終売上日" 'Hin.JUR_ENDU_DAY
            typKoumokuInfo.SqlColNm = "JUR_ENDU_DAY"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "員数最終仕入単価税抜" 'Hin.SUR_ENDS_TNK_NUKI
            typKoumokuInfo.SqlColNm = "SUR_ENDS_TNK_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "員数最終仕入日" 'Hin.SUR_ENDS_DAY
            typKoumokuInfo.SqlColNm = "SUR_ENDS_DAY"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量最終仕入単価税抜" 'Hin.JUR_ENDS_TNK_NUKI
            typKoumokuInfo.SqlColNm = "JUR_ENDS_TNK_NUKI"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
            typKoumokuInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "重量最終仕入日" 'Hin.JUR_ENDS_DAY
            typKoumokuInfo.SqlColNm = "JUR_ENDS_DAY"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "備考" 'Hin.BIKOU
            typKoumokuInfo.SqlColNm = "BIKOU"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "備考2" 'Hin.BIKOU2
            typKoumokuInfo.SqlColNm = "BIKOU2"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "備考3" 'Hin.BIKOU3
            typKoumokuInfo.SqlColNm = "BIKOU3"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            ' Matched by header text in both exports. MakeTxt maps 1 to "in use" by itself, while
            ' MakeExcel_Direct looks the code up in m_listSiyoKbn.
            typKoumokuInfo.JpnColNm = "使用区分" 'Hin.SIYO_KBN
            typKoumokuInfo.SqlColNm = "SIYO_KBN"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            ' The timestamps and the update counter are xlGeneral with no FormatStr assigned here.
            ' MakeExcel_Direct writes a value as a number only if FormatStr is also non-empty, so
            ' what Initialize leaves in FormatStr decides which path they take.
            typKoumokuInfo.JpnColNm = "登録日時" 'Hin.TRK_YMD
            typKoumokuInfo.SqlColNm = "TRK_YMD"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "更新日時" 'Hin.MNT_YMD
            typKoumokuInfo.SqlColNm = "MNT_YMD"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "入力担当者コード" 'Hin.INPMAN
            typKoumokuInfo.SqlColNm = "INPMAN"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlText
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            ' The input person's short name is marked xlGeneral, so MakeTxt passes it through
            ' Format instead of wrapping it in the quote characters.
            typKoumokuInfo.JpnColNm = "入力担当者略名" 'Hin.INPMAN_RM
            typKoumokuInfo.SqlColNm = "INPMAN_RM"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)

            typKoumokuInfo.Initialize()
            typKoumokuInfo.JpnColNm = "更新回数" 'Hin.CNTER
            typKoumokuInfo.SqlColNm = "CNTER"
            typKoumokuInfo.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumokuInfo.checked = False
            .Add(typKoumokuInfo)
        End With
    End Sub

    ''' <summary>
    ''' Writes the chosen columns of every fetched row to a Shift_JIS text file, one line per row.
    ''' Fields are separated by PI_Kugiri, and text fields are wrapped in PI_Kakomi. It returns 0 on
    ''' success and -255 on any failure or cancel, with the reason in PO_ErrMsg.
    ''' </summary>
    Private Function MakeTxt(ByRef PI_OutList As List(Of MstDef.gtypMstListKoumoku), ByRef PI_FileNm As String, ByRef PI_ColTitle As Boolean, _
                             ByRef PI_Kugiri As String, ByRef PI_Kakomi As String, ByRef PO_ErrMsg As String) As Integer

        Dim intRet As Integer
        Dim strLineTxt As String = ""
        Dim typData As DataSet = Nothing
        ' Stays -255 unless the writing finishes, so every Exit Function and the Catch report
        ' failure to the caller.
        MakeTxt = -255

        Try
            PO_ErrMsg = ""

            ' Same two-stage progress form as ReportPrint. It is closed in this function's Finally
            ' block.
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)
            Call SetJoken()
            typData = New DataSet()

            ' This GetHin overload fills a DataSet instead of a typed list. A negative return has
            ' already put its reason in PO_ErrMsg.
            intRet = m_clsHin.GetHin(typData, "", PO_ErrMsg)
            If intRet < 0 Then
                Exit Function
            End If

            ' The same no-rows result as in ReportPrint becomes the no-data message, and no file
            ' is created.
            If intRet = 15 Then
                PO_ErrMsg = "出力するデータがありません"
                Exit Function
            End If
            Call m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            ' The file is opened with append set to False, so any existing content is replaced.
            ' Exiting early still closes the writer through Using, which leaves the lines written
            ' so far in the file.
            Using thisWriter As New System.IO.StreamWriter(PI_FileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim i As Integer
                Dim k As Integer
                ' The header line is written only when the dialog asked for column titles.
                If PI_ColTitle Then
                    strLineTxt = ""
                    For k = 0 To PI_OutList.Count - 1
                        If k <> 0 Then
                            strLineTxt = strLineTxt & vbTab
                        End If
                        strLineTxt = strLineTxt & PI_OutList.Item(k).JpnColNm
                    Next
                    thisWriter.WriteLine(strLineTxt)
                End If

                ' Expects GetHin to have added at least one table whenever it returned neither a
                ' negative value nor 15.
                With typData.Tables(0)
                    Call m_frmSyori.SetBarValue(.Rows.Count, 0, 0)
                    For i = 0 To .Rows.Count - 1
                        strLineTxt = ""
                        ' Fields are written in the order of PI_OutList. A separator goes before
                        ' every field except the first, so no separator is added at the end of the
                        ' line.
                        For k = 0 To PI_OutList.Count - 1
                            If k <> 0 Then
                                strLineTxt = strLineTxt & PI_Kugiri
                            End If

                            Dim strColNm As String = PI_OutList.Item(k).SqlColNm
                            Dim strData As String = PI_OutList.Item(k).JpnColNm
                            ' The header text picks the rendering, so these cases follow the
                            ' JpnColNm strings set in CreateKoumokuList.
                            Select Case strData

                                Case "在庫単価区分"
                                    ' Code columns are turned into display names with the same
                                    ' value lists ReportPrint uses.
                                    strLineTxt = strLineTxt & MstDef.GetValListNm(m_listSurKanriKbn, .Rows(i).Item(strColNm))

                                Case "金額端数区分"
                                    strLineTxt = strLineTxt & MstDef.GetValListNm(m_listKngHsuFl, .Rows(i).Item(strColNm))

                                Case "重量丸め区分"
                                    strLineTxt = strLineTxt & MstDef.GetValListNm(m_listJurHsuFl, .Rows(i).Item(strColNm))

                                Case "掛率使用要否"
                                    strLineTxt = strLineTxt & MstDef.GetValListNm(m_listKakerituYouhi, .Rows(i).Item(strColNm))

                                Case "在庫管理要否"
                                    strLineTxt = strLineTxt & MstDef.GetValListNm(m_listZaikoYouhi, .Rows(i).Item(strColNm))

                                Case "棚卸評価法"
                                    strLineTxt = strLineTxt & MstDef.GetValListNm(m_listTanaHou, .Rows(i).Item(strColNm))

                                Case "売上原価計算法"
                                    strLineTxt = strLineTxt & MstDef.GetValListNm(m_listGenkaHou, .Rows(i).Item(strColNm))

                                Case "LOT区分"
                                    strLineTxt = strLineTxt & MstDef.GetValListNm(m_listLotFl, .Rows(i).Item(strColNm))

                                Case "完成品区分"
                                    ' Expects a numeric value: 1 gives the finished-product label
                                    ' and anything else "指定なし". A DBNull value makes CInt throw,
                                    ' and the export ends in the Catch.
                                    If CInt(.Rows(i).Item(strColNm)) = 1 Then
                                        strLineTxt = strLineTxt & "完成品"
                                    Else
                                        strLineTxt = strLineTxt & "指定なし"
                                    End If

                                Case "単価区分"
                                    ' Only "P" maps to the count-based label, as in the printed
                                    ' report.
                                    If CStr(.Rows(i).Item(strColNm)) = "P" Then
                                        strLineTxt = strLineTxt & "P:員数×単価"
                                    Else
                                        strLineTxt = strLineTxt & "K:重量×単価"
                                    End If
                                Case "原単価区分"
                                    If CStr(.Rows(i).Item(strColNm)) = "P" Then
                                        strLineTxt = strLineTxt & "P:員数×単価"
                                    Else
                                        strLineTxt = strLineTxt & "K:重量×単価"
                                    End If
                                Case "使用区分"
                                    ' Here 1 alone means "in use"; the Excel export uses
                                    ' m_listSiyoKbn instead.
                                    If CInt(.Rows(i).Item(strColNm)) = 1 Then
                                        strLineTxt = strLineTxt & "使用する"
                                    Else
                                        strLineTxt = strLineTxt & "使用しない"
                                    End If
                                Case Else
                                    ' Numeric columns go through Format with the column's
                                    ' FormatStr. A null is written as a formatted 0, so the column
                                    ' never has an empty field.
                                    If PI_OutList.Item(k).XlsDataType = defMstListExcelFormat.xlGeneral Then
                                        If Not .Rows(i).IsNull(strColNm) Then
                                            strLineTxt = strLineTxt & Format(.Rows(i).Item(strColNm), PI_OutList.Item(k).FormatStr)
                                        Else
                                            strLineTxt = strLineTxt & Format(0, PI_OutList.Item(k).FormatStr)
                                        End If
                                    Else
                                        If Not .Rows(i).IsNull(strColNm) Then
                                            ' Text is trimmed, each CR LF pair becomes a space so
                                            ' the row stays on one line, and the result is wrapped
                                            ' in PI_Kakomi. For example, " A" CR LF "B " with a
                                            ' double quote as PI_Kakomi is written as "A B" in
                                            ' quotes. A null gives just the two quote characters.
                                            strLineTxt = strLineTxt & PI_Kakomi & Replace(Trim(.Rows(i).Item(strColNm)), vbCrLf, " ") & PI_Kakomi
                                        Else
                                            strLineTxt = strLineTxt & PI_Kakomi & PI_Kakomi
                                        End If
                                    End If
                            End Select

                        Next

                        ' One line per DataRow, written before the cancel check, so a cancelled
                        ' file ends with a complete row.
                        thisWriter.WriteLine(strLineTxt)
                        Call m_frmSyori.CountUp(1)
                        System.Windows.Forms.Application.DoEvents()
                        ' The cancel is checked after every row. The partial file stays on disk
                        ' and the function still returns -255.
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Function
                        End If

                    Next
                End With
            End Using

            ' Disposed and cleared here so that Finally, which handles the early exits, finds
            ' Nothing.
            typData.Dispose()
            typData = Nothing

            ' Reached only after every row is written and the Using block has closed the file.
            MakeTxt = 0

        Catch ex As Exception
            Dim clsTrace As New StackTrace
            ' The message names MakeTxt, taken from frame 0 of a StackTrace created here.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & clsTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & clsTrace.GetFrame(0).GetMethod.Name
        Finally
            ' Releases the DataSet on paths that left early.
            If Not typData Is Nothing Then
                typData.Dispose()
                typData = Nothing
            End If
            Try
                ' Closed in its own Try so a close failure cannot replace the return value.
                If Not m_frmSyori Is Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Builds a new .xlsx with the OfficeOpenXml package: a sheet named "Sheet1", header texts in
    ''' row 1, one row per record from row 2, then autofit, save, and open with the associated
    ''' program. Return value, error text and progress handling follow MakeTxt: 0 on success, -255
    ''' otherwise.
    ''' </summary>
    Private Function MakeExcel_Direct(ByRef PI_OutList As List(Of MstDef.gtypMstListKoumoku), ByRef PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer

        Dim intRet As Integer
        Dim typData As DataSet = Nothing
        Dim xlsPkg As OfficeOpenXml.ExcelPackage = Nothing
        ' Stays -255 until the workbook has been saved and opened.
        MakeExcel_Direct = -255

        Try
            PO_ErrMsg = ""

            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)
            Call SetJoken()

            typData = New DataSet()
            intRet = m_clsHin.GetHin(typData, "", PO_ErrMsg)
            If intRet < 0 Then
                Exit Function
            End If

            If intRet = 15 Then
                PO_ErrMsg = "出力するデータがありません"
                Exit Function
            End If
            Call m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            ' Any existing file is deleted, and a new FileInfo is made so its cached Exists no
            ' longer reports the old file, letting ExcelPackage start an empty workbook.
            Dim newFile As New System.IO.FileInfo(PI_FileNm)
            If newFile.Exists Then
                newFile.Delete()
                newFile = New System.IO.FileInfo(PI_FileNm)
            End If

            ' The package is disposed in Finally. A run that stops before Save leaves no workbook,
            ' and the file that was there before has already been deleted.
            xlsPkg = New OfficeOpenXml.ExcelPackage(newFile)
            Dim xlsSheet As OfficeOpenXml.ExcelWorksheet = xlsPkg.Workbook.Worksheets.Add("Sheet1")
            Dim intRowCnt As Integer = 1
            Dim i As Integer
            Dim k As Integer
            Dim strData As String
            ' Row 1 gets the header texts. Each column also gets its font and a number format for
            ' the whole column before any data is written.
            For i = 0 To PI_OutList.Count - 1
                xlsSheet.Cells(intRowCnt, i + 1).Value = PI_OutList.Item(i).JpnColNm
                xlsSheet.Column(i + 1).Style.Font.Name = "Meiryo UI"
                ' Columns with a FormatStr get that number format. Every other column gets "@",
                ' Excel's text format, so codes such as "007" keep their leading zeros.
                If PI_OutList.Item(i).XlsDataType = defMstListExcelFormat.xlGeneral AndAlso PI_OutList.Item(i).FormatStr <> "" Then
                    xlsSheet.Column(i + 1).Style.Numberformat.Format = PI_OutList.Item(i).FormatStr
                Else
                    xlsSheet.Column(i + 1).Style.Numberformat.Format = "@"
                End If
            Next
            ' Data starts on row 2, under the header row.
            intRowCnt = intRowCnt + 1

            With typData.Tables(0)
                Dim typRow As DataRow
                ' k walks the DataRows and i the chosen columns. Cell addresses are 1-based, hence
                ' i + 1.
                For k = 0 To .Rows.Count - 1
                    typRow = .Rows(k)
                    For i = 0 To PI_OutList.Count - 1
                        Dim strColNm As String = PI_OutList.Item(i).SqlColNm
                        strData = PI_OutList.Item(i).JpnColNm
                        ' The header text picks how each value is written, as in MakeTxt. This
                        ' function also handles the planned-quantity header.
                        Select Case strData

                            Case "在庫単価区分"
                                xlsSheet.Cells(intRowCnt, i + 1).Value = MstDef.GetValListNm(m_listSurKanriKbn, typRow.Item(strColNm))

                            Case "金額端数区分"
                                xlsSheet.Cells(intRowCnt, i + 1).Value = MstDef.GetValListNm(m_listKngHsuFl, typRow.Item(strColNm))

                            Case "重量丸め区分"
                                xlsSheet.Cells(intRowCnt, i + 1).Value = MstDef.GetValListNm(m_listJurHsuFl, typRow.Item(strColNm))

                            Case "掛率使用要否"
                                xlsSheet.Cells(intRowCnt, i + 1).Value = MstDef.GetValListNm(m_listKakerituYouhi, typRow.Item(strColNm))

                            Case "在庫管理要否"
                                xlsSheet.Cells(intRowCnt, i + 1).Value = MstDef.GetValListNm(m_listZaikoYouhi, typRow.Item(strColNm))

                            Case "棚卸評価法"
                                xlsSheet.Cells(intRowCnt, i + 1).Value = MstDef.GetValListNm(m_listTanaHou, typRow.Item(strColNm))

                            Case "売上原価計算法"
                                xlsSheet.Cells(intRowCnt, i + 1).Value = MstDef.GetValListNm(m_listGenkaHou, typRow.Item(strColNm))

                            Case "予定数量管理要否"
                                xlsSheet.Cells(intRowCnt, i + 1).Value = MstDef.GetValListNm(m_listYoteiSurYouhi, typRow.Item(strColNm))

                            Case "LOT区分"
                                xlsSheet.Cells(intRowCnt, i + 1).Value = MstDef.GetValListNm(m_listLotFl, typRow.Item(strColNm))

                            Case "完成品区分"
                                Dim strWk As String
                                ' Expects a numeric value: 1 gives "完成品" and anything else "指定なし".
                                ' A DBNull value makes CInt throw, and the Catch returns the
                                ' message.
                                If CInt(typRow.Item(strColNm)) = 1 Then
                                    strWk = "完成品"
                                Else
                                    strWk = "指定なし"
                                End If
                                xlsSheet.Cells(intRowCnt, i + 1).Value = strWk

                            Case "単価区分"
                                Dim strWk As String
                                If CStr(typRow.Item(strColNm)) = "P" Then
                                    strWk = "P:員数×単価"
                                Else
                                    strWk = "K:重量×単価"
                                End If
                                xlsSheet.Cells(intRowCnt, i + 1).Value = strWk
                            Case "原単価区分"
                                Dim strWk As String
                                If CStr(typRow.Item(strColNm)) = "P" Then
                                    strWk = "P:員数×単価"
                                Else
                                    strWk = "K:重量×単価"
                                End If
                                xlsSheet.Cells(intRowCnt, i + 1).Value = strWk
                            Case "使用区分"
                                ' Unlike MakeTxt, the in-use flag is turned into a name through
                                ' m_listSiyoKbn.
                                xlsSheet.Cells(intRowCnt, i + 1).Value = MstDef.GetValListNm(m_listSiyoKbn, typRow.Item(strColNm))
                            Case Else
                                ' The same test as the column format above: xlGeneral and a
                                ' non-empty FormatStr. Only those columns are written as Decimal,
                                ' so 12.5 becomes a numeric cell that Excel formats. A value CDec
                                ' cannot convert throws, and a null is written as 0.
                                If PI_OutList.Item(i).XlsDataType = defMstListExcelFormat.xlGeneral And PI_OutList.Item(i).FormatStr <> "" Then
                                    If Not typRow.IsNull(strColNm) Then
                                        xlsSheet.Cells(intRowCnt, i + 1).Value = CDec(typRow.Item(strColNm))
                                    Else
                                        xlsSheet.Cells(intRowCnt, i + 1).Value = 0
                                    End If

                                Else
                                    If Not typRow.IsNull(strColNm) Then
                                        ' Text cells get the trimmed value with CR LF pairs
                                        ' replaced by spaces. A null becomes an empty string, not
                                        ' a missing cell.
                                        xlsSheet.Cells(intRowCnt, i + 1).Value = Replace(CStr(typRow.Item(strColNm)).Trim, vbCrLf, " ")
                                    Else
                                        xlsSheet.Cells(intRowCnt, i + 1).Value = ""
                                    End If
                                End If
                        End Select
                    Next
                    ' Moves to the next sheet row before the cancel check, so rows and records
                    ' stay in step.
                    intRowCnt = intRowCnt + 1
                    Call m_frmSyori.CountUp(1)
                    System.Windows.Forms.Application.DoEvents()
                    ' A cancel here returns before Save, so no workbook is written.
                    If m_frmSyori.CancelClicked Then
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Function
                    End If


                Next
            End With

            ' Column widths are fitted to the written content, then the file is saved to
            ' PI_FileNm.
            xlsSheet.Cells.AutoFitColumns()
            xlsPkg.Save()

            ' Opens the saved file with the program the shell associates with .xlsx. An error here
            ' still reaches the Catch, after the file has been saved.
            System.Diagnostics.Process.Start(PI_FileNm)
            typData.Dispose()
            typData = Nothing

            ' Success is reported only after the save and the open have both returned.
            MakeExcel_Direct = 0

        Catch ex As Exception
            Dim clsTrace As New StackTrace
            ' The message names MakeExcel_Direct, taken from frame 0 of a StackTrace created here.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & clsTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & clsTrace.GetFrame(0).GetMethod.Name
        Finally
            If Not typData Is Nothing Then
                typData.Dispose()
                typData = Nothing
            End If
            Try
                If Not m_frmSyori Is Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            ' Disposing the package releases the workbook's resources on every path, after Save on
            ' success.
            If Not xlsPkg Is Nothing Then
                xlsPkg.Dispose()
                xlsPkg = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Factory layout of the print template: data starts at row 6, each record takes 3 rows and a
    ''' page is 68 rows. Load falls back to these when the ini file has no valid value, and
    ''' btnSyukkaVal_Click puts them back on screen.
    ''' </summary>
    Private Const C_XLS_ROW_START As Integer = 6
    Private Const C_XLS_ROW_ITEM As Integer = 3
    Private Const C_XLS_ROW_PAGE As Integer = 68
    ''' <summary>
    ''' Default template sheet name, used when the ini file has no SheetName key.
    ''' </summary>
    Private Const C_XLS_SHEET_NM As String = "商品リスト"
    ''' <summary>
    ''' Starts with a backslash because it is added straight after FK01.gstrXlsDirNm, which has no
    ''' trailing separator here.
    ''' </summary>
    Private Const C_LST_FMT_FILENM As String = "\FkHb_ListFmtMst.xlsm"
    Private Const C_WK_TXTFILE_NM As String = "\wk_商品.txt"
    Private Const C_WK_EXP_TXTFILE_NM As String = "\wk_商品Exp.txt"
    Private Const C_LST_EXP_MACRO_NM As String = "gSubMst_MakeExoprt"



End Class
