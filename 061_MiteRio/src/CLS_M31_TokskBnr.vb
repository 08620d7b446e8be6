' Reads and maintains the customer classification master M31_TOKSK_BNR for the company code in
' gstrKaiCd, sending all SQL through the Com01 object given to the constructor. Reads use one
' SELECT built by FncMakeSqlRead, joined to M29_TANTO for the input person's name. The rows are
' either turned into structures by SetToStruct or left in a DataSet that the caller supplies.
' Updates and deletes first lock the row with FncLockMyRec, which can also compare the CNTER
' counter. FncDeleteCheck refuses a delete while M32_TOKSK still uses the code. Each public
' function starts at -255, returns Com01Def.ERR_NORMAL on success and puts any failure text in
' PO_ErrMsg.
Option Strict Off
Option Explicit On

Public Class CLS_M31_TokskBnr

#Region "定数定義"
	Private Const C_CLASS_NAME As String = "CLS_M31_TokskBnr"
#End Region

#Region "メンバー変数宣言"
	''' <summary>
	''' Shared by every method for queries, statements and transactions; the constructor guarantees
	''' it is not Nothing.
	''' </summary>
	Public m_Com01 As Com01
#End Region

#Region "コンストラクタ"
	Public Sub New(ByRef PI_Com01 As Com01)
		MyBase.New()

		' Failing here stops a half-built object from reaching the later calls on m_Com01, which
		' would otherwise throw inside each method's Try and only show up as message text.
		If PI_Com01 Is Nothing Then
			Throw New Exception("CLS_M31_TokskBnr初期化エラー  PI_Com01がNothingです")
		End If

		m_Com01 = PI_Com01
	End Sub
#End Region

#Region "得意先分類マスタ読み込み"
	''' <summary>
	''' 得意先分類マスタの読み込み
	''' </summary>
	''' <param name="PO_DataList">読み込んだデータを格納するジェネリクスコレクション</param>
	''' <param name="PO_ErrMsg">エラーメッセージ格納変数</param>
	''' <returns>
	''' 0:正常終了
	''' 0以下:エラー
	''' </returns>
	''' <remarks>得意先分類マスタの全データを読み込み、受け取ったリストに格納する</remarks>
	Public Function GetTokskBnr(ByRef PO_DataList As List(Of MstDef.gtypBnr), _
																					ByRef PO_ErrMsg As String) As Integer
		Dim lcom01err As Com01Def.Com01Err				'戻り値受取り用
		Dim strSQL As String							'SQL格納用
		Dim lds As DataSet = Nothing					'データセット格納用
		Dim PO_Data As New MstDef.gtypBnr				'1データ格納用構造体型変数


		' -255 stays as the result whenever a branch leaves with Exit Try without setting its own
		' code, and also when an exception is caught.
		GetTokskBnr = -255

		Try
			PO_ErrMsg = ""

			' A Nothing list is reported, not created, because a new list could not be handed back
			' through the caller's original variable. An existing list is cleared, so it holds
			' only this read's rows.
			If PO_DataList Is Nothing Then
				PO_ErrMsg = "得意先分類データを設定するリストがNothingです"
				Exit Try
			Else
				PO_DataList.Clear()
			End If

			'SQL文の生成
			strSQL = ""
			' An empty code makes FncMakeSqlRead leave out the code condition, so every
			' classification of the current company is returned, ordered by code.
			strSQL = FncMakeSqlRead("")

			'データセットに読み込む
			lds = New DataSet
			' The empty table name makes the result land in Tables(0), which the loop below reads.
			lcom01err = m_Com01.ExecuteAdapter(strSQL, lds, "")
			' Results below Ok are failures and keep -255. The Inv result gives 15 instead, which
			' callers can tell apart from both success and failure.
			If lcom01err < Com01Def.Com01Err.Ok Then
				PO_ErrMsg = "得意先分類マスタの読み込みに失敗しました。"
				Exit Try
			ElseIf lcom01err = Com01Def.Com01Err.Inv Then
				' On 15 the list stays empty because it was cleared above.
				GetTokskBnr = 15
				lds.Dispose()
				lds = Nothing
				Exit Try
			Else
				'読み込んだデータをリストに追加
				For i As Integer = 0 To lds.Tables(0).Rows.Count - 1
					Dim currentRow As DataRow = lds.Tables(0).Rows(i)
					' The same PO_Data variable is filled again for each row; SetToStruct calls
					' Initialize first, so no field carries over from the previous row.
					Call SetToStruct(currentRow, PO_Data)
					PO_DataList.Add(PO_Data)
				Next

				'データセットの破棄
				lds.Dispose()
				lds = Nothing
			End If

			If lcom01err = Com01Def.Com01Err.Inv Then
				GetTokskBnr = 15
				Exit Try
			End If

			GetTokskBnr = Com01Def.ERR_NORMAL

		Catch ex As Exception
			' GetFrame(0) of a fresh StackTrace is the current method, so the message ends with
			' this class's type name and the method name.
			Dim stTrace As New System.Diagnostics.StackTrace()
			Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
									stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
									stFrame.GetMethod.Name
		Finally
			' Dispose errors are swallowed here so that cleanup cannot replace the return code or
			' message set above.
			Try
				If Not lds Is Nothing Then
					lds.Dispose()
				End If
			Catch ex As Exception
			End Try
		End Try
	End Function

	''' <summary>
	''' Columns are read by name, so any query passed here must return TOKSK_BNR_CD, TOKSK_BNR_NM,
	''' TRK_YMD, MNT_YMD, INPMAN, INPMAN_RM and CNTER.
	''' </summary>
	Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As MstDef.gtypBnr)
		Dim lds As DataRow = PI_DataRow					'構造体変換するデータロウ

		'構造体の初期化
		PO_Struct.Initialize()

		With lds
			PO_Struct.CD = .Item("TOKSK_BNR_CD")
			PO_Struct.NM = .Item("TOKSK_BNR_NM")
			' The invariant culture keeps the output as four-digit year, month and day joined by
			' slashes, then 24-hour time, whatever the machine's regional settings. FncInsert and
			' FncUpdate write these strings back unchanged.
			PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
			PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
			' INPMAN_RM comes from the join and is an empty string, not DBNull, when no M29_TANTO
			' row matches.
			PO_Struct.INPMAN = .Item("INPMAN")
			PO_Struct.INPMAN_RM = .Item("INPMAN_RM")
			PO_Struct.CNTER = .Item("CNTER")
		End With
	End Sub

	''' <summary>
	''' 得意先分類マスタの読み込み
	''' </summary>
	''' <param name="PO_Ds">読み込んだデータを格納するデータセット</param>
	''' <param name="PI_TableNm">データセットに設定するテーブル名</param>
	''' <param name="PO_ErrMsg">エラーメッセージ格納変数</param>
	''' <returns>
	''' 0:正常終了
	''' 0以下:エラー
	''' </returns>
	''' <remarks>得意先分類マスタの全データを読み込み、受け取ったデータセットに格納する</remarks>
	Public Function GetTokskBnr(ByRef PO_Ds As DataSet, _
															ByRef PI_TableNm As String, _
															ByRef PO_ErrMsg As String) As Integer
		Dim lcom01err As Com01Def.Com01Err				'戻り値受取り用
		Dim strSQL As String							'SQL格納用

		' The DataSet belongs to the caller and is neither created nor disposed here; the rows go
		' into the table named by PI_TableNm.
		GetTokskBnr = -255

		Try
			PO_ErrMsg = ""

			If PO_Ds Is Nothing Then
				PO_ErrMsg = "得意先分類データを設定するDataSetがNothingです"
				Exit Try
			End If

			'SQL文の生成
			strSQL = ""
			strSQL = FncMakeSqlRead("")

			'データセットに読み込む
			lcom01err = m_Com01.ExecuteAdapter(strSQL, PO_Ds, PI_TableNm)
			' Return codes match the list overload: failure keeps -255 and Inv gives 15.
			If lcom01err < Com01Def.Com01Err.Ok Then
				PO_ErrMsg = "得意先分類マスタの読み込みに失敗しました。"
				Exit Try
			ElseIf lcom01err = Com01Def.Com01Err.Inv Then
				GetTokskBnr = 15
				Exit Try
			End If

			GetTokskBnr = Com01Def.ERR_NORMAL

		Catch ex As Exception
			Dim stTrace As New System.Diagnostics.StackTrace()
			Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
									stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
									stFrame.GetMethod.Name
		End Try
	End Function
#End Region

#Region "得意先分類マスタ読み込み用SQL文生成"
	''' <summary>
	''' 得意先分類マスタ読み込み用SQL文生成
	''' </summary>
	''' <param name="PI_Cd">取得するデータのコード　全件取得時は""を設定</param>
	''' <returns>得意先分類マスタ読み込み用SQL文</returns>
	Private Function FncMakeSqlRead(ByVal PI_Cd As String) As String
		Dim strRtn As String			'SQL文
		strRtn = ""

		strRtn = ""
		' Columns are qualified with TKB because M29_TANTO is joined in and both tables have
		' KAISYA_CD.
		strRtn = "SELECT "
		strRtn &= " TKB.TOKSK_BNR_CD, "
		strRtn &= " TKB.TOKSK_BNR_NM, "
		strRtn &= " TKB.TRK_YMD, "
		strRtn &= " TKB.MNT_YMD, "
		strRtn &= " TKB.INPMAN, "
		strRtn &= " TKB.CNTER, "
		strRtn &= " IsNull(TNT.TAN_RM, '') AS INPMAN_RM "
		strRtn &= "FROM "
		strRtn &= " M31_TOKSK_BNR AS TKB "
		' A LEFT JOIN keeps classifications whose INPMAN has no M29_TANTO row. The KAISYA_CD match
		' stops an entry from another company with the same code from supplying the name.
		strRtn &= "LEFT JOIN M29_TANTO AS TNT ON "
		strRtn &= " TNT.TAN_CD = TKB.INPMAN AND "
		strRtn &= " TNT.KAISYA_CD = TKB.KAISYA_CD "
		strRtn &= "WHERE "

		'全件か単一取得かの判定
		If PI_Cd <> "" Then
			' For a code such as A'B the condition becomes TKB.TOKSK_BNR_CD = 'A''B' AND, and the
			' company condition that follows completes the WHERE.
			strRtn &= " TKB.TOKSK_BNR_CD = '" & FncSqlStr(PI_Cd) & "' AND "
		End If
		'削除フラグはM31_TOKSK_BNRからは判定しない
		strRtn &= " TKB.KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' "
		' The ordering by code decides the order of the list that GetTokskBnr fills.
		strRtn &= "ORDER BY TKB.TOKSK_BNR_CD ASC "

		Return strRtn

	End Function

#End Region

#Region "SQL文字列値のエスケープ"
	''' <summary>
	''' SQL文の文字列値に含まれる引用符をエスケープする
	''' </summary>
	''' <param name="PI_Val">SQL文に埋め込む値</param>
	''' <returns>エスケープ後の値</returns>
	Private Function FncSqlStr(ByVal PI_Val As String) As String
		' Doubling each single quote keeps a value inside its quoted literal, so O'K is sent as
		' O''K. Every value that these methods put into SQL goes through this function.
		Return Replace(PI_Val, "'", "''")
	End Function
#End Region

#Region "指定された得意先分類コードに該当するレコードを構造体で返す"
	''' <summary>
	''' 指定された得意先分類コードに該当するレコードを構造体で返す
	''' </summary>
	''' <param name="PO_Data">得意先分類データの格納先</param>
	''' <param name="PI_Cd">取得するデータの得意先分類コード</param>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>
	''' 0:正常終了
	''' 0以下:エラー
	''' </returns>
	Public Function GetOneTokskBnr(ByVal PI_Cd As String, _
																 ByRef PO_Data As MstDef.gtypBnr, _
																 ByRef PO_ErrMsg As String) As Integer
		Dim lcom01err As Com01Def.Com01Err				'戻り値受取り用
		Dim strSQL As String							'SQL格納用
		Dim lds As DataSet = Nothing					'データセット格納用


		GetOneTokskBnr = -255

		Try
			PO_ErrMsg = ""
			' The structure is reset before the query, so on any failure the caller gets
			' initialized fields and never values from an earlier call.
			PO_Data.Initialize()

			'SQL文の生成
			strSQL = ""
			' Passing the code adds the TOKSK_BNR_CD condition. The code and the company are
			' matched by equality, and the first returned row is converted to the structure.
			strSQL = FncMakeSqlRead(PI_Cd)

			'データセットに読み込む
			lds = New DataSet
			lcom01err = m_Com01.ExecuteAdapter(strSQL, lds, "")
			If lcom01err < Com01Def.Com01Err.Ok Then
				PO_ErrMsg = "得意先分類マスタの読み込みに失敗しました。"
				Exit Try
			ElseIf lcom01err = Com01Def.Com01Err.Inv Then
				' Inv returns 15 with PO_Data still initialized, which lets the caller detect a
				' missing code without an error message.
				GetOneTokskBnr = 15
				lds.Dispose()
				lds = Nothing
				Exit Try
			Else
				'構造体に変換
				Call SetToStruct(lds.Tables(0).Rows(0), PO_Data)

				'データセットの破棄
				lds.Dispose()
				lds = Nothing
			End If

			GetOneTokskBnr = Com01Def.ERR_NORMAL

		Catch ex As Exception
			Dim stTrace As New System.Diagnostics.StackTrace()
			Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
									stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
									stFrame.GetMethod.Name
		Finally
			Try
				If Not lds Is Nothing Then
					lds.Dispose()
				End If
			Catch ex As Exception
			End Try
		End Try
	End Function

#End Region

#Region "レコードの挿入"
	''' <summary>
	''' 得意先分類マスタの追加処理
	''' </summary>
	''' <param name="PI_AddStruct">追加したいデータの格納された構造体</param>
	''' <param name="PI_CanCommit">
	''' 処理の成否によってトランザクション処理を行うか否かを指定するフラグ
	''' True:する　ユーザー変更(EX.休暇)用レコード登録などではトランザクション処理を行いたいため。
	''' False:しない トランザクション中に別なトランザクションは開始できないため
	''' </param>
	''' <param name="PO_ErrMsg">エラーメッセージ格納用</param>
	''' <remarks>得意先分類マスタの追加を行う</remarks>
	Public Function FncInsert(ByRef PI_AddStruct As MstDef.gtypBnr, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
		Dim lcom01err As Com01Def.Com01Err					'戻り値受取り用
		Dim lblnCom As Boolean = False						'True:トランザクションの開始を行った  False:行っていない
		Dim strSQL As String								'SQL格納用

		' When a transaction was started, leaving with any result other than ERR_NORMAL makes the
		' Finally block roll it back.
		FncInsert = -255

		Try
			PO_ErrMsg = ""

			'トランザクションの開始
			If PI_CanCommit = True Then
				' With PI_CanCommit False the caller owns the transaction, and this function
				' neither commits nor rolls back.
				lcom01err = m_Com01.BeginTrans()
				If lcom01err <> Com01Def.Com01Err.Ok Then
					PO_ErrMsg = "トランザクションの開始に失敗しました。"
					Exit Try
				End If
				' The flag is set only after BeginTrans succeeds, so the Finally block never rolls
				' back a transaction that failed to start.
				lblnCom = True
			End If

			'SQL文の生成
			strSQL = ""
			strSQL = "INSERT INTO M31_TOKSK_BNR ("
			strSQL &= " KAISYA_CD, "
			strSQL &= " TOKSK_BNR_CD, "
			strSQL &= " TOKSK_BNR_NM, "
			strSQL &= " TRK_YMD, "
			strSQL &= " MNT_YMD, "
			strSQL &= " INPMAN, "
			strSQL &= " CNTER "
			strSQL &= ") VALUES ("
			strSQL &= "'" & FncSqlStr(gstrKaiCd) & "', "
			strSQL &= "'" & FncSqlStr(PI_AddStruct.CD) & "', "
			' The N prefix makes the name a Unicode literal so that non-ASCII characters are kept.
			strSQL &= "N'" & FncSqlStr(PI_AddStruct.NM) & "', "
			' An empty date string is replaced by the value returned from
			' gcnnMain.GetSvrTime(False). That value is inserted without FncSqlStr, while a
			' supplied date is escaped.
			If PI_AddStruct.TRK_YMD <> "" Then
				strSQL &= "'" & FncSqlStr(PI_AddStruct.TRK_YMD) & "', "
			Else
				strSQL &= " '" & gcnnMain.GetSvrTime(False) & "', "
			End If
			If PI_AddStruct.MNT_YMD <> "" Then
				strSQL &= "'" & FncSqlStr(PI_AddStruct.MNT_YMD) & "', "
			Else
				strSQL &= " '" & gcnnMain.GetSvrTime(False) & "', "
			End If
			strSQL &= "'" & FncSqlStr(PI_AddStruct.INPMAN) & "', "
			' New rows start with CNTER at 0, the value that a later FncUpdate must pass to
			' FncLockMyRec.
			strSQL &= "0 "
			strSQL &= ") "

			'レコードの追加
			lcom01err = m_Com01.RunSql(strSQL)

			' A primary key clash returns -100, meaning another process inserted the same code
			' first. A lock error returns -115, and any other failure keeps -255.
			If lcom01err = Com01Def.Com01Err.PrKeyErr Then
				PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
				PO_ErrMsg &= "(得意先分類マスタ　得意先分類コード[" & PI_AddStruct.CD & "])"
				FncInsert = -100
				Exit Try
			ElseIf lcom01err = Com01Def.Com01Err.LockErr Then
				PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
				PO_ErrMsg &= "(得意先分類マスタ　得意先分類コード[" & PI_AddStruct.CD & "])"
				FncInsert = -115
				Exit Try
			ElseIf lcom01err <> Com01Def.Com01Err.Ok Then
				PO_ErrMsg = "得意先分類マスタの追加に失敗しました。"
				PO_ErrMsg &= "(得意先分類マスタ　得意先分類コード[" & PI_AddStruct.CD & "])"
				Exit Try
			End If

			' Commit is called only for a transaction started here. Its result is not checked, and
			' lblnCom is cleared so the Finally block will not roll back.
			If PI_CanCommit = True Then
				m_Com01.Commit()
				lblnCom = False
			End If

			FncInsert = Com01Def.ERR_NORMAL

		Catch ex As Exception
			Dim stTrace As New System.Diagnostics.StackTrace()
			Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
									stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
									stFrame.GetMethod.Name
		Finally
			' The rollback runs only when this call began the transaction and did not reach
			' ERR_NORMAL, whether the exit came from Exit Try or from an exception.
			If FncInsert <> Com01Def.ERR_NORMAL And PI_CanCommit = True And lblnCom = True Then
				m_Com01.RollBack()
				lblnCom = False
			End If
		End Try
	End Function
#End Region

#Region "レコードの更新"
	''' <summary>
	''' 得意先分類マスタの更新
	''' </summary>
	''' <param name="PI_UpdStruct">更新したいデータの格納されたデータ構造体</param>
	''' <param name="PI_CanCommit">
	''' 処理の成否によってトランザクション処理を行うか否かを指定するフラグ
	''' True:する　ユーザー変更(EX.休暇)用レコード登録などではトランザクション処理を行いたいため。
	''' False:しない トランザクション中に別なトランザクションは開始できないため
	''' </param>
	''' <param name="PO_ErrMsg">エラーメッセージ格納用</param>
	''' <returns>
	''' 0:正常終了
	''' 0以下:エラー
	''' </returns>
	''' <remarks>得意先分類マスタの更新処理を行う</remarks>
	Public Function FncUpdate(ByRef PI_UpdStruct As MstDef.gtypBnr, _
	ByRef PI_CanCommit As Boolean, _
	ByRef PO_ErrMsg As String) As Integer
		Dim lcom01err As Com01Def.Com01Err					'戻り値受取り用
		Dim lblnCom As Boolean = False						'True:トランザクションの開始を行った  False:行っていない
		Dim strSQL As String								'SQL格納用
		Dim lintRecCnt As Integer				'更新件数格納用
		Dim lintRtn As Integer					'共通部分の戻り値受取り用

		FncUpdate = -255

		Try
			PO_ErrMsg = ""

			'トランザクションの開始
			If PI_CanCommit = True Then
				' The transaction is begun before the lock so that the UPDLOCK taken by
				' FncLockMyRec lasts until the commit or rollback below.
				lcom01err = m_Com01.BeginTrans()
				If lcom01err <> Com01Def.Com01Err.Ok Then
					PO_ErrMsg = "トランザクションの開始に失敗しました。"
					Exit Try
				End If
				lblnCom = True
			End If

			'レコードのロック
			lintRtn = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)

			' Lock failures pass their own code through: -100 when the counter changed, -150 when
			' the row is gone, and -255 for other errors.
			If lintRtn <> Com01Def.ERR_NORMAL Then
				FncUpdate = lintRtn
				Exit Try
			End If

			'SQL文の生成
			strSQL = ""
			' KAISYA_CD, TOKSK_BNR_CD and TRK_YMD are left unchanged, so an update cannot move a
			' row to another code or change its registration date.
			strSQL = "UPDATE M31_TOKSK_BNR SET "
			strSQL &= " TOKSK_BNR_NM = N'" & FncSqlStr(PI_UpdStruct.NM) & "', "
			If PI_UpdStruct.MNT_YMD <> "" Then
				strSQL &= " MNT_YMD = '" & FncSqlStr(PI_UpdStruct.MNT_YMD) & "', "
			Else
				strSQL &= " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
			End If
			strSQL &= " INPMAN = '" & FncSqlStr(PI_UpdStruct.INPMAN) & "', "
			' Incrementing on the server means a caller that read CNTER 3 leaves the row at 4. Any
			' other client still holding 3 then fails the FncLockMyRec check with -100.
			strSQL &= " CNTER = (CNTER + 1) "
			strSQL &= "WHERE "
			strSQL &= " TOKSK_BNR_CD = '" & FncSqlStr(PI_UpdStruct.CD) & "' AND "
			strSQL &= " KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' "

			'レコードの更新
			lcom01err = m_Com01.RunSql(strSQL, lintRecCnt)
			If lcom01err = Com01Def.Com01Err.LockErr Then
				PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
				PO_ErrMsg &= "(得意先分類マスタ　得意先分類コード[" & PI_UpdStruct.CD & "])"
				FncUpdate = -115
				Exit Try
			ElseIf lcom01err <> Com01Def.Com01Err.Ok Then
				PO_ErrMsg = "得意先分類マスタの更新に失敗しました。"
				PO_ErrMsg &= "(得意先分類マスタ　得意先分類コード[" & PI_UpdStruct.CD & "])"
				Exit Try
			ElseIf lintRecCnt <> 1 Then
				' Any affected count other than exactly one is treated as a failure that keeps
				' -255, and the Finally block rolls back.
				PO_ErrMsg = "更新データがありませんでした。"
				PO_ErrMsg &= "(得意先分類マスタ　得意先分類コード[" & PI_UpdStruct.CD & "])"
				Exit Try
			End If

			If PI_CanCommit = True Then
				m_Com01.Commit()
				lblnCom = False
			End If

			FncUpdate = Com01Def.ERR_NORMAL

		Catch ex As Exception
			Dim stTrace As New System.Diagnostics.StackTrace()
			Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
								stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
								stFrame.GetMethod.Name
		Finally
			If FncUpdate <> Com01Def.ERR_NORMAL And PI_CanCommit = True And lblnCom = True Then
				m_Com01.RollBack()
				lblnCom = False
			End If
		End Try
	End Function
#End Region

#Region "レコードの削除"
	''' <summary>
	''' 得意先分類マスタの削除
	''' </summary>
	''' <param name="PI_Cd">削除するデータの得意先分類コード</param>
	''' <param name="PI_CanCommit">
	''' 処理の成否によってトランザクション処理を行うか否かを指定するフラグ
	''' True:する　ユーザー変更(EX.休暇)用レコード登録などではトランザクション処理を行いたいため。
	''' False:しない トランザクション中に別なトランザクションは開始できないため
	''' </param>
	''' <param name="PO_ErrMsg">エラーメッセージ格納用</param>
	''' <returns>
	''' 0:正常終了
	''' 0以下:エラー
	''' </returns>
	''' <remarks>得意先分類マスタのレコード削除処理</remarks>
	Public Function FncDelete(ByVal PI_Cd As String, _
	ByRef PI_CanCommit As Boolean, _
	ByRef PO_ErrMsg As String) As Integer
		Dim lcom01err As Com01Def.Com01Err					'戻り値取得用
		Dim lblnCom As Boolean = False						'True:トランザクションの開始を行った  False:行っていない
		Dim strSQL As String								'SQL格納用
		Dim lintRtn As Integer				'共通部分の戻り値受取り用

		' As in FncInsert, any exit without ERR_NORMAL rolls back a transaction begun here.
		FncDelete = -255

		Try
			PO_ErrMsg = ""

			'削除可能か確認する
			lintRtn = FncDeleteCheck(PI_Cd, PO_ErrMsg)
			' The usage check runs before any transaction is started, so a refused delete never
			' opens one. Errors keep -255, and an in-use code (15) becomes -105.
			If lintRtn < Com01Def.ERR_NORMAL Then
				Exit Try
			ElseIf lintRtn = 15 Then
				FncDelete = -105
				Exit Try
			End If

			'トランザクションの開始
			If PI_CanCommit = True Then
				lcom01err = m_Com01.BeginTrans()
				If lcom01err <> Com01Def.Com01Err.Ok Then
					PO_ErrMsg = "トランザクションの開始に失敗しました。"
					Exit Try
				End If
				lblnCom = True
			End If

			'レコードのロック
			lintRtn = FncLockMyRec(PI_Cd, PO_ErrMsg)
			' The lock is taken without a counter, so FncLockMyRec skips the CNTER comparison and
			' fails only on a lock error, a missing row or a query error.
			If lintRtn <> Com01Def.ERR_NORMAL Then
				FncDelete = lintRtn
				Exit Try
			End If

			'SQL文の生成
			strSQL = ""
			' The delete matches on both code and company, the same key the lock used.
			strSQL = "DELETE FROM M31_TOKSK_BNR "
			strSQL &= "WHERE "
			strSQL &= " TOKSK_BNR_CD = '" & FncSqlStr(PI_Cd) & "' AND "
			strSQL &= " KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' "


			'レコードの削除
			lcom01err = m_Com01.RunSql(strSQL)
			' The delete messages use the same wording as the update messages, so only the return
			' code tells the two operations apart.
			If lcom01err = Com01Def.Com01Err.LockErr Then
				PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
				PO_ErrMsg &= "(得意先分類マスタ　得意先分類コード[" & PI_Cd & "])"
				FncDelete = -115
				Exit Try
			ElseIf lcom01err <> Com01Def.Com01Err.Ok Then
				PO_ErrMsg = "得意先分類マスタの更新に失敗しました。"
				PO_ErrMsg &= "(得意先分類マスタ　得意先分類コード[" & PI_Cd & "])"
				Exit Try
			End If

			If PI_CanCommit = True Then
				m_Com01.Commit()
				lblnCom = False
			End If

			FncDelete = Com01Def.ERR_NORMAL

		Catch ex As Exception
			Dim stTrace As New System.Diagnostics.StackTrace()
			Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
									stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
									stFrame.GetMethod.Name
		Finally
			If FncDelete <> Com01Def.ERR_NORMAL And PI_CanCommit = True And lblnCom = True Then
				m_Com01.RollBack()
				lblnCom = False
			End If
		End Try
	End Function
#End Region

#Region "レコードのロック"
	''' <summary>
	''' 該当レコードをロックする
	''' </summary>
	''' <param name="PI_Cd">更新するデータの得意先分類コードを受ける変数</param>
	''' <param name="PO_ErrMsg">エラーメッセージを受ける変数</param>
	''' <param name="PI_OldCnter">更新前のカウンタ値</param>
	''' <returns>
	''' 0:正常終了
	''' 0以下:エラー
	''' </returns>
	''' <remarks>
	''' パラメータ.Cnterが-1以外の場合チェックする
	''' </remarks>
	Public Function FncLockMyRec(ByVal PI_Cd As String, _
	ByRef PO_ErrMsg As String, _
										Optional ByVal PI_OldCnter As Integer = -1) As Integer
		Dim lcom01err As Com01Def.Com01Err							'戻り値受取り用
		Dim strSQL As String										'SQL分格納用
		Dim lds As DataSet = Nothing

		' PI_OldCnter defaults to -1, which turns off the counter comparison; any other value must
		' equal the stored CNTER.
		FncLockMyRec = -255

		Try
			PO_ErrMsg = ""

			'SQL文の生成
			strSQL = ""
			' WITH (UPDLOCK) holds an update lock on the row until the surrounding transaction
			' ends. Without a transaction begun by the caller, the lock does not outlast this
			' SELECT.
			strSQL = "SELECT CNTER FROM M31_TOKSK_BNR WITH (UPDLOCK) "
			strSQL &= "WHERE "
			strSQL &= " TOKSK_BNR_CD = '" & FncSqlStr(PI_Cd) & "' AND "
			strSQL &= " KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' "


			'Updlock実行
			lds = New DataSet
			lcom01err = m_Com01.ExecuteAdapter(strSQL, lds, "")
			' A lock error keeps -255 here, while FncInsert, FncUpdate and FncDelete return -115
			' for the LockErr that RunSql reports.
			If lcom01err = Com01Def.Com01Err.LockErr Then
				PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
				PO_ErrMsg &= "(得意先分類マスタ　得意先分類コード[" & PI_Cd & "])"
				Exit Try
			ElseIf lcom01err = Com01Def.Com01Err.Ok Then
				'他端末・他処理により更新されていればエラー
				If PI_OldCnter <> -1 Then
					' Example: the caller read CNTER 5, another process has since updated the row
					' to 6, and 6 <> 5 gives -100.
					If CInt(lds.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
						PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
						PO_ErrMsg &= "(得意先分類マスタ　得意先分類コード[" & PI_Cd & "])"
						FncLockMyRec = -100
						Exit Try
					End If
				End If
			ElseIf lcom01err = Com01Def.Com01Err.Inv Then
				' The Inv result is reported as the row having been deleted by another process,
				' with -150.
				PO_ErrMsg = "他の端末または他の処理により削除されています。"
				PO_ErrMsg &= "(得意先分類マスタ　得意先分類コード[" & PI_Cd & "])"
				FncLockMyRec = -150
				Exit Try
			'その他
			Else
				PO_ErrMsg = "得意先分類マスタのロックに失敗しました。"
				PO_ErrMsg &= "(得意先分類マスタ　得意先分類コード[" & PI_Cd & "])"
				Exit Try
			End If

			' Success is reached only through the Ok branch, with a matching counter or with the
			' check skipped.
			lds.Dispose()
			lds = Nothing
			FncLockMyRec = Com01Def.ERR_NORMAL

		Catch ex As Exception
			Dim stTrace As New System.Diagnostics.StackTrace()
			Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
									stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
									stFrame.GetMethod.Name
		Finally
			Try
				If Not lds Is Nothing Then
					lds.Dispose()
				End If
			Catch ex As Exception
			End Try
		End Try
	End Function
#End Region

#Region "削除可能かチェックする"
	''' <summary>
	''' 削除可能かチェックする
	''' </summary>
	''' <param name="PI_DelCd">削除しようとする得意先分類コード</param>
	''' <param name="PO_ErrMsg">エラーメッセージ格納用</param>
	''' <returns>
	''' 0:正常終了
	''' 15:使用されている
	''' 0以下:エラー
	''' </returns>
	''' <remarks>各マスタ、ファイルに削除しようとするコードの使用状況をチェックする。</remarks>
	Public Function FncDeleteCheck(ByVal PI_DelCd As String, _
																 ByRef PO_ErrMsg As String) As Integer
		Dim lcom01err As Com01Def.Com01Err			'戻り値受取り用
		Dim strSQL As String					'SQL格納用
		Dim lds As DataSet = Nothing

		Dim strTblNm As String					'チェック対象テーブル名格納用
		Dim strTblJID As String					'日本語テーブル名格納用
		Dim strChkCd As String					'チェック対象テーブルのコードフィールド名格納用
		Dim lintTblNo As Integer				'複数テーブル存在チェック用

		' Returns ERR_NORMAL when no checked table uses the code, 15 when one does, and -255 when
		' a query fails or an exception is caught.
		FncDeleteCheck = -255

		Try
			PO_ErrMsg = ""

			'チェック対象テーブル名　初期化
			strTblNm = ""
			strTblJID = ""

			'チェック対象テーブルのコードフィールド名
			strChkCd = "TOKSK_BNR_CD"


			' lintTblNo picks the table to check on each pass through the loop. Case Else ends the
			' loop, so 20 is only an upper bound.
			lintTblNo = 0
			While lintTblNo <= 20
				Select Case lintTblNo
					'得意先マスタ
					Case 0
						strTblNm = "M32_TOKSK"
						strTblJID = "得意先マスタ"
					Case 1
					Case Else
						Exit While
				End Select

				'SQL文生成
				strSQL = ""
				' Selecting only the code column is enough, because the result code alone says
				' whether a row exists.
				strSQL = "SELECT " & strChkCd & " FROM " & strTblNm & " WHERE " & strChkCd & " = '" & FncSqlStr(PI_DelCd) & "' "
				strSQL &= " AND KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' "

				'SELECT実行
				lds = New DataSet
				lcom01err = m_Com01.ExecuteAdapter(strSQL, lds, "")

				' Ok means at least one row references the code, so deletion is refused and 15
				' is returned.
				If lcom01err = Com01Def.Com01Err.Ok Then
					'読み込めてしまった場合、使われているということだからエラー
					PO_ErrMsg = "この得意先分類は" & strTblJID & "で使用されているため削除できません(得意先分類コード[" & PI_DelCd & "])"
					FncDeleteCheck = 15
					Exit Try
				ElseIf lcom01err = Com01Def.Com01Err.Inv Then
					'読めない場合はOK
					lds.Dispose()
				Else
					'その他、エラー
					PO_ErrMsg = strTblJID & "での使用チェックに失敗しました(得意先分類コード[" & PI_DelCd & "])"
					' A failed check stops before later tables are checked and keeps -255, so
					' FncDelete will not delete.
					Exit Try
				End If

				' The DataSet is disposed in the Inv branch above before the next pass creates a
				' new one.
				lintTblNo += 1

			End While

			' Reached only after every table has returned Inv, meaning no table uses the code.
			FncDeleteCheck = Com01Def.ERR_NORMAL

		Catch ex As Exception
			Dim stTrace As New System.Diagnostics.StackTrace()
			Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
									stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
									stFrame.GetMethod.Name
		End Try

	End Function
#End Region

End Class
