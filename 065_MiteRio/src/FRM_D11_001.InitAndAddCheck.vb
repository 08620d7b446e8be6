' Validates and switches the steps of an add, edit or delete sales-slip entry form, and resets its
' working state. SubModeInit moves from a second step back to the matching first step, asks before
' discarding entered data, and picks the control that gets focus. HensuuClear_On_DataInput
' re-enables the header controls, empties the grid and resets every held table and array.
' ErrCheck_Add_1 checks the slip number and then either the customer or the source order, filling
' m_Toksk, m_Target and m_UriNew, and finally loads the customer into m_FK08UriTnkArg for later
' price recalculation. Each method catches its own exceptions and reports them by message box or
' through ByRef outputs.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Input
Imports System.Runtime.InteropServices

Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_D11_001
	Inherits FRM_COM01_001

	'------------------------------------------------------------------------------------------------
	'　共通宣言
	'------------------------------------------------------------------------------------------------

	'画面項目のモード保有
	'画面項目の権限情報
	'START 2021/01/13 インボイス対応 ------------------------------------------------------------------
	'END   2021/01/13 インボイス対応 ------------------------------------------------------------------

	'------------------------------------------------------------------------------------------------
	'　初期表示タイプによる入力制御
	'------------------------------------------------------------------------------------------------
	Private Sub SubModeInit()
		Dim strMsg As String = ""
		Dim ctl As Control = Nothing
		Try
			Select Case m_Mode
				Case MyMode.Add_2
					' The discard question appears only while btnF5 is enabled. Exit Sub still
					' runs the Finally block, so with ctl still Nothing focus moves through
					' Com09.SetFocusToNextControl inside pnlHd.
					If btnF5.Enabled Then
						If MessageBox.Show("入力内容を破棄し、得意先指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
							Exit Sub
						End If
					End If
					SubChangeMode(MyMode.Add_1)
					' Focus goes to the slip number when numbers are typed in by hand, to the
					' order number when that feature is on and the box takes tab stops, and to the
					' customer code otherwise.
					If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
						ctl = txtDenNo
					ElseIf FK01.gkinoURI_USE_JYUNO AndAlso txtJyuNo.TabStop Then
						ctl = txtJyuNo
					Else
						ctl = txtTokskCd
					End If
				Case MyMode.Edit_2
					If btnF5.Enabled Then
						If MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
							Exit Sub
						End If
					End If
					SubChangeMode(MyMode.Edit_1)
					ctl = txtDenNo
					'START 2021/01/13 インボイス対応 ------------------------------------------------------------------
					If m_bAutoDenpyoBox Then
						Call txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
					End If
					'END   2021/01/13 インボイス対応 ------------------------------------------------------------------
				Case MyMode.Delete_2
					SubChangeMode(MyMode.Delete_1)
					ctl = txtDenNo
					'START 2021/01/13 インボイス対応 ------------------------------------------------------------------
					If m_bAutoDenpyoBox Then
						Call txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
					End If
					'END   2021/01/13 インボイス対応 ------------------------------------------------------------------
			End Select
		Catch ex As Exception
			' Frame 0 of a fresh StackTrace is the current method, so the message names this form
			' class and method; the error is shown in Finally rather than rethrown.
			Dim objStack As StackTrace = New StackTrace
			strMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetFrame(0).GetMethod.Name
		Finally
			Try
				' Only an enabled control is focused. Errors while focusing are swallowed so the
				' error message below is still shown.
				If ctl IsNot Nothing AndAlso ctl.Enabled Then
					ctl.Focus()
				Else
					Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
				End If
				ctl = Nothing
			Catch ex As Exception
			End Try
			If strMsg <> "" Then
				MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try
	End Sub

	'------------------------------------------------------------------------------------------------
	'　その他の処理
	'------------------------------------------------------------------------------------------------
	Private Sub HensuuClear_On_DataInput()
		Dim strMsg As String = ""
		Try
			'コントロールのEnabled設定
			SetChildCtrlEnabled(pnlHd, True)

			' The panel and the tax total box are enabled separately, on top of every child of
			' pnlHd.
			ChangeEnabled_Panel(pnlGenkakeFl, True)

			txtZeiSum.Enabled = True

			'追加入力（モード１）へ移る時の画面クリアの項目など
			InitChildCtrlModified(pnlHd, pnlBd_Total)

			'スプレッドの初期化
			m_curRow = -1
			m_curCol = -1
			' The open cell editor is hidden and dropped before the rows go, since m_curRow and
			' m_curCol no longer point at any cell.
			If m_curEditor IsNot Nothing Then
				m_curEditor.Hide()
				m_curEditor = Nothing
			End If
			spd1_Main.RowCount = 0

			'保有テーブルのクリア
			m_GamenKyoka.Initialize()
			m_UriNew.Initialize()
			m_TaxLineOldData.Clear()
			m_BdTotal.Initialize()
			Call g_TotalByZeirit.Clear()

			'簡易参照フォームの終了
			FK03JyuMei.EndSansyo()

			m_DoujiSir_New_HtuRelay.Initialize()
			' ReDim with an upper bound of 0 leaves each array with one element at index 0, not an
			' empty array.
			ReDim m_DoujiSir_New(0)
			ReDim m_DoujiSir_Edit(0)
			ReDim m_DoujiDeleteSirDataNo(0)
			m_bCopyAddExMode = False
			m_SyukkaInfo.Clear()
		Catch ex As Exception
			Dim objStack As StackTrace = New StackTrace
			strMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetFrame(0).GetMethod.Name
		Finally
			If strMsg <> "" Then
				MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try
	End Sub

	'伝票日付と締め日付の表示形式設定関数
	Private Sub SetHdDateDisplayFormat(ByVal PI_SimeType As FKDef.genmSimeType)
		' The fields are cleared before adding, so repeated calls replace the format instead of
		' adding to it. Weekly closing (Syu) also shows the abbreviated day name after the date.
		txtDenYmd.DisplayFields.Clear()
		txtSimeYmd.DisplayFields.Clear()
		If PI_SimeType = FKDef.genmSimeType.Syu Then
			txtDenYmd.DisplayFields.AddRange("yyyy/MM/dd(ddd)")
			txtSimeYmd.DisplayFields.AddRange("yyyy/MM/dd(ddd)")
		Else
			txtDenYmd.DisplayFields.AddRange("yyyy/MM/dd")
			txtSimeYmd.DisplayFields.AddRange("yyyy/MM/dd")
		End If
	End Sub

	'--------------------------------------------------------------------------------------------------
	'エラーチェック（新規（1）状態で更新が行えるかどうかチェック）｛ERRCODE=0：OK、ERRCODE<>0：NG｝
	'--------------------------------------------------------------------------------------------------
	Private Function ErrCheck_Add_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
		Const ERR_PGID_SUB_NAME As String = ":ErrCheck_Add_1"

		' The result stays -255 on every GoTo END_PROC and on an exception. Only a run that
		' reaches the end returns C_NORMAL.
		Dim intRtn As Integer = -255
		Dim intCallRtn As Integer

		Dim lstData As New List(Of CLS_D11_Uri.gtypUriHd)
		Dim rcJyu As CLS_D06_Jyu.gtypJyuHd = Nothing
		Dim lstCut As New List(Of CLS_D63_Cut.gtypCut)

		Try
			' Both outputs start empty, so the caller sees a focus control or message only when a
			' check set one.
			PO_FocusCtl = Nothing
			PO_ErrMsg = ""

			'伝票番号の採番方法が入力によって行われている場合は、二重登録や伝票番号０発生のチェックを行う
			If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
				'★必須チェック（伝票Noは必須入力）
				If txtDenNo.Text = "" Then
					PO_FocusCtl = txtDenNo
					PO_ErrMsg = "伝票Noを入力して下さい。"
					GoTo END_PROC
				End If

				'★消費税伝票の伝票Noとの重複チェック
				If CInt(txtDenNo.Text) = 999999999 Then
					PO_FocusCtl = txtDenNo
					PO_ErrMsg = "入力された伝票Noは、消費税伝票の伝票Noとしてシステムで使用されています。" & vbCrLf & _
								"他の番号を入力して下さい。"
					GoTo END_PROC
				End If

				'★二重登録のチェック
				With m_clsUri.m_Joken
					.Initialize()
					.DenNo_Fr = txtDenNo.Text
					.DenNo_To = txtDenNo.Text
				End With
				' The range search runs from this number to the same number. C_NORMAL means
				' the slip already exists, 15 means it was not found and entry continues, and any
				' other code aborts with the message the search left in PO_ErrMsg.
				intCallRtn = m_clsUri.GetDenpyoLst(lstData, PO_ErrMsg, True)
				If intCallRtn = C_NORMAL Then		'正常終了
					' The second button (No) is the default. Declining sets only the focus
					' control, so the caller gets -255 with an empty message.
					If MessageBox.Show("入力された伝票Noは既に存在していますが、" & vbCrLf & _
									   "この伝票Noで新規伝票の作成を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
						'処理を続行
					Else
						PO_FocusCtl = txtDenNo
						GoTo END_PROC
					End If
				ElseIf intCallRtn <> 15 Then
					GoTo END_PROC
				End If
			End If

			'受注から売上を作成する場合
			If Me.m_Target.JDATA_NO = 0 Then
				If gkinoURI_HISSU_JYUNO Then
					PO_FocusCtl = txtJyuNo
					PO_ErrMsg = "受注Noを入力して下さい。"
					GoTo END_PROC
				End If

				'得意先コードの必須チェック
				If txtTokskCd.Text = "" Then
					PO_FocusCtl = txtTokskCd
					PO_ErrMsg = "得意先コードを入力して下さい。"
					GoTo END_PROC
				End If

				'★得意先マスタチェック
				intCallRtn = GetTokskStruct(txtTokskCd.Text, "", MstDef.defFindSiyoKbn.All)		'使用区分チェックは中でやっている

				' GetTokskStruct gets no message output, so for any failing code other than 15
				' PO_ErrMsg stays empty.
				If intCallRtn <> C_NORMAL Then
					PO_FocusCtl = txtTokskCd
					If intCallRtn = 15 Then
						PO_ErrMsg = "入力された得意先コードは存在しません。"
					End If
					GoTo END_PROC
				End If

				With m_Toksk
					txtTokskCd.Text = Trim(.CD)
					txtTokskCd.Modified = False

					'画面上部に基幹・全額の設定値を表示
					SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)

					'使用区分チェック
					If m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
						PO_ErrMsg = "指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & vbCrLf & _
									"得意先登録で使用区分の設定を変更して下さい。"
						GoTo END_PROC
					End If
				End With
				' Tax flags come from the customer master in this branch.
				With m_Target
					.GENKAKE_FL = m_Toksk.GENKAKE_FL
					.TAX_PROC_FL = m_Toksk.TAX_PROC_FL
				End With

				'伝票日付のデフォルトをセッション日付にする
				ResetKjnDate(m_KjnDate.DefaultDenYmd, m_KjnDate.DefaultDenYmd, False, False)

			Else	'受注からの取り込み処理
				' The order header is read into rcJyu and shipment data into m_SyukkaInfo.
				intCallRtn = m_clsJyu.GetOneDenpyo(m_Target.JDATA_NO, rcJyu, PO_ErrMsg, False, m_SyukkaInfo)
				If intCallRtn <> C_NORMAL Then
					PO_FocusCtl = txtJyuNo
					If intCallRtn = 15 Then
						PO_ErrMsg = "入力された受注Noは存在しません。"
					End If
					GoTo END_PROC
				End If

				'切断指示データの読込み
				lstCut.Clear()
				intCallRtn = m_clsCut.GetOneDenpyo(0, m_Target.JDATA_NO, 0, lstCut, PO_ErrMsg, Nothing)

				' Code 15 is accepted: an order without cut data continues with an empty lstCut.
				If intCallRtn = C_NORMAL _
				OrElse intCallRtn = 15 Then

					'伝票日付のデフォルトをセッション日付にする
					ResetKjnDate(m_KjnDate.DefaultDenYmd, m_KjnDate.DefaultDenYmd, False, False)

					' The customer is looked up by the order's customer code together with its
					' SEQSK_CD.
					intCallRtn = GetTokskStruct(rcJyu.TOKSK_CD, rcJyu.SEQSK_CD, MstDef.defFindSiyoKbn.All)
					If intCallRtn <> C_NORMAL Then
						PO_FocusCtl = txtJyuNo
						If intCallRtn = 15 Then
							PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
										"指定受注伝票の得意先コード（" & rcJyu.TOKSK_CD & "）が得意先マスタから削除されているため、" & vbCrLf & _
										"処理を続行できません"
						End If
						GoTo END_PROC
					End If
					With m_Toksk
						txtTokskCd.Text = Trim(.CD)
						txtTokskCd.Modified = False

						'使用区分チェック
						If m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
							PO_ErrMsg = "指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & vbCrLf & _
										"得意先登録で使用区分の設定を変更して下さい。"
							GoTo END_PROC
						End If
					End With
					With rcJyu
						'画面上部に基幹・全額の設定値を表示
						SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
					End With
					' Here the tax flags come from the order rather than the customer master, so
					' the copied amounts match the order.
					With m_Target
						.GENKAKE_FL = rcJyu.GENKAKE_FL
						.TAX_PROC_FL = rcJyu.TAX_PROC_FL
					End With

					'６−２	受注伝票のデータを売上伝票にコピー
					intCallRtn = MakeUriData_From_JyuData(rcJyu, lstCut, m_UriNew, PO_ErrMsg)
					If intCallRtn <> C_NORMAL Then
						PO_FocusCtl = txtJyuNo
						GoTo END_PROC
					End If
				Else
					PO_FocusCtl = txtJyuNo
					PO_ErrMsg = "切断ﾃﾞｰﾀの読み込みに失敗しました"
					GoTo END_PROC
				End If
			End If

			'掛率等再計算処理のための構造体に、得意先を設定
			With m_FK08UriTnkArg
				.TOKSK_CD = m_Toksk.CD
				.TOKSK_JIGYOU_CD = m_Toksk.JIGYOU_CD
				.TOKSK_RANK_CD = m_Toksk.TOKSK_RANK_CD
				.TKA_SYURUI = m_Toksk.TKA_SYURUI
				.TKA_KAKE_RATE = m_Toksk.TKA_KAKE_RATE
				'基幹コンバート時にはすべての品目を何もしないでコピーする（基本0:全額コピー）
				'それでは受注伝票との金額の整合性が合わなくなるため。
				If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
					.ZeiType = FK08.FK08ZeiType.Komi	'画面再計算用,外税、内税区分関係なし
				Else
					.ZeiType = FK08.FK08ZeiType.Nuki	'画面再計算用,外税、内税区分関係なし
				End If

				'基幹連携データは、手入力と同じく「消費税処理区分0:内税」で連携されてくるため、コピーの考え方は手入力と同じ
				'得意先マスタの内容でコピー（クリア）する。
				.TAX_HSU_FL = m_Toksk.TAX_HSU_FL
				'基幹コンバート時にはすべての品目を何もしないでコピーする（基本0:金額一致処理なし）
				'それでは受注伝票との金額の整合性が合わなくなるため。
				.KNG_HSU_FL = m_Toksk.KNG_HSU_FL

				'得意先や条件ごとに処理の異なる以下の区分は、運用変更の必要性がある場合に備え
				'得意先ベースでの設定引き継ぎ自体は行われるのだが、その値は見ず、機能の使用を判断する
				'グローバル値の値を当関数に引き渡す
				.TOKHIN_TANKA_KBN = gunyTOKHIN_TANKA_KBN
				.USE_LASTTANKA = gkinoURI_USE_LASTTANKA
			End With

			' Reached only when no check jumped to END_PROC.
			intRtn = C_NORMAL

END_PROC:
		Catch ex As Exception
			Dim objStack As StackTrace = New StackTrace
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetFrame(0).GetMethod.Name
		End Try
		' The result is set after the Try, so it is -255 on every failure path and C_NORMAL
		' otherwise.
		ErrCheck_Add_1 = intRtn
	End Function

End Class
