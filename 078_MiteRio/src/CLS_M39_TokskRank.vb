' Reads, inserts, updates and deletes rows of the M39_TOKSK_RANK table for the current company
' code gstrKaiCd, sending SQL through the shared Com01 object passed to the constructor. The read
' methods share one SELECT builder and one row-to-structure mapper. Update and delete first take
' an UPDLOCK on the row through FncLockMyRec, and update also checks the CNTER column as an
' optimistic-concurrency counter. Each write method can run in a transaction of its own or inside
' the caller's. Results come back as integer codes with a message in PO_ErrMsg: 0 for success, 15
' for no data, and negative values for failures, with -255 as the default.
Option Strict Off
Option Explicit On

Public Class CLS_M39_TokskRank
	
	Private Const C_CLASS_NAME As String = "CLS_M39_TokskRank"
	
	''' <summary>
	''' Every query in the class runs through this object, so it must be set before any method is
	''' called; the constructor guarantees that.
	''' </summary>
	Public m_Com01 As Com01
	
	Public Sub New(ByRef PI_Com01 As Com01)
		
		' Rejecting Nothing here lets the later methods call m_Com01 without checking it again.
		If PI_Com01 Is Nothing Then
			Throw New Exception("CLS_M39_TokskRank初期化エラー  PI_Com01がNothingです")
		End If
		
		m_Com01 = PI_Com01
		
	End Sub
	
	''' <summary>
	''' Fills PO_DataList with every rank row for the company, ordered by code, by passing an empty
	''' code to FncMakeSqlRead and mapping each row through SetToStruct.
	''' </summary>
	Public Function GetTokskRank(ByRef PO_DataList As System.Collections.Generic.List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer
		
		Dim w_Res As Com01Def.Com01Err
		Dim w_Sql As String
		Dim w_R As Integer
		Dim w_I As Integer
		
		Dim w_Ds As DataSet = Nothing
		
		Dim w_DtaStruct As MstDef.gtypBnr = New MstDef.gtypBnr
		
		Const C_FUNC_NAME As String = "GetTokskRank"
		
		' The function starts at -255, so any early Exit Function or caught exception reports
		' failure unless a later line sets 0 or 15.
		GetTokskRank = -255
		Try
			
			PO_ErrMsg = ""
			
			If PO_DataList Is Nothing Then
				PO_ErrMsg = "得意先ランクデータを設定するリストがNothingです"
				Exit Function
			End If
			
			' The list is cleared before the query runs, so on failure or no rows the caller gets
			' an empty list rather than stale entries.
			PO_DataList.Clear()
			
			w_Sql = ""
			
			w_Sql = FncMakeSqlRead("")
			
			w_Ds = New DataSet
			
			w_Res = m_Com01.ExecuteAdapter(w_Sql, w_Ds, "")
			
			If w_Res < 0 Then
				PO_ErrMsg = "得意先ランクマスタの読み込みに失敗しました。"
				Exit Function
			End If
			
			' An Inv result returns 15 before any row is touched; the other methods here also
			' treat Inv as no rows found.
			If w_Res = Com01Def.Com01Err.Inv Then
				GetTokskRank = 15
				w_Ds.Dispose()
				w_Ds = Nothing
				Exit Function
			End If
			
			For w_I = 0 To w_Ds.Tables(0).Rows.Count - 1
				With w_Ds.Tables(0).Rows(w_I)
					Call SetToStruct(w_Ds.Tables(0).Rows(w_I), w_DtaStruct)
				End With
				PO_DataList.Add(w_DtaStruct)
			Next 
			
			w_Ds.Dispose()
			w_Ds = Nothing
			
			If w_Res = Com01Def.Com01Err.Inv Then
				GetTokskRank = 15
				Exit Function
			End If
			
			GetTokskRank = 0
			
		Catch ex As Exception
			' Frame 0 of a new StackTrace is the current method, so the message ends with this
			' class's type name and "GetTokskRank".
			Dim w_Frame As StackFrame = (New StackTrace).GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & w_Frame.GetMethod.ReflectedType.ToString & vbCrLf & w_Frame.GetMethod.Name
		Finally
			Try
				' The cleanup in Finally covers the exception path, where the DataSet has not yet
				' been disposed and set to Nothing.
				If w_Ds Is Nothing = False Then
					w_Ds.Dispose()
				End If
			Catch ex As Exception

			End Try
		End Try
		
	End Function
	
	''' <summary>
	''' Maps one result row into the structure after resetting it with Initialize, so fields the
	''' mapping does not set are left at their initialized values.
	''' </summary>
	Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As MstDef.gtypBnr)
		PO_Struct.Initialize()
		With PI_DataRow
			PO_Struct.CD = .Item("TOKSK_RANK_CD")
			PO_Struct.NM = .Item("TOKSK_RANK_NM")
			' Invariant format info keeps the "/" and ":" separators fixed whatever the machine's
			' culture is, so the strings can be written back verbatim by FncInsert and FncUpdate.
			PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
			PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
			PO_Struct.INPMAN = .Item("INPMAN")
			PO_Struct.INPMAN_RM = .Item("INPMAN_RM")
			PO_Struct.CNTER = .Item("CNTER")
			
		End With
	End Sub
	
	''' <summary>
	''' Same query as the list overload, but the rows go into the caller's DataSet under PI_TableNm.
	''' The DataSet belongs to the caller and is not disposed here.
	''' </summary>
	Public Function GetTokskRank(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
		
		Dim w_Res As Com01Def.Com01Err
		Dim w_Sql As String
		
		Const C_FUNC_NAME As String = "GetTokskRank"
		
		GetTokskRank = -255
		
		Try
			
			PO_ErrMsg = ""
			
			If PO_Ds Is Nothing Then
				PO_ErrMsg = "得意先ランクデータを設定するDataSetがNothingです"
				Exit Function
			End If
			
			w_Sql = ""
			
			w_Sql = FncMakeSqlRead("")
			
			w_Res = m_Com01.ExecuteAdapter(w_Sql, PO_Ds, PI_TableNm)
			
			If w_Res < 0 Then
				PO_ErrMsg = "得意先ランクマスタの読み込みに失敗しました。"
				Exit Function
			End If
			
			If w_Res = Com01Def.Com01Err.Inv Then
				GetTokskRank = 15
				Exit Function
			End If
			
			GetTokskRank = 0
			
		Catch ex As Exception
			Dim w_Frame As StackFrame = (New StackTrace).GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & w_Frame.GetMethod.ReflectedType.ToString & vbCrLf & w_Frame.GetMethod.Name
		End Try
		
	End Function
	
	''' <summary>
	''' Builds the shared SELECT. An empty PI_Cd returns every rank for the company, and any other
	''' value limits the result to that code.
	''' </summary>
	Private Function FncMakeSqlRead(ByVal PI_Cd As String) As String
		
		Dim w_Sql As String

        w_Sql = ""

        w_Sql = "SELECT "
        w_Sql = w_Sql & " TR.TOKSK_RANK_CD, "
        w_Sql = w_Sql & " TR.TOKSK_RANK_NM, "
        w_Sql = w_Sql & " TR.TRK_YMD, "
        w_Sql = w_Sql & " TR.MNT_YMD, "
        w_Sql = w_Sql & " TR.INPMAN, "
        w_Sql = w_Sql & " TR.CNTER, "
        w_Sql = w_Sql & " IsNull(TNT.TAN_RM, '') AS INPMAN_RM "
        w_Sql = w_Sql & "FROM "
        w_Sql = w_Sql & " M39_TOKSK_RANK AS TR "
        ' LEFT JOIN keeps rank rows that have no matching staff row, and IsNull then turns their
        ' INPMAN_RM into '' instead of NULL.
        w_Sql = w_Sql & "LEFT JOIN M29_TANTO AS TNT ON "
        w_Sql = w_Sql & " TNT.TAN_CD = TR.INPMAN AND "
        w_Sql = w_Sql & " TNT.KAISYA_CD = TR.KAISYA_CD "
        w_Sql = w_Sql & "WHERE "

        ' Example: PI_Cd "A'1" adds TR.TOKSK_RANK_CD = 'A''1' AND, doubling the quote so it stays
        ' inside the literal. With an empty code this clause is skipped and the company filter
        ' follows WHERE directly.
        If PI_Cd <> "" Then
            w_Sql = w_Sql & " TR.TOKSK_RANK_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
        End If

        w_Sql = w_Sql & " TR.KAISYA_CD = '" & gstrKaiCd & "' "
        w_Sql = w_Sql & "ORDER BY TR.TOKSK_RANK_CD ASC "
        Return w_Sql

    End Function
	
	''' <summary>
	''' Reads a single rank by code into PO_Data. It returns 15 when no row matches, and PO_Data is
	''' left initialized in that case.
	''' </summary>
	Public Function GetOneTokskRank(ByVal PI_Cd As String, ByRef PO_Data As MstDef.gtypBnr, ByRef PO_ErrMsg As String) As Integer
		
		Dim w_Res As Com01Def.Com01Err
		Dim w_Sql As String
		
		Dim w_Ds As DataSet = Nothing
		
		Const C_FUNC_NAME As String = "GetOneTokskRank"
		
		GetOneTokskRank = -255
		
		Try
			
			PO_ErrMsg = ""
			
			PO_Data.Initialize()
			
			w_Sql = ""
			
			w_Sql = FncMakeSqlRead(PI_Cd)
			
			w_Ds = New DataSet
			
			w_Res = m_Com01.ExecuteAdapter(w_Sql, w_Ds, "")
			
			If w_Res < 0 Then
				PO_ErrMsg = "得意先ランクマスタの読み込みに失敗しました。"
				Exit Function
			End If
			
			If w_Res = Com01Def.Com01Err.Inv Then
				GetOneTokskRank = 15
				w_Ds.Dispose()
				w_Ds = Nothing
				Exit Function
			End If
			
			' After an Ok result, the first row is taken as the match for the code.
			With w_Ds.Tables(0).Rows(0)
				Call SetToStruct(w_Ds.Tables(0).Rows(0), PO_Data)
			End With
			
			w_Ds.Dispose()
			w_Ds = Nothing
			
			GetOneTokskRank = 0
			
		Catch ex As Exception
			Dim w_Frame As StackFrame = (New StackTrace).GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & w_Frame.GetMethod.ReflectedType.ToString & vbCrLf & w_Frame.GetMethod.Name
		Finally
			Try
				If w_Ds Is Nothing = False Then
					w_Ds.Dispose()
				End If
			Catch ex As Exception
				
			End Try
		End Try
		
	End Function
	
	''' <summary>
	''' Inserts one rank for the current company. When PI_CanCommit is True the method begins and
	''' commits its own transaction; otherwise it runs inside the caller's transaction and neither
	''' commits nor rolls back.
	''' </summary>
	Public Function FncInsert(ByRef PI_AddStruct As MstDef.gtypBnr, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
		
		Dim w_Res As Com01Def.Com01Err
		Dim w_BeginTrn As Boolean = False
		Dim w_Sql As String
		
		Const C_FUNC_NAME As String = "FncInsert"
		
		FncInsert = -255
		
		Try
			
			PO_ErrMsg = ""
			
			If PI_CanCommit = True Then
				
				w_Res = m_Com01.BeginTrans()
				If w_Res <> Com01Def.Com01Err.Ok Then
					PO_ErrMsg = "トランザクションの開始に失敗しました。"
					Exit Try
				End If
				' This flag tells the Finally block that a transaction opened here is still
				' pending and must be rolled back on failure.
				w_BeginTrn = True
				
			End If
			
			w_Sql = ""
			
			w_Sql = "INSERT INTO M39_TOKSK_RANK ("
			w_Sql = w_Sql & " KAISYA_CD, "
			w_Sql = w_Sql & " TOKSK_RANK_CD, "
			w_Sql = w_Sql & " TOKSK_RANK_NM, "
			w_Sql = w_Sql & " TRK_YMD, "
			w_Sql = w_Sql & " MNT_YMD, "
			w_Sql = w_Sql & " INPMAN, "
			w_Sql = w_Sql & " CNTER "
			w_Sql = w_Sql & ") VALUES ("
			w_Sql = w_Sql & "'" & gstrKaiCd & "', "
			w_Sql = w_Sql & "'" & Replace(PI_AddStruct.CD, "'", "''") & "', "
			w_Sql = w_Sql & "N'" & Replace(PI_AddStruct.NM, "'", "''") & "', "
			' Blank date strings are replaced by the value of gcnnMain.GetSvrTime(False);
			' non-blank ones are written as given, for example the format produced by SetToStruct.
			If PI_AddStruct.TRK_YMD <> "" Then
				w_Sql = w_Sql & "'" & Replace(PI_AddStruct.TRK_YMD, "'", "''") & "', "
			Else
				w_Sql = w_Sql & " '" & gcnnMain.GetSvrTime(False) & "', "
			End If
			If PI_AddStruct.MNT_YMD <> "" Then
				w_Sql = w_Sql & "'" & Replace(PI_AddStruct.MNT_YMD, "'", "''") & "', "
			Else
				w_Sql = w_Sql & " '" & gcnnMain.GetSvrTime(False) & "', "
			End If
			w_Sql = w_Sql & "'" & Replace(PI_AddStruct.INPMAN, "'", "''") & "', "
			' New rows start with CNTER 0. FncUpdate increments it and FncLockMyRec compares it.
			w_Sql = w_Sql & "0 "
			w_Sql = w_Sql & ") "
			
			' INSERT文の発行
			w_Res = m_Com01.RunSql(w_Sql, 0)
			' Each failure sets its own code: -100 for a duplicate key, -115 for a lock conflict,
			' and -255 for any other error.
			If w_Res = Com01Def.Com01Err.PrKeyErr Then
				PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
				PO_ErrMsg = PO_ErrMsg & "(得意先ランクマスタ　得意先ランクコード[" & PI_AddStruct.CD & "])"
				FncInsert = -100
				Exit Try
			ElseIf w_Res = Com01Def.Com01Err.LockErr Then
				PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
				PO_ErrMsg = PO_ErrMsg & "(得意先ランクマスタ　得意先ランクコード[" & PI_AddStruct.CD & "])"
				FncInsert = -115
				Exit Try
			ElseIf w_Res <> Com01Def.Com01Err.Ok Then
				PO_ErrMsg = "得意先ランクマスタの追加に失敗しました。"
				PO_ErrMsg = PO_ErrMsg & "(得意先ランクマスタ　得意先ランクコード[" & PI_AddStruct.CD & "])"
				Exit Try
			End If
			
			
			If PI_CanCommit = True Then
				'コミットする
				m_Com01.Commit()
				' Clearing the flag after Commit stops the Finally block from rolling back a
				' transaction that is already committed.
				w_BeginTrn = False
			End If
			
			FncInsert = 0
			
		Catch ex As Exception
			Dim w_Frame As StackFrame = (New StackTrace).GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & w_Frame.GetMethod.ReflectedType.ToString & vbCrLf & w_Frame.GetMethod.Name
		Finally
			
			' Rollback happens only when this method opened the transaction and the result is not
			' 0, which includes a caught exception.
			If FncInsert <> 0 And PI_CanCommit = True And w_BeginTrn = True Then
				'ロールバックする
				m_Com01.RollBack()
				w_BeginTrn = False
			End If
			
		End Try
		
	End Function
	
	''' <summary>
	''' Updates name, maintenance date, input person and counter for one code. The row must first
	''' pass FncLockMyRec with the CNTER value the caller read.
	''' </summary>
	Public Function FncUpdate(ByRef PI_UpdStruct As MstDef.gtypBnr, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
		
		Dim w_Res As Com01Def.Com01Err
		Dim w_Cnt As Integer
		Dim w_Sql As String
		Dim w_LockRes As Integer
		Dim w_BeginTrn As Boolean = False
		
		Const C_FUNC_NAME As String = "FncUpdate"
		
		FncUpdate = -255
		
		Try
			
			PO_ErrMsg = ""
			
			If PI_CanCommit = True Then
				
				w_Res = m_Com01.BeginTrans()
				If w_Res <> Com01Def.Com01Err.Ok Then
					PO_ErrMsg = "トランザクションの開始に失敗しました。"
					Exit Try
				End If
				w_BeginTrn = True
				
			End If
			
			' Example: the caller read CNTER 3. If another process has already updated the row,
			' the stored value is 4, so this returns -100 and no UPDATE runs. Otherwise the UPDATE
			' below sets CNTER to 4.
			w_LockRes = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
			If w_LockRes <> 0 Then
				FncUpdate = w_LockRes
				Exit Try
			End If
			
			w_Sql = ""
			
			w_Sql = "UPDATE M39_TOKSK_RANK SET "
			w_Sql = w_Sql & " TOKSK_RANK_NM = N'" & Replace(PI_UpdStruct.NM, "'", "''") & "', "
			If PI_UpdStruct.MNT_YMD <> "" Then
				w_Sql = w_Sql & " MNT_YMD = '" & Replace(PI_UpdStruct.MNT_YMD, "'", "''") & "', "
			Else
				w_Sql = w_Sql & " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
			End If
			w_Sql = w_Sql & " INPMAN = '" & Replace(PI_UpdStruct.INPMAN, "'", "''") & "', "
			w_Sql = w_Sql & " CNTER = (CNTER + 1) "
			w_Sql = w_Sql & "WHERE "
			w_Sql = w_Sql & " TOKSK_RANK_CD = '" & Replace(PI_UpdStruct.CD, "'", "''") & "' AND "
			w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "
			w_Res = m_Com01.RunSql(w_Sql, w_Cnt)
			If w_Res = Com01Def.Com01Err.LockErr Then
				PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
				PO_ErrMsg = PO_ErrMsg & "(得意先ランクマスタ　得意先ランクコード[" & PI_UpdStruct.CD & "])"
				FncUpdate = -115
				Exit Try
			ElseIf w_Res <> Com01Def.Com01Err.Ok Then
				PO_ErrMsg = "得意先ランクマスタの更新に失敗しました。"
				PO_ErrMsg = PO_ErrMsg & "(得意先ランクマスタ　得意先ランクコード[" & PI_UpdStruct.CD & "])"
				Exit Try
			ElseIf w_Cnt <> 1 Then
				PO_ErrMsg = "更新データがありませんでした。"
				PO_ErrMsg = PO_ErrMsg & "(得意先ランクマスタ　得意先ランクコード[" & PI_UpdStruct.CD & "])"
				Exit Try
			End If
			
			
			If PI_CanCommit = True Then
				'コミットする
				m_Com01.Commit()
				w_BeginTrn = False
			End If
			
			FncUpdate = 0
			
		Catch ex As Exception
			Dim w_Frame As StackFrame = (New StackTrace).GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & w_Frame.GetMethod.ReflectedType.ToString & vbCrLf & w_Frame.GetMethod.Name
		Finally
			
			If FncUpdate <> 0 And PI_CanCommit = True And w_BeginTrn = True Then
				
				'ロールバックする
				m_Com01.RollBack()
				w_BeginTrn = False
				
			End If
			
		End Try
		
	End Function
	
	''' <summary>
	''' Deletes one code. It first checks that no referencing table uses the code, then locks the
	''' row and deletes it, with the same transaction handling as FncInsert.
	''' </summary>
	Public Function FncDelete(ByVal PI_Cd As String, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
		
		Dim w_Res As Com01Def.Com01Err
		Dim w_Cnt As Integer
		Dim w_LockRes As Integer
		Dim w_Sql As String
		Dim w_BeginTrn As Boolean = False
		
		Const C_FUNC_NAME As String = "FncDelete"
		
		FncDelete = -255
		
		Try
			
			PO_ErrMsg = ""
			
			' The reference check runs before any transaction is opened, so a code that is in use
			' is rejected without touching a transaction.
			w_Cnt = FncDeleteCheck(PI_Cd, PO_ErrMsg)
			If w_Cnt < 0 Then Exit Try
			If w_Cnt = 15 Then
				FncDelete = -105 'データなし
				Exit Try
			End If
			
			If PI_CanCommit = True Then
				
				w_Res = m_Com01.BeginTrans()
				If w_Res <> Com01Def.Com01Err.Ok Then
					PO_ErrMsg = "トランザクションの開始に失敗しました。"
					Exit Try
				End If
				w_BeginTrn = True
				
			End If
			
			' Passing -1 skips the counter comparison, so the row is locked only to confirm it
			' still exists and to hold it.
			w_LockRes = FncLockMyRec(PI_Cd, PO_ErrMsg, -1)
			If w_LockRes <> 0 Then
				FncDelete = w_LockRes
				Exit Try
			End If
			
			w_Sql = ""
			
			w_Sql = "DELETE FROM M39_TOKSK_RANK "
			w_Sql = w_Sql & "WHERE "
			w_Sql = w_Sql & " TOKSK_RANK_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
			w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "
			w_Res = m_Com01.RunSql(w_Sql, 0)
			If w_Res = Com01Def.Com01Err.LockErr Then
				PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
				PO_ErrMsg = PO_ErrMsg & "(得意先ランクマスタ　得意先ランクコード[" & PI_Cd & "])"
				FncDelete = -115
				Exit Try
			ElseIf w_Res <> Com01Def.Com01Err.Ok Then
				PO_ErrMsg = "得意先ランクマスタの更新に失敗しました。"
				PO_ErrMsg = PO_ErrMsg & "(得意先ランクマスタ　得意先ランクコード[" & PI_Cd & "])"
				Exit Try
			End If
			
			If PI_CanCommit = True Then
				'コミットする
				m_Com01.Commit()
				w_BeginTrn = False
			End If
			
			FncDelete = 0
			
		Catch ex As Exception
			Dim w_Frame As StackFrame = (New StackTrace).GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & w_Frame.GetMethod.ReflectedType.ToString & vbCrLf & w_Frame.GetMethod.Name
		Finally
			
			If FncDelete <> 0 And PI_CanCommit = True And w_BeginTrn = True Then
				
				'ロールバックする
				m_Com01.RollBack()
				w_BeginTrn = False
				
			End If
			
		End Try
		
	End Function
	
	''' <summary>
	''' Locks one row with UPDLOCK for the rest of the current transaction and, unless PI_OldCnter
	''' is -1, checks that the stored CNTER still equals it. It returns 0 when the row is locked,
	''' -150 when the row is gone, -100 when the counter differs, and -255 on a lock conflict or any
	''' other failure.
	''' </summary>
	Public Function FncLockMyRec(ByVal PI_Cd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
		
		Dim w_Res As Com01Def.Com01Err
		Dim w_Sql As String
		
		Dim w_Ds As DataSet = Nothing
		
		Const C_FUNC_NAME As String = "FncLockMyRec"
		
		FncLockMyRec = -255
		
		Try
			
			PO_ErrMsg = ""
			
			w_Sql = ""
			
			' Without an open transaction the UPDLOCK is released when the statement ends, so the
			' lock only protects the later UPDATE or DELETE when a transaction is active.
			w_Sql = "SELECT CNTER FROM M39_TOKSK_RANK WITH (UPDLOCK) "
			w_Sql = w_Sql & "WHERE "
			w_Sql = w_Sql & " TOKSK_RANK_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
			w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "
			
			w_Ds = New DataSet
			
			w_Res = m_Com01.ExecuteAdapter(w_Sql, w_Ds, "")
			
			Select Case w_Res
				Case Com01Def.Com01Err.LockErr
					PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
					PO_ErrMsg = PO_ErrMsg & "(得意先ランクマスタ　得意先ランクコード[" & PI_Cd & "])"
					Exit Try
					
				Case Com01Def.Com01Err.Inv
					PO_ErrMsg = "他の端末または他の処理により削除されています。"
					PO_ErrMsg = PO_ErrMsg & "(得意先ランクマスタ　得意先ランクコード[" & PI_Cd & "])"
					FncLockMyRec = -150 '削除されている場合
					Exit Try
					
				Case Com01Def.Com01Err.Ok
					
				Case Else
					PO_ErrMsg = "得意先ランクマスタのロックに失敗しました。"
					PO_ErrMsg = PO_ErrMsg & "(得意先ランクマスタ　得意先ランクコード[" & PI_Cd & "])"
					Exit Try
					
			End Select
			' Reaching this point means the result was Ok, so Rows(0) is the locked row.
			If PI_OldCnter <> -1 Then
				If CInt(w_Ds.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
					PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
					PO_ErrMsg = PO_ErrMsg & "(得意先ランクマスタ　得意先ランクコード[" & PI_Cd & "])"
					FncLockMyRec = -100 '既存データ更新があった場合
					Exit Try
				End If
			End If
			
			w_Ds.Dispose()
			w_Ds = Nothing
			
			FncLockMyRec = 0
			
		Catch ex As Exception
			Dim w_Frame As StackFrame = (New StackTrace).GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & w_Frame.GetMethod.ReflectedType.ToString & vbCrLf & w_Frame.GetMethod.Name
		Finally
			Try
				If w_Ds Is Nothing = False Then
					w_Ds.Dispose()
				End If
			Catch ex As Exception
				
			End Try
		End Try
		
	End Function
	
	''' <summary>
	''' Checks each table listed in the Select Case for rows of this company that still use the rank
	''' code, and stops at the first table that does.
	''' </summary>
	Public Function FncDeleteCheck(ByVal PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer
		
		Dim w_Res As Com01Def.Com01Err
		Dim w_R As Integer
		Dim w_Sql As String
		Dim w_Ds As DataSet = Nothing
		
		Dim w_Tbl As String
		Dim w_TblNm As String
		Dim w_ColNm As String
		
		Const C_FUNC_NAME As String = "FncDeleteCheck"
		
		FncDeleteCheck = -255
		
		Try
			
			PO_ErrMsg = ""
			
			w_Tbl = ""
			w_TblNm = ""
			
			w_ColNm = "TOKSK_RANK_CD"
			
			w_R = 0
			' w_R picks the next table. The Case Is > 1 branch leaves the loop once both listed
			' tables have been checked.
			Do
				
				Select Case w_R
					Case 0
						w_Tbl = "M59_KOUSYU_TNK"
						w_TblNm = "鋼種形状寸法別単価マスタ"
						
					Case 1
						w_Tbl = "M32_TOKSK"
						w_TblNm = "得意先マスタ"
						
					Case Is > 1
						Exit Do
						
				End Select
				
				w_Sql = ""
				
				' Only the presence of rows matters, so the query selects just the code column. An
				' Ok result means at least one referencing row exists.
				w_Sql = "SELECT " & w_ColNm & " FROM " & w_Tbl & " WHERE " & w_ColNm & " = '" & Replace(PI_DelCd, "'", "''") & "' "
				w_Sql = w_Sql & " AND KAISYA_CD = '" & gstrKaiCd & "' "
				
				w_Ds = New DataSet
				
				w_Res = m_Com01.ExecuteAdapter(w_Sql, w_Ds, "")
				
				' Inv, meaning no referencing rows, is the only result that lets the loop go on to
				' the next table.
				If w_Res = Com01Def.Com01Err.Ok Then
					PO_ErrMsg = "この得意先ランクは" & w_TblNm & "で使用されているため削除できません(得意先ランクコード[" & PI_DelCd & "])"
					FncDeleteCheck = 15
					Exit Try
				ElseIf w_Res <> Com01Def.Com01Err.Inv Then
					PO_ErrMsg = w_TblNm & "での使用チェックに失敗しました(得意先ランクコード[" & PI_DelCd & "])"
					Exit Try
				End If
				
				w_Ds.Dispose()
				
				w_R = w_R + 1
				
			Loop While w_R <= 20
			
			' Zero is returned only when no listed table references the code. A referencing table
			' returns 15, and every other outcome stays at -255.
			FncDeleteCheck = 0
			
		Catch ex As Exception
			Dim w_Frame As StackFrame = (New StackTrace).GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & w_Frame.GetMethod.ReflectedType.ToString & vbCrLf & w_Frame.GetMethod.Name
		End Try
		
	End Function
End Class
