' Prints and exports the product stock list for this form. F10 picks a usable printer and calls
' PrintCommon, which checks for the design workbook, opens a progress form, builds the condition
' text and sets the layout fields that PrintData reads. F10 then sends the result to a preview
' dialog or prints it directly. F11 builds its own condition text and exports the spdMain grid to
' Excel. The progress form in m_frmSyori is closed in PrintCommon on success; otherwise the
' Finally blocks of F10 and F11 close it. ReadPgHandle looks up active-program rows for the
' current terminal and company.
Imports System.Text

Partial Public Class FRM_LZ11_001

    Inherits FRM_COM01_001

#Region "定数定義 (ローカル)"

#End Region

#Region "変数定義 (ローカル)"

#End Region

#Region "デザイナー"

#End Region

#Region "プログラム起動禁止対応"

    '機能：ユニークIDと起動PG名称のテーブル存在チェック
    '引数：(I)PG_ID
    '　　：(O)PO_ErrMsg
    '戻値：0:登録無し、0より大きい:登録有り、0より小さい:エラー
    '備考：
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As String
        Dim uds As DataSet = Nothing
        Dim ret As Com01Def.Com01Err
        ' Starts at -255, so every early Exit Try returns -255 and only the paths below change it.
        Dim ErrStatus As Integer = -255

        Try
            PO_ErrMsg = ""
            PI_PgId = Trim(PI_PgId)

            '引数チェック
            PO_ErrMsg = ""
            ' The ID is trimmed first, so an ID made only of spaces is also rejected here.
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            'SQL文の作成
            strSQL = ""
            ' Selects rows with a nonzero HWND that match the program ID, the terminal gstrTanmatu
            ' and the company gstrKaiCd.
            strSQL = strSQL & "Select HWND FROM C14_ACTIVE_PG "
            strSQL = strSQL & " WHERE"
            strSQL = strSQL & "   HWND <> 0 And "
            ' Single quotes are doubled so a quote in a value stays inside its SQL literal.
            strSQL = strSQL & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            'クエリー実行
            uds = New DataSet
            ' Only the return code is examined; the rows loaded into uds are not read.
            ret = gcnnMain.ExecuteAdapter(strSQL, uds, "")
            If ret < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            ElseIf ret = Com01Def.Com01Err.Inv Then
                ' When the return code equals Inv the function returns 15; any other non-negative
                ' code returns 0.
                ErrStatus = 15
                Exit Try
            End If

            ErrStatus = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this method and its
            ' declaring type.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0) '0:現在のメソッド
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name

        Finally
            ' Any message is shown here and then cleared, so the caller always gets an empty
            ' PO_ErrMsg and must rely on the return value.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                PO_ErrMsg = ""
            End If
        End Try

        ReadPgHandle = ErrStatus

    End Function

#End Region

#Region "ファンクション定義"

    '機能：F5キー押下時の処理
    '引数：
    '戻値：
    '備考：
    Protected Overrides Sub SubF5Syori()


    End Sub

    '機能：F6キー押下時の処理
    '引数：
    '戻値：
    '備考：
    Protected Overrides Sub SubF6Syori()


    End Sub

    '機能：F8キー押下時の処理
    '引数：
    '戻値：
    '備考：
    Protected Overrides Sub SubF8Syori()


    End Sub

    '機能：F9キー押下時の処理
    '引数：
    '戻値：
    '備考：
    Protected Overrides Sub SubF9Syori()


    End Sub

    '機能：F10キー押下時の処理
    '引数：
    '戻値：
    '備考：
    Protected Overrides Sub SubF10Syori()
        ' Collects an error from PrintCommon or from an exception; it is shown once in the Finally
        ' block.
        Dim strMsg As String = ""
        Try
            ' The form stays disabled during output, and the Finally block re-enables it on every
            ' path.
            Enabled = False
            Cursor = Cursors.WaitCursor

            'プリンタの設定
            Dim PrintNm As String = ""
            Dim DfPrinterErr As Boolean = False 'デフォルトプリンターエラー?
            Dim DfPrinter As String = "" 'デフォルトプリンター名称
            ' The printer used last time is read from this program's ini file, in the section
            ' named after the form.
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", PrintNm)

            Dim PrintNm2 As String = ""
            PrintNm2 = Com02_CheckWanPrinter(PrintNm, DfPrinter, DfPrinterErr)

            ' An empty result from the check falls back to DfPrinter. Output stops only when
            ' preview is off and no name is left; with preview on, it continues even with an empty
            ' name.
            If PrintNm2 = "" Then
                PrintNm2 = DfPrinter
                If chkPreview.Checked = False And PrintNm2 = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください", "商品在庫一覧表", MessageBoxButtons.OK)
                    Exit Try
                End If
            End If
            FK01_SetDefaultPrinter(PrintNm2)

            '印刷出力
            If PrintCommon(False, strMsg) < 0 Then
                Exit Try
            End If
            ' The operation log is written only after the data has been produced.
            FK01_WriteOpeLog("印刷", "期間: " & txtKijunYmd.Text & ", 商品コード: " & txtHinCdFr.Text & " ～ " & txtHinCdTo.Text)

            Dim frmPrvw As New FRM_COM01_Preview("商品在庫一覧表", gstrMyTmpDirNm & "\商品在庫一覧表", PrintNm2)
            Try
                frmPrvw.SetDocument(XlsxReport1.GetDocument("商品在庫一覧表"))

                'プレビュー表示
                If chkPreview.Checked Then
                    frmPrvw.ShowDialog(Me)
                Else
                    frmPrvw.PrintDirect()
                End If
            Finally
                ' The preview form is disposed even if ShowDialog or PrintDirect throws.
                frmPrvw.Dispose()
                frmPrvw = Nothing
            End Try

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0) '0:現在のメソッド
            strMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        Finally
            Try
                'データ出力中のメッセージ画面を表示していた場合...
                If m_frmSyori IsNot Nothing Then
                    'トップに表示するフォームの制御
                    FK01_FncToTopGamen(Me.Handle, "")
                    'データ出力中のメッセージ画面の終了処理
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Enabled = True
            Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '機能：F11キー押下時の処理
    '引数：
    '戻値：
    '備考：
    Protected Overrides Sub SubF11Syori()
        Dim strMsg As String = ""
        ' Holds the condition lines passed to the Excel export as header text.
        Dim strText As StringBuilder = New StringBuilder()

        Try
            Enabled = False
            Cursor = Cursors.WaitCursor

            ' A line is added only for a condition that is set. Ranges are tested by their To end
            ' only, so HinCdFr = "A100" with HinCdTo = "" adds no product-code line.
            With m_Joken
                strText.Length = 0
                strText.AppendLine("基準日：" & Com06_DayFmt(.KijunYmd))
                strText.AppendLine("帳票種類：" & cboTyohyo.Items(.Tyohyo).Text)
                If .LotFlFukumu Then
                    strText.AppendLine("LOT区分：LOT商品を含む")
                End If
                If .SoukoCd <> "" Then
                    strText.AppendLine("倉庫：" & .SoukoCd)
                End If
                If .KousyuCdTo <> "" Then
                    strText.AppendLine("鋼種：" & .KousyuCdFr & "～" & .KousyuCdTo)
                End If
                If .KeijouCdTo <> "" Then
                    strText.AppendLine("形状：" & .KeijouCdFr & "～" & .KeijouCdTo)
                End If
                ' The LOT text is included only when the LOT setting is Need and a partial LOT
                ' number was entered.
                If gunyLOT_YOUHI = FKDef.genmLotYouhi.Need AndAlso .LotAimai <> "" Then
                    strText.AppendLine("LOTNo：" & .LotAimai & "を含む")
                End If
                If .HinCdTo <> "" Then
                    strText.AppendLine("商品コード：" & .HinCdFr & "～" & .HinCdTo)
                End If
                ' If any one of the five classification codes is set, all five are written on a
                ' single line, empty ones included.
                If Not (.HinKbn1 = "" And .HinKbn2 = "" And .HinKbn3 = "" And .HinKbn4 = "" And .HinKbn5 = "") Then
                    strText.AppendLine(gstrHIN_KBN1 & ":" & .HinKbn1 & " " & _
                                       gstrHIN_KBN2 & ":" & .HinKbn2 & " " & _
                                       gstrHIN_KBN3 & ":" & .HinKbn3 & " " & _
                                       gstrHIN_KBN4 & ":" & .HinKbn4 & " " & _
                                       gstrHIN_KBN5 & ":" & .HinKbn5)
                End If
                If Not (.HinBnrCd1 = "" And .HinBnrCd2 = "" And .HinBnrCd3 = "" And _
                        .HinBnrCd4 = "" And .HinBnrCd5 = "" And .HinBnrCd6 = "") Then
                    strText.AppendLine(gstrHIN_BNR1 & ":" & .HinBnrCd1 & " " & _
                                       gstrHIN_BNR2 & ":" & .HinBnrCd2 & " " & _
                                       gstrHIN_BNR3 & ":" & .HinBnrCd3 & _
                                       gstrHIN_BNR4 & ":" & .HinBnrCd4 & _
                                       gstrHIN_BNR5 & ":" & .HinBnrCd5 & _
                                       gstrHIN_BNR6 & ":" & .HinBnrCd6)
                End If
            End With

            ' Exports the spdMain grid with the condition text; a failure comes back through
            ' strMsg.
            SetExceDirectOut(Me, "在庫一覧表", Me.spdMain, strText, strMsg)

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0) '0:現在のメソッド
            strMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        Finally
            ' Same cleanup as F10: the progress form is closed here if PrintCommon was never run
            ' or did not close it.
            Try
                'データ出力中のメッセージ画面を表示していた場合...
                If m_frmSyori IsNot Nothing Then
                    'トップに表示するフォームの制御
                    FK01_FncToTopGamen(Me.Handle, "")
                    'データ出力中のメッセージ画面の終了処理
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Enabled = True
            Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '機能：印刷の共通処理
    '引数：(I)PI_ForExcel
    '　　：(O)PO_ErrMsg
    '戻値：0:正常、0より小さい:エラー
    '備考：
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless every step succeeds, including PrintData.
        Dim ErrStatus As Integer = -255

        Try
            PO_ErrMsg = ""

            'デザインファイルの存在チェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\\FkHb_ListFmtLZ11_商品在庫一覧表.xlsx", False) <> 0 Then
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\\FkHb_ListFmtLZ11_商品在庫一覧表.xlsx)"
                Exit Try
            End If

            'データ出力中のメッセージ画面の表示
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ' The page count is reset before PrintData runs so that each output starts from zero.
            m_outPageCount = 0

            '印刷用の検索条件文字列の作成
            With m_Joken
                ' m_prtJoken is rebuilt on every call with the same rules as the F11 text, but as
                ' one space-separated line that always starts with the report type and leaves out
                ' the base date.
                m_prtJoken.Length = 0
                m_prtJoken.Append("帳票種類：" & cboTyohyo.Items(.Tyohyo).Text & " ")
                If .LotFlFukumu Then
                    m_prtJoken.Append("LOT区分：LOT商品を含む ")
                End If
                If .SoukoCd <> "" Then
                    m_prtJoken.Append("倉庫：" & .SoukoCd & " ")
                End If
                If .KousyuCdTo <> "" Then
                    m_prtJoken.Append("鋼種：" & .KousyuCdFr & "～" & .KousyuCdTo & " ")
                End If
                If .KeijouCdTo <> "" Then
                    m_prtJoken.Append("形状：" & .KeijouCdFr & "～" & .KeijouCdTo & " ")
                End If
                If gunyLOT_YOUHI = FKDef.genmLotYouhi.Need AndAlso .LotAimai <> "" Then
                    m_prtJoken.Append("LOTNo：" & .LotAimai & "を含む ")
                End If
                If .HinCdTo <> "" Then
                    m_prtJoken.Append("商品コード：" & .HinCdFr & "～" & .HinCdTo & " ")
                End If
                If Not (.HinKbn1 = "" And .HinKbn2 = "" And .HinKbn3 = "" And .HinKbn4 = "" And .HinKbn5 = "") Then
                    m_prtJoken.Append(gstrHIN_KBN1 & ":" & .HinKbn1 & " " & _
                                      gstrHIN_KBN2 & ":" & .HinKbn2 & " " & _
                                      gstrHIN_KBN3 & ":" & .HinKbn3 & " " & _
                                      gstrHIN_KBN4 & ":" & .HinKbn4 & " " & _
                                      gstrHIN_KBN5 & ":" & .HinKbn5 & " ")
                End If
                If Not (.HinBnrCd1 = "" And .HinBnrCd2 = "" And .HinBnrCd3 = "" And _
                        .HinBnrCd4 = "" And .HinBnrCd5 = "" And .HinBnrCd6 = "") Then
                    m_prtJoken.Append(gstrHIN_BNR1 & ":" & .HinBnrCd1 & " " & _
                                      gstrHIN_BNR2 & ":" & .HinBnrCd2 & " " & _
                                      gstrHIN_BNR3 & ":" & .HinBnrCd3 & _
                                      gstrHIN_BNR4 & ":" & .HinBnrCd4 & _
                                      gstrHIN_BNR5 & ":" & .HinBnrCd5 & _
                                      gstrHIN_BNR6 & ":" & .HinBnrCd6 & " ")
                End If
            End With

            'デザインの設定
            m_Design_StartRow = 7
            m_Design_Rows = 1
            m_Design_PageRow = C_DSN_PAGEROW
            ' Column count and sheet depend on the report type and gunyUSE_SUNPOU_3. For example,
            ' the Lot type with gunyUSE_SUNPOU_3 = 0 uses 11 columns on the ロット別 sheet. A type not
            ' listed keeps the previous values.
            Select Case m_Joken.Tyohyo
                Case MDL_LZ11_001.TyohyoSyu.Sunpou
                    If gunyUSE_SUNPOU_3 = 0 Then
                        m_Design_Cols = C_DSN_COLS_SUNPOU
                        m_Design_SheetNm = "商品寸法別"
                    Else
                        m_Design_Cols = 11
                        m_Design_SheetNm = C_XLS_SHEET_NM_SUNPOU_SUNPOU_3
                    End If
                Case MDL_LZ11_001.TyohyoSyu.Hin
                    m_Design_Cols = 7
                    m_Design_SheetNm = "商品別"
                Case MDL_LZ11_001.TyohyoSyu.Lot
                    If gunyUSE_SUNPOU_3 = 0 Then
                        m_Design_Cols = 11
                        m_Design_SheetNm = "ロット別"
                    Else
                        m_Design_Cols = C_DSN_COLS_LOT_SUNPOU_3
                        m_Design_SheetNm = C_XLS_SHEET_NM_LOT_SUNPOU_3
                    End If
            End Select

            'データ出力
            If PrintData(PI_ForExcel) < 0 Then
                Exit Try
            End If

            'トップに表示するフォームの制御
            FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
            'データ出力中のメッセージ画面の終了処理
            m_frmSyori.Close()
            m_frmSyori = Nothing

            ' Zero is returned only after PrintData succeeded and the progress form was closed.
            ErrStatus = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0) '0:現在のメソッド
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        End Try

        PrintCommon = ErrStatus

    End Function

#End Region

End Class
