''' <summary>
''' 出力画面
''' </summary>
Public Class FRM_M59_002
    '帳票レイアウトフォーマットファイル(ファイルのみFullPath)
    Private Const C_LST_FMT_FILENM As String = "\FkHb_ListFmtMst.xlsm"
    'ワークテキストファイル路フォルダ名(ファイルのみFullPath)
    Private Const C_WK_TXTFILE_NM As String = "\wk_数量別売上単価.txt"
    'ワークテキストファイル路フォルダ名(ファイルのみFullPath)
    Private Const C_WK_EXP_TXTFILE_NM As String = "\wk_数量別売上単価Exp.txt"
    '出力用マクロ名
    Private Const C_LST_EXP_MACRO_NM As String = "gSubMst_MakeExoprt"
    '''<summary>Excelのtypeインスタンス</summary>
    Private m_ExcelType As Type = Nothing
    ''' <summary>テキスト出力中表示フォーム</summary>
    Private m_frmSyori As FRM_COM09_001 = Nothing

    ''' <summary>
    ''' Sets up the screen in a fixed order: shortcuts, hidden buttons, the Excel check, the combos,
    ''' then cleared inputs. Any exception is turned into strMSG, and the Finally block shows it, so
    ''' a failed step still leaves the form open.
    ''' </summary>
    Private Sub FRM_M59_002_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strMSG As String = ""
        Try
            'ショートカットキー設定
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '非表示
            btnPreview.Visible = False
            ' Only the Excel and Text output buttons stay visible; preview and print are hidden
            ' for this screen.
            btnPrint.Visible = False

            'Excelタイプ取得
            Try
                ' GetTypeFromProgID returns Nothing when the Excel ProgID is not registered. That
                ' case and the caught exception both lead to the disabled Excel button below.
                m_ExcelType = Type.GetTypeFromProgID("Excel.Application")
            Catch ex As NotImplementedException
                ' No COM activation on this runtime (Mono): the same as Excel not installed.
                m_ExcelType = Nothing
            End Try
            ' m_ExcelType is only tested here; with it Nothing the user cannot start the Excel
            ' path, but the Text button stays usable.
            If m_ExcelType Is Nothing Then
                'Excelがインストールされていない
                btnExcel.Enabled = False
            End If

            '事業所コンボの設定
            Call FK04_SetCombo_Jigyou(True, strMSG, Me.cboJigyou)

            ' 鋼種名、鋼種コードクリア
            txtKousyuCd.Text = ""
            ' Code boxes and their name labels are cleared in pairs, so no name is shown for a
            ' code that is no longer entered.
            lblKousyuNm.Text = ""

            ' 形状名、形状コードクリア
            txtKeijouCd.Text = ""
            lblKeijouNm.Text = ""

            ' 得意先ランク
            txtTokskRankCd.Text = ""
            lblTokskRankNm.Text = ""

            '単価区分コンボの設定
            With Me.cboTnkKbn
                .Items.Clear()
                ' The blank first entry carries an empty tag and is selected by default, so
                ' SetJoken passes an empty TankaKbn unless the user picks the P or K entry.
                .AddList("", "")
                .AddList("員数", "P")
                .AddList("重量", "K")
                .SelectedIndex = 0
            End With


            '初期フォーカスセット
            Me.ActiveControl = cboJigyou
        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message names this form's type and
            ' the Load handler as the place of failure.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strMSG <> "" Then
                ' The same dialog title is used by every error and completion message on this
                ' form.
                MessageBox.Show(strMSG, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub FRM_M59_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Escape is marked handled and routed through btnOK_Click, so closing by key and
            ' closing by button share one path.
            Case Keys.Escape
                e.Handled = True
                btnOK_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Closing the form is the only action of the OK button.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Copies the on-screen filters into m_clsKousyuTnk.m_Joken after resetting it with Initialize,
    ''' so no value from an earlier run survives. Both output functions call this right before the
    ''' query, so the current screen values are always used.
    ''' </summary>
    Private Sub SetJoken()
        With m_clsKousyuTnk.m_Joken
            .Initialize()
            ' SelectedItem.Tag is read directly, so both combos must have a selection; the Load
            ' handler ensures this for cboTnkKbn with SelectedIndex 0.
            .JigyouCd = cboJigyou.SelectedItem.Tag
            .KousyuCd = Trim(txtKousyuCd.Text)
            .KeijouCd = Trim(txtKeijouCd.Text)
            ' Codes are trimmed so that stray spaces typed by the user do not reach the search
            ' condition.
            .TankaKbn = cboTnkKbn.SelectedItem.Tag
        End With
    End Sub
    ''' <summary>
    ''' One handler serves both output buttons. The sender's control name picks the Excel or the
    ''' text path, and every failure is reported once, in the Finally block.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click, btnText.Click
        Dim strMSG As String = ""
        Dim frmPop As FRM_FK09_001 = Nothing
        Try
            ' A True result from the check is treated as the template being absent. The Exit Sub
            ' still runs the Finally block, which shows the message.
            If Com05_CheckFileExist(gstrXlsDirNm & C_LST_FMT_FILENM, False) Then
                strMSG = "テンプレートファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\FkHb_ListFmtMst.xlsm" & ")"
                Exit Sub
            End If

            ' The name must match the control name exactly; any other sender, including the Text
            ' button, takes the text branch.
            If DirectCast(sender, System.Windows.Forms.Control).Name = "btnExcel" Then
                frmPop = New FRM_FK09_001(defMstOutListType.Excel, "鋼種形状寸法別単価")
            Else
                frmPop = New FRM_FK09_001(defMstOutListType.Text, "鋼種形状寸法別単価")
            End If
            ' The column list is filled before the dialog opens, so the user chooses from these
            ' columns; the functions below receive only frmPop.m_SelCol, the chosen subset.
            CreateKoumokuList(frmPop.m_List)

            ' On cancel the dialog is disposed and set to Nothing here, so the Finally check skips
            ' a second dispose.
            If frmPop.ShowDialog <> System.Windows.Forms.DialogResult.OK Then
                frmPop.Dispose()
                frmPop = Nothing
                Exit Sub
            End If
            Try
                ' File.Delete does not throw when the file does not exist, so only a real failure,
                ' such as a locked file, reaches the catch and stops the output.
                IO.File.Delete(frmPop.m_FileName)
            Catch ex As Exception
                strMSG = "既存ファイルの削除に失敗しました" & vbCrLf & ex.Message
                Exit Sub
            End Try

            If DirectCast(sender, System.Windows.Forms.Control).Name = "btnExcel" Then
                '操作ログ出力
                FK01_WriteOpeLog("検索", "事業所: " & cboJigyou.Text _
                                        & ", 鋼種コード: " & txtKousyuCd.Text _
                                        & ", 形状コード: " & txtKeijouCd.Text _
                                        & ", 単価区分: " & cboTnkKbn.Text)

                ' This work file is written by MakeExcelWkTxt and then handed to the macro as its
                ' single argument, so both steps must use the same path.
                Dim pm_WkTxtFileNm As String = gstrMyTmpDirNm & C_WK_TXTFILE_NM
                '一覧データを作成
                If MakeExcelWkTxt(frmPop.m_SelCol, pm_WkTxtFileNm, frmPop.m_FileName, strMSG) < 0 Then
                    ' A negative result leaves strMSG filled by MakeExcelWkTxt. A cancel sets it
                    ' to the abort message and a data error to its own text, and the Finally block
                    ' shows either one.
                    Exit Sub
                End If
                'マクロ実行
                If COM08_RunMacro(gstrXlsDirNm, C_LST_FMT_FILENM, C_LST_EXP_MACRO_NM, frmPop.m_FileName, strMSG, New String() {pm_WkTxtFileNm}) <> 0 Then
                    ' Any nonzero macro result stops here without a completion message;
                    ' COM08_RunMacro is expected to put its reason into strMSG.
                    Exit Sub
                End If
            Else
                '操作ログ出力
                FK01_WriteOpeLog("検索", "事業所: " & cboJigyou.Text _
                                        & ", 鋼種コード: " & txtKousyuCd.Text _
                                        & ", 形状コード: " & txtKeijouCd.Text _
                                        & ", 単価区分: " & cboTnkKbn.Text)
                ' The delimiter, quote string and title flag chosen in the dialog are passed
                ' through unchanged; MakeTxt applies them per row.
                If MakeTxt(frmPop.m_SelCol, frmPop.m_FileName, frmPop.m_ColTitle, frmPop.m_Kugiri, frmPop.m_Kakomi, strMSG) < 0 Then
                    Exit Sub
                End If

                ' Only the text path shows a completion message here; the Excel path ends after
                ' the macro without one.
                MessageBox.Show("出力しました", "鋼種形状寸法別単価登録", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If Not frmPop Is Nothing Then
                frmPop.Dispose()
                frmPop = Nothing
            End If
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the selectable columns from scratch, 14 in all, in the order they appear in the
    ''' output. Each entry pairs a display title with the query column name used to read the
    ''' DataSet.
    ''' </summary>
    Private Sub CreateKoumokuList(ByRef PO_KoumokuList As List(Of gtypMstListKoumoku))
        Dim typ As New gtypMstListKoumoku
        With PO_KoumokuList
            .Clear()

            ' Initialize is called before each entry so that SyosuKeta and FormatStr from a
            ' numeric entry do not carry into the next text entry.
            typ.Initialize()
            typ.JpnColNm = "事業所コード"
            typ.SqlColNm = "JIGYOU_CD"
            typ.XlsDataType = defMstListExcelFormat.xlText
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "事業所略名"
            typ.SqlColNm = "JIGYOU_RM"
            typ.XlsDataType = defMstListExcelFormat.xlText
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "鋼種コード"
            typ.SqlColNm = "KOUSYU_CD"
            typ.XlsDataType = defMstListExcelFormat.xlText
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "鋼種名"
            typ.SqlColNm = "KOUSYU_NM"
            typ.XlsDataType = defMstListExcelFormat.xlText
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "形状コード"
            typ.SqlColNm = "KEIJOU_CD"
            typ.XlsDataType = defMstListExcelFormat.xlText
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "形状名"
            typ.SqlColNm = "KEIJOU_NM"
            typ.XlsDataType = defMstListExcelFormat.xlText
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "得意先ﾗﾝｸｺｰﾄﾞ"
            typ.SqlColNm = "TOKSK_RANK_CD"
            typ.XlsDataType = defMstListExcelFormat.xlText
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "得意先ﾗﾝｸ名"
            typ.SqlColNm = "TOKSK_RANK_NM"
            typ.XlsDataType = defMstListExcelFormat.xlText
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "単価区分"
            typ.SqlColNm = "TANKA_KBN"
            typ.XlsDataType = defMstListExcelFormat.xlText
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "To寸法１"
            typ.SqlColNm = "TO_SUNPOU_1"
            ' xlGeneral marks a numeric column; both writers format these through FormatStr
            ' instead of copying the raw text.
            typ.XlsDataType = defMstListExcelFormat.xlGeneral
            typ.SyosuKeta = 2
            typ.FormatStr = gstrFmtSunpouSyosuDisp
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "To寸法２"
            typ.SqlColNm = "TO_SUNPOU_2"
            typ.XlsDataType = defMstListExcelFormat.xlGeneral
            typ.SyosuKeta = 2
            typ.FormatStr = gstrFmtSunpouSyosuDisp
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "To長さ"
            ' The title reads To長さ but the column read is TO_SUNPOU_4; the SqlColNm must match the
            ' query result or the row lookup fails.
            typ.SqlColNm = "TO_SUNPOU_4"
            typ.XlsDataType = defMstListExcelFormat.xlGeneral
            typ.SyosuKeta = 2
            typ.FormatStr = gstrFmtSunpouSyosuDisp
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "売上単価"
            typ.SqlColNm = "TANKA"
            typ.XlsDataType = defMstListExcelFormat.xlGeneral
            ' Price columns take their decimal count and format from shared settings, unlike the
            ' dimension columns, which fix 2 decimals.
            typ.SyosuKeta = gKetaTANKA_SYOSU_DISP
            typ.FormatStr = gstrFmtTankaSyosuDisp
            typ.checked = False
            .Add(typ)

            typ.Initialize()
            typ.JpnColNm = "切断単価"
            typ.SqlColNm = "CUT_TANKA"
            typ.XlsDataType = defMstListExcelFormat.xlGeneral
            typ.SyosuKeta = gKetaTANKA_SYOSU_DISP
            typ.FormatStr = gstrFmtTankaSyosuDisp
            typ.checked = False
            .Add(typ)

        End With
    End Sub
    ''' <summary>
    ''' Builds the two work files the Excel macro reads. The first file, PI_FmtTxtFileNm, gives the
    ''' data file path, the target workbook name, the column count, and tab-joined type and decimal
    ''' rows. The second file holds the tab-separated data. It returns 0 on success and -255 on any
    ''' failure or cancel, with the reason in PO_ErrMsg.
    ''' </summary>
    Private Function MakeExcelWkTxt(ByRef PI_OutList As List(Of gtypMstListKoumoku), ByRef PI_FmtTxtFileNm As String, ByRef PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim iRtn As Integer
        Dim strWk As String = ""
        Dim strSqlColNm As String
        Dim strJpnColNm As String
        Dim iRow As Integer
        Dim iCol As Integer
        Dim ds As DataSet = Nothing
        Dim iRet As Integer = -255
        Try
            PO_ErrMsg = ""
            ' The progress form has two stages: stage 0 confirms the query and stage 1 counts
            ' written rows. It is kept in m_frmSyori so the Finally block can close it on every
            ' exit.
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})

            m_frmSyori.SetBarValue(1, 0, 0)

            SetJoken()
            ds = New DataSet
            ' A negative return means the query failed and PO_ErrMsg already holds its text; a
            ' return of 15 is reported to the user as no data.
            iRtn = m_clsKousyuTnk.GetKousyuTnk(ds, "", PO_ErrMsg)
            If iRtn < 0 Then
                Exit Try
            End If
            If iRtn = 15 Then
                PO_ErrMsg = "出力するデータがありません"
                Exit Try
            End If

            m_frmSyori.CountUp(0)   ' 0件確認
            ' DoEvents lets a click on the progress form's cancel button be processed before
            ' CancelClicked is read.
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            'テキストファイルに出力
            Using sw1 As New IO.StreamWriter(PI_FmtTxtFileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))

                sw1.WriteLine(gstrMyTmpDirNm & C_WK_EXP_TXTFILE_NM)
                sw1.WriteLine(PI_FileNm)
                ' The count is of the selected columns only, so the macro reads exactly this many
                ' entries from the type and decimal rows.
                sw1.WriteLine(PI_OutList.Count)
                Dim strType As String = ""
                Dim strDecim As String = ""
                For iCol = 0 To PI_OutList.Count - 1
                    If iCol <> 0 Then
                        strType &= vbTab
                        strDecim &= vbTab
                    End If
                    strType &= PI_OutList(iCol).XlsDataType
                    If PI_OutList(iCol).SyosuKeta = 0 Then
                        ' A zero decimal count leaves an empty field between tabs. For example,
                        ' three columns with digits 0, 2 and 0 give the row "" tab "2" tab "".
                        strDecim = strDecim & ""
                    Else
                        strDecim &= PI_OutList(iCol).SyosuKeta
                    End If
                Next
                sw1.WriteLine(strType)
                sw1.WriteLine(strDecim)
            End Using

            ' The path must match the first line written to the header file above, because that
            ' line is where the macro finds the data.
            Using sw As New IO.StreamWriter(gstrMyTmpDirNm & C_WK_EXP_TXTFILE_NM, False, System.Text.Encoding.GetEncoding("shift_jis"))
                'タイトル行
                strWk = ""
                For iCol = 0 To PI_OutList.Count - 1
                    If iCol <> 0 Then
                        strWk &= vbTab
                    End If
                    strWk &= PI_OutList(iCol).JpnColNm
                Next
                sw.WriteLine(strWk)

                With ds.Tables(0)
                    m_frmSyori.SetBarValue(.Rows.Count, 0, 0)
                    For iRow = 0 To .Rows.Count - 1
                        strWk = ""
                        For iCol = 0 To PI_OutList.Count - 1
                            If iCol <> 0 Then
                                strWk &= vbTab
                            End If
                            strSqlColNm = PI_OutList(iCol).SqlColNm
                            strJpnColNm = PI_OutList(iCol).JpnColNm

                            '書式文字列と小数点桁数の指定がある場合
                            If PI_OutList(iCol).XlsDataType = defMstListExcelFormat.xlGeneral And PI_OutList(iCol).FormatStr <> "" Then
                                If Not .Rows(iRow).IsNull(strSqlColNm) Then
                                    strWk &= Format(.Rows(iRow).Item(strSqlColNm), PI_OutList(iCol).FormatStr)
                                Else
                                    strWk &= Format(0, PI_OutList(iCol).FormatStr)
                                End If
                            Else
                                If Not .Rows(iRow).IsNull(strSqlColNm) Then
                                    ' Line breaks inside a value become spaces, so each record
                                    ' stays on one line of the tab-separated file.
                                    strWk &= Replace(.Rows(iRow).Item(strSqlColNm), vbCrLf, " ")
                                Else
                                    strWk = strWk & ""
                                End If
                            End If
                        Next

                        sw.WriteLine(strWk)

                        m_frmSyori.CountUp(1)   ' データ書き込み
                        System.Windows.Forms.Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            ' Exit Try on cancel leaves iRet at -255; the file written so far is
                            ' closed by Using but is not removed.
                            Exit Try
                        End If

                    Next iRow
                End With
            End Using

            ' Setting ds to Nothing here makes the Finally check skip a second Dispose on the
            ' success path.
            ds.Dispose()
            ds = Nothing

            iRet = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            'Dataset close
            If Not ds Is Nothing Then
                ds.Dispose()
                ds = Nothing
            End If
            '出力中フォームを閉じる
            Try
                ' Closing is wrapped in an empty handler so that a failure while closing cannot
                ' replace the message already in PO_ErrMsg.
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' Writes the user's final text file directly, using the delimiter PI_Kugiri between fields and
    ''' wrapping text values in PI_Kakomi. The query, cancel checks, progress form and return codes
    ''' follow the same steps as MakeExcelWkTxt.
    ''' </summary>
    Private Function MakeTxt(ByRef PI_OutList As List(Of gtypMstListKoumoku), ByRef PI_FileNm As String, ByRef PI_ColTitle As Boolean, ByRef PI_Kugiri As String, ByRef PI_Kakomi As String, ByRef PO_ErrMsg As String) As Integer
        Dim iRtn As Integer
        Dim strWk As String = ""
        Dim strSqlColNm As String
        Dim strJpnColNm As String
        Dim iRow As Integer
        Dim iCol As Integer
        Dim ds As DataSet = Nothing
        Dim iRet As Integer = -255
        Try
            PO_ErrMsg = ""
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})

            m_frmSyori.SetBarValue(1, 0, 0)

            SetJoken()
            ds = New DataSet
            iRtn = m_clsKousyuTnk.GetKousyuTnk(ds, "", PO_ErrMsg)
            If iRtn < 0 Then
                Exit Try
            End If
            If iRtn = 15 Then
                PO_ErrMsg = "出力するデータがありません"
                Exit Try
            End If

            m_frmSyori.CountUp(0)   ' 0件確認
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            'テキストファイルに出力
            Using sw As New IO.StreamWriter(PI_FileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))
                'タイトル行出力あり
                If PI_ColTitle Then
                    ' The title row joins the titles with tabs, not with PI_Kugiri, and is written
                    ' only when the dialog asked for titles.
                    strWk = ""
                    For iCol = 0 To PI_OutList.Count - 1
                        If iCol <> 0 Then
                            strWk &= vbTab
                        End If
                        strWk &= PI_OutList(iCol).JpnColNm
                    Next
                    sw.WriteLine(strWk)
                End If

                With ds.Tables(0)
                    m_frmSyori.SetBarValue(.Rows.Count, 0, 0)
                    For iRow = 0 To .Rows.Count - 1
                        strWk = ""
                        For iCol = 0 To PI_OutList.Count - 1
                            If iCol <> 0 Then
                                strWk &= PI_Kugiri
                            End If
                            strSqlColNm = PI_OutList(iCol).SqlColNm
                            strJpnColNm = PI_OutList(iCol).JpnColNm

                            '数字の場合
                            If PI_OutList(iCol).XlsDataType = defMstListExcelFormat.xlGeneral Then
                                If Not .Rows(iRow).IsNull(strSqlColNm) Then
                                    strWk &= Format(.Rows(iRow).Item(strSqlColNm), PI_OutList(iCol).FormatStr)
                                Else
                                    strWk &= Format(0, PI_OutList(iCol).FormatStr)
                                End If
                            Else
                                If Not .Rows(iRow).IsNull(strSqlColNm) Then
                                    ' Text values are trimmed, line breaks become spaces, and the
                                    ' result is wrapped. With a double-quote wrapper, " AB "
                                    ' becomes "AB", and a null gives "".
                                    strWk &= PI_Kakomi & Replace(Trim(.Rows(iRow).Item(strSqlColNm)), vbCrLf, " ") & PI_Kakomi
                                Else
                                    strWk &= PI_Kakomi & PI_Kakomi
                                End If
                            End If
                        Next

                        sw.WriteLine(strWk)

                        m_frmSyori.CountUp(1)   ' データ書き込み
                        System.Windows.Forms.Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            ' A cancel leaves a partly written output file behind and returns
                            ' -255, so the caller shows the abort message instead of the
                            ' completion message.
                            Exit Try
                        End If

                    Next iRow
                End With
            End Using

            ds.Dispose()
            ds = Nothing

            iRet = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            'Dataset close
            If Not ds Is Nothing Then
                ds.Dispose()
                ds = Nothing
            End If
            '出力中フォームを閉じる
            Try
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try
        Return iRet
    End Function
End Class
