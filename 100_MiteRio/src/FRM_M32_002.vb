Imports MiteRio.MstDef

''' <summary>
''' 得意先登録　印刷・出力（F10「得意先の印刷、エクセル出力、テキスト出力します」）
''' 一覧で絞り込んだ条件（CLS_M32_Toksk.m_Joken）の得意先を、項目を選んで Excel またはテキストに出力する。
''' Excel 出力は帳票フォーマット FkHb_ListFmtMst.xlsm のマクロで作る（Excel が無い端末では使えない）。
''' </summary>
Public Class FRM_M32_002
    '帳票レイアウトフォーマットファイル
    Private Const C_LST_FMT_FILENM As String = "\FkHb_ListFmtMst.xlsm"
    'ワークテキストファイル
    Private Const C_WK_TXTFILE_NM As String = "\wk_得意先.txt"
    ''' <summary>
    ''' The data work file for Excel export is kept in gstrMyTmpDirNm. MakeExcelWkTxt writes its
    ''' path as the first line of the format work file, and that format file is what the macro is
    ''' given, so the macro reaches both files through one path.
    ''' </summary>
    Private Const C_WK_EXP_TXTFILE_NM As String = "\wk_得意先Exp.txt"
    '出力用マクロ名
    Private Const C_LST_EXP_MACRO_NM As String = "gSubMst_MakeExoprt"
    ''' <summary>
    ''' This caption is used for every message box this form shows, both success and error.
    ''' </summary>
    Private Const C_TITLE As String = "得意先登録"

    ''' <summary>
    ''' Load sets this from the Excel ProgID. If it is Nothing there, the Excel button stays
    ''' disabled for the life of the form.
    ''' </summary>
    Private m_ExcelType As Type = Nothing
    ''' <summary>
    ''' MakeTxt and MakeExcelWkTxt share this progress form. Each one creates it, then closes it and
    ''' sets this back to Nothing in its Finally, so at most one exists at a time.
    ''' </summary>
    Private m_frmSyori As FRM_COM09_001 = Nothing

    Private Sub FRM_M32_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' GetTypeFromProgID returns Nothing when the ProgID is not registered. That case and the
        ' caught exception both end with Nothing here.
        Try
            m_ExcelType = Type.GetTypeFromProgID("Excel.Application")
        Catch ex As NotImplementedException
            ' No COM activation on this runtime (Mono): the same as Excel not installed.
            m_ExcelType = Nothing
        End Try
        If m_ExcelType Is Nothing Then
            'Excelがインストールされていない
            btnExcel.Enabled = False
        End If
        ' The And with the current state keeps a button that was disabled for missing Excel from
        ' being re-enabled by the permission flag. Excel export needs both Excel and m_kengenPrn,
        ' while text export needs only m_kengenPrn.
        btnExcel.Enabled = btnExcel.Enabled And MDL_M32_Main.m_kengenPrn
        btnText.Enabled = MDL_M32_Main.m_kengenPrn
    End Sub

    Private Sub FRM_M32_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape takes the same path as the OK button, which only closes the form. Handled stops
        ' the key from being processed any further.
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            btnOK_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both buttons share this handler, and the sender's Name picks the mode. Every early Exit Sub
    ''' still runs Finally, which disposes the popup and shows strMSG, so the helpers report
    ''' failures only by filling strMSG.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click, btnText.Click
        Dim strMSG As String = ""
        Dim frmPop As FRM_FK09_001 = Nothing
        Dim isExcel As Boolean = (DirectCast(sender, System.Windows.Forms.Control).Name = "btnExcel")
        Try
            ' Only Excel export checks the template. When Com05_CheckFileExist returns True for
            ' the template path, the click ends with the path in the message before any popup is
            ' shown.
            If isExcel AndAlso Com05_CheckFileExist(gstrXlsDirNm & C_LST_FMT_FILENM, False) Then
                strMSG = "テンプレートファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & C_LST_FMT_FILENM & ")"
                Exit Sub
            End If

            If isExcel Then
                frmPop = New FRM_FK09_001(defMstOutListType.Excel, "得意先")
            Else
                frmPop = New FRM_FK09_001(defMstOutListType.Text, "得意先")
            End If
            ' The popup gets the full column catalogue. The user's choice comes back in m_SelCol,
            ' which the writers receive along with the file name, title flag, separator and
            ' enclosure.
            CreateKoumokuList(frmPop.m_List)

            If frmPop.ShowDialog <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            Try
                ' The target is deleted before writing. File.Delete does not throw when the file
                ' is absent, so only a file that cannot be removed stops the export here.
                IO.File.Delete(frmPop.m_FileName)
            Catch ex As Exception
                strMSG = "既存ファイルの削除に失敗しました" & vbCrLf & ex.Message
                Exit Sub
            End Try

            '操作ログ出力
            FK01_WriteOpeLog(If(isExcel, "Excel出力", "テキスト出力"), "")
            ' Excel export has two steps. Work files are written first, and then the macro in the
            ' template workbook builds the output file from them. A failure in either step leaves
            ' its message in strMSG.
            If isExcel Then
                Dim pm_WkTxtFileNm As String = gstrMyTmpDirNm & C_WK_TXTFILE_NM
                'ワークファイル（書式・データ）を作成
                If MakeExcelWkTxt(frmPop.m_SelCol, pm_WkTxtFileNm, frmPop.m_FileName, strMSG) < 0 Then
                    ' MakeExcelWkTxt returns -255 on no data, cancel or exception, so any negative
                    ' result stops before the macro runs.
                    Exit Sub
                End If
                'マクロ実行
                If COM08_RunMacro(gstrXlsDirNm, C_LST_FMT_FILENM, C_LST_EXP_MACRO_NM, frmPop.m_FileName, strMSG, New String() {pm_WkTxtFileNm}) <> 0 Then
                    ' A nonzero result from COM08_RunMacro counts as failure. The Excel path shows
                    ' no success message of its own here.
                    Exit Sub
                End If
            Else
                ' Text export writes the output file directly, with no work files and no macro.
                ' The success message appears only when MakeTxt returns 0.
                If MakeTxt(frmPop.m_SelCol, frmPop.m_FileName, frmPop.m_ColTitle, frmPop.m_Kugiri, frmPop.m_Kakomi, strMSG) < 0 Then
                    Exit Sub
                End If
                MessageBox.Show("出力しました", C_TITLE, MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' The popup is disposed here rather than after ShowDialog because its m_SelCol and
            ' other settings are read until the writers finish.
            If Not frmPop Is Nothing Then
                frmPop.Dispose()
                frmPop = Nothing
            End If
            ' This one message box reports template, delete, writer, macro and exception errors. A
            ' cancel also arrives here as 処理を中止しました。
            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds one catalogue entry. Initialize runs first, so fields not set here, such as FormatStr
    ''' and SyosuKeta read later, keep what Initialize gives them. Every entry starts unchecked.
    ''' </summary>
    Private Sub AddKoumoku(ByRef PO_KoumokuList As List(Of gtypMstListKoumoku), ByVal PI_JpnColNm As String,
                           ByVal PI_SqlColNm As String, ByVal PI_Type As defMstListExcelFormat)
        Dim typ As New gtypMstListKoumoku
        typ.Initialize()
        typ.JpnColNm = PI_JpnColNm
        typ.SqlColNm = PI_SqlColNm
        typ.XlsDataType = PI_Type
        typ.checked = False
        PO_KoumokuList.Add(typ)
    End Sub

    ''' <summary>
    ''' 出力項目の一覧（選択は FRM_FK09_001 の m_SelCol で戻る）
    ''' </summary>
    Friend Sub CreateKoumokuList(ByRef PO_KoumokuList As List(Of gtypMstListKoumoku))
        ' The list is cleared first so that filling it twice yields one copy of each column. The
        ' order of the calls below is the order of the entries.
        PO_KoumokuList.Clear()
        ' The choice of xlText or xlGeneral has two effects. In text output it decides whether a
        ' value is wrapped in the enclosure, and in the Excel work file it decides the type
        ' written for the column.
        AddKoumoku(PO_KoumokuList, "得意先コード", "TOKSK_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "得意先名１", "TOKSK_NM1", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "得意先名２", "TOKSK_NM2", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "敬称", "KEISYO_NM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "略名", "TOKSK_RM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "カナ", "TOKSK_KM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "郵便番号", "POST_NO", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "住所１", "ADR1", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "住所２", "ADR2", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "電話番号", "TELNO", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "FAX", "FAXNO", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "メール", "MAIL", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "URL", "URL", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "ご担当", "GOTANTOU", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "備考", "BIKOU", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "備考2", "BIKOU2", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "備考3", "BIKOU3", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "得意先区分1", "TOKSK_KBN1", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "得意先区分2", "TOKSK_KBN2", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "得意先区分3", "TOKSK_KBN3", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "得意先区分4", "TOKSK_KBN4", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "得意先区分5", "TOKSK_KBN5", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "事業所コード", "JIGYOU_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "事業所略名", "JIGYOU_RM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "得意先分類コード", "TOKSK_BNR_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "得意先分類名", "TOKSK_BNR_NM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "営業担当コード", "EIG_TNT_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "営業担当略名", "EIG_TNT_RM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "得意先種別", "TOKSK_SYUBETU", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "地区コード", "TIKU_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "地区名", "TIKU_NM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "ランクコード", "TOKSK_RANK_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "ランク名", "TOKSK_RANK_NM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "請求先として使用", "OYA_FL", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "請求先コード", "SEQSK_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "請求先略名", "SEQSK_RM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "入金グループ", "NYUKIN_GRP_KBN", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "締区分", "SIME_TYPE", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "回収方法(都度)", "KAISYU_CD_TUDO", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "回収方法名(都度)", "KAISYU_NM_TUDO", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "締日1", "SIME_YMD1", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "回収方法1", "KAISYU_CD1", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "回収方法名1", "KAISYU_NM1", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "締日2", "SIME_YMD2", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "回収方法2", "KAISYU_CD2", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "回収方法名2", "KAISYU_NM2", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "締日3", "SIME_YMD3", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "回収方法3", "KAISYU_CD3", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "回収方法名3", "KAISYU_NM3", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "中間決算月日", "CHUKET_MD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "中間決算回収方法", "CHUKET_KAISYU_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "本決算月日", "HONKET_MD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "本決算回収方法", "HONKET_KAISYU_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "税処理区分", "TAX_PROC_FL", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "現掛区分", "GENKAKE_FL", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "税端数区分", "TAX_HSU_FL", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "金額端数区分", "KNG_HSU_FL", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "単価種類", "TKA_SYURUI", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "単価掛率", "TKA_KAKE_RATE", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "納品書種類", "NHN_PRN_FL", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "請求書種類", "SEK_PRN_FL", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "即時発行区分", "SOKUDEN_FL", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "手数料負担区分", "TESUURYO_FL", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "手形サイト", "TEGATA_SITE", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "取引口座コード", "KOZA_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "取引口座名", "KOZA_NM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "相殺仕入先コード", "SOUSAI_SIRSK_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "相殺仕入先略名", "SOUSAI_SIRSK_RM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "与信常備限度額", "YSN_T_GAK", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "与信常備終了日", "YSN_T_DAY", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "与信臨時限度額", "YSN_R_GAK", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "与信臨時終了日", "YSN_R_DAY", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "運送会社コード", "UNSOU_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "運送会社名", "UNSOU_NM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "送付元コード", "SOUFU_CD", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "送付元略名", "SOUFU_RM", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "弥生補助", "YAYOI_HJO", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "大臣補助", "DAIJIN_HJO", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "奉行取引先", "BUGYO_TORISK", defMstListExcelFormat.xlText)
        AddKoumoku(PO_KoumokuList, "使用区分", "SIYO_KBN", defMstListExcelFormat.xlGeneral)
        AddKoumoku(PO_KoumokuList, "使用頻度", "HINDO", defMstListExcelFormat.xlGeneral)
    End Sub

    ''' <summary>
    ''' 出力データを取得（一覧の絞込条件 m_clsToksk.m_Joken で）
    ''' </summary>
    Private Function GetOutData(ByRef PO_Ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim iRtn As Integer
        PO_Ds = New DataSet
        iRtn = MDL_M32_Main.m_clsToksk.GetToksk(PO_Ds, "", PO_ErrMsg)
        ' A negative code is an error passed on unchanged. The code 15 means no rows and becomes
        ' -1 with a message. Any other value counts as success and returns 0.
        If iRtn < 0 Then Return iRtn
        If iRtn = 15 Then
            PO_ErrMsg = "出力するデータがありません"
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns one value as text. A null returns empty, except that an xlGeneral column with a
    ''' FormatStr returns zero formatted, so FormatStr "#,##0" gives "0". Other values are trimmed,
    ''' and each CR LF pair becomes a space so that a multi-line remark stays on one output line.
    ''' </summary>
    Private Function CellText(ByVal PI_Row As DataRow, ByVal PI_Col As gtypMstListKoumoku) As String
        If PI_Row.IsNull(PI_Col.SqlColNm) Then
            If PI_Col.XlsDataType = defMstListExcelFormat.xlGeneral And PI_Col.FormatStr <> "" Then Return Format(0, PI_Col.FormatStr)
            Return ""
        End If
        If PI_Col.XlsDataType = defMstListExcelFormat.xlGeneral And PI_Col.FormatStr <> "" Then
            ' A non-null xlGeneral value with a FormatStr is formatted and not trimmed.
            Return Format(PI_Row.Item(PI_Col.SqlColNm), PI_Col.FormatStr)
        End If
        Return Replace(Trim(CStr(PI_Row.Item(PI_Col.SqlColNm))), vbCrLf, " ")
    End Function

    ''' <summary>
    ''' テキスト出力
    ''' </summary>
    Friend Function MakeTxt(ByRef PI_OutList As List(Of gtypMstListKoumoku), ByRef PI_FileNm As String, ByRef PI_ColTitle As Boolean,
                            ByRef PI_Kugiri As String, ByRef PI_Kakomi As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        Dim iRet As Integer = -255
        Try
            ' PO_ErrMsg is cleared so the caller sees text only when this call failed.
            PO_ErrMsg = ""
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)
            ' No data or a read error leaves GetOutData's message and goes to Finally with iRet
            ' still -255.
            If GetOutData(ds, PO_ErrMsg) < 0 Then Exit Try
            m_frmSyori.CountUp(0)
            ' DoEvents handles pending window messages, so a click on the progress form's cancel
            ' is seen before CancelClicked is read. The same check repeats after every row.
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' False overwrites any existing file, and the text is written in Shift_JIS.
            Using sw As New IO.StreamWriter(PI_FileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim strWk As String
                ' The header row uses PI_Kugiri between names but never wraps them in PI_Kakomi.
                If PI_ColTitle Then
                    strWk = ""
                    For iCol As Integer = 0 To PI_OutList.Count - 1
                        If iCol <> 0 Then strWk &= PI_Kugiri
                        strWk &= PI_OutList(iCol).JpnColNm
                    Next
                    sw.WriteLine(strWk)
                End If
                With ds.Tables(0)
                    ' The progress total is reset to the row count for the output stage, and
                    ' CountUp(1) advances it once per row.
                    m_frmSyori.SetBarValue(.Rows.Count, 0, 0)
                    For iRow As Integer = 0 To .Rows.Count - 1
                        strWk = ""
                        For iCol As Integer = 0 To PI_OutList.Count - 1
                            If iCol <> 0 Then strWk &= PI_Kugiri
                            ' xlGeneral values are written bare and all others are wrapped. With
                            ' Kugiri "," and Kakomi """", code 001 (xlText) followed by tax flag 1
                            ' (xlGeneral) gives "001",1.
                            If PI_OutList(iCol).XlsDataType = defMstListExcelFormat.xlGeneral Then
                                strWk &= CellText(.Rows(iRow), PI_OutList(iCol))
                            Else
                                strWk &= PI_Kakomi & CellText(.Rows(iRow), PI_OutList(iCol)) & PI_Kakomi
                            End If
                        Next
                        sw.WriteLine(strWk)
                        m_frmSyori.CountUp(1)
                        System.Windows.Forms.Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            ' A cancel here leaves a partial file. Using still closes the writer,
                            ' and iRet stays -255.
                            Exit Try
                        End If
                    Next
                End With
            End Using
            ' This is reached only after every row has been written, so 0 means a complete file.
            iRet = 0
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Finally runs on success, failure and cancel alike, so the progress form never stays
            ' open.
            If Not ds Is Nothing Then ds.Dispose()
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' Excel 出力用のワークファイル（1つ目：出力先・列数・型・小数桁、2つ目：見出しとデータ）を作る
    ''' </summary>
    Private Function MakeExcelWkTxt(ByRef PI_OutList As List(Of gtypMstListKoumoku), ByRef PI_FmtTxtFileNm As String,
                                    ByRef PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        Dim iRet As Integer = -255
        Try
            PO_ErrMsg = ""
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)
            If GetOutData(ds, PO_ErrMsg) < 0 Then Exit Try
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' The format file has five lines: data file path, output file path, column count, then
            ' a tab-separated type for each column, then a tab-separated decimal count for each
            ' column.
            Using sw1 As New IO.StreamWriter(PI_FmtTxtFileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))
                sw1.WriteLine(gstrMyTmpDirNm & C_WK_EXP_TXTFILE_NM)
                sw1.WriteLine(PI_FileNm)
                sw1.WriteLine(PI_OutList.Count)
                Dim strType As String = ""
                Dim strDecim As String = ""
                For iCol As Integer = 0 To PI_OutList.Count - 1
                    If iCol <> 0 Then
                        strType &= vbTab
                        strDecim &= vbTab
                    End If
                    strType &= PI_OutList(iCol).XlsDataType
                    ' A decimal count of zero leaves its field empty, so three columns with
                    ' SyosuKeta 0, 2 and 0 give an empty field, then 2, then an empty field.
                    If PI_OutList(iCol).SyosuKeta <> 0 Then strDecim &= PI_OutList(iCol).SyosuKeta
                Next
                sw1.WriteLine(strType)
                sw1.WriteLine(strDecim)
            End Using

            ' The data file always starts with a header line. Values are tab-separated with no
            ' enclosure, so column types reach the macro only through the format file.
            Using sw As New IO.StreamWriter(gstrMyTmpDirNm & C_WK_EXP_TXTFILE_NM, False, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim strWk As String = ""
                For iCol As Integer = 0 To PI_OutList.Count - 1
                    If iCol <> 0 Then strWk &= vbTab
                    strWk &= PI_OutList(iCol).JpnColNm
                Next
                sw.WriteLine(strWk)
                With ds.Tables(0)
                    m_frmSyori.SetBarValue(.Rows.Count, 0, 0)
                    For iRow As Integer = 0 To .Rows.Count - 1
                        strWk = ""
                        For iCol As Integer = 0 To PI_OutList.Count - 1
                            If iCol <> 0 Then strWk &= vbTab
                            ' Values go through the same CellText as text output, so each record
                            ' stays on one line for the macro to read.
                            strWk &= CellText(.Rows(iRow), PI_OutList(iCol))
                        Next
                        sw.WriteLine(strWk)
                        m_frmSyori.CountUp(1)
                        System.Windows.Forms.Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    Next
                End With
            End Using
            ' Only a run that writes every row returns 0. No data, cancel and exceptions all
            ' return -255.
            iRet = 0
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If Not ds Is Nothing Then ds.Dispose()
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If
        End Try
        Return iRet
    End Function

End Class
