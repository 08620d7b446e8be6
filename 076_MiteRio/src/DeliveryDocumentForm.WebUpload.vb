' Uploads delivery-document PDFs to the WebReport store, one upload per distinct DATA_NO in the
' print table. It runs once for each of six document layouts whose flag is on. Upload_WR_Denpyo
' connects and loads contract and storage settings. It then sorts m_dtPrintOn and renders each row
' through XlsxReport1 and PrintDenpyo. Rows that share a DATA_NO are built into one report and
' saved as one PDF inside a single gcnnWReport transaction. The module fields
' m_WRUploadTorihikiskCd/Nm1/Nm2, m_WRUploadKin and m_WRUploadKaiNm carry data between the called
' helpers and the PDF name and upload record.
Option Explicit On
Imports GrapeCity.Win.Editors
Imports VBReport
Imports AdvanceSoftware.VBReport
Imports FarPoint.Win


Partial Public Class DeliveryDocumentForm
    Inherits FRM_COM01_001

#Region " Windows フォーム デザイナ生成コード "

#End Region
#Region "定数定義"
    '--- ファイル関連
#End Region

#Region "変数定義"
    '--- フォーム定義

    Private Structure typTotalByZeirit '税率ごとの集計用構造体
        ''' <summary>
        ''' Holds one tax rate's totals: the rate, its taxable code and remark, the amount, the
        ''' tax-off value, the tax, and the tax computed on the whole sum.
        ''' </summary>
        Dim ZEIRIT As Decimal
        Dim TaxableCode As String
        Dim TaxableRemark As String
        Dim Amount As Decimal
        Dim ZEIOFF As Decimal
        Dim Tax As Decimal
        Dim LumpSumTax As Decimal
        ''' <summary>
        ''' Sets every member to zero or the empty string, so the String members start as "" rather
        ''' than Nothing before totals are added.
        ''' </summary>
        Public Sub Initialize()
            ZEIRIT = 0
            TaxableCode = ""
            TaxableRemark = ""
            Amount = 0
            ZEIOFF = 0
            Tax = 0
            LumpSumTax = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Screen states; InitErr is pinned to 0, so Init is 1 and Display is 2.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init
        Display
    End Enum
    ''' <summary>
    ''' Zero-based column indexes for the document list, in display order.
    ''' </summary>
    Private Enum enmCol
        DenYmd = 0                  ' 伝票日付
        DenNo                       ' 伝票№
        TokskNm1                    ' 得意先１
        NounyuNm1                   ' 納入先１
        TanNm                       ' 担当者名
        InpmanRm                    ' 伝票作成者
        ''' <summary>
        ''' Sits after the six real columns, so its value of 6 works as the column count.
        ''' </summary>
        ListEnd
    End Enum

    '--- エクセル用

#End Region


#Region "プロシージャ"

    ''' <summary>
    ''' Returns 0 when it finishes or stops early on a setup failure. It returns -255 on an
    ''' exception or when the user cancels. PO_UploadFl is set to 1 once any group commits, and to 0
    ''' on an early stop; otherwise it keeps the caller's value. PI_WRTempDirectory receives the
    ''' PDFs and is deleted recursively at the end.
    ''' </summary>
    Public Function Upload_WR_Denpyo(PI_WRTempDirectory As String, ByRef PO_UploadFl As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer
        ' The function-name variable is the return value, so -255 survives to PROC_END on a cancel
        ' or exception.
        Upload_WR_Denpyo = -255
        Dim strTime As String = ""
        Dim strTorihikiskCd As String = ""
        Dim strPdfAllPath As String = ""
        ' Set to 1 only by the early stops, which also skip the XlsxReport1 Page/Report cleanup in
        ' Finally, because no report was opened.
        Dim intAbortFl As Integer = 0 '0:継続 1:中断
        ' The index in this array must match mi in the loop below: 0 normal, 1 copy, 2 sequence, 3
        ' normal 2, 4 receipt 2, 5 normal 3.
        Dim arrPgNm() As String = {C_XLS_SHEET_NM_NOUHIN, _
                                   "納品書(控)", _
                                   C_XLS_SHEET_NM_SEQ, _
                                   C_XLS_SHEET_NM_NOUHIN_2, _
                                   C_XLS_SHEET_NM_JYURYO_2, _
                                   C_XLS_SHEET_NM_NOUHIN_3}
        ' Marks a failure inside the current DATA_NO group; NEXT_RECORD rolls back when it is set
        ' and a transaction is open.
        Dim intErrFl As Integer = 0 '0:エラーなし 1:エラーあり

        Try
            PO_ErrMsg = ""

            'WebReportに接続
            intRtn = ConnectToWebReportDB(PO_ErrMsg)
            ' Each of the three setup steps ends the same way on failure: message, no upload,
            ' return 0, and Exit Try so Finally still closes the connection.
            If intRtn <> 0 Then
                MessageBox.Show("WebReportデータベースに接続できません。" & vbCrLf & "アップロード処理を終了します。", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                PO_UploadFl = 0
                intAbortFl = 1
                Upload_WR_Denpyo = 0
                Exit Try
            End If

            '契約者情報取得
            intRtn = GetWRKeiyakuInfo(PO_ErrMsg)
            If intRtn <> 0 Then
                MessageBox.Show("WebReport契約者情報を取得できません。" & vbCrLf & "アップロード処理を終了します。", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                PO_UploadFl = 0
                intAbortFl = 1
                Upload_WR_Denpyo = 0
                Exit Try
            End If

            'Azure情報取得
            intRtn = GetWRAzureInfo(PO_ErrMsg)
            If intRtn <> 0 Then
                MessageBox.Show("WebReportストレージ情報を取得できません。" & vbCrLf & "アップロード処理を終了します。", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                PO_UploadFl = 0
                intAbortFl = 1
                Upload_WR_Denpyo = 0
                Exit Try
            End If

            '------------------------------------------------------------------------------
            Dim drs() As DataRow
            ' The sort keeps rows with the same DATA_NO next to each other for the grouping below.
            ' Newest dates come first within each customer.
            drs = m_dtPrintOn.Select("", "TOKSK_CD ASC, DEN_YMD DESC, DATA_NO DESC ")

            '得意先を制御
            If m_sokuden = False Then
                ' Set to 1 once any row's WR_USER_NAME passes GetWRUser.
                Dim intAnsFl As Integer = 0
                For ii As Integer = 0 To drs.Length - 1
                    '該当レコードが"15"(既に取込されたレコード)ならばカレントレコードを次レコードへ
                    intRtn = GetWRUser(CType(drs(ii).Item("WR_USER_NAME"), String), PO_ErrMsg)
                    ' A return of 15 does not count as selected (the code's own comment calls it
                    ' an already-taken-in record), and neither does any negative value. The first
                    ' other result ends the search.
                    If intRtn <> 15 Then
                        If intRtn >= 0 Then
                            intAnsFl = 1
                            Exit For
                        End If
                    End If
                Next ii

                '未選択ならば
                If intAnsFl = 0 Then
                    MessageBox.Show("電子帳簿アップロードの対象となる得意先が選択されていません。" & vbCrLf & "アップロード処理を終了します。", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    PO_UploadFl = 0
                    intAbortFl = 1
                    Upload_WR_Denpyo = 0
                    Exit Try
                End If
            End If


            With m_Joken

                '各帳票を制御
                For mi As Integer = 0 To 5
                    ' When m_sokuden is set, the *_Sd flags decide which of the six layouts run;
                    ' otherwise the plain flags do. A layout whose flag is False jumps to NEXT_MI,
                    ' so no progress form or report is made for it.
                    If m_sokuden = True Then
                        If mi = 0 And .WrOn_Nouhin_Sd = False Then
                            GoTo NEXT_MI
                        End If
                        If mi = 1 And .WrOn_Hikae_Sd = False Then
                            GoTo NEXT_MI
                        End If
                        If mi = 2 And .WrOn_Seq_Sd = False Then
                            GoTo NEXT_MI
                        End If
                        If mi = 3 And .WrOn_Nouhin2_Sd = False Then
                            GoTo NEXT_MI
                        End If
                        If mi = 4 And .WrOn_Jyuryo2_Sd = False Then
                            GoTo NEXT_MI
                        End If
                        If mi = 5 And .WrOn_Nouhin3_Sd = False Then
                            GoTo NEXT_MI
                        End If
                    Else
                        If mi = 0 And .WrOn_Nouhin = False Then
                            GoTo NEXT_MI
                        End If
                        If mi = 1 And .WrOn_Hikae = False Then
                            GoTo NEXT_MI
                        End If
                        If mi = 2 And .WrOn_Seq = False Then
                            GoTo NEXT_MI
                        End If
                        If mi = 3 And .WrOn_Nouhin2 = False Then
                            GoTo NEXT_MI
                        End If
                        If mi = 4 And .WrOn_Jyuryo2 = False Then
                            GoTo NEXT_MI
                        End If
                        If mi = 5 And .WrOn_Nouhin3 = False Then
                            GoTo NEXT_MI
                        End If
                    End If

                    m_nowDocNm = arrPgNm(mi)
                    m_PgTableInfo.PG_NM = m_nowDocNm

                    '印刷開始
                    m_frmSyori = New FRM_COM09_001(Me, True, New String() {"アップロード中　　" & m_nowDocNm})
                    ' The bar's maximum is the full row count, because CountUp runs once per row,
                    ' including skipped rows.
                    m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)

                    With XlsxReport1
                        'テンプレート指定
                        .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm

                        ' Str gives the current tick count as text. It is appended to every report
                        ' name in this layout's pass.
                        strTime = Str(System.DateTime.Now.Ticks)

                        '日本語フォント名を指定(Ｐゴシック)
                        .Pdf.EmbedFonts = {"メイリオ", "ＭＳ Ｐ明朝", "ＭＳ 明朝", "ＭＳ Ｐゴシック", "ＭＳ ゴシック"}
                        'サイズオーバー時に自動縮小
                        .OverFit = True

                        m_nowDocNm = arrPgNm(mi)
                        m_PgTableInfo.PG_NM = m_nowDocNm


                        ' True while a WebReport transaction is open for the current DATA_NO
                        ' group. It is cleared by commit or rollback.
                        Dim bolTrans As Boolean = False
                        ' A new group starts at row 0 or wherever DATA_NO (trimmed) differs from
                        ' the row before. Only a group start opens a transaction and does the
                        ' master, user and ledger checks; later rows of the group reuse them.
                        For ii As Integer = 0 To drs.Length - 1
                            '分割出力トランザクション
                            If ii = 0 OrElse _
                                (ii <> 0 AndAlso (CType(drs(ii - 1).Item("DATA_NO"), String).Trim <> CType(drs(ii).Item("DATA_NO"), String).Trim)) Then
                                'トランザクション分割出力開始
                                If gcnnWReport.BeginTrans() <> 0 Then
                                    ' A failed BeginTrans leaves bolTrans False, so NEXT_RECORD
                                    ' has nothing to roll back. The rest of the group is skipped
                                    ' by the ElseIf below.
                                    MessageBox.Show("トランザクションの開始に失敗しました。登録スキップして処理を継続します。", C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    intErrFl = 1
                                    GoTo NEXT_RECORD
                                End If
                                bolTrans = True
                                intErrFl = 0

                                ' Cleared so that values read into these fields for the PDF name
                                ' and upload record come only from calls made in this group.
                                m_WRUploadTorihikiskCd = ""
                                m_WRUploadTorihikiskNm1 = ""
                                m_WRUploadTorihikiskNm2 = ""

                                'マスタ情報取得
                                strTorihikiskCd = ""
                                ' Maps the row's TOKSK_CD to strTorihikiskCd, which the user
                                ' check, the ledger check and the upload all use.
                                intRtn = GetWRNmFromFKToksk(CType(drs(ii).Item("TOKSK_CD"), String), strTorihikiskCd, PO_ErrMsg)
                                If intRtn <> 0 Then
                                    If PO_ErrMsg <> "" Then
                                        MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    End If
                                    intErrFl = 1
                                    GoTo NEXT_RECORD
                                End If

                                ' Unlike the pre-check above, only 0 passes here; any other result
                                ' rolls the group back.
                                intRtn = GetWRUser(strTorihikiskCd, PO_ErrMsg)
                                If intRtn <> 0 Then
                                    If PO_ErrMsg <> "" Then
                                        MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    End If
                                    intErrFl = 1
                                    GoTo NEXT_RECORD
                                End If

                                ' Ledger check keyed by "tk", the mapped code, program id, DATA_NO
                                ' and program name. It shows no message of its own here.
                                intRtn = ChoboRecordCheck("tk", strTorihikiskCd, m_PgTableInfo.PG_ID, CType(drs(ii).Item("DATA_NO"), String), m_PgTableInfo.PG_NM, gstrInpMan, PO_ErrMsg, 0)
                                If intRtn <> 0 Then
                                    intErrFl = 1
                                    GoTo NEXT_RECORD
                                End If
                            ElseIf bolTrans = False Then
                                ' A continuation row of a group that failed or never opened a
                                ' transaction is skipped without printing.
                                GoTo NEXT_RECORD
                            End If

                            '-----------------------------------------------
                            .Report.Start(CType(0, AdvanceSoftware.VBReport.ReportMode), (C_XLS_SHEET_NM_NOUHIN & CType(drs(ii).Item("DATA_NO"), String) & strTime))
                            ' The report name joins the sheet name, DATA_NO and strTime, so every
                            ' row of one group gets the same name.
                            .Report.File()

                            '伝票印刷
                            intRtn = PrintDenpyo(CType(drs(ii).Item("DATA_NO"), Integer))

                            ' A negative PrintDenpyo result still ends the report before the group
                            ' is rolled back.
                            If intRtn < 0 Then
                                .Report.End()
                                intErrFl = 1
                                GoTo NEXT_RECORD
                            End If

                            .Report.End()
                            '-----------------------------------------------
                            If ii <> drs.Length - 1 Then
                                '次行が同番号ならば
                                If ii <> drs.Length - 1 AndAlso _
                                    (CType(drs(ii).Item("DATA_NO"), String).Trim = CType(drs(ii + 1).Item("DATA_NO"), String).Trim) Then
                                    ' If the next row has the same DATA_NO, the group stays open
                                    ' with no commit; the PDF is saved only on the group's last
                                    ' row. Example: rows with DATA_NO 7, 7, 9 commit after the 2nd
                                    ' and 3rd rows.
                                    GoTo NEXT_RECORD
                                End If
                            End If

                            'PDF格納ファイル選択
                            strPdfAllPath = ""
                            ' Name pattern: customer code__program name__date__amount__name, each
                            ' part separated by a double underscore and placed in the temp folder.
                            ' A DEN_YMD of 20240105 puts "20240105" in the third part.
                            strPdfAllPath = _
                                PI_WRTempDirectory & "\" & _
                                m_WRUploadTorihikiskCd.Trim & "__" & _
                                m_PgTableInfo.PG_NM & "__" & _
                                CType(drs(ii).Item("DEN_YMD"), String).Trim & "__" & _
                                m_WRUploadKin & "__" & _
                                m_WRUploadKaiNm & _
                                ".pdf"
                            ' The PDF is written before the upload record is built, because
                            ' FilePath points to this file.
                            .Report.SavePdf(strPdfAllPath)

                            Dim typ As gtypWRUploadData
                            typ = New gtypWRUploadData
                            typ.initialize()
                            typ.TKbn = "tk"
                            typ.DataNo = CType(drs(ii).Item("DATA_NO"), String)
                            typ.DenNo = CType(drs(ii).Item("DEN_NO"), String).Trim
                            typ.DenYmd = CType(drs(ii).Item("DEN_YMD"), String)

                            typ.TorihikiskCd = m_WRUploadTorihikiskCd.Trim
                            typ.TorihikiskNm1 = m_WRUploadTorihikiskNm1.Trim
                            typ.TorihikiskNm2 = m_WRUploadTorihikiskNm2.Trim
                            typ.FilePath = strPdfAllPath
                            typ.PgId = m_PgTableInfo.PG_ID
                            typ.PgNm = m_PgTableInfo.PG_NM
                            typ.GokeiKin = m_WRUploadKin
                            typ.Inpman = gstrInpMan

                            'Webreportに書き込み
                            intRtn = WRUploadProcess(typ, 0, strTorihikiskCd, PO_ErrMsg, 0)

                            ' An upload failure rolls back the whole group, including the ledger
                            ' check done at its start.
                            If intRtn <> 0 Then
                                intErrFl = 1
                                GoTo NEXT_RECORD
                            End If

                            ' Commits the group. The flag update below runs after the commit,
                            ' outside this transaction, and its result is not checked.
                            gcnnWReport.Commit()         'COMMIT
                            bolTrans = False

                            ' Set on the first committed group and left at 1 even if later groups
                            ' fail.
                            PO_UploadFl = 1

                            m_WRUploadTorihikiskCd = ""
                            m_WRUploadTorihikiskNm1 = ""
                            m_WRUploadTorihikiskNm2 = ""

                            'FL更新
                            intRtn = UpdateFl_DEN_FL_WRUpload(drs(ii), PO_ErrMsg)

' Common exit for every row. It rolls back only when a transaction is open and an error was set,
' then resets the group state for the next DATA_NO.
NEXT_RECORD:
                            If bolTrans = True AndAlso intErrFl = 1 Then
                                gcnnWReport.RollBack()
                                bolTrans = False
                                intErrFl = 0
                                m_WRUploadTorihikiskCd = ""
                                m_WRUploadTorihikiskNm1 = ""
                                m_WRUploadTorihikiskNm2 = ""
                            End If

                            ' DoEvents lets the progress form handle the Cancel click between
                            ' rows.
                            m_frmSyori.CountUp(0)
                            Application.DoEvents()
                            If m_frmSyori.CancelClicked = True Then
                                PO_ErrMsg = "処理を中止しました。"
                                ' Jumps out of the Try, so Finally still runs, and the return
                                ' value is still -255.
                                GoTo PROC_END
                            End If


                        Next ii

                        ' intAbortFl is always 0 by this point, because the early stops left the
                        ' Try earlier. Ending a Page or Report that is not open throws, so each
                        ' call's exception is swallowed.
                        If intAbortFl = 0 Then
                            Try
                                XlsxReport1.Page.End()
                            Catch ex As Exception
                            End Try
                            Try
                                XlsxReport1.Report.End()
                            Catch ex As Exception
                            End Try
                        End If

                        ' Each layout gets its own progress form; closing it here lets the next
                        ' layout create a new one.
                        If m_frmSyori IsNot Nothing Then
                            m_frmSyori.Close()
                            m_frmSyori = Nothing
                        End If

                    End With

NEXT_MI:
                Next mi
            End With

            '一時ファイルを削除
            If System.IO.Directory.Exists(PI_WRTempDirectory) = True Then
                ' Deletes the whole temp folder with all saved PDFs, after every layout's uploads
                ' have finished.
                System.IO.Directory.Delete(PI_WRTempDirectory, True)
            End If

            ' Reached only when no exception or cancel occurred, even if some groups were rolled
            ' back.
            Upload_WR_Denpyo = 0


        Catch ex As System.Exception

            ' Frame 0 of a new StackTrace is this method, so the message gets this class's type
            ' name and "Upload_WR_Denpyo".
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                sf.GetMethod().Name


        Finally

            ' Runs after normal ends, early stops, exceptions and the PROC_END jump, so the
            ' progress form never stays open.
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            If intAbortFl = 0 Then
                Try
                    XlsxReport1.Page.End()
                Catch ex As Exception
                End Try

                Try
                    XlsxReport1.Report.End()
                Catch ex As Exception
                End Try
            End If

            ' Close and Dispose each swallow their own exceptions, so a failure in one does not
            ' stop the other or replace the return value.
            Try
                gcnnWReport.Close()
            Catch ex As Exception

            End Try
            Try
                gcnnWReport.Dispose()
            Catch ex As Exception

            End Try


        End Try

PROC_END:
        Return Upload_WR_Denpyo

    End Function

#End Region


End Class
