' Exports price master rows, fetched through MDL_M57_Main.m_clsBnrTanka.GetHinBnrTanka, either to
' an Excel workbook or to a delimited text file. Both export buttons share one handler. It checks
' that the template workbook exists, fills the column list with CreateKoumokuList, shows
' FRM_FK09_001 so the user picks columns and a target file, and then deletes any existing target.
' For Excel, MakeExcelWkTxt writes a control file and a tab-separated data file into the temp
' folder, and then a macro in the template workbook builds the output. For text, MakeTxt writes
' the target directly. Both writers share m_frmSyori as a cancellable progress form, which they
' open at the start and close in their Finally blocks.
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors

Public Class FRM_M57_002
    ''' <summary>
    ''' Template workbook name, appended to FK01.gstrXlsDirNm; the leading backslash lets plain
    ''' concatenation form a path, as with the two temp file names below.
    ''' </summary>
    Private Const C_LST_FMT_FILENM As String = "\FkHb_ListFmtMst.xlsm"
    ''' <summary>
    ''' Control file read by the macro; MakeExcelWkTxt writes it under FK01.gstrMyTmpDirNm and
    ''' overwrites it on each run.
    ''' </summary>
    Private Const C_WK_TXTFILE_NM As String = "\wk_商品分類単価登録.txt"
    ''' <summary>
    ''' Tab-separated data file whose full path is written as the first line of the control file, so
    ''' the macro can find the rows.
    ''' </summary>
    Private Const C_WK_EXP_TXTFILE_NM As String = "\wk_商品分類単価登録Exp.txt"

    ''' <summary>
    ''' Macro name passed to COM08_RunMacro; it must match the macro in the template workbook
    ''' exactly, spelling included.
    ''' </summary>
    Private Const C_LST_EXP_MACRO_NM As String = "gSubMst_MakeExoprt"

    ''' <summary>
    ''' Excel COM type found at load; Nothing means Excel is not registered and the Excel button
    ''' stays disabled.
    ''' </summary>
    Private m_ExcelType As Type = Nothing
    ''' <summary>
    ''' Progress form shared by MakeExcelWkTxt and MakeTxt; each creates it at the start and closes
    ''' and clears it in Finally.
    ''' </summary>
    Private m_frmSyori As FRM_COM09_001 = Nothing

    '*********************************************************************************
    '処理概要: フォームロード処理
    '引き数:   なし
    '戻り値:   なし
    '*********************************************************************************
    Private Sub FRM_M57_002_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Errors are collected here and shown once in Finally, so the dialog appears whether the
        ' Try ends normally or through the Catch.
        Dim StrErrMSg As String = ""

        Try
            '----------------------------------------------------------------------------------
            'ショートカットキーセット
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '----------------------------------------------------------------------------------
            'ボタン非表示（統一のため
            btnPreview.Visible = False
            btnPrint.Visible = False
            '----------------------------------------------------------------------------------
            'ExcelオブジェクトがGetできない場合、エクセル出力ボタンを制御する
            m_ExcelType = Type.GetTypeFromProgID("Excel.Application")
            ' GetTypeFromProgID returns Nothing when the ProgID is not registered; in that case
            ' only text output remains available.
            If m_ExcelType Is Nothing Then btnExcel.Enabled = False

            '----------------------------------------------------------------------------------
            'フォーカスセット
            Me.ActiveControl = txtHinBnrCdFrom

            '----------------------------------------------------------------------------------
            '鋼種の初期表示
            txtHinBnrCdFrom.Text = "" : txtHinBnrCdFrom.CdCheck()
            txtHinBnrCdTo.Text = "" : txtHinBnrCdTo.CdCheck()
        Catch ex As Exception
            Dim stTrace As New StackTrace()
            ' Frame 0 of a new StackTrace is the current method, so the message names this form's
            ' type and the method where the error was caught.
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            StrErrMSg = ex.Message & vbNewLine & vbNewLine & _
                        stFrame.GetMethod().ReflectedType.ToString() & vbNewLine & _
                        stFrame.GetMethod().Name
        Finally
            If Not StrErrMSg = "" Then
                MessageBox.Show(StrErrMSg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '*********************************************************************************
    '*	処理名　：ファンクションキー入力処理
    '*********************************************************************************
    Private Sub FRM_M57_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Enter moves focus only when the active control's Tag contains the marker text; CStr of a
        ' missing Tag gives an empty string, InStr then returns 0, and the key passes through.
        Select Case e.KeyCode
            Case Keys.Enter
                'ｴﾝﾀｰキー押下処理
                If InStr(CStr(Me.ActiveControl.Tag), "Enter移動する") Then
                    e.Handled = True
                    SelectNextControl(Me.ActiveControl, True, True, True, True)
                End If
            Case Keys.Escape
                'ｴｽｹｰﾌﾟキー押下処理
                e.Handled = True
                ' Escape reuses the Close button's handler and passes Nothing for sender and args,
                ' since btnOK_Click does not use them.
                btnOK_Click(Nothing, Nothing)
        End Select

    End Sub

    ''*********************************************************************************
    ''処理概要: 閉じるボタンイベントプロシージャ
    ''引き数:   なし
    ''戻り値:   なし
    ''*********************************************************************************
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles both export buttons; the sender's Name selects Excel or text mode, so renaming
    ''' btnExcel would send Excel clicks down the text path.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click, btnText.Click
        Dim StrErrMSg As String = ""
        Dim frmOutFile As FRM_FK09_001 = Nothing

        Try

            '----------------------------------------------------------------------------------
            'Excelのテンプレートファイルの存在チェック
            If Com05.Com05_CheckFileExist(FK01.gstrXlsDirNm & C_LST_FMT_FILENM, False) <> 0 Then
                ' Exit Sub inside Try still runs Finally, which shows this message; every early
                ' exit below works the same way.
                StrErrMSg = "テンプレートファイルがありません" & vbNewLine & "(" & FK01.gstrXlsDirNm & C_LST_FMT_FILENM & ")" : Exit Sub
            End If

            '----------------------------------------------------------------------------------
            '定型処理のフォームのインスタンス生成
            If CType(sender, Control).Name = "btnExcel" Then
                frmOutFile = New FRM_FK09_001(MstDef.defMstOutListType.Excel, "鋼種単価登録")
            Else
                frmOutFile = New FRM_FK09_001(MstDef.defMstOutListType.Text, "鋼種単価登録")
            End If
            'ピックアップリストの作成
            CreateKoumokuList(frmOutFile.m_List)

            '定型処理(FRM_FK09_001)を表示
            If frmOutFile.ShowDialog = System.Windows.Forms.DialogResult.OK = False Then
                frmOutFile.Dispose() : frmOutFile = Nothing : Exit Sub
            End If

            '既存のファイルは削除しておく
            Try
                ' File.Delete does not throw when the file is absent, so this catch only sees
                ' files that exist but cannot be removed.
                IO.File.Delete(frmOutFile.m_FileName)
            Catch ex As Exception
                StrErrMSg = "既存ファイルの削除に失敗しました" & vbNewLine & ex.Message : Exit Sub
            End Try

            If CType(sender, Control).Name = "btnExcel" Then
                '----------------------------------------------------------------------------------
                'WK-TXT作成
                Dim strWkTxtFileNm As String = FK01.gstrMyTmpDirNm & C_WK_TXTFILE_NM
                ' A negative result means MakeExcelWkTxt has already put the reason in StrErrMSg.
                If MakeExcelWkTxt(frmOutFile.m_SelCol, strWkTxtFileNm, frmOutFile.m_FileName, StrErrMSg) < 0 Then Exit Sub

                '----------------------------------------------------------------------------------
                '鋼種リスト出力マクロ(gSubMst_MakeExoprt)実行
                If Com08.COM08_RunMacro(FK01.gstrXlsDirNm, C_LST_FMT_FILENM, C_LST_EXP_MACRO_NM, frmOutFile.m_FileName, StrErrMSg, strWkTxtFileNm) Then Exit Sub
            Else
                ' Delimiter, enclosing character and header choice come from the dialog; only the
                ' text path shows a completion message here.
                If MakeTxt(frmOutFile.m_SelCol, frmOutFile.m_FileName, frmOutFile.m_ColTitle, frmOutFile.m_Kugiri, frmOutFile.m_Kakomi, StrErrMSg) < 0 Then Exit Sub
                MessageBox.Show("出力しました", "商品分類単価登録", MessageBoxButtons.OK)
            End If

        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            StrErrMSg = ex.Message & vbNewLine & vbNewLine & _
                        stFrame.GetMethod().ReflectedType.ToString() & vbNewLine & _
                        stFrame.GetMethod().Name
        Finally
            ' frmOutFile is disposed here on every exit after it was created, including the Exit
            ' Sub paths above.
            If frmOutFile IsNot Nothing Then
                frmOutFile.Dispose() : frmOutFile = Nothing
            End If

            If Not StrErrMSg = "" Then
                MessageBox.Show(StrErrMSg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the selectable column list in a fixed order: code, name, then the two unit prices.
    ''' SqlColNm must match the column names in the table GetHinBnrTanka returns, or the row lookups
    ''' in the writers throw and end in their Catch blocks.
    ''' </summary>
    Private Sub CreateKoumokuList(ByRef PO_KoumokuList As List(Of MstDef.gtypMstListKoumoku))
        Dim udtKoumoku As New MstDef.gtypMstListKoumoku

        With PO_KoumokuList
            .Clear()
            'リスト出力の項目設定をクリア
            udtKoumoku.Initialize()

            '鋼種コード
            udtKoumoku.JpnColNm = "鋼種コード"
            udtKoumoku.SqlColNm = "CD"
            udtKoumoku.XlsDataType = MstDef.defMstListExcelFormat.xlText
            udtKoumoku.checked = False
            .Add(udtKoumoku)

            '鋼種名
            udtKoumoku.Initialize()
            udtKoumoku.JpnColNm = "鋼種名"
            udtKoumoku.SqlColNm = "NM"
            udtKoumoku.XlsDataType = MstDef.defMstListExcelFormat.xlText
            udtKoumoku.checked = False
            .Add(udtKoumoku)

            '員数
            udtKoumoku.Initialize()
            udtKoumoku.JpnColNm = "員数単価"
            udtKoumoku.SqlColNm = "SUR_URI_TNK_NUKI"
            ' The price columns are xlGeneral with a format string, so both writers format them as
            ' numbers and write nulls as a formatted zero.
            udtKoumoku.XlsDataType = MstDef.defMstListExcelFormat.xlGeneral
            udtKoumoku.SyosuKeta = FK01.gKetaHINMST_TANKA_SYOSU_DISP
            udtKoumoku.FormatStr = FK01.gstrFmtHinMstTankaSyosuDisp
            udtKoumoku.checked = False
            .Add(udtKoumoku)

            '重量
            udtKoumoku.Initialize()
            udtKoumoku.JpnColNm = "重量単価"
            udtKoumoku.SqlColNm = "JUR_URI_TNK_NUKI"
            udtKoumoku.XlsDataType = MstDef.defMstListExcelFormat.xlGeneral
            udtKoumoku.SyosuKeta = FK01.gKetaHINMST_TANKA_SYOSU_DISP
            udtKoumoku.FormatStr = FK01.gstrFmtHinMstTankaSyosuDisp
            udtKoumoku.checked = False
            .Add(udtKoumoku)


        End With

    End Sub

    Private Function MakeExcelWkTxt(ByRef PI_OutList As List(Of MstDef.gtypMstListKoumoku), _
                                    ByRef PI_FmtTxtFileNm As String, ByRef PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer

        Dim intRet As Integer
        Dim strLine As String = ""
        Dim dsOutput As DataSet = Nothing

        ' Any early Exit Function, including cancel and no data, leaves the result at -255, which
        ' the caller tests as < 0.
        MakeExcelWkTxt = -255

        Try
            PO_ErrMsg = ""

            '印刷処理中フォームのオープン
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ',----------------------------------------------------------------------------------
            ','データ出力
            ''DataSet のインスタンス
            dsOutput = New DataSet

            '----------------------------------------------------------------------------------
            'データ取得
            intRet = MDL_M57_Main.m_clsBnrTanka.GetHinBnrTanka(dsOutput, "", PO_ErrMsg)
            If intRet < 0 Then Exit Function
            ' A result of 15 from GetHinBnrTanka is treated as no rows and reported as such, not
            ' as a failure.
            If intRet = 15 Then PO_ErrMsg = "出力するデータがありません" : Exit Function
            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress form process a Cancel click before CancelClicked is read.
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then PO_ErrMsg = "処理を中止しました。" : Exit Function

            'テキストファイルOPEN（上書き）
            Using sw As New IO.StreamWriter(PI_FmtTxtFileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))

                'テキストに書込む
                sw.WriteLine(FK01.gstrMyTmpDirNm & C_WK_EXP_TXTFILE_NM)           '出力先
                sw.WriteLine(PI_FileNm)
                sw.WriteLine(PI_OutList.Count)

                'EXCEL用データタイプ（TEXT or GENERAL）
                Dim strDataType As String = ""
                '書式
                Dim strSyosuKeta As String = ""
                For i As Integer = 0 To PI_OutList.Count - 1
                    If i <> 0 Then strDataType &= vbTab : strSyosuKeta &= vbTab
                    strDataType &= PI_OutList(i).XlsDataType
                    ' A digit count of zero is written as an empty field. For example, if the two
                    ' text columns carry 0 and both price columns carry K, the line is tab, tab,
                    ' K, tab, K.
                    If PI_OutList(i).SyosuKeta = 0 Then
                        strSyosuKeta &= ""
                    Else
                        strSyosuKeta &= PI_OutList(i).SyosuKeta
                    End If
                Next
                sw.WriteLine(strDataType)                                       'TEXTorGENERAL
                sw.WriteLine(strSyosuKeta)                                      '小数桁数
            End Using

            'テキストファイルOPEN（上書き）
            Using sw As New IO.StreamWriter(FK01.gstrMyTmpDirNm & C_WK_EXP_TXTFILE_NM, False, System.Text.Encoding.GetEncoding("shift_jis"))

                'ヘッダ書込
                strLine = ""
                For c As Integer = 0 To PI_OutList.Count - 1
                    If c <> 0 Then strLine &= vbTab
                    strLine &= PI_OutList(c).JpnColNm
                Next
                sw.WriteLine(strLine)

                Dim dtSeihin As DataTable = dsOutput.Tables(0)
                m_frmSyori.SetBarValue(dtSeihin.Rows.Count, 0, 0)
                Dim strField As String

                For r As Integer = 0 To dtSeihin.Rows.Count - 1

                    'データ毎
                    strLine = ""
                    For c As Integer = 0 To PI_OutList.Count - 1
                        If c <> 0 Then strLine &= vbTab
                        strField = PI_OutList(c).SqlColNm
                        ' Only xlGeneral columns with a non-empty format are formatted; a null
                        ' becomes Format(0, fmt), so those cells are never empty.
                        If PI_OutList(c).XlsDataType = MstDef.defMstListExcelFormat.xlGeneral And PI_OutList(c).FormatStr <> "" Then
                            If Not dtSeihin.Rows(r).IsNull(strField) Then
                                strLine &= Format(dtSeihin.Rows(r).Item(strField), PI_OutList(c).FormatStr)
                            Else
                                strLine &= Format(0, PI_OutList(c).FormatStr)
                            End If
                        Else
                            If Not dtSeihin.Rows(r).IsNull(strField) Then
                                ' CR LF pairs inside values are replaced by a space so each row
                                ' stays on one line; a null writes an empty field.
                                strLine &= Replace(CStr(dtSeihin.Rows(r).Item(strField)), vbCrLf, " ")
                            Else
                                strLine &= ""
                            End If
                        End If
                    Next
                    sw.WriteLine(strLine)

                    m_frmSyori.CountUp(1)
                    Application.DoEvents()
                    ' Cancelling partway leaves a partial data file, and the Using block still
                    ' closes it on Exit Function.
                    If m_frmSyori.CancelClicked Then PO_ErrMsg = "処理を中止しました。" : Exit Function
                Next
                dtSeihin = Nothing
            End Using

            '開放
            dsOutput.Dispose() : dsOutput = Nothing

            '正常終了
            MakeExcelWkTxt = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        stFrame.GetMethod().ReflectedType.ToString() & vbNewLine & _
                        stFrame.GetMethod().Name
            Exit Function
        Finally
            ' The dataset disposal and progress form close run on every exit; errors from closing
            ' the form are swallowed so they cannot replace PO_ErrMsg.
            If dsOutput IsNot Nothing Then dsOutput.Dispose() : dsOutput = Nothing

            Try
                '印刷処理中フォームのクローズ
                If Not m_frmSyori Is Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Writes the chosen columns straight to the target file. Fetching, progress, cancel and the
    ''' -255 default work as in MakeExcelWkTxt, but the delimiter, enclosing character and header
    ''' choice come from the caller.
    ''' </summary>
    Private Function MakeTxt(ByRef PI_OutList As List(Of MstDef.gtypMstListKoumoku), _
                                    ByRef PI_FileNm As String, _
                                    ByRef PI_ColTitle As Boolean, ByRef PI_Kugiri As String, ByRef PI_Kakomi As String, ByRef PO_ErrMsg As String) As Integer

        Dim intRet As Integer
        Dim strLine As String = ""
        Dim dsOutput As DataSet = Nothing

        MakeTxt = -255

        Try
            PO_ErrMsg = ""

            '印刷処理中フォームのオープン
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ',----------------------------------------------------------------------------------
            ','データ出力
            ''DataSet のインスタンス
            dsOutput = New DataSet

            '----------------------------------------------------------------------------------
            'データ取得
            intRet = MDL_M57_Main.m_clsBnrTanka.GetHinBnrTanka(dsOutput, "", PO_ErrMsg)
            If intRet < 0 Then Exit Function
            If intRet = 15 Then PO_ErrMsg = "出力するデータがありません" : Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then PO_ErrMsg = "処理を中止しました。" : Exit Function


            'テキストファイルOPEN（上書き）
            Using sw As New IO.StreamWriter(PI_FileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))

                'ヘッダ書込
                If PI_ColTitle Then
                    strLine = ""
                    For c As Integer = 0 To PI_OutList.Count - 1
                        If c <> 0 Then strLine &= vbTab
                        strLine &= PI_OutList(c).JpnColNm
                    Next
                    sw.WriteLine(strLine)
                End If

                Dim dtSeihin As DataTable = dsOutput.Tables(0)
                m_frmSyori.SetBarValue(dtSeihin.Rows.Count, 0, 0)
                Dim strField As String

                For r As Integer = 0 To dtSeihin.Rows.Count - 1

                    'データ毎
                    strLine = ""
                    For c As Integer = 0 To PI_OutList.Count - 1
                        If c <> 0 Then strLine &= PI_Kugiri
                        strField = PI_OutList(c).SqlColNm
                        ' Unlike the Excel path, every xlGeneral column is passed through Format
                        ' here, even when FormatStr is empty.
                        If PI_OutList(c).XlsDataType = MstDef.defMstListExcelFormat.xlGeneral Then
                            If Not dtSeihin.Rows(r).IsNull(strField) Then
                                strLine &= Format(dtSeihin.Rows(r).Item(strField), PI_OutList(c).FormatStr)
                            Else
                                strLine &= Format(0, PI_OutList(c).FormatStr)
                            End If
                        Else
                            If Not dtSeihin.Rows(r).IsNull(strField) Then
                                ' Text values are trimmed, CR LF is replaced by a space, and the
                                ' result is wrapped in PI_Kakomi. For example, with a double quote
                                ' and a comma, code " A1 " followed by a null name gives "A1","".
                                strLine &= PI_Kakomi & Replace(Trim(CStr(dtSeihin.Rows(r).Item(strField))), vbCrLf, " ") & PI_Kakomi
                            Else
                                strLine &= PI_Kakomi & PI_Kakomi
                            End If
                        End If
                    Next
                    sw.WriteLine(strLine)

                    m_frmSyori.CountUp(1)
                    Application.DoEvents()
                    ' A cancel here leaves the rows written so far in the target file, which the
                    ' Using block closes on exit.
                    If m_frmSyori.CancelClicked Then PO_ErrMsg = "処理を中止しました。" : Exit Function
                Next
                dtSeihin = Nothing
            End Using

            '開放
            dsOutput.Dispose() : dsOutput = Nothing

            '正常終了
            MakeTxt = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        stFrame.GetMethod().ReflectedType.ToString() & vbNewLine & _
                        stFrame.GetMethod().Name
            Exit Function
        Finally
            If dsOutput IsNot Nothing Then dsOutput.Dispose() : dsOutput = Nothing

            Try
                '印刷処理中フォームのクローズ
                If Not m_frmSyori Is Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

End Class
