' Handles the attachment-file controls and the previous/next record navigation of FRM_D31_001, and
' declares the private value structures the form uses. Choosing a file stores its path in both
' lblFilePath.Text and lblFilePath.Tag, and the other handlers read the Tag, so the two must stay
' in step. When FK01.gunyWEB_REPORT_OPTION is Ari, the file handlers also set chkDenchoUpload from
' the file extension and set m_WRFileChangeFl and m_WRFileClearFl. In that case the link handler
' also fetches the stored file through MDL_FK30_WebReport instead of opening the local path.
' MoveDenpyo finds the neighbouring DEN_NO in D31_SIR_HD, loads that header into the controls and
' m_Target, and switches the form mode. Each handler collects its error text in WW_MsgText and
' shows it once, in its Finally block.
Imports GrapeCity.Win.Editors

Imports MiteRio.Com08
Imports MiteRio.Com12
Imports MiteRio.MDL_FK30_WebReport

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Opens a file picker and, on OK, records the chosen path as the attachment and marks the form
    ''' as changed; focus moves on whether or not a file was chosen.
    ''' </summary>
    Private Sub btnFileSansyo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileSansyo.Click

        Dim WW_MsgText As String

        WW_MsgText = ""
        Try

            Dim objDialog As OpenFileDialog = New OpenFileDialog

            ' The dialog starts in the folder of the current attachment, or on the desktop when no
            ' attachment is set.
            If CType(lblFilePath.Tag, String).Trim() <> "" Then

                Dim WW_InitialDir As String

                WW_InitialDir = ""
                If CType(lblFilePath.Tag, String).Trim().Substring(0, 8) = "https://" Then
                    WW_InitialDir = System.IO.Path.GetDirectoryName(m_SirNew.FILE_PATH.Trim())
                Else
                    WW_InitialDir = System.IO.Path.GetDirectoryName(CType(lblFilePath.Tag, String).Trim())
                End If
                objDialog.InitialDirectory = WW_InitialDir
            Else
                objDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If

            objDialog.Title = "ファイルを選択してください"
            ' RestoreDirectory makes the dialog put the process's current directory back after it
            ' closes, so browsing here does not change relative-path resolution elsewhere.
            objDialog.RestoreDirectory = True

            If objDialog.ShowDialog() = DialogResult.OK Then
                lblFilePath.Text = objDialog.FileName
                ' Tag holds the full path that lblFilePath_LinkClicked and btnFileClear_Click read
                ' later.
                lblFilePath.Tag = objDialog.FileName

                If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                    Dim WW_FilePathExt As String
                    WW_FilePathExt = ""
                    ' The extension is lower-cased before the comparison, so "Scan.PDF" gives
                    ' ".pdf" and passes the list below.
                    WW_FilePathExt = System.IO.Path.GetExtension(CType(lblFilePath.Tag, String).Trim()).ToLower()
                    If WW_FilePathExt = ".pdf" OrElse
                       WW_FilePathExt = ".jpeg" OrElse
                       WW_FilePathExt = ".jpg" OrElse
                       WW_FilePathExt = ".bmp" OrElse
                       WW_FilePathExt = ".png" OrElse
                       WW_FilePathExt = ".csv" OrElse
                       WW_FilePathExt = ".txt" Then

                        ' Only these seven extensions can be flagged for upload; for example, a
                        ' ".xlsx" file leaves the checkbox unchecked and disabled.
                        chkDenchoUpload.Checked = True
                        chkDenchoUpload.Enabled = True
                    Else
                        chkDenchoUpload.Checked = False
                        chkDenchoUpload.Enabled = False
                    End If

                    'ファイル参照ボタン押下した時フラグを立てる(WebReportDBのDELETEFLG更新用)
                    Me.m_WRFileChangeFl = True
                    ' A fresh selection overrides any earlier clear, so the clear flag is reset
                    ' while the change flag is set.
                    Me.m_WRFileClearFl = False
                End If

                ' Runs only when a file was actually chosen; cancelling the dialog leaves the
                ' update button state as it was.
                Call ChangeKosinBtnStateToCanUse()
            End If

            ' Runs after both OK and Cancel, so focus always leaves the browse button.
            Call Com09.SetFocusToNextControl(Me, btnFileSansyo, True, True, True)


        Catch ex As Exception
            Dim st As New StackTrace()
            ' Frame 0 of a new StackTrace is this method, so the message names this form's type
            ' and the handler where the error was caught.
            WW_MsgText = ex.Message & vbNewLine & vbNewLine &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                         st.GetFrame(0).GetMethod.Name
        Finally
            ' Finally is the single place where the message is shown, whether it came from the
            ' Catch or was left empty by a normal run.
            If WW_MsgText <> "" Then
                MessageBox.Show(WW_MsgText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Removes the attachment path from the form; with the web report option on, it also decides
    ''' whether the removal must be recorded against the stored file.
    ''' </summary>
    Private Sub btnFileClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileClear.Click

        If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then

            Dim WW_FilePathExt As String

            WW_FilePathExt = ""
            ' The extension must be read before Tag is cleared further down; reversing the order
            ' would always give an empty extension and take the Else branch.
            WW_FilePathExt = System.IO.Path.GetExtension(CType(lblFilePath.Tag, String).Trim()).ToLower()

            '「新規伝票」以外の場合
            If lblMode.Text <> "新規伝票" AndAlso
               (WW_FilePathExt = ".pdf" OrElse
                WW_FilePathExt = ".jpeg" OrElse
                WW_FilePathExt = ".jpg" OrElse
                WW_FilePathExt = ".bmp" OrElse
                WW_FilePathExt = ".png" OrElse
                WW_FilePathExt = ".csv" OrElse
                WW_FilePathExt = ".txt") Then

                ' For an existing record whose attachment has an uploadable extension, the
                ' checkbox stays checked but locked, and m_WRFileClearFl is set so the stored file
                ' can be marked deleted on update.
                chkDenchoUpload.Checked = True
                chkDenchoUpload.Enabled = False

                'ファイル参照クリアボタン押下した時にフラグを立てる(WebReportDBのDELETEFLG更新用)
                Me.m_WRFileClearFl = True

            Else
                ' New records, and files whose extension is not on the list, have nothing stored
                ' to delete, so upload is switched off.
                chkDenchoUpload.Checked = False
                chkDenchoUpload.Enabled = False
            End If
        End If

        lblFilePath.Text = ""
        lblFilePath.Tag = ""

        Call ChangeKosinBtnStateToCanUse()

    End Sub

    ''' <summary>
    ''' Opens the attachment when the path link is clicked: from the web report store when a stored
    ''' record exists, otherwise the local path in Tag.
    ''' </summary>
    Private Sub lblFilePath_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblFilePath.LinkClicked

        Dim WW_MsgText As String
        Dim WW_FILE_DIR As String
        Dim WW_DOWNLOAD_DIR As String
        WW_MsgText = ""
        WW_FILE_DIR = ""
        WW_DOWNLOAD_DIR = ""
        Try
            ' Each MDL_FK30_WebReport step returns nonzero on failure and leaves its reason in
            ' WW_MsgText; Exit Try skips the remaining steps and Finally shows that reason.
            If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                'ＤＢ接続（接続失敗の場合、処理中止）
                If MDL_FK30_WebReport.ConnectToWebReportDB(WW_MsgText) <> 0 Then Exit Try

                'fileパスの取得（項目が未設定の場合、処理中止）
                If MDL_FK30_WebReport.GetWRAzureInfo(WW_MsgText) <> 0 Then Exit Try

                'choboの情報を取得(DBからのデータ取得時に対象のレコード情報を取得する)
                Dim WW_DsWRChoboInfo As New DataSet
                '条件クリアー
                If MDL_FK30_WebReport.GetWRChoboInfo("in", "", m_PgTableInfo.PG_ID, m_SirOld.DATA_NO, m_PgTableInfo.PG_NM, WW_DsWRChoboInfo, WW_MsgText, "1", "") <> 0 Then Exit Try
                'ＤＢとファイナンスのチェック(DBにレコードがあり、かつファイナンスにもファイルがある場合、ファイルＤＬ) ※DELETEFLG=0の情報を取得
                If WW_DsWRChoboInfo.Tables(0).Rows.Count <> 0 AndAlso _
                   CType(WW_DsWRChoboInfo.Tables(0).Rows(0).Item("CHOBO_ID"), String).Trim() <> "" Then
                    'ダウンロードディレクトリのini取得
                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, MyBase.Name, "DownloadDirNm", WW_FILE_DIR) = 0 And _
                    WW_FILE_DIR <> "") Then
                        ' A non-empty DownloadDirNm value from the form's ini section wins; a
                        ' failed read or an empty value falls back to FK01.gstrMyTmpDirNm.
                        WW_DOWNLOAD_DIR = WW_FILE_DIR
                    Else
                        WW_DOWNLOAD_DIR = FK01.gstrMyTmpDirNm
                    End If
                    'filePath取得
                    If MDL_FK30_WebReport.DownloadWRChobo("in", "", m_PgTableInfo.PG_ID, WW_DsWRChoboInfo, WW_DOWNLOAD_DIR, WW_MsgText) <> 0 Then Exit Try
                    ' Runs only after a successful download and writes the folder that was used
                    ' back to the ini, so after the first fallback the key holds the temp folder
                    ' and later reads take it from the ini.
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, MyBase.Name, "DownloadDirNm", WW_DOWNLOAD_DIR)
                ElseIf CType(lblFilePath.Tag, String).Trim() <> "" Then
                    ' Process.Start on a file path opens it with the application associated with
                    ' its type in the shell.
                    System.Diagnostics.Process.Start(CType(lblFilePath.Tag, String).Trim())
                End If
            Else
                ' Without the web report option there is no stored copy, so only a non-empty local
                ' path is opened and an empty Tag does nothing.
                If CType(lblFilePath.Tag, String).Trim() <> "" Then
                    System.Diagnostics.Process.Start(CType(lblFilePath.Tag, String).Trim())
                End If
            End If

            ' Exit Try inside the Try jumps straight to Finally, the same as falling through to
            ' the end.
            Exit Try

        Catch ex As Exception
            Dim st As New StackTrace()
            WW_MsgText = ex.Message & vbNewLine & vbNewLine &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                         st.GetFrame(0).GetMethod.Name
        Finally
            If WW_MsgText <> "" Then
                MessageBox.Show(WW_MsgText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Moves to the previous record when PI_ZengoFl is 0 and to the next one for any other value,
    ''' then reloads the header fields and resets the mode.
    ''' </summary>
    Private Sub MoveDenpyo(ByVal PI_ZengoFl As Integer)
        Dim WW_MsgText As String
        Dim WW_Ret As Integer
        Dim WW_typDenpyoList As New List(Of CLS_D31_Sir.gtypSirHd)
        Dim WW_Sql As New System.Text.StringBuilder
        Dim WW_Ds As DataSet = Nothing
        Dim WW_DenNo As String
        Dim WW_SetDenNo As String

        WW_MsgText = ""
        WW_DenNo = ""
        WW_SetDenNo = ""
        Try
            WW_DenNo = txtDenNo.Text
            '伝票番号が空の場合、大きい数字で代用(伝票番号昇順で一番後の論理削除されていないレコードを検索する)
            If WW_DenNo.Trim = "" Then
                ' With an empty number, "999999999" is the starting point, so the previous search
                ' returns the highest DEN_NO below it; a next search from it finds nothing above
                ' unless a key sorts higher as a string.
                WW_DenNo = "999999999"
            End If

            ' Both queries compare DEN_NO as strings, so ordering is lexical; for example, from
            ' "000123" the previous query sorts DESC and its first row is the largest DEN_NO below
            ' "000123" for the current KAISYA_CD.
            If PI_ZengoFl = 0 Then
                '一つ前の伝票を取得
                WW_Sql.Length = 0
                WW_Sql.AppendLine("SELECT ")
                WW_Sql.AppendLine("DEN_NO ")
                WW_Sql.AppendLine("FROM ")
                WW_Sql.AppendLine("D31_SIR_HD ")
                WW_Sql.AppendLine("WHERE ")
                ' Single quotes in the value are doubled so the text stays inside the SQL string
                ' literal.
                WW_Sql.AppendLine("DEN_NO < '" & Replace(WW_DenNo, "'", "''") & "' AND ")
                ' Rows whose DEN_NO is exactly "999999999" are never returned by either direction.
                WW_Sql.AppendLine("DEN_NO <> '" & CStr(999999999) & "' AND ")
                WW_Sql.AppendLine("KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
                WW_Sql.AppendLine("ORDER BY ")
                WW_Sql.AppendLine("DEN_NO DESC ")

                WW_Ds = New DataSet
                WW_Ret = FK01.gcnnMain.ExecuteAdapter(WW_Sql.ToString, WW_Ds, "")
                Select Case WW_Ret
                    Case Com01Def.Com01Err.Ok
                        ' Only the first row is used; the ORDER BY makes it the nearest DEN_NO in
                        ' the chosen direction.
                        WW_SetDenNo = CType(WW_Ds.Tables(0).Rows(0)("DEN_NO"), String)

                    ' The Inv result from ExecuteAdapter ends the move with the first-record
                    ' message, leaving the current record on screen; any other nonzero result
                    ' reports a read failure.
                    Case Com01Def.Com01Err.Inv
                        WW_MsgText = "一番前の伝票です。"
                        Exit Try

                    Case Else        '障害
                        WW_MsgText = "仕入データの読み込みに失敗しました。"
                        Exit Try
                End Select
            Else
                '一つ後の伝票を取得
                WW_Sql.Length = 0
                WW_Sql.AppendLine("SELECT ")
                WW_Sql.AppendLine("DEN_NO ")
                WW_Sql.AppendLine("FROM ")
                WW_Sql.AppendLine("D31_SIR_HD ")
                WW_Sql.AppendLine("WHERE ")
                WW_Sql.AppendLine("DEN_NO > '" & Replace(WW_DenNo, "'", "''") & "' AND ")
                WW_Sql.AppendLine("DEN_NO <> '" & CStr(999999999) & "' AND ")
                WW_Sql.AppendLine("KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
                WW_Sql.AppendLine("ORDER BY ")
                WW_Sql.AppendLine("DEN_NO ASC ")

                WW_Ds = New DataSet
                WW_Ret = FK01.gcnnMain.ExecuteAdapter(WW_Sql.ToString, WW_Ds, "")
                Select Case WW_Ret
                    Case Com01Def.Com01Err.Ok
                        WW_SetDenNo = CType(WW_Ds.Tables(0).Rows(0)("DEN_NO"), String)

                    Case Com01Def.Com01Err.Inv
                        WW_MsgText = "一番後の伝票です。"
                        Exit Try

                    Case Else        '障害
                        WW_MsgText = "仕入データの読み込みに失敗しました。"
                        Exit Try
                End Select
            End If

            '---------------------------------------------
            'モード更新
            '---------------------------------------------

            Select Case m_Mode
                ' In any add or edit mode the user confirms the discard when btnF5 is enabled;
                ' answering No leaves both the record and the mode unchanged.
                Case MyMode.Add_1,
                     MyMode.Edit_1,
                     MyMode.Add_2,
                     MyMode.Edit_2
                    '修正モードに設定
                    If btnF5.Enabled = True Then
                        '入力中にF5用のボタンが押せる場合新規追加/編集中

                        If MessageBox.Show("入力内容を破棄し、伝票を移動します。よろしいですか？",
                                           C_GAMEN_NAME, MessageBoxButtons.YesNo,
                                           MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                            '"いいえ"の場合、処理終了
                            Exit Try
                        End If
                    End If
                    ' After a move, every add or edit mode becomes Edit_1, and both delete modes
                    ' become Delete_1; other modes keep their value.
                    m_Mode = MyMode.Edit_1

                Case MyMode.Delete_1,
                     MyMode.Delete_2
                    '論理削除モードに設定
                    m_Mode = MyMode.Delete_1
            End Select

            '---------------------------------------------
            'ヘッダー部
            '---------------------------------------------
            '検索条件クリア
            m_clsSir.m_Joken.Initialize()

            ' From and To are both set to the same number, so the list holds only rows with that
            ' exact DEN_NO, newest DEN_YMD and DATA_NO first.
            m_clsSir.m_Joken.DenNo_Fr = WW_SetDenNo
            m_clsSir.m_Joken.DenNo_To = WW_SetDenNo
            m_clsSir.m_Joken.OrderBy = "SH.DEN_YMD DESC, SH.DATA_NO DESC"

            WW_Ret = m_clsSir.GetDenpyoLst(WW_typDenpyoList, WW_MsgText, True)

            If WW_Ret = 0 Then
                Dim pos As Integer = 0
                ' When several rows share the number, pos is passed to ShowSansyoForDenNo, and the
                ' row at pos after that call is the one loaded; with a single row, pos stays 0.
                If WW_typDenpyoList.Count > 1 Then
                    Call ShowSansyoForDenNo(WW_typDenpyoList, pos)
                End If

                With WW_typDenpyoList.Item(pos)
                    txtDenNo.Text = CStr(.DEN_NO)

                    ' The order-number and receipt-number fields are filled only when their
                    ' features are enabled, and Modified is cleared so the load is not taken as
                    ' user input.
                    If FK01.gkinoSIR_USE_HTUNO Then
                        txtHtuNo.Text = .HTU_NO
                        txtHtuNo.Modified = False
                    End If

                    If FK01.gkinoSIR_USE_JYUNO Then
                        txtJyuNo.Text = .JYU_NO
                        txtJyuNo.Modified = False
                    End If

                    txtSirskCd.Text = .SIRSK_CD
                    txtSirskCd.Modified = False
                    txtSirskNm1.Text = .SIRSK_NM1
                    txtSirskNm2.Text = .SIRSK_NM2

                    '消費税区分のセット
                    Call SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                End With

                'Target値のセット
                With m_Target
                    ' m_Target keeps the loaded record's keys and flags for later processing;
                    ' HDATA_NO and JDATA_NO are copied only under the same feature switches as the
                    ' text fields.
                    .DATA_NO = WW_typDenpyoList.Item(pos).DATA_NO
                    If FK01.gkinoSIR_USE_HTUNO Then
                        .HDATA_NO = WW_typDenpyoList.Item(pos).HDATA_NO
                    End If
                    If FK01.gkinoSIR_USE_JYUNO Then
                        .JDATA_NO = WW_typDenpyoList.Item(pos).JDATA_NO
                    End If
                    .GENKAKE_FL = WW_typDenpyoList.Item(pos).GENKAKE_FL
                    .TAX_PROC_FL = WW_typDenpyoList.Item(pos).TAX_PROC_FL
                    .KAKOU_FL = WW_typDenpyoList.Item(pos).KAKOU_FL
                    .MEMO = WW_typDenpyoList.Item(pos).MEMO
                End With

            Else
                ' A failed load clears every header field and resets m_Target, so no values from
                ' the previous record remain.
                txtDenNo.Text = ""
                txtHtuNo.Text = ""
                txtHtuNo.Modified = False
                txtJyuNo.Text = ""
                txtJyuNo.Modified = False
                txtSirskCd.Text = ""
                txtSirskCd.Modified = False
                txtSirskNm1.Text = ""
                txtSirskNm2.Text = ""
                lblZeiKbn.Text = ""
                m_Target.Initialize()

                ' Return code 15 clears the fields without a message; any other failure is shown
                ' at once and WW_MsgText is emptied so Finally does not show it a second time.
                If WW_Ret <> 15 Then
                    MessageBox.Show(WW_MsgText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    WW_MsgText = ""
                End If
            End If

            ' Cleared after both the success and failure paths, so the programmatic change of the
            ' number is not treated as a user edit.
            txtDenNo.Modified = False

            lblDenNo_Title.Text = "伝票No"
            '入力モード個別設定
            Select Case m_Mode
                Case MyMode.Add_1,
                     MyMode.Edit_1,
                     MyMode.Add_2,
                     MyMode.Edit_2
                    ' Edit and add modes are finished through SubModeEdit_2 with Edit_2 and delete
                    ' modes with Delete_2; any other mode value gets no mode-specific setup.
                    Call SubModeEdit_2(MyMode.Edit_2)

                Case MyMode.Delete_1,
                     MyMode.Delete_2
                    Call SubModeEdit_2(MyMode.Delete_2)
            End Select

            Exit Try

        Catch ex As Exception
            Dim st As New StackTrace()
            WW_MsgText = ex.Message & vbNewLine & vbNewLine &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                         st.GetFrame(0).GetMethod.Name
        Finally
            If WW_MsgText <> "" Then
                MessageBox.Show(WW_MsgText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Five permission switches; Initialize turns them all on, so a caller restricts by setting
    ''' individual ones to False.
    ''' </summary>
    Private Structure typGamenKyoka
        Public EditValue As Boolean
        Public RowAdd As Boolean
        Public RowDel As Boolean
        Public RowMov As Boolean
        Public DbKousin As Boolean

        Public Sub Initialize()
            EditValue = True
            RowAdd = True
            RowDel = True
            RowMov = True
            DbKousin = True
        End Sub
    End Structure

    ''' <summary>
    ''' Nine decimal quantities grouped together; Initialize zeroes every one of them.
    ''' </summary>
    Private Structure typGenZaiko
        Public JituSur As Decimal
        Public JituJur As Decimal
        Public YukoSur As Decimal
        Public YukoJur As Decimal
        Public SaiteiZai_Sur As Decimal
        Public SaidaiZai_Sur As Decimal
        Public SaiteiZai_Jur As Decimal
        Public SaidaiZai_Jur As Decimal
        Public Std_Sunpou As Decimal

        Public Sub Initialize()
            JituSur = 0
            JituJur = 0
            YukoSur = 0
            YukoJur = 0
            SaiteiZai_Sur = 0
            SaidaiZai_Sur = 0
            SaiteiZai_Jur = 0
            SaidaiZai_Jur = 0
            Std_Sunpou = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Running totals, overall and in the Kake_ and Syokeihi_ groups, each with line counts and
    ''' amount, ZEIOFF and ZEI values; Initialize zeroes them all before a new summation.
    ''' </summary>
    Private Structure typBdTotal
        Public LineCnt As Integer
        Public KIN As Decimal
        Public ZEIOFF As Decimal
        Public ZEI As Decimal
        Public Kake_LineCnt As Integer
        Public Kake_LineCnt_Kazei As Integer
        Public Kake_KIN As Decimal
        Public Kake_ZEIOFF As Decimal
        Public Kake_ZEI As Decimal
        Public Syokeihi_LineCnt As Integer
        Public Syokeihi_LineCnt_Kazei As Integer
        Public Syokeihi_KIN As Decimal
        Public Syokeihi_ZEIOFF As Decimal
        Public Syokeihi_ZEI As Decimal

        Public Sub Initialize()
            LineCnt = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            Kake_LineCnt = 0
            Kake_LineCnt_Kazei = 0
            Kake_KIN = 0
            Kake_ZEIOFF = 0
            Kake_ZEI = 0
            Syokeihi_LineCnt = 0
            Syokeihi_LineCnt_Kazei = 0
            Syokeihi_KIN = 0
            Syokeihi_ZEIOFF = 0
            Syokeihi_ZEI = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Keys and flags of the record being worked on; Initialize sets the numbers to 0, MEMO to an
    ''' empty string, and the three flags to Kake, SeiqSoto and Sir.
    ''' </summary>
    Private Structure typTarget
        Public DATA_NO As Integer
        Public HDATA_NO As Integer
        Public JDATA_NO As Integer
        Public UDATA_NO As Integer
        Public GENKAKE_FL As FKDef.genmGenKakeFl
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        Public KAKOU_FL As FKDef.genmKakouFl
        Public MEMO As String

        Public Sub Initialize()
            DATA_NO = 0
            HDATA_NO = 0
            JDATA_NO = 0
            UDATA_NO = 0
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            KAKOU_FL = FKDef.genmKakouFl.Sir
            MEMO = ""
        End Sub
    End Structure

    Private Structure typKjnDate
        Public StartUpSysYmd As String
        Public TaxKjnYmd As String
        Public ZaikoKjnYmd As String
        Public DefaultDenYmd As String

        ''' <summary>
        ''' Only the three date strings are reset; StartUpSysYmd keeps whatever value it already
        ''' had.
        ''' </summary>
        Public Sub Initialize()
            TaxKjnYmd = ""
            ZaikoKjnYmd = ""
            DefaultDenYmd = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Holds two earlier date values; Initialize empties both.
    ''' </summary>
    Private Structure typPreVal
        Public TaxKjnYmd As String
        Public ZaikoKjnYmd As String

        Public Sub Initialize()
            TaxKjnYmd = ""
            ZaikoKjnYmd = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Two codes held together; Initialize empties both.
    ''' </summary>
    Private Structure typChokusoKnskInitJoken
        Public JigyouCd As String
        Public SirskCd As String

        Public Sub Initialize()
            JigyouCd = ""
            SirskCd = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Same two codes as typChokusoKnskInitJoken in a separate type; Initialize empties both.
    ''' </summary>
    Private Structure typHinKnskInitJoken
        Public JigyouCd As String
        Public SirskCd As String

        Public Sub Initialize()
            JigyouCd = ""
            SirskCd = ""
        End Sub
    End Structure

    Partial Private Structure typMeiHLineNoInput
        Public Hd_HDATA_NO As Integer
        Public Hd_HTU_NO As String
        Public Hd_CNTER As Integer
        Public HMEI_SEQ As Integer
        Public LINE_NO As Integer
        Public DENKU_CD As String
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public JMEI_SEQ As Integer
        Public JLINE_NO As Integer
        Public NYUUKA_FL As FKDef.genmNyuukaFl
        Public SOUKO_CD As String
        Public HIN_CD As String
        Public SUNPOU_1 As Decimal
        Public SUNPOU_2 As Decimal
        Public SUNPOU_3 As Decimal
        Public SUNPOU_4 As Decimal
        Public KOUSA_1_P As Decimal
        Public KOUSA_1_N As Decimal
        Public KOUSA_2_P As Decimal
        Public KOUSA_2_N As Decimal
        Public KOUSA_3_P As Decimal
        Public KOUSA_3_N As Decimal
        Public KOUSA_4_P As Decimal
        Public KOUSA_4_N As Decimal
        Public HIN_NM1 As String
        Public KIKAKU As String
        Public HIN_SYU_CD As String
        Public KOUSEIHIN_FL As FKDef.genmKanseihinFl
        Public SET_OYAKO_FL As FKDef.genmSetOyakoFl
        Public KAZEI_CD As String
        Public ZEIRIT As Integer
        Public G_TANKA_KBN As String
        Public TANI_JUR As Decimal
        Public INSU As Decimal
        Public HTU_NAGASA As Decimal
        Public SUR As Decimal
        Public SUR_TANI_NM As String
        Public JUR As Decimal
        Public TANKA As Decimal
        Public KIN As Decimal
        Public ZEIOFF As Decimal
        Public ZEI As Decimal
        Public IKKATUZEI As Decimal
        Public NOUKI_YMD As String
        Public BIKOU As String
        Public CHECK_MK As Integer
        Public CHOKUSO_FL As Integer
        Public DENKU_RM As String
        Public SOUKO_RM As String
        Public Sou_JIGYOU_CD As String
        Public HIN_SYU_RM As String
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Public KAZEI_RM As String
        Public NyuukaCnt As Integer
        Public NyuukaInsu As Decimal
        Public NyuukaJur As Decimal
        Public NyuukaNagasa As Decimal
        Public NyuukaKin As Decimal
        Public Hin_JIGYOU_CD As String
        Public Hin_SYOKEIHI_FL As Integer
        Public Hin_JUR_HSU_FL As FKDef.genmJurHsuFl
        Public Hin_LOT_FL As FKDef.genmLotFl
        Public Hin_KAZEI_SIRCD As String
        Public Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi
        Public Hin_SUR_KANRI_KBN As FKDef.genmSurKanriKbn
        Public Kei_JUR_KEI_FL As FKDef.genmJurKeiFl
        Public Kou_HIJYU As Decimal
        Public Hyo_METUKE As Decimal
    End Structure

End Class
