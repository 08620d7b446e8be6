''' <summary>
''' Shows an order-selection dialog and reads order headers, together with their log history, from
''' the database. ShowSansyo builds one OrderSearchForm on first use and keeps it in m_SansyoForm
''' for later calls. The selection comes back through the shared m_SansyoInfo, and EndSansyo finally
''' closes and releases the form. GetOneDenpyoWithLog and GetDenpyoLstWithLog both build a single
''' UNION ALL query with MakeSqlRead over the header and log tables, run it through
''' gcnnMain.ExecuteAdapter, and map each row with SetToStruct. Both return 0 on success, 15 when
''' the adapter reports Inv, and -255 on failure; ShowSansyo returns 0, 100 or -255.
''' </summary>
Public Module OrderLookup

	''' <summary>
	''' Used only as the caption of the error message box in ShowSansyo.
	''' </summary>
	Private Const C_MODULE_NAME As String = "FK03Jyu"

	''' <summary>
	''' Cached dialog. After a return of 0 or 100 it stays alive for the next ShowSansyo call. It is
	''' released only on a -255 path or by EndSansyo.
	''' </summary>
	Public m_SansyoForm As OrderSearchForm
	''' <summary>
	''' Shared between calls: ShowSansyo resets it before showing the dialog and reads IsSelected
	''' and SelLst after the dialog returns. EndSansyo sets LetFormClose.
	''' </summary>
	Public m_SansyoInfo As OrderLookupState

	'****************************************************************************
	'* 機能      : 『受注状態選択画面』を表示する
	'* 返り値    : 参照 = 0
	'*             中止 = 100
	'****************************************************************************
	Public Function ShowSansyo(ByRef PI_OwnerForm As Form, _
												ByRef PO_SelLst As List(Of OrderRecord), _
												Optional ByVal PI_InitialCond_SyukkaFl As genmFK03InitialCond_SyukkaFl = genmFK03InitialCond_SyukkaFl.Any, _
												Optional ByVal PI_CanMultiSelect As Boolean = False, _
												Optional ByVal PI_CanUseDenpyoHyouji As Boolean = False, _
												Optional ByVal PI_InitialCond_LogData As genmFK03JyuInitialCond_LogData = genmFK03JyuInitialCond_LogData.OutOfUse, _
												Optional ByVal PI_CutRelayDataOff As Boolean = False) As Integer

		'********************
		'* 定数
		'********************
		'なし

		'********************
		'* 変数
		'********************
		Dim strMsg As String = ""
		' Any path that never reaches an explicit assignment (constructor abort or exception)
		' keeps -255, and the Finally block treats that as failure and drops the cached form.
		Dim intRtn As Integer = -255

		Try
			'********************
			'*  各種初期処理
			'********************
			strMsg = ""
			' Cleared first so that on cancel, abort or failure the caller is left with an empty
			' list. A Nothing list throws here and ends as -255 with a message.
			PO_SelLst.Clear()
			' Gives a fresh SelLst and clears IsSelected, so a selection from an earlier call
			' cannot be read back as this call's result.
			m_SansyoInfo.Initialize()
			' A form is built only when none is cached. On later calls the existing form is
			' reused, so these optional arguments take effect only on the first call after
			' creation or after EndSansyo.
			If (m_SansyoForm Is Nothing) Then
				Dim typInitialCond As gtypFK03JyuInitialCond
				typInitialCond.Default_SyukkaFl = PI_InitialCond_SyukkaFl
				typInitialCond.CanMultiSelect = PI_CanMultiSelect
				typInitialCond.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
				typInitialCond.CutRelayDataOff = PI_CutRelayDataOff
				typInitialCond.Default_LogData = PI_InitialCond_LogData
				m_SansyoForm = New OrderSearchForm(typInitialCond)
				' When the constructor leaves DialogResult as Abort, the dialog is never shown.
				' intRtn stays -255, so Finally disposes the form and the next call builds a new
				' one, with no message box.
				If (m_SansyoForm.DialogResult = DialogResult.Abort) Then
					GoTo ShowSansyoEnd     '読込中止の場合は終了へ
				End If
			End If
			' Blocks until the dialog is hidden or closed. Passing the owner keeps the dialog
			' modal over the calling screen.
			m_SansyoForm.ShowDialog(PI_OwnerForm)
			'Mono: 隠して閉じたダイアログの後も呼び出し元の画面を使えるようにする
			PI_OwnerForm.Enabled = True
			'********************
			'* 値の取得
			'********************
			If (m_SansyoInfo.IsSelected) Then
				'選択有
				PO_SelLst = m_SansyoInfo.SelLst
				' Hands the caller the very list object held in m_SansyoInfo, replacing the
				' caller's reference (ByRef) rather than copying items into the cleared list.
				intRtn = 0	'参照
			Else
				'選択無(中止)
				intRtn = 100	'中止
			End If

    		ShowSansyoEnd:		'終了へ
		Catch ex As Exception
			' Frame 0 of a new StackTrace is this method itself, so the message names this module
			' and ShowSansyo, not the frame where the exception was raised.
			Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
			strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
		Finally
			' Only failure codes drop the form; after 0 or 100 it is kept for reuse. When
			' m_SansyoForm is already Nothing, the Dispose call throws and the inner Catch ignores
			' it.
			If intRtn < 0 Then
				Try
					m_SansyoForm.Dispose()
					m_SansyoForm = Nothing
				Catch ex As Exception
				End Try
			End If

			' The message appears after cleanup and only when the Catch filled strMsg.
			If strMsg <> "" Then
				MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try

		Return intRtn
	End Function

	'****************************************************************************
	'* 機能      : 『受注状態選択画面』を閉じる
	'****************************************************************************
	Public Sub EndSansyo()

		'********************
		'* 定数
		'********************
		'なし

		'********************
		'* 変数
		'********************
		'なし

		Try
			'********************
			'*  各種初期処理
			'********************
			'なし

			If (m_SansyoForm IsNot Nothing) Then
				' Raised before Close so the flag is already set while the form handles its
				' closing.
				m_SansyoInfo.LetFormClose = True
				m_SansyoForm.Close()
				m_SansyoForm.Dispose()
				' With the cache cleared, the next ShowSansyo creates a new form with that call's
				' initial conditions.
				m_SansyoForm = Nothing
			End If

		Catch ex As Exception
		End Try
	End Sub

	'****************************************************************************
	'* 機能      : Logデータのみ
	'* 機能説明  : 「データ№指定」で、受注データを１件読み込みます
	'****************************************************************************
	Public Function GetOneDenpyoWithLog(ByVal PI_DataNo As Integer, _
												ByRef PO_Struct As OrderRecord, _
												ByRef PO_ErrMsg As String) As Integer

		'********************
		'* 定数
		'********************
		'なし

		'********************
		'* 変数
		'********************
		Dim intRtn As Integer = -255
		Dim typCom01Err As Com01Def.Com01Err
		Dim strSQL As String
		Dim dtsMain As DataSet = Nothing
		Dim dtrMain As DataRow

		' An empty order number leaves only the data-number filter. With PI_DataNo = 0 that filter
		' also disappears, so every header and log row of the company comes back and the first by
		' DEN_YMD is taken.
		Try
			'********************
			'* 各種初期化処理
			'********************
			PO_ErrMsg = ""

			'********************
			'* 読み込み文作成
			'********************
			strSQL = MakeSqlRead(PI_DataNo, "")

			'********************
			'* 読み込み実行
			'********************
			dtsMain = New DataSet

			' Fills dtsMain; only the returned code decides whether the rows are read.
			typCom01Err = gcnnMain.ExecuteAdapter(strSQL, dtsMain, "")

			If typCom01Err <> Com01Def.Com01Err.OK Then
				' Inv maps to 15 with PO_ErrMsg left empty. Any other non-OK code keeps -255 and
				' sets the message, so callers can tell the two apart.
				If (typCom01Err = Com01Def.Com01Err.Inv) Then
					intRtn = 15
				Else
					PO_ErrMsg = "受注データ、受注履歴データの読み込みに失敗しました。"
				End If

				GoTo GetOneDenpyoWithLogEnd
			End If

			' The row taken is the first in the ORDER BY of MakeSqlRead: latest MNT_YMD, then
			' DEN_YMD, then JDATA_NO. It may be a log row rather than the header. If no row comes
			' back while ExecuteAdapter still reports OK, Rows(0) throws and the function returns
			' -255 with the exception text.
			dtrMain = dtsMain.Tables(0).Rows(0)
			' SetToStruct throws when a read column is DBNull. The Catch then turns that into -255
			' with the exception text.
			SetToStruct(dtrMain, PO_Struct)

			'********************
			'*  終了処理
			'********************
			intRtn = 0		'関数正常終了

			' Jump target for the error paths; intRtn keeps 15 or -255 from above.
			GetOneDenpyoWithLogEnd:

		Catch ex As Exception
			Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
		Finally

			Try
				' Runs on every path, including the early jump and exceptions, so the DataSet is
				' always disposed.
				If dtsMain IsNot Nothing Then
					dtsMain.Dispose()
					dtsMain = Nothing
				End If
			Catch ex As Exception
			End Try
		End Try

		Return intRtn
	End Function

	'****************************************************************************
	'* 機能      : Logデータのみ
	'* 機能説明  : 「受注№指定」で、受注データ・受注履歴データをリストに読み込みます
	'****************************************************************************
	Public Function GetDenpyoLstWithLog(ByVal PI_JyuNo As String, _
											ByRef PO_DataList As List(Of OrderRecord), _
											ByRef PO_ErrMsg As String) As Integer

		'********************
		'* 定数
		'********************
		'なし

		'********************
		'* 変数
		'********************
		Dim intRtn As Integer = -255
		Dim typCom01Err As Com01Def.Com01Err
		Dim strSQL As String
		Dim dtsMain As DataSet = Nothing
		Dim typStruct As New OrderRecord

		Try
			'********************
			'* 各種初期化処理
			'********************
			PO_ErrMsg = ""

			' A Nothing list returns -255 with a message, before any query is built or run.
			If PO_DataList Is Nothing Then
				PO_ErrMsg = "受注データを設定するリストがNothingです"
				GoTo GetDenpyoLstWithLogEnd
			End If
			PO_DataList.Clear()

			Dim i As Integer

			'********************
			'* 読み込み文作成(データが無い場合もあるので、MakeSqlRead_Countは未使用)
			'********************
			strSQL = MakeSqlRead(0, PI_JyuNo)

			'********************
			'* 読み込み実行
			'********************
			dtsMain = New DataSet

			' Only the order-number filter applies here. An empty PI_JyuNo drops it too and lists
			' every header and type-4 log row of the company. No rows is a normal result: the list
			' stays empty and 0 is returned.
			typCom01Err = gcnnMain.ExecuteAdapter(strSQL, dtsMain, "")

			If typCom01Err <> Com01Def.Com01Err.OK Then
				If (typCom01Err = Com01Def.Com01Err.Inv) Then
					intRtn = 15
				Else
					PO_ErrMsg = "受注データ、受注履歴データの読み込みに失敗しました。"
				End If

				GoTo GetDenpyoLstWithLogEnd
			End If

			'********************
			'* テーブルに読み込んだデータ1件1件リストに追加
			'********************
			With dtsMain.Tables(0)
				' One entry per row in query order. For example, a header plus two log rows yields
				' three entries, with LOG_FL 0, 4 and 4.
				For i = 0 To .Rows.Count - 1
					SetToStruct(.Rows(i), typStruct)
					' OrderRecord is a structure, so Add stores a copy. Reusing typStruct for the
					' next row does not change entries already added.
					PO_DataList.Add(typStruct)
				Next
			End With

			'********************
			'*  終了処理
			'********************
			intRtn = 0		'関数正常終了

			GetDenpyoLstWithLogEnd:

		Catch ex As Exception
			Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
		Finally

			Try
				If dtsMain IsNot Nothing Then
					dtsMain.Dispose()
					dtsMain = Nothing
				End If
			Catch ex As Exception
			End Try
		End Try

		Return intRtn
	End Function

	'****************************************************************************
	'* 機能      : 受注・受注履歴読み込み用SQL文作成
	'****************************************************************************
	Private Function MakeSqlRead(ByVal PI_DataNo As Integer, _
										ByVal PI_JyuNo As String) As String

		'********************
		'* 定数
		'********************
		'無し
		'********************
		'* 変数
		'********************
		Dim strSQL As String = ""

		strSQL = ""

		'***************************************
		'* 固定部分
		'***************************************
		strSQL &= "SELECT "
		' Selecting from the derived table JHA lets one ORDER BY sort header and log rows
		' together.
		strSQL &= " JHA.* "

		strSQL &= "FROM "
		' Opens the derived table that wraps both branches; it closes with ") AS JHA" after the
		' log branch.
		strSQL &= " ("

		'************************
		'* 受注（D06_JYU_HD）
		'************************
		strSQL &= "("
		' Both branches must list the same columns in the same order, because UNION ALL pairs them
		' by position. SetToStruct reads them by these names, so any change here must be repeated
		' in the log branch.
		strSQL &= "SELECT "
		strSQL &= " JH.KAISYA_CD, "        '会社コード
		strSQL &= " JH.JDATA_NO, "         '受注データ№
		strSQL &= " JH.JYU_NO, "         '受注№
		strSQL &= " JH.SETL_YMD, "         '決済日
		strSQL &= " JH.DEN_YMD, "         '伝票日付
		strSQL &= " JH.NOUKI_YMD, "         '納期日
		strSQL &= " JH.TIKU_CD, "         '地区コード
		strSQL &= " JH.TOKSK_TNO, "         '得意先担当者コード
		strSQL &= " JH.SEQSK_CD, "         '請求先コード
		strSQL &= " JH.TOKSK_CD, "         '得意先コード
		strSQL &= " JH.TOKSK_NM1, "        '得意先名称１
		strSQL &= " JH.TOKSK_NM2, "        '得意先名称２
		strSQL &= " JH.GOTANTOU, "         '御担当
		strSQL &= " JH.GENKAKE_FL, "         '現金掛区分
		strSQL &= " JH.TAX_PROC_FL, "         '税込区分
		strSQL &= " JH.TAN_CD, "         '担当者コード
		strSQL &= " JH.BUKA_CD, "         '部課コード
		strSQL &= " JH.JIGYOU_CD, "         '事業所コード
		strSQL &= " JH.PROJ_CD, "         'プロジェクトコード
		strSQL &= " JH.KENMEI, "         '件名
		strSQL &= " JH.NOUNYU_CD, "         '納入先コード
		strSQL &= " JH.NOUNYU_NM1, "         '納入先名称１
		strSQL &= " JH.NOUNYU_NM2, "         '納入先名称２
		strSQL &= " JH.POST_NO, "         '郵便番号
		strSQL &= " JH.ADR1, "         '納入先住所１
		strSQL &= " JH.ADR2, "         '納入先住所２
		strSQL &= " JH.TELNO, "         '電話番号
		strSQL &= " JH.TEKI_CD, "         '摘要コード
		strSQL &= " JH.TEKI_NM1, "        '摘要１
		strSQL &= " JH.TEKI_NM2, "        '摘要２
		strSQL &= " JH.MEMO, "         'メモ
		strSQL &= " JH.CHECK_FL, "         'チェックフラグ
		strSQL &= " JH.DENHA_FL, "         '伝票発行フラグ
		strSQL &= " JH.TRK_YMD, "         '登録日
		strSQL &= " JH.MNT_YMD, "         '最終更新日
		strSQL &= " JH.CHG_YMD, "         '作成更新日
		strSQL &= " JH.INPMAN, "         '入力者
		strSQL &= " JH.CNTER, "         'カウンタ
		' Header rows get a literal 0, so they can be told apart from log rows, which are limited
		' to LOG_FL 4 below.
		strSQL &= " 0 AS LOG_FL, "         'ログ区分

		'**********
		'* 結合先
		'**********
		strSQL &= " ISNULL(TI.TIKU_NM, '') AS TIKU_NM, "   '地区名
		' The LEFT JOINs keep a row even when no master record matches. ISNULL turns the missing
		' name into '' so SetToStruct's CStr does not meet DBNull.
		strSQL &= " ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, "   '得意先略名
		strSQL &= " ISNULL(TN.TAN_RM, '') AS TAN_RM, "   '担当者略名
		strSQL &= " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "  '事業所略名

		strSQL &= "FROM "
		strSQL &= " D06_JYU_HD AS JH "

		'**********
		'* 結合部分
		'**********

		'M27_TIKU:地区マスタ
		strSQL &= " LEFT JOIN M27_TIKU AS TI ON "
		' Each master is matched on company code plus its own code, so the same code under another
		' company never joins.
		strSQL &= "  (JH.KAISYA_CD = TI.KAISYA_CD AND "
		strSQL &= "   JH.TIKU_CD = TI.TIKU_CD) "

		'M32_TOKSK:得意先マスタ
		strSQL &= " LEFT JOIN M32_TOKSK AS TK ON "
		strSQL &= "  (JH.KAISYA_CD = TK.KAISYA_CD AND "
		strSQL &= "   JH.TOKSK_CD = TK.TOKSK_CD) "

		'M29_TANTO:担当者マスタ
		strSQL &= " LEFT JOIN M29_TANTO AS TN ON "
		strSQL &= "  (JH.KAISYA_CD = TN.KAISYA_CD AND "
		strSQL &= "   JH.TAN_CD = TN.TAN_CD) "

		'M20_JIGYOU:事業所マスタ
		strSQL &= " LEFT JOIN M20_JIGYOUSYO AS JG ON "
		strSQL &= "  (JH.KAISYA_CD = JG.KAISYA_CD AND "
		strSQL &= "   JH.JIGYOU_CD = JG.JIGYOU_CD) "

		'**********
		'* WHERE句
		'**********
		strSQL &= "WHERE "

		'データ№
		If (PI_DataNo <> 0) Then
			' Each optional condition ends in AND. The company condition is always appended last,
			' which closes the clause for any mix of filters.
			strSQL &= " JH.JDATA_NO = " & PI_DataNo & " AND "
		End If

		'受注№
		If PI_JyuNo <> "" Then
			' Trimmed, right-aligned to 9 characters and quote-doubled: "123" becomes six spaces
			' plus "123". A value longer than 9 characters is left as is by PadLeft.
			strSQL &= " JH.JYU_NO = '" & PI_JyuNo.Trim.PadLeft(9).Replace("'", "''") & "' AND "
		End If

		'会社コード
		strSQL &= " JH.KAISYA_CD = '" & gstrKaiCd & "' "

		' Ends the header branch; the log branch follows after UNION ALL.
		strSQL &= ")"

		'************************
		'* 受注履歴（DR06_JYU_HD_LOG）
		'************************
		strSQL &= " UNION ALL "
		strSQL &= "("
		strSQL &= "SELECT "
		strSQL &= " JHL.KAISYA_CD, "        '会社コード
		strSQL &= " JHL.JDATA_NO, "         '受注データ№
		strSQL &= " JHL.JYU_NO, "         '受注№
		strSQL &= " JHL.SETL_YMD, "         '決済日
		strSQL &= " JHL.DEN_YMD, "         '伝票日付
		strSQL &= " JHL.NOUKI_YMD, "         '納期日
		strSQL &= " JHL.TIKU_CD, "         '地区コード
		strSQL &= " JHL.TOKSK_TNO, "         '得意先担当者コード
		strSQL &= " JHL.SEQSK_CD, "         '請求先コード
		strSQL &= " JHL.TOKSK_CD, "         '得意先コード
		strSQL &= " JHL.TOKSK_NM1, "        '得意先名称１
		strSQL &= " JHL.TOKSK_NM2, "        '得意先名称２
		strSQL &= " JHL.GOTANTOU, "         '御担当
		strSQL &= " JHL.GENKAKE_FL, "         '現金掛区分
		strSQL &= " JHL.TAX_PROC_FL, "         '税込区分
		strSQL &= " JHL.TAN_CD, "         '担当者コード
		strSQL &= " JHL.BUKA_CD, "         '部課コード
		strSQL &= " JHL.JIGYOU_CD, "         '事業所コード
		strSQL &= " JHL.PROJ_CD, "         'プロジェクトコード
		strSQL &= " JHL.KENMEI, "         '件名
		strSQL &= " JHL.NOUNYU_CD, "         '納入先コード
		strSQL &= " JHL.NOUNYU_NM1, "         '納入先名称１
		strSQL &= " JHL.NOUNYU_NM2, "         '納入先名称２
		strSQL &= " JHL.POST_NO, "         '郵便番号
		strSQL &= " JHL.ADR1, "         '納入先住所１
		strSQL &= " JHL.ADR2, "         '納入先住所２
		strSQL &= " JHL.TELNO, "         '電話番号
		strSQL &= " JHL.TEKI_CD, "         '摘要コード
		strSQL &= " JHL.TEKI_NM1, "        '摘要１
		strSQL &= " JHL.TEKI_NM2, "        '摘要２
		strSQL &= " JHL.MEMO, "         'メモ
		strSQL &= " JHL.CHECK_FL, "         'チェックフラグ
		strSQL &= " JHL.DENHA_FL, "         '伝票発行フラグ
		strSQL &= " JHL.TRK_YMD, "         '登録日
		strSQL &= " JHL.MNT_YMD, "         '最終更新日
		strSQL &= " JHL.CHG_YMD, "         '作成更新日
		strSQL &= " JHL.INPMAN, "         '入力者
		strSQL &= " JHL.CNTER, "         'カウンタ
		' Here LOG_FL comes from the log table itself, not from a literal.
		strSQL &= " JHL.LOG_FL, "         'ログ区分

		'**********
		'* 結合先
		'**********
		strSQL &= " ISNULL(TI.TIKU_NM, '') AS TIKU_NM, "   '地区名
		strSQL &= " ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, "   '得意先略名
		strSQL &= " ISNULL(TN.TAN_RM, '') AS TAN_RM, "   '担当者略名
		strSQL &= " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "  '事業所略名

		strSQL &= "FROM "
		strSQL &= " DR06_JYU_HD_LOG AS JHL "

		'**********
		'* 結合部分
		'**********

		'M27_TIKU:地区マスタ
		strSQL &= " LEFT JOIN M27_TIKU AS TI ON "
		strSQL &= "  (JHL.KAISYA_CD = TI.KAISYA_CD AND "
		strSQL &= "   JHL.TIKU_CD = TI.TIKU_CD) "

		'M32_TOKSK:得意先マスタ
		strSQL &= " LEFT JOIN M32_TOKSK AS TK ON "
		strSQL &= "  (JHL.KAISYA_CD = TK.KAISYA_CD AND "
		strSQL &= "   JHL.TOKSK_CD = TK.TOKSK_CD) "

		'M29_TANTO:担当者マスタ
		strSQL &= " LEFT JOIN M29_TANTO AS TN ON "
		strSQL &= "  (JHL.KAISYA_CD = TN.KAISYA_CD AND "
		strSQL &= "   JHL.TAN_CD = TN.TAN_CD) "

		'M20_JIGYOU:事業所マスタ
		strSQL &= " LEFT JOIN M20_JIGYOUSYO AS JG ON "
		strSQL &= "  (JHL.KAISYA_CD = JG.KAISYA_CD AND "
		strSQL &= "   JHL.JIGYOU_CD = JG.JIGYOU_CD) "

		'**********
		'* WHERE句
		'**********
		strSQL &= "WHERE "

		'データ№
		If (PI_DataNo <> 0) Then
			' Same optional filters as the header branch, so both branches select rows for the
			' same data number or order number.
			strSQL &= " JHL.JDATA_NO = " & PI_DataNo & " AND "
		End If

		'受注№
		If PI_JyuNo <> "" Then
			strSQL &= " JHL.JYU_NO = '" & PI_JyuNo.Trim.PadLeft(9).Replace("'", "''") & "' AND "
		End If

		'ログ区分
		strSQL &= " JHL.LOG_FL = " & 4 & " AND "
		'会社コード
		strSQL &= " JHL.KAISYA_CD = '" & gstrKaiCd & "' "

		strSQL &= ")"
		'************************
		'* 外側の括弧
		'************************

		strSQL &= " ) AS JHA "

		'***************************************
		'* ORDER BY指定
		'***************************************
		strSQL &= "ORDER BY "
		' Newest slip date first. Within one data number, rows are ordered by last update, newest
		' first. A read of one data number puts the last update first.
		If PI_DataNo <> 0 Then
			strSQL &= " JHA.MNT_YMD DESC, JHA.DEN_YMD DESC, JHA.JDATA_NO DESC "
		Else
			strSQL &= " JHA.DEN_YMD DESC, JHA.JDATA_NO DESC, JHA.MNT_YMD DESC "
		End If

		' The full text is built on every call; nothing is cached between calls.
		Return strSQL
	End Function

	''' <summary>
	''' Copies one row of MakeSqlRead's result into PO_Struct by column name. A DBNull in any header
	''' or log column throws InvalidCastException to the caller. MDATA_NO, MIT_NO, JMEI_SEQ and
	''' LINE_NO are not filled.
	''' </summary>
	Public Sub SetToStruct(ByRef PI_dr As DataRow, ByRef PO_Struct As OrderRecord)
		With PO_Struct
			' Resets the query-filled fields before they are overwritten from this row.
			.Initialize()
			.KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD")).Trim
			.JDATA_NO = CInt(PI_dr.Item("JDATA_NO"))
			' Trim undoes the padding used in the WHERE clause, so "      123" comes back as
			' "123".
			.JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim
			.SETL_YMD = CStr(PI_dr.Item("SETL_YMD")).Trim
			.DEN_YMD = CStr(PI_dr.Item("DEN_YMD")).Trim
			.NOUKI_YMD = CStr(PI_dr.Item("NOUKI_YMD")).Trim
			.TIKU_CD = CStr(PI_dr.Item("TIKU_CD")).Trim
			.TOKSK_TNO = CStr(PI_dr.Item("TOKSK_TNO")).Trim
			.SEQSK_CD = CStr(PI_dr.Item("SEQSK_CD")).Trim
			.TOKSK_CD = CStr(PI_dr.Item("TOKSK_CD")).Trim
			.TOKSK_NM1 = CStr(PI_dr.Item("TOKSK_NM1")).Trim
			.TOKSK_NM2 = CStr(PI_dr.Item("TOKSK_NM2")).Trim
			.GOTANTOU = CStr(PI_dr.Item("GOTANTOU")).Trim
			' The integer is stored straight into an enum-typed field.
			.GENKAKE_FL = CInt(PI_dr.Item("GENKAKE_FL"))
			.TAX_PROC_FL = CInt(PI_dr.Item("TAX_PROC_FL"))
			.TAN_CD = CStr(PI_dr.Item("TAN_CD")).Trim
			.BUKA_CD = CStr(PI_dr.Item("BUKA_CD")).Trim
			.JIGYOU_CD = CStr(PI_dr.Item("JIGYOU_CD")).Trim
			.PROJ_CD = CStr(PI_dr.Item("PROJ_CD")).Trim
			.KENMEI = CStr(PI_dr.Item("KENMEI")).Trim
			.NOUNYU_CD = CStr(PI_dr.Item("NOUNYU_CD")).Trim
			.NOUNYU_NM1 = CStr(PI_dr.Item("NOUNYU_NM1")).Trim
			.NOUNYU_NM2 = CStr(PI_dr.Item("NOUNYU_NM2")).Trim
			.POST_NO = CStr(PI_dr.Item("POST_NO")).Trim
			.ADR1 = CStr(PI_dr.Item("ADR1")).Trim
			.ADR2 = CStr(PI_dr.Item("ADR2")).Trim
			.TELNO = CStr(PI_dr.Item("TELNO")).Trim
			.TEKI_CD = CStr(PI_dr.Item("TEKI_CD")).Trim
			.TEKI_NM1 = CStr(PI_dr.Item("TEKI_NM1")).Trim
			.TEKI_NM2 = CStr(PI_dr.Item("TEKI_NM2")).Trim
			.MEMO = CStr(PI_dr.Item("MEMO")).Trim
			.CHECK_FL = CInt(PI_dr.Item("CHECK_FL"))
			.DENHA_FL = CInt(PI_dr.Item("DENHA_FL"))
			' The dates become fixed "yyyy/MM/dd HH:mm:ss" text using invariant culture, so the
			' string does not depend on the machine's regional settings.
			.TRK_YMD = CDate(PI_dr.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
			.MNT_YMD = CDate(PI_dr.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
			.CHG_YMD = CDate(PI_dr.Item("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
			.INPMAN = CStr(PI_dr.Item("INPMAN")).Trim
			.CNTER = CInt(PI_dr.Item("CNTER"))
			' From this query, LOG_FL is 0 for header rows and 4 for log rows.
			.LOG_FL = CInt(PI_dr.Item("LOG_FL"))

			'結合先
			.TIKU_NM = CStr(PI_dr.Item("TIKU_NM")).Trim
			.TOKSK_RM = CStr(PI_dr.Item("TOKSK_RM")).Trim
			.TAN_RM = CStr(PI_dr.Item("TAN_RM")).Trim
			.JIGYOU_RM = CStr(PI_dr.Item("JIGYOU_RM")).Trim
		End With
	End Sub

#Region "構造体 ========================================================================================"
	''' <summary>
	''' One header or log row plus joined master names. All dates are held as formatted text, not
	''' DateTime.
	''' </summary>
	Public Structure OrderRecord
		Public KAISYA_CD As String        '会社コード
		Public JDATA_NO As Integer         '受注データ№
		Public JYU_NO As String         '受注№
		Public MDATA_NO As Integer         '見積データ№
		Public MIT_NO As String         '見積№
		Public SETL_YMD As String         '決済日
		Public DEN_YMD As String         '伝票日付
		Public NOUKI_YMD As String         '納期日
		Public TIKU_CD As String         '地区コード
		Public TOKSK_TNO As String         '得意先担当者コード
		Public SEQSK_CD As String         '請求先コード
		Public TOKSK_CD As String         '得意先コード
		Public GOTANTOU As String         '御担当
		Public GENKAKE_FL As FKDef.genmGenKakeFl         '現金掛区分
		Public TAX_PROC_FL As FKDef.genmTaxProcFl         '税込区分
		Public TAN_CD As String         '担当者コード
		Public BUKA_CD As String         '部課コード
		Public JIGYOU_CD As String         '事業所コード
		Public PROJ_CD As String         'プロジェクトコード
		Public KENMEI As String         '件名
		Public NOUNYU_CD As String         '納入先コード
		Public NOUNYU_NM1 As String         '納入先名称１
		Public NOUNYU_NM2 As String         '納入先名称２
		Public POST_NO As String         '郵便番号
		Public ADR1 As String         '納入先住所１
		Public ADR2 As String         '納入先住所２
		Public TELNO As String         '電話番号
		Public TEKI_CD As String         '摘要コード
		Public TEKI_NM1 As String        '摘要１
		Public TEKI_NM2 As String        '摘要２
		Public MEMO As String         'メモ
		Public CHECK_FL As Integer         'チェックフラグ
		Public DENHA_FL As Integer         '伝票発行フラグ
		Public TRK_YMD As String         '登録日
		Public MNT_YMD As String         '最終更新日
		Public CHG_YMD As String         '作成更新日
		Public INPMAN As String         '入力者
		Public CNTER As Integer        'カウンタ
		Public LOG_FL As FKDef.genmLogKbn        'ログ区分

		Public TIKU_NM As String         '地区名
		Public TOKSK_NM1 As String         '得意先名１
		Public TOKSK_NM2 As String         '得意先名２
		Public TOKSK_RM As String         '得意先略名
		Public TAN_RM As String         '担当者略名
		Public JIGYOU_RM As String         '事業所略名

		' 受注明細 (D41 の明細に写す)。この参照は受注を選ぶだけで明細行を返さないので 0 のまま。
		Public JMEI_SEQ As Integer         '受注明細SEQ
		Public LINE_NO As Integer          '行№

		''' <summary>
		''' Sets defaults for the fields it lists; MDATA_NO, MIT_NO, JMEI_SEQ and LINE_NO are left
		''' as they were.
		''' </summary>
		Public Sub Initialize()
			KAISYA_CD = ""
			JDATA_NO = 0
            JYU_NO = ""
			SETL_YMD = ""
			DEN_YMD = ""
			NOUKI_YMD = ""
			TIKU_CD = ""
			TOKSK_TNO = ""
			SEQSK_CD = ""
			TOKSK_CD = ""
			GOTANTOU = ""
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake
			TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
			TAN_CD = ""
			BUKA_CD = ""
			JIGYOU_CD = ""
			PROJ_CD = ""
			KENMEI = ""
			NOUNYU_CD = ""
			NOUNYU_NM1 = ""
			NOUNYU_NM2 = ""
			POST_NO = ""
			ADR1 = ""
			ADR2 = ""
			TELNO = ""
			TEKI_CD = ""
			TEKI_NM1 = ""
			TEKI_NM2 = ""
			MEMO = ""
			CHECK_FL = 0
			DENHA_FL = 0
			TRK_YMD = ""
			MNT_YMD = ""
			CHG_YMD = ""
			INPMAN = ""
            ' -1 marks a record that was not filled from a row, since a loaded row takes CNTER
            ' from the database.
            CNTER = -1
            LOG_FL = 0

			TIKU_NM = ""
			TOKSK_NM1 = ""
			TOKSK_NM2 = ""
			TOKSK_RM = ""
			TAN_RM = ""
			JIGYOU_RM = ""
		End Sub
	End Structure

	''' <summary>
	''' Selection hand-off for ShowSansyo. The list reference given to the caller is the same one
	''' held here until the next Initialize replaces it.
	''' </summary>
	Public Structure OrderLookupState
		Public SelLst As List(Of OrderRecord)
		Public IsSelected As Boolean
		Public LetFormClose As Boolean
		Public Sub Initialize()
			' A new list each time, so the list handed out by an earlier ShowSansyo is not reused
			' for the next selection.
			SelLst = New List(Of OrderRecord)
			SelLst.Clear()
			IsSelected = False
			LetFormClose = False
		End Sub
	End Structure

#End Region

#Region "その他列挙体 ========================================================================================"
	Public Enum genmFK03InitialCond_JyuState
		Mit = 0
		Jyu = 1
		Jyu_Lock = 2
		Sit = 3
		MitJyu = 4
		MirSit = 5
		JyuSit = 6
		Any = -1
	End Enum

	''' <summary>
	''' Any is ShowSansyo's default for the initial shipping condition.
	''' </summary>
	Public Enum genmFK03InitialCond_SyukkaFl
		Mi = 0
		All = 1
		Any = -1
	End Enum

	''' <summary>
	''' OutOfUse is ShowSansyo's default.
	''' </summary>
	Public Enum genmFK03JyuInitialCond_LogData
		OutOfUse = 0  'ログデータは使用しない
		Include = 1   '含む
		Declude = 2   '含まない
	End Enum

	''' <summary>
	''' Filled from ShowSansyo's optional arguments and passed to the OrderSearchForm constructor
	''' only when a new form is created.
	''' </summary>
	Public Structure gtypFK03JyuInitialCond
		Public Default_SyukkaFl As genmFK03InitialCond_SyukkaFl
		Public CanMultiSelect As Boolean
		Public CanUseDenpyoHyouji As Boolean
		Public Default_LogData As genmFK03JyuInitialCond_LogData
		Public CutRelayDataOff As Boolean
	End Structure
#End Region

End Module
