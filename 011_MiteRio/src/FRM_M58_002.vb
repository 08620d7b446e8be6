''' <summary>
''' Exports the extra unit price (エキストラ単価) data either to Excel, by way of a macro in a template
''' workbook, or to a delimited text file. On load, the form hides preview and print and disables
''' the Excel button when no Excel COM type can be resolved. The Excel and text buttons share one
''' handler. It checks that the template exists, fills and shows the output-option dialog from
''' CreateKoumokuList, deletes the chosen target file, then runs either MakeExcelWkTxt followed by
''' COM08_RunMacro, or MakeTxt. Both writers set the search condition on the shared
''' MDL_M58_Main.m_clsExtraTnk, fetch a DataSet with GetExtraTnk and drive the dialog held in
''' m_frmSyori. Each writer returns 0 on success and -255 otherwise, leaving its message in the
''' ByRef error string that the handler shows.
''' </summary>
Public Class FRM_M58_002
    ''' <summary>
    ''' Template workbook name, appended to gstrXlsDirNm. The click handler checks that it exists
    ''' for both Excel and text output, so a missing template blocks both.
    ''' </summary>
    Private Const C_LST_FMT_FILENM As String = "\FkHb_ListFmtMst.xlsm"
    ''' <summary>
    ''' Layout work file in gstrMyTmpDirNm. MakeExcelWkTxt writes the column layout here, and the
    ''' same path is passed to the macro as its last argument.
    ''' </summary>
    Private Const C_WK_TXTFILE_NM As String = "\wk_エキストラ単価.txt"
    ''' <summary>
    ''' Data work file in gstrMyTmpDirNm holding the tab-separated rows. Its path is written as the
    ''' first line of the layout file so the reader of that file can locate the data.
    ''' </summary>
    Private Const C_WK_EXP_TXTFILE_NM As String = "\wk_エキストラ単価Exp.txt"
    Private Const C_LST_EXP_MACRO_NM As String = "gSubMst_MakeExoprt"

    ''' <summary>
    ''' Left Nothing when Excel cannot be resolved in Load, and in that case btnExcel is disabled.
    ''' </summary>
    Private m_ExcelType As Type = Nothing
    ''' <summary>
    ''' Shared by MakeExcelWkTxt and MakeTxt. Each one creates a new instance at its start and
    ''' closes it and resets it to Nothing in its Finally, and the click handler calls only one of
    ''' them per click.
    ''' </summary>
    Private m_frmSyori As FRM_COM09_001 = Nothing

    ''' <summary>
    ''' Any exception is turned into strMsg and shown once in Finally. An empty strMsg means nothing
    ''' went wrong.
    ''' </summary>
    Private Sub FRM_M58_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'エラーメッセージ用文字列
        Dim strMsg As String = ""
        Try
            ''ｼｮｰﾄｶｯﾄの登録
            Call SetShortcuts(Me, GcShortcut1, Nothing, True)
            Me.btnPreview.Visible = False
            Me.btnPrint.Visible = False
            '***************************
            'Excelがない場合、Excel出力を押せないようにする
            '***************************
            Try
                ' Without the throwOnError flag, GetTypeFromProgID returns Nothing when the ProgID
                ' is not registered, so both this case and the catch below end with the Excel
                ' button disabled.
                Me.m_ExcelType = Type.GetTypeFromProgID("Excel.Application")
            Catch ex As NotImplementedException
                ' No COM activation on this runtime (Mono): the same as Excel not installed.
                Me.m_ExcelType = Nothing
            End Try
            If Me.m_ExcelType Is Nothing Then
                'Excel出力ボタンを無効
                Me.btnExcel.Enabled = False
            End If

            '初期フォーカス
            Me.ActiveControl = Me.txtKousyuCd
        Catch ex As Exception
            'エラー発生時はメッセージ取得
            Dim sf As New StackFrame(0)
            ' The message text is followed by the declaring type and the name of the method of the
            ' current stack frame, which is this handler.
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Escape closes the form by reusing the OK handler. Setting Handled stops further processing
    ''' of the key.
    ''' </summary>
    Private Sub FRM_M58_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                ' Nothing is passed because btnOK_Click uses neither argument.
                Call btnOK_Click(Nothing, Nothing)
        End Select
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the condition on the shared object and sets only the trimmed type code, so blanks
    ''' around the text box entry are ignored. Both writers call this right before GetExtraTnk, so
    ''' the condition reflects the text box at export time.
    ''' </summary>
    Private Sub SetJoken()
        With MDL_M58_Main.m_clsExtraTnk
            Call .m_Joken.Initialize()
            .m_Joken.KousyuCd = Me.txtKousyuCd.Text.Trim
        End With
    End Sub

    ''' <summary>
    ''' Serves both btnExcel and btnText, and the sender's Name chooses the dialog type and the
    ''' writer. Every exit path passes through Finally, which disposes the dialog and shows strMsg
    ''' if it was set.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click, btnText.Click
        'エラーメッセージ用文字列
        Dim strMsg As String = ""
        Dim frmOutput As FRM_FK09_001 = Nothing

        Try
            '********************************
            '出力用テンプレートEXCELフォルダ存在チェック
            '********************************
            If Com05_CheckFileExist(gstrXlsDirNm & C_LST_FMT_FILENM, False) <> 0 Then
                strMsg = "テンプレートファイルがありません" & vbCrLf & _
                    "(" & gstrXlsDirNm & "\FkHb_ListFmtMst.xlsm)"
                ' Return inside the Try still runs Finally, so the message set just above is
                ' shown.
                Return
            End If

            '********************************
            '出力形式選択
            '********************************
            If CType(sender, Button).Name = "btnExcel" Then
                frmOutput = New FRM_FK09_001(MstDef.defMstOutListType.Excel, "エキストラ単価")
            Else
                frmOutput = New FRM_FK09_001(MstDef.defMstOutListType.Text, "エキストラ単価")
            End If

            ' The dialog list is filled before showing it. The columns chosen in the dialog come
            ' back in m_SelCol, and the output path in m_FileName.
            Call CreateKoumokuList(frmOutput.m_List)
            ' On cancel the dialog is disposed and cleared here, so Finally finds Nothing and
            ' shows no message.
            If frmOutput.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                frmOutput.Dispose()
                frmOutput = Nothing
                Exit Sub
            End If

            Try
                '******************************
                '選択されたフルパスのファイルが存在すれば削除
                '    フォルダは選択時に存在確認している
                '******************************
                System.IO.File.Delete(frmOutput.m_FileName)
            Catch ex As Exception
                strMsg = "既存ファイルの削除に失敗しました" + vbCrLf + ex.Message
                Exit Sub
            End Try

            If CType(sender, Button).Name = "btnExcel" Then
                Dim strFileNm As String

                ' This is the layout work file, not the user's output. The output path is passed
                ' separately to both the writer and the macro.
                strFileNm = gstrMyTmpDirNm & C_WK_TXTFILE_NM

                'Excel出力用wk_txtファイル作成
                If MakeExcelWkTxt(frmOutput.m_SelCol, strFileNm, frmOutput.m_FileName, strMsg) < 0 Then
                    Exit Sub
                End If

                'マクロ起動
                If COM08_RunMacro(gstrXlsDirNm, C_LST_FMT_FILENM _
                                        , C_LST_EXP_MACRO_NM, frmOutput.m_FileName, strMsg _
                                        , strFileNm) <> 0 Then
                    Exit Sub
                End If
            Else
                '********************************
                'データのテキスト出力
                '********************************
                If MakeTxt(frmOutput.m_SelCol, frmOutput.m_FileName _
                                            , frmOutput.m_ColTitle, frmOutput.m_Kugiri, frmOutput.m_Kakomi, strMsg) < 0 Then
                    Exit Sub
                End If
                ' Only the text path shows a completion message here.
                MessageBox.Show("出力しました", "エキストラ単価登録", MessageBoxButtons.OK)
            End If

        Catch ex As Exception
            'エラー発生時はメッセージ取得
            Dim sf As New StackFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            If frmOutput IsNot Nothing Then
                frmOutput.Dispose()
                frmOutput = Nothing
            End If
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     リスト項目選択FromにEXCELに出力するリスト作成</summary>
    ''' <param name="PO_KoumokuList">リスト項目選択Formへのリスト(In/Out)</param>
    ''' <remarks></remarks>
    ''' <creation>2019/01/25</creation>
    ''' -----------------------------------------------------------------------------
    Private Sub CreateKoumokuList(ByRef PO_KoumokuList As List(Of MstDef.gtypMstListKoumoku))
        'エキストラ単価項目定義
        Dim typLst As MstDef.gtypMstListKoumoku = Nothing

        'クリア
        PO_KoumokuList.Clear()

        Call typLst.Initialize()
        typLst.JpnColNm = "鋼種ｺｰﾄﾞ"
        typLst.SqlColNm = "KOUSYU_CD"       '実際はテーブルの列名
        typLst.XlsDataType = MstDef.defMstListExcelFormat.xlText
        typLst.checked = False
        PO_KoumokuList.Add(typLst)

        Call typLst.Initialize()
        typLst.JpnColNm = "鋼種名"
        typLst.SqlColNm = "KOUSYU_NM"       '実際はテーブルの列名
        typLst.XlsDataType = MstDef.defMstListExcelFormat.xlText
        typLst.checked = False
        PO_KoumokuList.Add(typLst)

        Call typLst.Initialize()
        typLst.JpnColNm = "寸法"
        typLst.SqlColNm = "TO_SUNPOU"       '実際はテーブルの列名
        typLst.XlsDataType = MstDef.defMstListExcelFormat.xlGeneral
        typLst.SyosuKeta = 2
        ' With SyosuKeta = 2 the format becomes "#,##0.00", so 1234.5 is written as "1,234.50".
        typLst.FormatStr = "#,##0." & New String("0", typLst.SyosuKeta)
        typLst.checked = False
        PO_KoumokuList.Add(typLst)

        Call typLst.Initialize()
        typLst.JpnColNm = "員数割増区分"
        typLst.SqlColNm = "SUR_WARI_FL_NM"       '実際はテーブルの列名
        typLst.XlsDataType = MstDef.defMstListExcelFormat.xlText
        typLst.checked = False
        PO_KoumokuList.Add(typLst)

        Call typLst.Initialize()
        typLst.JpnColNm = "員数設定値"
        typLst.SqlColNm = "SUR_DEC"       '実際はテーブルの列名
        typLst.XlsDataType = MstDef.defMstListExcelFormat.xlGeneral
        typLst.SyosuKeta = 4
        ' With SyosuKeta = 4 the format becomes "#,##0.0000", so 0.5 is written as "0.5000".
        typLst.FormatStr = "#,##0." & New String("0", typLst.SyosuKeta)
        typLst.checked = False
        PO_KoumokuList.Add(typLst)

        Call typLst.Initialize()
        typLst.JpnColNm = "重量割増区分"
        typLst.SqlColNm = "JUR_WARI_FL_NM"       '実際はテーブルの列名
        typLst.XlsDataType = MstDef.defMstListExcelFormat.xlText
        typLst.checked = False
        PO_KoumokuList.Add(typLst)

        Call typLst.Initialize()
        typLst.JpnColNm = "重量設定値"
        typLst.SqlColNm = "JUR_DEC"       '実際はテーブルの列名
        typLst.XlsDataType = MstDef.defMstListExcelFormat.xlGeneral
        typLst.SyosuKeta = 4
        typLst.FormatStr = "#,##0." & New String("0", typLst.SyosuKeta)
        typLst.checked = False
        PO_KoumokuList.Add(typLst)
    End Sub

    ''' <summary>
    '''     エキストラ単価データ取得し、Excel出力用テキストファイル出力</summary>
    ''' <param name="PI_OutList">出力リスト</param>
    ''' <param name="PI_FmtTxtFileNm">EXCELへの書式定義テキスト出力ファイル名</param>
    ''' <param name="PI_FileNm">データテキスト出力ファイル名</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ(OUT)</param>
    ''' <returns>0:正常、0以外:エラー</returns>
    ''' <remarks></remarks>
    ''' <creation>2019/01/25</creation>
    Private Function MakeExcelWkTxt(ByRef PI_OutList As List(Of MstDef.gtypMstListKoumoku) _
                                        , ByRef PI_FmtTxtFileNm As String, ByRef PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        '関数名
        Const THIS_FUNC_NAME As String = "MakeExcelWkTxt"
        'エラーメッセージ用文字列
        Dim strMsg As String = ""
        '戻り値用
        Dim intRtn As Integer
        'エキストラ単価データセット
        Dim dstExtra As DataSet = Nothing
        ' Stays -255 on every early exit, whether by Exit Try for an error, no data or a cancel,
        ' or by exception. It is set to 0 only after both files are fully written.
        Dim intRet As Integer = -255

        Try
            PO_ErrMsg = ""

            ' Two-stage dialog: stage 0 covers the fetch and stage 1 covers the row output. Stage
            ' 0 is given a single step.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            Call SetJoken()

            dstExtra = New DataSet

            'データ取得
            With MDL_M58_Main.m_clsExtraTnk
                ' A negative result leaves whatever message GetExtraTnk put in PO_ErrMsg. A result
                ' of 15 is treated as an empty result set.
                intRtn = .GetExtraTnk(dstExtra, "", PO_ErrMsg)
                If intRtn < 0 Then
                    Exit Try
                ElseIf intRtn = 15 Then
                    PO_ErrMsg = "出力するデータがありません"
                    Exit Try
                End If
            End With

            m_frmSyori.CountUp(0)
            ' DoEvents lets a click on the dialog's cancel be processed before CancelClicked is
            ' checked.
            Application.DoEvents()
            '二重見の抑制
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            'Excelへの書式定義テキスト出力
            Using swFmtTxt As New System.IO.StreamWriter(PI_FmtTxtFileNm, False _
                                                , System.Text.Encoding.GetEncoding("shift_jis"))
                ' Layout file, five lines: the data file path, the output path, the column count,
                ' the tab-joined XlsDataType codes, and the tab-joined decimal counts. For
                ' example, selecting code, name and 寸法 gives the decimals line "<tab><tab>2".
                swFmtTxt.WriteLine(gstrMyTmpDirNm & C_WK_EXP_TXTFILE_NM)
                swFmtTxt.WriteLine(PI_FileNm)
                swFmtTxt.WriteLine(PI_OutList.Count)

                Dim idx As Integer
                Dim strLine As String = ""
                Dim strSyosuKeta As String = ""

                For idx = 0 To PI_OutList.Count - 1
                    If idx <> 0 Then
                        strLine &= vbTab
                        strSyosuKeta &= vbTab
                    End If
                    strLine &= CInt(PI_OutList(idx).XlsDataType)
                    ' A zero decimal count is written as an empty field instead of "0".
                    If PI_OutList(idx).SyosuKeta = 0 Then
                        strSyosuKeta &= ""
                    Else
                        strSyosuKeta &= PI_OutList(idx).SyosuKeta
                    End If
                Next
                swFmtTxt.WriteLine(strLine)
                swFmtTxt.WriteLine(strSyosuKeta)
            End Using

            'Excelへ出力する内容
            Using swOut As New System.IO.StreamWriter(gstrMyTmpDirNm & C_WK_EXP_TXTFILE_NM, False _
                                                , System.Text.Encoding.GetEncoding("shift_jis"))
                Dim rowIdx As Integer
                Dim colIdx As Integer
                Dim colNm As String
                Dim strLine As String = ""
                Dim strJpnColNm As String
                '標題
                strLine = ""
                For colIdx = 0 To PI_OutList.Count - 1
                    If colIdx <> 0 Then
                        strLine &= vbTab
                    End If
                    strLine &= PI_OutList(colIdx).JpnColNm
                Next
                swOut.WriteLine(strLine)

                ' Tables(0) is read only after GetExtraTnk returned neither a negative value nor
                ' 15.
                With dstExtra.Tables(0)
                    m_frmSyori.SetBarValue(.Rows.Count, 0, 0)
                    For rowIdx = 0 To .Rows.Count - 1
                        strLine = ""
                        '鋼種ｺｰﾄﾞ,鋼種名はｸﾞﾙｰﾌﾟの番号なし

                        For colIdx = 0 To PI_OutList.Count - 1
                            If colIdx <> 0 Then
                                strLine &= vbTab
                            End If
                            colNm = PI_OutList(colIdx).SqlColNm
                            strJpnColNm = PI_OutList(colIdx).JpnColNm
                            ' Only xlGeneral columns with a format go through Format, and a Null
                            ' becomes a formatted zero such as "0.0000". Other values have CRLF
                            ' replaced by a space so that each record stays on one line.
                            If PI_OutList(colIdx).XlsDataType = MstDef.defMstListExcelFormat.xlGeneral _
                                    And PI_OutList(colIdx).FormatStr <> "" Then
                                If Not .Rows(rowIdx).IsNull(colNm) Then
                                    strLine &= Format(.Rows(rowIdx)(colNm), PI_OutList(colIdx).FormatStr)
                                Else
                                    strLine &= Format(0, PI_OutList(colIdx).FormatStr)
                                End If
                            Else
                                If Not .Rows(rowIdx).IsNull(colNm) Then
                                    strLine &= Replace(.Rows(rowIdx)(colNm), vbCrLf, " ")
                                Else
                                    strLine &= "" '数値の場合、"そのまま"だとExcel側で警告が出るので、ブランクを入れておく
                                End If
                            End If
                        Next
                        swOut.WriteLine(strLine)

                        ' Advances stage 1 by one per written row, after the row is written.
                        m_frmSyori.CountUp(1)
                        Application.DoEvents()
                        '二重見の抑制
                        If m_frmSyori.CancelClicked = True Then
                            PO_ErrMsg = "処理を中止しました。"
                            ' A cancel mid-loop leaves the Using, which closes the file with the
                            ' rows written so far, and returns -255.
                            Exit Try
                        End If
                    Next
                End With
            End Using

            ' Disposed and cleared here, so the Finally check finds Nothing and does not dispose
            ' it twice.
            dstExtra.Dispose()
            dstExtra = Nothing

            intRet = 0
        Catch ex As Exception
            'エラー発生時はメッセージ取得
            Dim sf As New StackFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            If dstExtra IsNot Nothing Then
                dstExtra.Dispose()
                dstExtra = Nothing
            End If
            ' Exceptions from closing the dialog are swallowed so that they cannot replace the
            ' return value or the message.
            Try
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRet
    End Function

    ''' <summary>
    '''     エキストラ単価データ取得し、テキスト出力</summary>
    ''' <param name="PI_OutList">出力リスト</param>
    ''' <param name="PI_FileNm">出力するテキストファイル名</param>
    ''' <param name="PI_ColTitle">列見出しを出力する/しない</param>
    ''' <param name="PI_Kugiri">区切り文字</param>
    ''' <param name="PI_Kakomi">各項目を括る文字</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ(OUT)</param>
    ''' <returns>0:正常、0以外:エラー</returns>
    ''' <remarks></remarks>
    ''' <creation>2019/01/28</creation>
    Private Function MakeTxt(ByRef PI_OutList As List(Of MstDef.gtypMstListKoumoku) _
                                        , ByRef PI_FileNm As String, ByRef PI_ColTitle As Boolean _
                                        , ByRef PI_Kugiri As String, ByRef PI_Kakomi As String _
                                        , ByRef PO_ErrMsg As String) As Integer
        '関数名
        Const THIS_FUNC_NAME As String = "MakeExcelWkTxt"
        'エラーメッセージ用文字列
        Dim strMsg As String = ""
        '戻り値用
        Dim intRtn As Integer
        'エキストラ単価データセット
        Dim dstExtra As DataSet = Nothing
        Dim intRet As Integer = -255

        Try
            PO_ErrMsg = ""

            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            Call SetJoken()

            dstExtra = New DataSet

            'データ取得
            With MDL_M58_Main.m_clsExtraTnk
                intRtn = .GetExtraTnk(dstExtra, "", PO_ErrMsg)
                If intRtn < 0 Then
                    Exit Try
                ElseIf intRtn = 15 Then
                    PO_ErrMsg = "出力するデータがありません"
                    Exit Try
                End If
            End With

            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '二重見の抑制
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            Using swOut As New System.IO.StreamWriter(PI_FileNm, False _
                                                , System.Text.Encoding.GetEncoding("shift_jis"))
                Dim rowIdx As Integer
                Dim colIdx As Integer
                Dim colNm As String
                Dim strLine As String = ""

                ' The header line is always tab-separated and unquoted, whatever PI_Kugiri and
                ' PI_Kakomi are.
                If PI_ColTitle Then
                    '列見だし
                    strLine = ""
                    For colIdx = 0 To PI_OutList.Count - 1
                        If colIdx <> 0 Then
                            strLine &= vbTab
                        End If
                        strLine &= PI_OutList(colIdx).JpnColNm
                    Next
                    swOut.WriteLine(strLine)
                End If

                With dstExtra.Tables(0)
                    m_frmSyori.SetBarValue(.Rows.Count, 0, 0)
                    For rowIdx = 0 To .Rows.Count - 1
                        strLine = ""
                        For colIdx = 0 To PI_OutList.Count - 1
                            If colIdx <> 0 Then
                                strLine &= PI_Kugiri
                            End If
                            colNm = PI_OutList(colIdx).SqlColNm
                            ' Unlike the Excel writer, every xlGeneral column goes through Format,
                            ' even when FormatStr is empty. With Kugiri "," and Kakomi a double
                            ' quote, a row with code A1, a Null name and 寸法 12.5 becomes
                            ' "A1","",12.50.
                            If PI_OutList(colIdx).XlsDataType = MstDef.defMstListExcelFormat.xlGeneral Then
                                If Not .Rows(rowIdx).IsNull(colNm) Then
                                    strLine &= Format(.Rows(rowIdx)(colNm), PI_OutList(colIdx).FormatStr)
                                Else
                                    strLine &= Format(0, PI_OutList(colIdx).FormatStr)
                                End If
                            Else
                                If Not .Rows(rowIdx).IsNull(colNm) Then
                                    ' Text is trimmed and has CRLF replaced by a space before
                                    ' being enclosed. A Null text field gives two enclosing
                                    ' characters.
                                    strLine &= PI_Kakomi & Replace(Trim(.Rows(rowIdx)(colNm)), vbCrLf, " ") & PI_Kakomi
                                Else
                                    strLine &= PI_Kakomi & PI_Kakomi
                                End If
                            End If
                        Next
                        swOut.WriteLine(strLine)

                        m_frmSyori.CountUp(1)
                        Application.DoEvents()
                        '二重見の抑制
                        If m_frmSyori.CancelClicked = True Then
                            PO_ErrMsg = "処理を中止しました。"
                            ' A cancel here also leaves a partial file at the user's path and
                            ' returns -255.
                            Exit Try
                        End If
                    Next
                End With
            End Using

            dstExtra.Dispose()
            dstExtra = Nothing

            intRet = 0
        Catch ex As Exception
            'エラー発生時はメッセージ取得
            Dim sf As New StackFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            ' Runs on every path, so the DataSet is released on error or cancel as well.
            If dstExtra IsNot Nothing Then
                dstExtra.Dispose()
                dstExtra = Nothing
            End If
            Try
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRet
    End Function

End Class
