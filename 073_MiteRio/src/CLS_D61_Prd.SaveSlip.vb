' Saves a production slip as one unit: its header in D61_PRD_HD and its lines in D62_PRD_BD. It
' can insert, update, update a single line on slips whose DEN_NO is 999999999, or delete, and it
' also locks the header row. Each save method first checks the slip date against the global input
' bounds. When PI_CanCommit is True it opens a transaction on m_Com01, and the update and delete
' paths then lock the header through Lock_D61_PRD_HD. It writes the header and lines, rebuilds the
' R31/R32/R33 stock rows according to PRD_STATE, writes history rows when gunyRIREKI_KBN is Yes,
' and commits. Each failure leaves the Try with PO_ErrMsg set and a non-zero return, and Finally
' rolls back only a transaction this method started and did not commit; with PI_CanCommit False
' the caller owns the transaction.
Option Explicit On

Imports System.Windows.Forms

Imports CASTCommon
Imports CASTCommon.Global

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.ElTabControl


Partial Public Class CLS_D61_Prd


#Region "インサート処理"

#Region "一括ヘッダ＆ボディインサート処理"
	''' <summary>
	''' 一括ヘッダ＆ボディインサート処理
	''' </summary>
	''' <param name="PI_HdStruct">(INPUT) ヘッダデータクラス</param>
	''' <param name="PI_MntYmd">(INPUT) データ更新年月日</param>
	''' <param name="PI_CanCommit">(INPUT) True = コミットする</param>
	''' <param name="PO_ErrMsg">(OUTPUT) エラーの詳細メッセージ</param>
	''' <param name="PO_SaiWrnMsg">(OUTPUT) 採番警告メッセージ</param>
	''' <param name="PI_AutoUpdate_JyuSyukkaFl">(INPUT) True = 受出荷済数を自動更新</param>
	''' <returns>RET = 0 :正常終了、<br/>
	'''         <> 0 :エラー</returns>
	''' <remarks>
	''' </remarks>
	Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypPrdHd,
								   ByVal PI_MntYmd As String,
								   ByVal PI_CanCommit As Boolean,
								   ByRef PO_ErrMsg As String,
								   ByRef PO_SaiWrnMsg As String,
								   Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer

		' Stays -255 unless the final statement of the Try is reached, so every Exit Try and every
		' caught exception returns -255.
		Dim RtnSts As Integer = -255

		' Filled by FK01_GetSaiban; DATA_NO and MAX_NO from it are reused after commit to compute
		' how much numbering range is left.
		Dim SaibanStruct As typSaiban

		' True only between a successful BeginTrans and a successful Commit; Finally rolls back
		' exactly while it is True.
		Dim TranStartFl As Boolean = False
		Dim SubRtn As Integer

		' Each body element is read into this variable and written back at the end of its
		' iteration, so changes made to it while the row is processed reach the caller's list.
		Dim DefBd As gtypPrdBd = New gtypPrdBd

		Dim LockTbls As New List(Of String)

		Try

			LockTbls.Clear()
			' Both outputs are cleared first so a successful call returns an empty error and an
			' empty warning unless the numbering-range warning fires.
			PO_ErrMsg = ""
			PO_SaiWrnMsg = ""

			'------------------------------------------------------------------------------------------
			'   グローバル変数に設定されている「入力可能下限年月日」と比較し、伝票日付が下限年月日以降か
			'------------------------------------------------------------------------------------------
			If (Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD) Then
				' Reached when the lower bound is non-blank and sorts after the slip date; the
				' comparison is on strings, so it follows calendar order only when both values are
				' same-length digit strings in year-month-day order.
				PO_ErrMsg = String.Concat("伝票日付には、入力可能年月日自(", Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD), ")以降の日付のみ指定可能です。")
				Exit Try
			End If

			'------------------------------------------------------------------------------------------
			'   グローバル変数に設定されている「入力可能上限年月日」と比較し、伝票日付が上限年月日以前か
			'------------------------------------------------------------------------------------------
			If (Trim(gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD) Then
				' Only a strict greater-than fails, so a slip date equal to either bound is
				' accepted; a blank bound disables its check.
				PO_ErrMsg = String.Concat("伝票日付には、入力可能年月日至(", Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD), ")以下の日付のみ指定可能です。")
				Exit Try
			End If

			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			'   トランザクションスタート
			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			If PI_CanCommit Then
				' With PI_CanCommit False no transaction is begun here, and the commit and
				' rollback blocks below are skipped too, leaving all of that to the caller.
				If (Me.m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok) Then
					PO_ErrMsg = "トランザクションの開始に失敗しました。"
					Exit Try
				End If
				' Set only after BeginTrans succeeds, so a failed begin never triggers RollBack in
				' Finally.
				TranStartFl = True
			End If

			'-------------------------------------------------------------------------
			'   Noの採番
			'-------------------------------------------------------------------------
			SubRtn = FK01_GetSaiban(True, "A", PI_HdStruct.DEN_YMD, SaibanStruct.SAIBANHOU, SaibanStruct.DATA_NO, SaibanStruct.DEN_NO, PO_ErrMsg, SaibanStruct.MIN_NO, SaibanStruct.MAX_NO)
			' FK01_GetSaiban writes its own PO_ErrMsg on failure; this method just leaves with
			' -255 before anything is written.
			If SubRtn <> 0 Then
				Exit Try
			End If
			With SaibanStruct
				' DATA_NO always comes from the numbering; DEN_NO is replaced only when SAIBANHOU
				' is not genmSaibanHou.Nyuryoku, otherwise the DEN_NO already in the header is
				' kept.
				PI_HdStruct.DATA_NO = .DATA_NO
				If .SAIBANHOU <> genmSaibanHou.Nyuryoku Then
					PI_HdStruct.DEN_NO = .DEN_NO
				End If
			End With

			'ロット管理あり、生産完了の場合
			If (PI_HdStruct.Kanseihin_LOT_FL = genmLotFl.LOT And PI_HdStruct.LOT_RENBAN = 0 And PI_HdStruct.PRD_STATE = genmPrdState.Finish) Then
				'親採番から処理番号を取得する
				If (FK01_GetSaiban_Oya(True, "B", 0, PI_HdStruct.LOT_RENBAN, PO_ErrMsg) <> 0) Then
					' The lot block runs only for a lot-managed, finished slip whose LOT_RENBAN is
					' still 0, so a slip that already has a sequence is not renumbered; a failure
					' here stops before the header insert.
					Exit Try

				End If
				'LOT№がなければ自動採番した連番から作る
				If (Trim(PI_HdStruct.LOT_NO) = "") Then
					'ロット№連番（出口日付の年下２桁） + 処理番号
					PI_HdStruct.LOT_NO = PI_HdStruct.END_YMD.Substring(2) + PI_HdStruct.LOT_RENBAN.ToString.PadLeft(3, "0")
				End If
			End If

			'-------------------------------------------------
			'   生産データ ヘッダ テーブル インサート処理
			'-------------------------------------------------
			SubRtn = Insert_D61_PRD_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
			' The header is inserted only after numbering and lot building, so it carries the new
			' DATA_NO, DEN_NO and LOT_NO. A built LOT_NO is END_YMD minus its first two characters
			' plus LOT_RENBAN padded to three digits. For example, an 8-character END_YMD keeps
			' its last 6 characters, and a sequence of 7 adds "007", while 1234 stays "1234"
			' because PadLeft never truncates. An END_YMD shorter than two characters throws, and
			' the Catch turns that into -255.
			If SubRtn <> 0 Then
				Exit Try
			End If

			'-------------------------------------------------
			'   生産データ ボディ テーブル インサート処理
			'-------------------------------------------------

			For ii As Integer = 0 To PI_HdStruct.Bd.Count - 1
				' Lines go in after the header, keyed by the header's KAISYA_CD and the newly
				' numbered DATA_NO.
				DefBd = PI_HdStruct.Bd(ii)

				Select Case DefBd.KousinSiji

					' On insert only lines flagged Add are written; entries with any other
					' KousinSiji are passed over.
					Case enmKouSiji.Add
						SubRtn = Insert_D62_PRD_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, DefBd, PI_MntYmd, PO_ErrMsg)
						If SubRtn <> 0 Then
							Exit Try
						End If
				End Select

				' Writes the possibly changed copy back into the list the caller passed ByRef.
				PI_HdStruct.Bd(ii) = DefBd
			Next

			'生産中は有効在庫を製品在庫へ反映はしない
			If (PI_HdStruct.PRD_STATE <> genmPrdState.Finish) Then
				'---------------------------------------------------------------------------
				'   有効在庫を製品在庫へ反映 処理
				'---------------------------------------------------------------------------
				SubRtn = Insert_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
				' Every state other than Finish gets R32 rows, including Start; a state that is
				' neither Start nor Finish gets only these.
				If SubRtn <> 0 Then
					Exit Try
				End If

			End If

			'生産中は使用ロット番号を生産中在庫へ反映
			If (PI_HdStruct.PRD_STATE = genmPrdState.Start) Then
				'---------------------------------------------------------------------------
				' 工程在庫(R31)に使用ロットを反映
				'---------------------------------------------------------------------------
				SubRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
				' For Start, R31 is written in addition to the R32 rows above; Finish skips R32
				' and takes the branch below instead.
				If SubRtn <> 0 Then
					Exit Try
				End If
			End If

			'生産が完了の場合はデータの更新
			If (PI_HdStruct.PRD_STATE = genmPrdState.Finish) Then

				'---------------------------------------------------------------------------
				'   工程在庫(R31)に使用ロットを反映
				'---------------------------------------------------------------------------
				SubRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
				' A finished slip writes R31 the same way as Start, then may add the header's own
				' product to R31, then always writes R33.
				If SubRtn <> 0 Then
					Exit Try
				End If

				'　倉庫が入力されてた場合(製品登録の入力概要)(テスト)
				If (PI_HdStruct.SOUKO_CD.Trim <> "") Then

					'---------------------------------------------------------------------------
					'   工程在庫(R31)に親製品を反映
					'---------------------------------------------------------------------------
					SubRtn = Insert_R31_SOUKO_HIN_Hd(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
					' Runs only when SOUKO_CD is non-blank after Trim; a SOUKO_CD of Nothing would
					' throw on .Trim and end in the Catch.
					If SubRtn <> 0 Then
						Exit Try
					End If

				End If

				'--------------------------------------------------------------------------
				'LOT(R33)に登録する
				'--------------------------------------------------------------------------
				SubRtn = Insert_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
				' R33 is written for every finished slip, whether or not the lot-number block
				' above ran.
				If SubRtn <> 0 Then
					Exit Try
				End If

			End If


			'-------------------------------------------------
			'   生産データ ヘッダ テーブル 履歴作成
			'-------------------------------------------------
			If (gunyRIREKI_KBN = genmRirekiKbn.Yes) Then

				'ヘッダの履歴を作成
				SubRtn = Insert_DR61_PRD_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
				' The history calls receive only the keys and a log kind, not the struct, which is
				' why they come after the header and lines are stored.
				If SubRtn <> 0 Then
					Exit Try
				End If

				'明細の履歴を作成
				SubRtn = Insert_DR62_PRD_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
				If SubRtn <> 0 Then
					Exit Try
				End If
			End If

			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			'   コミット
			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			If PI_CanCommit Then
				' A failed commit leaves TranStartFl True, so Finally still rolls the work back
				' and the call returns -255.
				If Me.m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
					PO_ErrMsg = "トランザクションのコミットに失敗しました。"
					Exit Try
				End If
				' Cleared so Finally does not attempt a rollback of work that is already
				' committed.
				TranStartFl = False
			End If

			'採番上限が５万以下になったら採番警告メッセージを出力する
			If (SaibanStruct.MAX_NO <> 0) Then
				' Checked only after a successful commit and skipped when MAX_NO is 0. For
				' example, a MAX_NO of 999999 and a DATA_NO of 960000 leave 39999, which is under
				' 50000, so the warning shows "39,999"; the return value stays 0.
				If ((SaibanStruct.MAX_NO - SaibanStruct.DATA_NO) < 50000) Then
					PO_SaiWrnMsg = String.Concat("*** 警告 ***", vbCrLf, vbCrLf,
						"伝票分類＝生産のデータNoが、", vbCrLf,
						"あと " & Format(SaibanStruct.MAX_NO - SaibanStruct.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。", vbCrLf,
						vbCrLf,
						"システム担当者に連絡して下さい。")
				End If
			End If

			' Reached only when every step and the optional commit succeeded.
			RtnSts = 0
		Catch ex As Exception
			Dim sf1 As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
			' GetFrame(0) of a stack trace built here is this method itself, so the message ends
			' with the declaring class and this method's name.
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString & vbCrLf & sf1.GetMethod.Name
		Finally
			'-------------------------------
			'   ロールバック
			'-------------------------------
			If PI_CanCommit Then
				If TranStartFl = True Then
					' The RollBack result is not checked; this runs for any exit after a begin and
					' before a successful commit, exceptions included.
					Me.m_Com01.RollBack()
					TranStartFl = False
				End If
			End If
		End Try

		' The caller gets 0, -255, or, on the update and delete paths, -100 or -150 from the lock
		' step.
		Return (RtnSts)
	End Function


#End Region


#End Region

#Region "アップデート処理"

#Region "一括ヘッダ＆ボディアップデート処理"
	''' <summary>
	''' 一括ヘッダ＆ボディアップデート処理
	''' </summary>
	''' <param name="PI_HdStruct">(INPUT) ヘッダ ボディデータクラス</param>
	''' <param name="PI_MntYmd">(INPUT) データ更新年月日</param>
	''' <param name="PI_CanCommit">(INPUT) True = コミットする</param>
	''' <param name="PO_ErrMsg">(OUTPUT) エラーの詳細メッセージ</param>
	''' <param name="PI_AutoUpdate_JyuSyukkaFl">(INPUT) True = 受出荷済数を自動更新</param>
	''' <returns>RET = 0 :正常終了、<br/>
	'''         <> 0 :エラー</returns>
	''' <remarks>
	''' </remarks>
	Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypPrdHd,
										ByVal PI_MntYmd As String,
										ByVal PI_CanCommit As Boolean,
										ByRef PO_ErrMsg As String,
									   Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True,
										Optional ByVal PI_RecalcGenka As Boolean = False,
										Optional ByVal PI_RirekiKousinFl As Boolean = True) As Integer

		' Same result convention as InsertOneDenpyo: -255 until the Try completes.
		Dim RtnSts As Integer = -255

		Dim SubRtn As Integer
		Dim TranStartFl As Boolean = False

		Dim DefBd As gtypPrdBd = New gtypPrdBd

		Try
			PO_ErrMsg = ""

			'------------------------------------------------------------------------------------------
			'   グローバル変数に設定されている「入力可能下限年月日」と比較し、伝票日付が下限年月日以降か
			'------------------------------------------------------------------------------------------
			If (Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD) Then
				PO_ErrMsg = String.Concat("伝票日付には、入力可能年月日自(", Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD), ")以降の日付のみ指定可能です。")
				Exit Try
			End If

			'------------------------------------------------------------------------------------------
			'   グローバル変数に設定されている「入力可能上限年月日」と比較し、伝票日付が上限年月日以前か
			'------------------------------------------------------------------------------------------
			If (Trim(gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD) Then
				PO_ErrMsg = String.Concat("伝票日付には、入力可能年月日至(", Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD), ")以下の日付のみ指定可能です。")
				Exit Try
			End If

			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			'   トランザクションスタート
			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			If PI_CanCommit Then
				' As in the insert path, a False PI_CanCommit means this method neither begins,
				' commits nor rolls back.
				If (Me.m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok) Then
					PO_ErrMsg = "トランザクションの開始に失敗しました。"
					Exit Try
				End If
				TranStartFl = True
			End If


			'=========================================================================================
			'   ロックチェック＆ロック
			'=========================================================================================

			'-------------------------------------------------
			'   生産データ ヘッダ テーブル $更新用LOCKチェック
			'-------------------------------------------------
			SubRtn = Lock_D61_PRD_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
			' -100 means the stored CNTER differs from the one the caller loaded, and -150 means
			' the header row was not found; both codes are passed back unchanged so callers can
			' tell them apart, while other lock failures return -255.
			Select Case SubRtn
				Case -100, -150
					RtnSts = SubRtn
					Exit Try
				Case 0
					'OK
				Case Else
					Exit Try
			End Select

			'ロット管理あり、生産完了の場合
			If (PI_HdStruct.Kanseihin_LOT_FL = genmLotFl.LOT And PI_HdStruct.LOT_RENBAN = 0 And PI_HdStruct.PRD_STATE = genmPrdState.Finish) Then
				'親採番から処理番号を取得する
				SubRtn = FK01_GetSaiban_Oya(True, "B", 0, PI_HdStruct.LOT_RENBAN, PO_ErrMsg)
				' The lock is taken before the lot sequence is drawn, so a slip that fails the
				' lock check consumes no number.
				If SubRtn <> 0 Then
					Exit Try
				End If
				'LOT№がなければ自動採番した連番から作る
				If (Trim(PI_HdStruct.LOT_NO) = "" And PI_HdStruct.PRD_STATE = genmPrdState.Finish) Then
					'ロット№連番（出口日付の年下２桁） + 処理番号
					PI_HdStruct.LOT_NO = PI_HdStruct.END_YMD.Substring(2) + PI_HdStruct.LOT_RENBAN.ToString.PadLeft(3, "0")
				End If
			End If

			'-------------------------------------------------
			'   生産データ ヘッダ テーブル アップデート処理
			'-------------------------------------------------
			SubRtn = Update_D61_PRD_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
			' The header is updated first, while the lock taken above is held for the rest of the
			' transaction.
			If SubRtn <> 0 Then
				Exit Try
			End If

			'旧生産工程在庫の削除(R31)
			SubRtn = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
			' The old R31, R33 and R32 rows for this DATA_NO are always deleted and then rebuilt
			' below from the new PRD_STATE, so moving a slip, for example from Start to Finish,
			' leaves no stale stock rows.
			If SubRtn <> 0 Then
				Exit Try
			End If

			'旧LOTの削除(R33)
			SubRtn = Delete_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
			If SubRtn <> 0 Then
				Exit Try
			End If

			'---------------------------------------------------------------------------
			'   旧有効在庫の削除
			'---------------------------------------------------------------------------
			SubRtn = Delete_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
			If SubRtn <> 0 Then
				Exit Try
			End If

			'-------------------------------------------------
			'   生産データ ボディ テーブル アップデート処理
			'-------------------------------------------------
			For ii As Integer = 0 To PI_HdStruct.Bd.Count - 1
				' Each line is dispatched on its KousinSiji flag; entries with any flag other than
				' Add, Upd or Del are left untouched in the database.
				DefBd = PI_HdStruct.Bd(ii)

				Select Case DefBd.KousinSiji

					Case enmKouSiji.Add
						SubRtn = Insert_D62_PRD_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, DefBd, PI_MntYmd, PO_ErrMsg)
						If SubRtn <> 0 Then
							Exit Try
						End If

					Case enmKouSiji.Upd
						SubRtn = Update_D62_PRD_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, DefBd, PI_MntYmd, PO_ErrMsg)
						If SubRtn <> 0 Then
							Exit Try
						End If

					Case enmKouSiji.Del
						' Deletes the single line identified by MEI_SEQ, whereas DeleteOneDenpyo
						' passes -1 to remove every line.
						SubRtn = Delete_D62_PRD_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, DefBd.MEI_SEQ)
						If (SubRtn <> 0) Then
							Exit Try
						End If

				End Select

				' Writes the processed copy back into the caller's list, as in the insert path.
				PI_HdStruct.Bd(ii) = DefBd
			Next

			'生産中は有効在庫を製品在庫へ反映しない
			If (PI_HdStruct.PRD_STATE <> genmPrdState.Finish) Then
				'---------------------------------------------------------------------------
				'   有効在庫を製品在庫へ反映 処理
				'---------------------------------------------------------------------------
				SubRtn = Insert_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
				' The stock rows deleted above are re-created here under the same state rules as
				' InsertOneDenpyo.
				If SubRtn <> 0 Then
					Exit Try
				End If

			End If

			'生産中は使用ロット番号を生産中在庫へ反映
			If (PI_HdStruct.PRD_STATE = genmPrdState.Start) Then
				'---------------------------------------------------------------------------
				' 工程在庫(R31)に使用ロットを反映
				'---------------------------------------------------------------------------
				SubRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
				If SubRtn <> 0 Then
					Exit Try
				End If
			End If


			If (PI_HdStruct.PRD_STATE = genmPrdState.Finish) Then

				'---------------------------------------------------------------------------
				'   工程在庫(R31)に使用ロットを反映
				'---------------------------------------------------------------------------
				SubRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
				' A finished slip rebuilds R31, the optional header-product R31 row and R33
				' exactly as on insert.
				If SubRtn <> 0 Then
					Exit Try
				End If

				'　倉庫が入力されてた場合(製品登録の入力概要)(テスト)
				If (PI_HdStruct.SOUKO_CD.Trim <> "") Then

					'---------------------------------------------------------------------------
					'   工程在庫(R31)に親製品を反映
					'---------------------------------------------------------------------------
					SubRtn = Insert_R31_SOUKO_HIN_Hd(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
					If SubRtn <> 0 Then
						Exit Try
					End If

				End If

				'--------------------------------------------------------------------------
				'LOT(R33)に登録する
				'--------------------------------------------------------------------------
				SubRtn = Insert_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
				If SubRtn <> 0 Then
					Exit Try
				End If

			End If


			'-------------------------------------------------
			'   生産データ ヘッダ テーブル 履歴インサート処理
			'-------------------------------------------------
			If (PI_RirekiKousinFl = True) Then
				' History needs both the caller's PI_RirekiKousinFl, which defaults to True, and
				' the global setting; callers can pass False to save without a log entry.
				If (gunyRIREKI_KBN = genmRirekiKbn.Yes) Then

					'ヘッダの履歴を作成
					SubRtn = Insert_DR61_PRD_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
					If SubRtn <> 0 Then
						Exit Try
					End If

					'明細の履歴を作成
					SubRtn = Insert_DR62_PRD_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
					If SubRtn <> 0 Then
						Exit Try
					End If
				End If
			End If

			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			'   コミット
			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			If PI_CanCommit Then
				If Me.m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
					PO_ErrMsg = "トランザクションのコミットに失敗しました。"
					Exit Try
				End If
				TranStartFl = False
			End If

			' Success; the ByRef struct now holds any DEN_NO, LOT_NO and LOT_RENBAN set during the
			' call.
			RtnSts = 0
		Catch ex As Exception
			Dim sf1 As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString & vbCrLf & sf1.GetMethod.Name
		Finally
			'-------------------------------
			'   ロールバック
			'-------------------------------
			If PI_CanCommit Then
				If TranStartFl = True Then
					Me.m_Com01.RollBack()
					TranStartFl = False
				End If
			End If
		End Try

		Return (RtnSts)
	End Function

	''' <summary>
	''' 一括赤伝作成処理
	''' </summary>
	''' <param name="PI_HdStruct">(INPUT) ヘッダ ボディデータクラス</param>
	''' <param name="PI_MntYmd">(INPUT) データ更新年月日</param>
	''' <param name="PI_CanCommit">(INPUT) True = コミットする</param>
	''' <param name="PO_ErrMsg">(OUTPUT) エラーの詳細メッセージ</param>
	''' <returns>RET = 0 :正常終了、<br/>
	'''         <> 0 :エラー</returns>
	''' <remarks>
	''' 警告エラーの種類はERROR_NO.htmを参照
	''' </remarks>
	Public Function UpdateOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypPrdHd,
												   ByVal PI_MntYmd As String,
												   ByVal PI_CanCommit As Boolean,
												   ByRef PO_ErrMsg As String,
												   Optional ByVal PI_NeedTokskLock As Boolean = True) As Integer

		' Same result convention as the other save methods.
		Dim RtnSts As Integer = -255

		Dim SubRtn As Integer
		Dim TranStartFl As Boolean = False

		Try
			PO_ErrMsg = ""


			'*****************************************************************************************
			'   実行パラメータチェック
			'*****************************************************************************************
			'   DEN_NO = 999999999（一括赤伝票作成時に指定される値）以外は、許容しない
			If (PI_HdStruct.DEN_NO <> 999999999) Then
				' Both parameter checks run before any transaction or lock, so a rejected call
				' touches nothing in the database.
				PO_ErrMsg = String.Concat("通常伝票の更新処理をこの関数で行うことはできません。", vbCrLf, "UpdateOneDenpyo関数の方を利用してください。", vbCrLf, _
																"（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO & "、PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）", vbCrLf, vbCrLf, "<CLS_D61_Prd.UpdateOneDenpyo_IkkatuZei関数>")
				Exit Try
			End If

			'   ボディは1件固定
			If (PI_HdStruct.Bd.Count <> 1) Then
				' The count must be exactly 1, because only Bd(0) is written further down.
				PO_ErrMsg = String.Concat("ボディのリストの件数が不正です。", vbCrLf, _
																"（PI_HdStruct.Bd.Count = " & PI_HdStruct.Bd.Count & "'）", vbCrLf, vbCrLf, "<CLS_D61_Prd.UpdateOneDenpyo_IkkatuZei関数>")
				Exit Try
			End If

			'------------------------------------------------------------------------------------------
			'   グローバル変数に設定されている「入力可能下限年月日」と比較し、伝票日付が下限年月日以降か
			'------------------------------------------------------------------------------------------
			If (Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD) Then
				PO_ErrMsg = String.Concat("伝票日付には、入力可能年月日自(", Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD), ")以降の日付のみ指定可能です。")
				Exit Try
			End If

			'------------------------------------------------------------------------------------------
			'   グローバル変数に設定されている「入力可能上限年月日」と比較し、伝票日付が上限年月日以前か
			'------------------------------------------------------------------------------------------
			If (Trim(gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD) Then
				PO_ErrMsg = String.Concat("伝票日付には、入力可能年月日至(", Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD), ")以下の日付のみ指定可能です。")
				Exit Try
			End If

			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			'   トランザクションスタート
			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			If PI_CanCommit Then
				' Transaction handling follows the same PI_CanCommit rule as the other save
				' methods.
				If (Me.m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok) Then
					PO_ErrMsg = "トランザクションの開始に失敗しました。"
					Exit Try
				End If
				TranStartFl = True
			End If


			'=========================================================================================
			'   ロックチェック＆ロック
			'=========================================================================================

			'-------------------------------------------------
			'   生産データ ヘッダ テーブル $更新用LOCKチェック
			'-------------------------------------------------
			SubRtn = Lock_D61_PRD_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
			' Lock results are mapped as in UpdateOneDenpyo, with -100 and -150 passed through.
			Select Case SubRtn
				Case -100, -150
					RtnSts = SubRtn
					Exit Try
				Case 0
					'OK
				Case Else
					Exit Try
			End Select


			'-------------------------------------------------
			'   生産データ ヘッダ テーブル アップデート処理
			'-------------------------------------------------
			SubRtn = Update_D61_PRD_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
			' Unlike UpdateOneDenpyo, this path draws no lot sequence, does not delete or rebuild
			' any R31/R32/R33 rows, and ignores KousinSiji.
			If SubRtn <> 0 Then
				Exit Try
			End If


			'-------------------------------------------------
			'   生産データ ボディ テーブル アップデート処理
			'-------------------------------------------------
			'ボディは1件目固定
			SubRtn = Update_D62_PRD_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_HdStruct.Bd(0), PI_MntYmd, PO_ErrMsg)
			' Bd(0) is updated unconditionally, whatever its KousinSiji says.
			If SubRtn <> 0 Then
				Exit Try
			End If


			'-------------------------------------------------
			'   生産データ ヘッダ テーブル 履歴インサート処理
			'-------------------------------------------------
			If (gunyRIREKI_KBN = genmRirekiKbn.Yes) Then

				'ヘッダの履歴を作成
				SubRtn = Insert_DR61_PRD_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
				' History is written whenever the global setting is Yes; this method has no
				' per-call switch to suppress it.
				If SubRtn <> 0 Then
					Exit Try
				End If

				'明細の履歴を作成
				SubRtn = Insert_DR62_PRD_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
				If SubRtn <> 0 Then
					Exit Try
				End If
			End If

			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			'   コミット
			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			If PI_CanCommit Then
				If Me.m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
					PO_ErrMsg = "トランザクションのコミットに失敗しました。"
					Exit Try
				End If
				TranStartFl = False
			End If

			' Success; PI_NeedTokskLock has no effect on any step above.
			RtnSts = 0
		Catch ex As Exception
			Dim sf1 As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString & vbCrLf & sf1.GetMethod.Name
		Finally
			'-------------------------------
			'   ロールバック
			'-------------------------------
			If PI_CanCommit Then
				If TranStartFl = True Then
					Me.m_Com01.RollBack()
					TranStartFl = False
				End If
			End If
		End Try

		Return (RtnSts)
	End Function

#End Region

#End Region

#Region "生産データ 着工・完了外橋デリート"

	''' <summary>
	''' 生産データ ヘッダ 着工・完了外橋デリート処理
	''' </summary>
	''' <param name="PI_HdStruct">(INPUT) ヘッダ ボディデータクラス</param>
	''' <param name="PI_MntYmd">(INPUT) データ更新年月日</param>
	''' <param name="PI_CanCommit">(INPUT) True = コミットする</param>
	''' <param name="PO_ErrMsg">(OUTPUT) エラーの詳細メッセージ</param>
	''' <param name="PI_AutoUpdate_JyuSyukkaFl">(INPUT) True = 受出荷済数を自動更新</param>
	''' <returns>RET = 0 :正常終了、<br/>
	'''         <> 0 :エラー</returns>
	''' <remarks>
	''' </remarks>
	Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypPrdHd,
											ByVal PI_MntYmd As String,
											ByVal PI_CanCommit As Boolean,
											ByRef PO_ErrMsg As String,
											Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer

		' Same result convention as the other save methods.
		Dim RtnSts As Integer = -255

		Dim SubRtn As Integer
		Dim TranStartFl As Boolean = False

		Try
			PO_ErrMsg = ""

			'------------------------------------------------------------------------------------------
			'   グローバル変数に設定されている「入力可能下限年月日」と比較し、伝票日付が下限年月日以降か
			'------------------------------------------------------------------------------------------
			If (Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD) Then
				PO_ErrMsg = String.Concat("伝票日付には、入力可能年月日自(", Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD), ")以降の日付のみ指定可能です。")
				Exit Try
			End If

			'------------------------------------------------------------------------------------------
			'   グローバル変数に設定されている「入力可能上限年月日」と比較し、伝票日付が上限年月日以前か
			'------------------------------------------------------------------------------------------
			If (Trim(gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD) Then
				PO_ErrMsg = String.Concat("伝票日付には、入力可能年月日至(", Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD), ")以下の日付のみ指定可能です。")
				Exit Try
			End If

			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			'   トランザクションスタート
			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			If PI_CanCommit Then
				If (Me.m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok) Then
					PO_ErrMsg = "トランザクションの開始に失敗しました。"
					Exit Try
				End If
				TranStartFl = True
			End If


			'=========================================================================================
			'   ロックチェック＆ロック
			'=========================================================================================

			'-------------------------------------------------
			'   生産データ ヘッダ テーブル $更新用LOCKチェック
			'-------------------------------------------------
			SubRtn = Lock_D61_PRD_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
			' The lock and CNTER check run before anything is logged or deleted, so a stale or
			' missing slip is left untouched.
			Select Case SubRtn
				Case -100, -150
					RtnSts = SubRtn
					Exit Try
				Case 0
					'OK
				Case Else
					Exit Try
			End Select

			'-------------------------------------------------
			'   生産データ ヘッダ テーブル 履歴インサート処理
			'-------------------------------------------------
			If (gunyRIREKI_KBN = genmRirekiKbn.Yes) Then

				'ヘッダの履歴を作成
				SubRtn = Insert_DR61_PRD_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
				' History is written before the deletes, since the log calls receive only keys and
				' the rows they describe are gone afterwards.
				If SubRtn <> 0 Then
					Exit Try
				End If

				'明細の履歴を作成
				SubRtn = Insert_DR62_PRD_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
				If SubRtn <> 0 Then
					Exit Try
				End If
			End If


			'-------------------------------------------------
			'   生産データ ヘッダーテーブル デリート処理
			'-------------------------------------------------
			SubRtn = Delete_D61_PRD_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
			' Header and lines are removed first, then the stock rows R31, R33 and R32 that belong
			' to this DATA_NO.
			If SubRtn <> 0 Then
				Exit Try
			End If

			'-------------------------------------------------
			'   生産データ ボディ テーブル デリート処理
			'-------------------------------------------------
			'全行デリート
			SubRtn = Delete_D62_PRD_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
			' -1 for the line sequence removes every line of the slip, unlike the single MEI_SEQ
			' used in UpdateOneDenpyo.
			If SubRtn <> 0 Then
				Exit Try
			End If

			'--------------------------------------
			'生産工程在庫レコードの削除(R31)
			'--------------------------------------
			SubRtn = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
			' Each stock-table delete stops the whole delete on failure, and the rollback in
			' Finally undoes the header and line deletes done before it.
			If SubRtn <> 0 Then
				Exit Try
			End If

			'--------------------------------------
			'ロットレコードの削除(R33)
			'--------------------------------------
			SubRtn = Delete_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
			If SubRtn <> 0 Then
				Exit Try
			End If

			'--------------------------------------
			'有効在庫レコードの削除(R32)
			'--------------------------------------
			SubRtn = Delete_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
			If SubRtn <> 0 Then
				Exit Try
			End If

			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			'   コミット
			'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
			If PI_CanCommit Then
				If Me.m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
					PO_ErrMsg = "トランザクションのコミットに失敗しました。"
					Exit Try
				End If
				TranStartFl = False
			End If

			RtnSts = 0
		Catch ex As Exception
			Dim sf1 As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString & vbCrLf & sf1.GetMethod.Name
		Finally
			'-------------------------------
			'   ロールバック
			'-------------------------------
			If PI_CanCommit Then
				If TranStartFl = True Then
					Me.m_Com01.RollBack()
					TranStartFl = False
				End If
			End If
		End Try

		Return (RtnSts)
	End Function

#End Region

#Region "生産データヘッダーの$更新用テーブルロック"

	''' <summary>
	''' ヘッダー明細の$更新用テーブルロック
	''' </summary>
	''' <param name="PI_KaisyaCd">(INPUT) 会社コード</param>
	''' <param name="PI_DataNo">(INPUT) データNo</param>
	''' <param name="PO_ErrMsg">(OUTPUT) エラーメッセージ</param>
	''' <param name="PI_OldCnter">(INPUT) 更新カウンタ</param>
	''' <returns>RET = 0 :正常終了、<br/>
	'''         <> 0 :エラー</returns>
	''' <remarks>
	''' </remarks>
	Public Function Lock_D61_PRD_HD(ByVal PI_KaisyaCd As String,
										   ByVal PI_DataNo As Integer,
										   ByRef PO_ErrMsg As String,
										   Optional ByVal PI_OldCnter As Integer = -1) As Integer


		' Returns 0 when the row is locked and the counter matches, -100 on a counter mismatch,
		' -150 when the row is missing, and -255 otherwise.
		Dim RtnSts As Integer = -255
		Dim LuRc As Com01Def.Com01Err
		Dim SQLcmd As String
		Dim LuDs As DataSet = Nothing       'データセット用のインスタンス生成

		Try

			PO_ErrMsg = ""

			SQLcmd = ""
			' UPDLOCK makes SQL Server hold an update lock on the row until the surrounding
			' transaction ends, blocking other updaters; outside a transaction the lock lasts only
			' for this statement.
			SQLcmd &= "SELECT CNTER FROM D61_PRD_HD WITH (UPDLOCK) "
			SQLcmd &= "WHERE "
			' DATA_NO is an Integer and goes into the SQL as-is, while single quotes in KAISYA_CD
			' are doubled to keep the string literal closed.
			SQLcmd &= " DATA_NO = " & PI_DataNo & " AND "
			SQLcmd &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

			LuDs = New DataSet
			LuRc = Me.m_Com01.ExecuteAdapter(SQLcmd, LuDs, "")
			Select Case LuRc
				Case Com01Def.Com01Err.Ok
					' A PI_OldCnter of -1, the default, skips the version check. Otherwise the
					' stored CNTER must equal the value the caller read, so if the caller loaded 5
					' and another save has since made it 6, the call returns -100.
					If (PI_OldCnter = -1 OrElse CInt(LuDs.Tables(0).Rows(0).Item("CNTER")) = PI_OldCnter) Then
						'OK
					Else
						RtnSts = -100
						PO_ErrMsg = String.Concat("対象の生産データに対して他端末もしくは自端末から更新処理が行われています。", vbCrLf,
								"(生産データヘッダ　データNo[" & PI_DataNo & "])")
						Exit Try
					End If

				' The Inv case is reported as the row having been deleted, and its -150 is passed
				' straight back by the save methods.
				Case Com01Def.Com01Err.Inv
					RtnSts = -150
					PO_ErrMsg = String.Concat("対象の生産データは他端末もしくは自端末により削除されています。", vbCrLf,
							"(生産データヘッダ　データNo[" & PI_DataNo & "])")
					Exit Try

				' A lock conflict and every other failure keep -255 and differ only in their
				' message.
				Case Com01Def.Com01Err.LockErr
					PO_ErrMsg = String.Concat("他端末もしくは自端末で処理中のため更新できません。", vbCrLf,
							"(生産データヘッダ　データNo[" & PI_DataNo & "])")
					Exit Try

				Case Else
					PO_ErrMsg = String.Concat("対象の生産データのロックに失敗しました。", vbCrLf,
							"(生産データヘッダ　データNo[" & PI_DataNo & "])")
					Exit Try

			End Select

			' Reached only from the Ok case after the counter check passed.
			RtnSts = 0
		Catch ex As Exception
			Dim sf1 As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString & vbCrLf & sf1.GetMethod.Name
		Finally
			Try
				' Disposal sits in its own Try with an empty Catch, so an error while releasing
				' the DataSet cannot replace the result or the message already set.
				If LuDs Is Nothing = False Then
					LuDs.Dispose()
					LuDs = Nothing
				End If
			Catch ex As Exception

			End Try
		End Try

		Return (RtnSts)
	End Function

#End Region

End Class
