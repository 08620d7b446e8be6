' Runs the grid events and function-key actions of the order detail list form. A double-click on a
' row starts the order-entry program for that row's slip number, then polls the active-program
' table until the program appears or the wait runs out. F9 writes a format file and a data file
' and passes them to an Excel macro. F10 prints or previews and F11 sends the grid to Excel; both
' go through PrintCommon, which rebuilds the condition text in m_prtJoken and opens the progress
' form m_frmSyori. Each handler collects one message in strErrMsg and shows it in its Finally
' block.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_LS01_001
	Inherits FRM_COM01_001


	''' <summary>AutoSortedColumnイベントが発生した時の処理</summary>
	''' <remarks>スペースブロックに色を付ける処理</remarks>
	Private Sub spdMain_AutoSortedColumn(sender As Object, e As AutoSortedColumnEventArgs) Handles spdMain.AutoSortedColumn

		' A row with text in column 0 starts a block of m_curJoken.LineCount rows, colored from
		' column 1 to the last column. A block is white when it starts the sheet or when the row
		' above has an empty column 0. Otherwise it takes the opposite of the color in column 1 of
		' the row above. With LineCount 1 and a key on every row, the colors run white, light
		' blue, white.
		For i = 0 To m_shtHyo.RowCount - 1
			If m_shtHyo.Cells(i, 0).Text <> "" Then
				If i = 0 Then
					m_shtHyo.Cells(i, 1, i + m_curJoken.LineCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.White
				Else
					If m_shtHyo.Cells(i - 1, 0).Text = "" Then
						m_shtHyo.Cells(i, 1, i + m_curJoken.LineCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.White
					Else
						' The previous row's column 1 was set earlier in this same loop, so the
						' colors alternate from top to bottom.
						If m_shtHyo.Cells(i - 1, 1).BackColor = gcolorLightBlue Then
							m_shtHyo.Cells(i, 1, i + m_curJoken.LineCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.White
						Else
							m_shtHyo.Cells(i, 1, i + m_curJoken.LineCount - 1, m_shtHyo.ColumnCount - 1).BackColor = gcolorLightBlue
						End If
					End If
				End If
			End If
		Next i

	End Sub

	Private Sub spdMain_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spdMain.CellDoubleClick

		Dim strCommandLine As String
		Dim strDenNum As String
		Dim nRet As Integer

		Dim nPgHnd As IntPtr
		Dim strErrMsg As String = ""

		Try

			' In totals mode the rows have no slip to open.
			If m_curJoken.SyukeiGokei = True Then
				Exit Sub
			End If
			' The user needs either edit or view permission for order entry.
			If FK01_Kengen_CanEdit(m_nKyokaKbn_HtuInp) = False And FK01_Kengen_CanSyokai(m_nKyokaKbn_HtuInp) = False Then
				Exit Sub
			End If

			' Column 0 holds the slip number only on a block's first row. A double-click on a
			' continuation row finds it blank and does nothing.
			strDenNum = Trim(spdMain.ActiveSheet.Cells(e.Row, 0).Text)

			If strDenNum = "" Then
				Exit Sub
			End If

			'起動する前にカーソルを変更
			Me.Enabled = False
			' The form stays disabled until the Finally block, which runs on every Exit Sub below.
			Me.Cursor = Cursors.WaitCursor

			' The command line is space-separated: the global company, user and terminal values,
			' the literal flags, and then the slip number last.
			strCommandLine = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " 0 即時修正 " & strDenNum

			'-----------------------------------------------------
			'既にアクティブなPGIDか？
			'-----------------------------------------------------
			nRet = FK01_FncCheckHyojiPG(C_HTUINP_PGID, nPgHnd, strErrMsg)
			' On a negative result the handler just leaves. Whatever strErrMsg then holds is shown
			' in Finally.
			If nRet < 0 Then
				Exit Sub
			End If

			'※詳細表示
			If nRet = 15 Then

				' A result of 15 means the order-entry program is already showing, so a second
				' copy is not started.
				MessageBox.Show("発注入力画面は表示中です。先に発注入力画面を閉じてください", "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				Exit Sub

			Else

				'-----------------------------------------------------
				'メニューテーブルに登録
				'-----------------------------------------------------
				Dim VC_KinsiPgID As String = ""
				Dim VC_KinsiPgNm As String = ""
				' On a positive result, another program named in VC_KinsiPgNm blocks the start and
				' the message is replaced. On a negative result, strErrMsg is kept as returned.
				nRet = FK01_FncEntry_PGID(C_HTUINP_PGID, VC_KinsiPgID, VC_KinsiPgNm, strErrMsg, False)

				If nRet <> 0 Then
					If nRet > 0 Then
						strErrMsg = "他の端末で 『" & VC_KinsiPgNm & "』 が起動されているため、" & vbCrLf _
							& "この端末で 『発注入力』 を起動することはできません。"
					End If
					Exit Sub
				End If

				'-----------------------------------------------------
				'起動
				'-----------------------------------------------------
				If System.Diagnostics.Process.Start(m_exePath_HtuInp, strCommandLine) Is Nothing Then
					' Process.Start gives Nothing when no new process was started, so the failure
					' text is put in front of any message already held.
					strErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & strErrMsg
				Else
					' The loop polls every 100 ms. Each result of 15 adds one try, and the loop
					' gives up silently once nTryCnt reaches 51, about 5.1 seconds in all.
					Dim nTryCnt As Integer = 0
					'PGが起動されるまで待つ
					Do
						System.Threading.Thread.Sleep(100)

						'起動したPGが起動しているか調べる
						nRet = ReadPgHandle(C_HTUINP_PGID, strErrMsg)
						Select Case nRet

							Case 0 '起動完了
								' A row with a nonzero window handle now exists, so the program is
								' up.
								Exit Do

							Case 15 '起動中
								nTryCnt = nTryCnt + 1
								If nTryCnt <= 50 Then

								Else
									Exit Do
								End If

							Case Else 'エラー
								' Any result other than 0 or 15 ends the handler. ReadPgHandle has
								' already shown its reason, so it is not shown again.
								strErrMsg = ""
								Exit Sub

						End Select
					Loop

				End If

			End If

		Catch ex As Exception
			' Frame 0 of a new StackTrace is this method, so the message shows the exception text,
			' the declaring type and the method name.
			Dim st As StackFrame = New StackTrace().GetFrame(0)
			strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
		Finally
			'終了時にカーソルを戻す
			Me.Enabled = True
			Me.Cursor = Cursors.Default

			If strErrMsg <> "" Then
				MessageBox.Show(strErrMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try
	End Sub

	''' <summary>ＰＧの起動状況を確認</summary>
	''' <returns>0:起動している 15:起動していない -255:エラー</returns>
	Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

		' Looks for a registered, nonzero window handle for the program on this terminal and
		' company. The result is 15 when ExecuteAdapter reports Inv (no rows), 0 for any other
		' non-negative result, and -255 for a blank ID, a read failure or an exception. The
		' message is shown here, so callers need not show it again.
		Dim strSQL As String
		Dim rs As DataSet = Nothing
		Dim nRet As Com01Def.Com01Err

		' The value stays -255 unless one of the two success paths below sets it.
		Dim nRetCode As Integer = -255

		Try

			PO_ErrMsg = ""
			PI_PgId = Trim(PI_PgId)

			PO_ErrMsg = ""
			If PI_PgId = "" Then
				PO_ErrMsg = "プログラムIDが指定されていません。"
				Exit Try
			End If

			strSQL = ""
			strSQL = strSQL & "SELECT HWND FROM C14_ACTIVE_PG "
			strSQL = strSQL & " WHERE"
			strSQL = strSQL & "   HWND <> 0 AND "
			' Each value has its quotes doubled so it stays inside its SQL string literal.
			strSQL = strSQL & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
			strSQL = strSQL & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
			strSQL = strSQL & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

			rs = New DataSet

			'ＤＢ読込み
			nRet = gcnnMain.ExecuteAdapter(strSQL, rs, "")
			If nRet < 0 Then
				PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
				Exit Try
			Else
				If nRet = Com01Def.Com01Err.Inv Then
					'データがありません
					nRetCode = 15
					Exit Try
				Else
					nRetCode = 0
				End If
			End If

		Catch ex As Exception
			Dim st As StackFrame = New StackTrace().GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

		Finally
			' Runs on early exits and after exceptions alike, so every failure shows exactly one
			' message here.
			If PO_ErrMsg <> "" Then
				MessageBox.Show(PO_ErrMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try

		Return nRetCode
	End Function

	''' <summary>前画面へは戻れない画面</summary>
	Protected Overrides Sub SubF5Syori()
	End Sub

	''' <summary>
	''' Like F5, the F6 and F8 overrides are empty, so these keys do nothing on this form.
	''' </summary>
	Protected Overrides Sub SubF6Syori()
	End Sub

	Protected Overrides Sub SubF8Syori()
	End Sub

	Protected Overrides Sub SubF9Syori()

		Dim strErrMsg As String = ""
		Dim nRet As Integer
		Dim rs As DataSet = Nothing
		Dim MainDlg As FRM_FK12_001 = Nothing

		Try
			' A negative result from FncErrCheck stops the export before any dialog opens.
			nRet = FncErrCheck()
			If nRet < 0 Then
				Exit Try
			End If

			'項目をセット
			SubSetExportCol_Edit()
			SubSetExportCol_Pivt()

			MainDlg = New FRM_FK12_001("LS01", "発注明細表")

			' F9 is marked in use while the dialog is open. It is set back to CanUse after OK and
			' again in Finally for every other exit.
			SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
			If MainDlg.ShowDialog(Me) <> DialogResult.OK Then
				Exit Try
			End If

			' On cancel the dialog is disposed in Finally instead.
			MainDlg.Dispose()
			MainDlg = Nothing

			SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)

			' The progress form has two stages: fetching, then writing.
			m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})
			m_frmSyori.SetBarValue(1, 0, 0)

			' m_curJoken is refreshed from the controls right before it is passed to GetExportData
			' and written to the log.
			SetJokenFromCtrl()
			FK01_WriteOpeLog("出力", "発注日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

			rs = New DataSet

			nRet = GetExportData(m_curJoken, rs, strErrMsg)
			If nRet < 0 Then
				Exit Try
			End If

			' Both a result of 15 and an empty first table count as nothing to export, each with
			' its own message.
			If nRet = 15 Then
				strErrMsg = "出力するデータがありません"
				Exit Try
			End If

			If rs.Tables(0).Rows.Count = 0 Then
				strErrMsg = "出力データは０件でした。"
				Exit Try
			End If

			m_frmSyori.CountUp(0)
			Application.DoEvents()

			' Cancel is checked only once, after the fetch and before the files are written.
			If m_frmSyori.CancelClicked = True Then
				strErrMsg = "処理を中止しました。"
				Exit Try
			End If

			'書式情報の作成
			nRet = FncMakeExportTxt_Fmt(strErrMsg)
			If nRet < 0 Then
				Exit Try
			End If

			'データファイルの作成
			nRet = FncMakeExportTxt_Data(rs, strErrMsg)
			If nRet < 0 Then
				Exit Try
			End If

			rs.Dispose()
			rs = Nothing

			'初めに処理を行う。
			m_frmSyori.Close()
			m_frmSyori = Nothing

			Dim strExportFmtTxtFilePath As String = gstrMyTmpDirNm & C_EXP_FMT_FILE_NM
			Dim strExportDataTxtFilePath As String = gstrMyTmpDirNm & C_EXP_DATA_FILE_NM
			Dim argsList() As String = {strExportFmtTxtFilePath, strExportDataTxtFilePath}

			' The macro gets the two temp-file paths in that order. Any message it leaves in
			' strErrMsg is shown in Finally.
			nRet = COM08_RunMacro(gstrXlsDirNm, "\FkHb_ListFmtMeisai.xlsm", "gSubMeisai_Exoprt", FK12.gstrFK12_ExportFileNm, strErrMsg, argsList)


		Catch ex As Exception
			Dim st As StackFrame = New StackTrace().GetFrame(0)
			strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
		Finally
			' Each cleanup has its own Try, so a failure in one cannot skip the others or the
			' final message.
			SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)

			Try
				If rs IsNot Nothing Then
					rs.Dispose()
					rs = Nothing
				End If
			Catch ex As Exception
			End Try


			Try
				If m_frmSyori IsNot Nothing Then
					FK01_FncToTopGamen(Me.Handle, "")
					m_frmSyori.Close()
					m_frmSyori = Nothing
				End If
			Catch ex As Exception
			End Try


			Try
				If MainDlg IsNot Nothing Then
					MainDlg.Dispose()
					MainDlg = Nothing
				End If
			Catch ex As Exception
			End Try

			If strErrMsg <> "" Then
				MessageBox.Show(strErrMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try
	End Sub

	''' <summary>プレビュー</summary>
	Protected Overrides Sub SubF10Syori()

		Dim strErrMsg As String = ""
		Dim nRet As Integer
		Dim strPrinterNm_Now As String
		Dim strWanPrinter As String

		Try
			' An empty grid ends the action before the form is disabled.
			If spdMain.ActiveSheet.RowCount = 0 Then
				strErrMsg = "印刷するデータがありません"
				Exit Try
			End If

			'処理中はカーソルを砂時計にする
			Me.Enabled = False
			Me.Cursor = Cursors.WaitCursor

			strPrinterNm_Now = ""
			Dim blnUseDefault As Boolean = False
			Dim strDefPrinter As String = ""
			' The printer used last time is read from this program's ini file, in the section
			' named after the form.
			Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strPrinterNm_Now)

			strWanPrinter = COM02_CheckWanPrinter(strPrinterNm_Now, strDefPrinter, blnUseDefault)

			' With no usable printer, the default from COM02_CheckWanPrinter is used. Only direct
			' printing stops when that is also blank; preview goes on.
			If strWanPrinter = "" Then
				strWanPrinter = strDefPrinter
				If chkPreview.Checked = False And strWanPrinter = "" Then
					MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください", "発注明細表", MessageBoxButtons.OK)
					Exit Try
				End If
			End If

			' The default printer is changed only for this job. Finally always restores
			' gstrDefaultPrinterNm.
			FK01_SetDefaultPrinter(strWanPrinter)

			' The three log calls differ only in which radio button's text is recorded.
			If radNouhinAll.Checked Then
				FK01_WriteOpeLog("印刷", cboJoken.Text & ", " & "発注日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", " & "納入状況: " & radNouhinAll.Text)
			ElseIf radNouhinSumi.Checked Then
				FK01_WriteOpeLog("印刷", cboJoken.Text & ", " & "発注日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", " & "納入状況: " & radNouhinSumi.Text)
			ElseIf radNouhinZan.Checked Then
				FK01_WriteOpeLog("印刷", cboJoken.Text & ", " & "発注日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", " & "納入状況: " & radNouhinZan.Text)
			End If

			nRet = PrintCommon(False, strErrMsg)
			If nRet < 0 Then
				Exit Try
			End If

			' The preview gets the report document that PrintCommon just filled.
			Dim preview As New FRM_COM01_Preview("発注明細表", gstrMyTmpDirNm & "\発注明細表", strWanPrinter)
			preview.SetDocument(XlsxReport1.GetDocument("発注明細表"))

			' When the preview box is checked, a dialog is shown; otherwise the document goes
			' straight to the printer.
			If chkPreview.Checked Then
				'切り替えふらぐがTRUEの場合

				preview.ShowDialog(Me)
			Else
				'切り替えふらぐがFALSEの場合

				preview.PrintDirect()
			End If

			preview.Dispose()
			preview = Nothing

		Catch ex As Exception
			Dim st As StackFrame = New StackTrace().GetFrame(0)
			strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
		Finally
			FK01_SetDefaultPrinter(gstrDefaultPrinterNm)
			'プログレスバーを閉じる
			Try
				' PrintCommon closes the progress form on success. It is still open here only if
				' PrintCommon stopped partway.
				If m_frmSyori IsNot Nothing Then
					FK01_FncToTopGamen(Me.Handle, "")
					m_frmSyori.Close()
					m_frmSyori = Nothing
				End If
			Catch ex As Exception

			End Try
			'終了時にカーソルを戻す
			Me.Enabled = True
			Me.Cursor = Cursors.Default
			If strErrMsg <> "" Then
				MessageBox.Show(strErrMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try
	End Sub


	''' <summary>エクセル出力</summary>
	Protected Overrides Sub SubF11Syori()

		Dim strErrMsg As String = ""
		Dim nRet As Integer

		Try
			'一覧データ無しは処理対象外
			If spdMain.ActiveSheet.RowCount = 0 Then
				strErrMsg = "出力するデータがありません"
				Exit Try
			End If


			'処理中はカーソルを砂時計にする
			Me.Enabled = False
			Me.Cursor = Cursors.WaitCursor

			' PrintCommon runs with True so the table is built for Excel.
			nRet = PrintCommon(True, strErrMsg)
			If nRet < 0 Then
				Exit Try
			End If

			If radNouhinAll.Checked Then
				FK01_WriteOpeLog("エクセル", cboJoken.Text & ", " & "発注日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", " & "納入状況: " & radNouhinAll.Text)
			ElseIf radNouhinSumi.Checked Then
				FK01_WriteOpeLog("エクセル", cboJoken.Text & ", " & "発注日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", " & "納入状況: " & radNouhinSumi.Text)
			ElseIf radNouhinZan.Checked Then
				FK01_WriteOpeLog("エクセル", cboJoken.Text & ", " & "発注日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text & ", " & "納入状況: " & radNouhinZan.Text)
			End If


			' The condition text PrintCommon built is replaced here with two lines: the date
			' range, then the sort keys joined by "、" and ending in "順". With Key(1) "A", Key(2)
			' blank and Key(3) "C", the second line is "A、C順".
			m_prtJoken.Length = 0
			m_prtJoken.AppendLine("発注日: " & Com06_DayFmt(m_curJoken.DenYmdFr) & "～" & Com06_DayFmt(m_curJoken.DenYmdTo) & " ")

			Dim strJun As String = ""
			If Trim(m_curJoken.Key(1)) <> "" Then
				strJun = m_curJoken.Key(1)
			End If
			If Trim(m_curJoken.Key(2)) <> "" Then
				strJun = strJun & "、" & m_curJoken.Key(2)
			End If
			If Trim(m_curJoken.Key(3)) <> "" Then
				strJun = strJun & "、" & m_curJoken.Key(3)
			End If
			m_prtJoken.AppendLine(strJun & "順")

			' The grid and the rebuilt condition text are written to Excel. Any failure message
			' comes back in strErrMsg.
			SetExceDirectOut(Me, m_curJoken.JokenNm, spdMain, m_prtJoken, strErrMsg)

		Catch ex As Exception
			Dim st As StackFrame = New StackTrace().GetFrame(0)
			strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
		Finally
			Try
				If MDL_LS01_Main.m_frmSyori IsNot Nothing Then
					FK01_FncToTopGamen(Me.Handle, "")
					MDL_LS01_Main.m_frmSyori.Close()
					MDL_LS01_Main.m_frmSyori = Nothing
				End If
			Catch ex As Exception
			End Try

			'終了時にカーソルを戻す
			Me.Enabled = True
			Me.Cursor = Cursors.Default

			If strErrMsg <> "" Then
				MessageBox.Show(strErrMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try
	End Sub

	''' <summary>出力共通</summary>
	''' <param name="PI_ForExcel">エクセル出力の時True</param>
	Protected Function PrintCommon(PI_ForExcel As Boolean,
	 ByRef PO_ErrMsg As String) As Integer
		' Returns 0 when the output is built and -255 otherwise, with the reason in PO_ErrMsg.
		Dim RetFuncVal As Integer = -255
		Dim nRet As Integer

		Try
			PO_ErrMsg = ""
			' A missing template stops output before m_prtJoken or the progress form is touched.
			If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
				PO_ErrMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
				Exit Try
			End If

			m_prtJoken.Length = 0

			' A date range is added only when at least one of its ends is set. A blank end is
			' passed to Com06_DayFmt as it is.
			If m_curJoken.DenYmdFr <> "" Or m_curJoken.DenYmdTo <> "" Then
				m_prtJoken.Append("発注日: " & Com06_DayFmt(m_curJoken.DenYmdFr) & "～" & Com06_DayFmt(m_curJoken.DenYmdTo) & " ")
			End If

			If m_curJoken.ChgYmdFr <> "" Or m_curJoken.ChgYmdTo <> "" Then
				m_prtJoken.Append("更新日: " & Com06_DayFmt(m_curJoken.ChgYmdFr) & "～" & Com06_DayFmt(m_curJoken.ChgYmdTo) & " ")
			End If

			If Trim(m_curJoken.Key(1)) <> "" Then
				m_prtJoken.Append(m_curJoken.Key(1) & "順 ")
			End If
			If Trim(m_curJoken.Key(2)) <> "" Then
				m_prtJoken.Append(m_curJoken.Key(2) & "順 ")
			End If
			If Trim(m_curJoken.Key(3)) <> "" Then
				m_prtJoken.Append(m_curJoken.Key(3) & "順 ")
			End If

			m_prtJoken.Append("納入状況: ")

			' A state of Zan prints 発注残 and Sumi prints 仕入済. Any other value prints 全て.
			If m_curJoken.NouhinState = MDL_LS01_001.enmJokenNouhin.Zan Then
				m_prtJoken.Append("発注残 ")
			ElseIf m_curJoken.NouhinState = MDL_LS01_001.enmJokenNouhin.Sumi Then
				m_prtJoken.Append("仕入済 ")
			Else
				m_prtJoken.Append("全て ")
			End If


			' The progress form opens here and closes only on success. On failure it is left open
			' for the caller's Finally to close.
			m_frmSyori = New FRM_COM09_001(Me, True, {"データ出力中"})
			m_frmSyori.SetBarValue(1, 0, 0)

			' Only the table path is told whether the output is for Excel; totals mode takes no
			' flag.
			If m_curJoken.SyukeiGokei Then
				nRet = PrintDataGokei()
				If nRet < 0 Then
					Exit Try
				End If
			Else
				nRet = PrintDataHyo(PI_ForExcel)
				If nRet < 0 Then
					Exit Try
				End If
			End If

			FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
			m_frmSyori.Close()
			m_frmSyori = Nothing

			RetFuncVal = 0

		Catch ex As Exception
			Dim st As StackFrame = New StackTrace().GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
		End Try

		Return RetFuncVal
	End Function

End Class
