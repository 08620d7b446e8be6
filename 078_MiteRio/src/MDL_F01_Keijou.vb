' Imports one master table from a tab- or comma-separated text file, inserting or updating one
' record per data line, and fills the list of importable items shown to the user. Import_Keijou
' reads the whole file, builds m_clsKeijou through GetMasterList_NeedAlways, opens a transaction
' on gcnnMain and then, for each data line, calls CheckDataLine and then Kousin. CheckDataLine
' leaves the insert-or-update decision in m_existMyRec, and Kousin reads it, so the two must run
' in that order for the same line. Any failure or cancel rolls back every row already written, and
' success commits them all at once.
Option Strict On
Option Explicit On


Imports System.Text

Module MDL_F01_Keijou

	''' <summary>
	''' Created anew on gcnnMain at each import by GetMasterList_NeedAlways, then used by
	''' CheckDataLine for lock and lookup and by Kousin for the write, so it must exist before the
	''' row loop starts.
	''' </summary>
	Private m_clsKeijou As CLS_M12_KEIJOU

	''' <summary>
	''' Per-row flag set by CheckDataLine when it handles the code column: True when the lock call
	''' finds the record, False when it reports -150; Kousin reads it to choose update or insert.
	''' </summary>
	Private m_existMyRec As Boolean


	''' <summary>
	''' Item IDs that m_arrID maps to file columns; ListEnd is not an ID but the count of real items
	''' (3), used as the loop bound in SetListKeijouItem.
	''' </summary>
	Private Enum MyId
		KEIJOU_CD
		KEIJOU_NM
		JUR_KEI_FL
		ListEnd
	End Enum

	Public Function Import_Keijou(ByVal PI_FilePath As String, _
									ByVal PI_IdLineNo As Integer, _
									ByRef PO_ErrMsg As String) As Integer

		'********************************************************************************
		'*	処理概要	:	形状マスタインポート
		'*	戻り値		:	
		'********************************************************************************
		Const Fn_NAME As String = "Public Function Import_Keijou"

		' Stays C_ERR on every early exit, including cancel, which is what makes the Finally block
		' roll back.
		Dim intRtn As Integer = Com01Def.C_ERR

		Dim sqlTransKeijou As Boolean = False

        Try
            PO_ErrMsg = ""

            ' Counters are reset here and increased only by Kousin, so after a run they count the
            ' rows written in this call, even if those rows were later rolled back.
            m_insCnt = 0
            m_updCnt = 0


            '-----------------------------------------------------
            '-- インポートファイル存在チェック
            '-----------------------------------------------------
            If PI_FilePath = "" Then

                PO_ErrMsg = "形状マスタインポートのファイルパスが指定されていません"
                GoTo Exit_Function

            End If



            m_frmSyori.SetBarValue(1, 0, 0)


            '-----------------------------------------------------
            '-- テキストデータキャッシュ変換とファイルの読み取り
            '-----------------------------------------------------
            Dim aryFileAll() As String

            ' 0 selects code page 932 (Shift_JIS); any other value selects 65001 (UTF-8).
            If m_txtCharactorCode = 0 Then      'SHIFT_JIS
                aryFileAll = System.IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(932))
            Else                                'UTF-8
                aryFileAll = System.IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(65001))
            End If


            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo Exit_Function
            End If


            '-----------------------------------------------------
            '-- マスタ取得
            '-----------------------------------------------------
            If GetMasterList_NeedAlways(PO_ErrMsg) <> Com01Def.C_OK Then GoTo Exit_Function


            '-----------------------------------------------------
            '-- データ行への処理
            '-----------------------------------------------------
            m_frmSyori.SetBarValue(aryFileAll.Length, 0, 0)



            '----------------------------------------------------
            '--  トランザクション開始
            '----------------------------------------------------
            If gcnnMain.BeginTrans <> Com01Def.C_OK Then
                '戻り値エラーの場合

                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                GoTo Exit_Function

            Else
                ' Tracks whether a transaction is open, so Finally rolls back only when BeginTrans
                ' succeeded and Commit has not yet run.
                sqlTransKeijou = True

            End If


            ' PI_IdLineNo is a zero-based index of the first data line; earlier lines are skipped.
            ' If it is at or past the end, no row runs and an empty transaction is committed with
            ' C_OK.
            For ixLine As Integer = PI_IdLineNo To aryFileAll.Length - 1
                Dim udt_Keijou As CLS_M12_KEIJOU.gtypKeijou : udt_Keijou = New CLS_M12_KEIJOU.gtypKeijou

                If CheckDataLine(aryFileAll(ixLine), udt_Keijou, PO_ErrMsg) <> Com01Def.C_OK Then
                    ' Prefixes the one-based line number, e.g. ixLine 4 gives "5行目" above the
                    ' row's own message.
                    PO_ErrMsg = (ixLine + 1).ToString & "行目" & ControlChars.NewLine & PO_ErrMsg
                    GoTo Exit_Function
                End If


                If Kousin(udt_Keijou, PO_ErrMsg) <> Com01Def.C_OK Then
                    PO_ErrMsg = (ixLine + 1).ToString & "行目" & ControlChars.NewLine & PO_ErrMsg
                    GoTo Exit_Function
                End If

                ' Cancel is checked after each row. A cancel leaves intRtn as an error, so the rows
                ' already written are rolled back.
                m_frmSyori.CountUp(3)
                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo Exit_Function
                End If
            Next


            gcnnMain.Commit()
            ' Cleared straight after Commit, so an exception after this point cannot trigger a
            ' rollback of committed rows.
            sqlTransKeijou = False


            intRtn = Com01Def.C_OK

Exit_Function:

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            ' Frame 0 of a new StackTrace is this method, so the message ends with the declaring
            ' type and method name.
            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & st.GetMethod.ReflectedType.ToString & ControlChars.NewLine & st.GetMethod.Name

        Finally
            ' Rollback needs both conditions: a failed or cancelled result and a transaction still
            ' open.
            If intRtn <> Com01Def.C_OK And sqlTransKeijou = True Then
                gcnnMain.RollBack()
                sqlTransKeijou = False
            End If

        End Try

        Return intRtn

    End Function


    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer
        '--------------------------------------------------------------------------------
        '   処理概要    :   更新でも新規登録でもとりあえず必要なマスタ取得
        '--------------------------------------------------------------------------------
        Const Fn_Name As String = "Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer"

        Dim ret As Integer = Com01Def.C_ERR

        Try
            PO_ErrMsg = ""

            m_frmSyori.SetBarValue(1, 0, 0)

            ' A cancel detected just after this still leaves the object created, but the return
            ' value stays C_ERR.
            m_clsKeijou = New CLS_M12_KEIJOU(gcnnMain)

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo Exit_Function
            End If

            ret = Com01Def.C_OK

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & st.GetMethod.ReflectedType.ToString & ControlChars.NewLine & st.GetMethod.Name

        End Try


Exit_Function:

        Return ret

    End Function

	Private Function CheckDataLine(ByVal PI_Line As String, _
									ByRef PO_Struct As CLS_M12_KEIJOU.gtypKeijou, _
									ByRef PO_ErrMsg As String) As Integer
		'********************************************************************************
		'*	処理概要	:	項目行の１行をチェック
		'*	戻り値		:	Com01Def.C_OK : 正常
        '*                  Com01Def.C_ERR    : エラー発生
		'********************************************************************************
		Const Fn_NAME As String = "Private Function CheckDataLine"

		' Holds raw results from the lock and lookup calls; -150 from the lock call is the only
		' non-OK value treated as "not found".
		Dim rtn As Integer
		Dim intRtn As Integer = Com01Def.C_ERR

        Dim strColumnName As String
		' Used only to count bytes, so that a character taking two bytes in Shift_JIS can be told
		' apart from a single-byte one.
		Dim sysEncode As Encoding = Encoding.GetEncoding("Shift_JIS")

		Try
			PO_ErrMsg = ""

			'構造体初期化
			Call PO_Struct.Initialize()
			'デフォルト値設定
			PO_Struct.KEIJOU_NM = "(名称なし)"
			PO_Struct.JUR_KEI_FL = genmJurKeiFl.NotNeed


			'列分割
			Dim ary_Columns As String() : ary_Columns = Nothing

			' Plain split with no quote handling: a separator inside a quoted value still splits
			' the field.
			If m_txtSeparator = 0 Then
				ary_Columns = PI_Line.Split(CType(vbTab, Char))
			Else
				ary_Columns = PI_Line.Split(CType(",", Char))
			End If


			' Extra columns beyond m_arrID.Count are allowed and ignored; fewer columns fail the
			' line.
			If ary_Columns.Length < m_arrID.Count Then
				PO_ErrMsg = "項目ID行で指定している項目数よりデータ行の項目数が少ないです"
				GoTo Exit_Function
			End If


			For ixCol As Integer = 0 To m_arrID.Count - 1
				ary_Columns(ixCol) = ary_Columns(ixCol).Trim()

				Dim setData As String = ary_Columns(ixCol).Trim()

				If setData <> "" Then
					' Strips at most one leading and one trailing double quote, e.g. "AB1" in
					' quotes becomes AB1; a lone quote becomes empty, which the second check
					' guards against before indexing.
					If setData.Substring(0, 1) = """" Then

						setData = setData.Substring(1)

					End If
					If setData <> "" AndAlso setData.Substring(setData.Length - 1, 1) = """" Then

						setData = setData.Substring(0, setData.Length - 1)

					End If
				End If


				' m_arrID(ixCol) says which item column ixCol holds; an ID outside the enum fails
				' the line.
				Select Case m_arrID(ixCol)
					Case CInt(MyId.KEIJOU_CD)

                        strColumnName = "形状ｺｰﾄﾞ (" & CStr(ixCol + 1) & "列目) "
						If setData = "" Then
							PO_ErrMsg = strColumnName & "が指定されていません"
							GoTo Exit_Function

						ElseIf sysEncode.GetByteCount(setData) <> setData.Length Then
							PO_ErrMsg = strColumnName & "に全角文字が入っています"
							GoTo Exit_Function

                        ElseIf setData.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strColumnName & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & setData
                            GoTo Exit_Function

                        ElseIf setData.IndexOf("*") >= 0 Or setData.IndexOf("/") >= 0 Or _
                               setData.IndexOf("!") >= 0 Or setData.IndexOf("#") >= 0 Or _
                               setData.IndexOf("&") >= 0 Or setData.IndexOf("?") >= 0 Or _
                               setData.IndexOf("@") >= 0 Or _
                               setData.IndexOf("(") >= 0 Or setData.IndexOf(")") >= 0 Or _
                               setData.IndexOf("<") >= 0 Or setData.IndexOf(">") >= 0 Or _
                               setData.IndexOf("[") >= 0 Or setData.IndexOf("]") >= 0 Or _
                               setData.IndexOf("「") >= 0 Or setData.IndexOf("」") >= 0 Or _
                               setData.IndexOf("{") >= 0 Or setData.IndexOf("}") >= 0 Or _
                               setData.IndexOf("【") >= 0 Or setData.IndexOf("】") >= 0 Or _
                               setData.IndexOf("|") >= 0 Or setData.IndexOf("~") >= 0 Or _
                               setData.IndexOf("`") >= 0 Or setData.IndexOf("^") >= 0 Or _
                               setData.IndexOf("_") >= 0 Or setData.IndexOf("=") >= 0 Or _
                               setData.IndexOf(":") >= 0 Or setData.IndexOf(";") >= 0 Then

                            PO_ErrMsg = strColumnName & "に下記いずれかの使用禁止記号が入っています" & ControlChars.NewLine & _
                                        "* / ! # & ? @  () <> [] 「」{} 【】| ~ ` ^ _ = : ; " & ControlChars.NewLine & _
                                        "値 = " & setData
                            GoTo Exit_Function


						ElseIf Com06_IsCdVal(setData) = False Then
							PO_ErrMsg = strColumnName & "に a～z、A～Z、0～9および、半角記号（+ - $ % \ , .）以外の文字が入っています" & _
                                        "     値 = " & setData
							GoTo Exit_Function

						ElseIf setData.Length > 4 Then
							PO_ErrMsg = strColumnName & "が" & CStr(4) & "ﾊﾞｲﾄを超えています"
							GoTo Exit_Function

						Else
							PO_Struct.KEIJOU_CD = setData
							m_existMyRec = False

							' The result chooses the row's path: C_OK means the record exists and
							' its current values are loaded for update; -150 means a new record;
							' anything else aborts with the message from the lock call.
							rtn = m_clsKeijou.FncLockMyRec(PO_Struct.KEIJOU_CD, PO_ErrMsg, -1)
							If rtn = Com01Def.C_OK Then
								m_existMyRec = True

								rtn = m_clsKeijou.GetOneKeijou(PO_Struct.KEIJOU_CD, PO_Struct, PO_ErrMsg)
								If rtn < Com01Def.C_OK Then
									GoTo Exit_Function
								End If

							ElseIf rtn = -150 Then
								m_existMyRec = False
							Else
								GoTo Exit_Function
							End If
						End If

					Case CInt(MyId.KEIJOU_NM)

						strColumnName = "形状名  (" & CStr(ixCol + 1) & "列目) "
						If setData <> "" Then
                            ' An ASCII single quote is replaced by the full-width ’ rather than
                            ' rejected, unlike in the code column.
                            setData = setData.Replace("'", "’")

                            setData = Com06_StrCut(setData, 20, "L", False)


							PO_Struct.KEIJOU_NM = setData

						ElseIf setData = "" Then
                            ' Unlike the code column's defaults, an empty name is an error once
                            ' the name column is mapped; the "(名称なし)" default applies only when
                            ' the column is absent.
                            PO_ErrMsg = "インポート項目に指定する場合、" & strColumnName & "は必ず値を指定してください"
							GoTo Exit_Function

						End If


					Case CInt(MyId.JUR_KEI_FL)

                        ' Only the exact single digits 0 to 8 pass, after trimming and quote
                        ' stripping; empty, "01" or "9" fail, so the CInt below cannot throw.
                        If setData <> CStr(1) And setData <> CStr(2) And setData <> CStr(3) And _
                           setData <> CStr(4) And setData <> CStr(5) And setData <> CStr(6) And _
                           setData <> CStr(7) And setData <> CStr(8) And setData <> CStr(0) Then

                            PO_ErrMsg = "重量計算区分  (" & CStr(ixCol + 1) & "列目)  に " & CStr(1) & ", " & CStr(2) & ", " & _
                                        CStr(3) & ", " & CStr(4) & ", " & _
                                        CStr(5) & ", " & CStr(6) & ", " & _
                                        CStr(7) & ", " & CStr(8) & _
                                        ", " & CStr(0) & " 以外の値が指定されています" & _
                                        "     値 = " & setData

                            GoTo Exit_Function

                        End If

                        PO_Struct.JUR_KEI_FL = CType(CInt(setData), genmJurKeiFl)


                    Case Else
                        PO_ErrMsg = "指定された項目IDが見つかりません"
                        GoTo Exit_Function
				End Select
			Next


            ' Stamps the server time and the current input user on every row; the branch for an
            ' existing record also sets TRK_YMD.
            If m_existMyRec = True Then
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime
                PO_Struct.INPMAN = gstrInpMan         '//2007.01.31入力者
            Else

                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime
                PO_Struct.INPMAN = gstrInpMan         '//2007.01.31入力者
            End If


			intRtn = Com01Def.C_OK

Exit_Function:

		Catch ex As Exception
			Dim st As StackFrame = (New StackTrace).GetFrame(0)
			PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & st.GetMethod.ReflectedType.ToString & ControlChars.NewLine & st.GetMethod.Name
		End Try

		Return intRtn

	End Function

	''' <summary>
	''' Writes the row checked by the preceding CheckDataLine call, using m_existMyRec from that
	''' call, and increases the insert or update counter only when the write does not return a
	''' negative value.
	''' </summary>
	Private Function Kousin(ByRef PI_Struct As CLS_M12_KEIJOU.gtypKeijou, _
							ByRef PO_ErrMsg As String) As Integer
		'********************************************************************************
		'*	処理概要	:	形状マスタ追加更新
		'*	戻り値		:	0           : 成功
		'********************************************************************************
		Const Fn_NAME As String = "Private Function Kousin"

		Dim intRtn As Integer = Com01Def.C_ERR

		Try
			PO_ErrMsg = ""

			If m_existMyRec = False Then
				If m_clsKeijou.FncInsert(PI_Struct, False, PO_ErrMsg) < 0 Then GoTo Exit_Function

				m_insCnt = m_insCnt + 1

			Else
				If m_clsKeijou.FncUpdate(PI_Struct, False, PO_ErrMsg) < 0 Then GoTo Exit_Function

				m_updCnt = m_updCnt + 1
			End If


			intRtn = Com01Def.C_OK

Exit_Function:

		Catch ex As Exception
			Dim st As StackFrame = (New StackTrace).GetFrame(0)
			PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & st.GetMethod.ReflectedType.ToString & ControlChars.NewLine & st.GetMethod.Name
		End Try

		Return intRtn

	End Function

	Public Function SetListKeijouItem(ByRef PO_ListView As ListView, _
										ByRef PO_ErrMsg As String) As Integer
		'********************************************************************************
		'*	処理概要	:	インポート項目一覧に項目名を設定
		'*	戻り値		:	0           : 成功
		'********************************************************************************
		Const Fn_NAME As String = "Public Function SetListKeijouItem"

		Dim intRtn As Integer = Com01Def.C_ERR

		Try
			PO_ErrMsg = ""


			If PO_ListView Is Nothing Then
				PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
				GoTo Exit_Function
			End If


			PO_ListView.Items.Clear()

			' Loops over the real IDs 0 to ListEnd-1; KEIJOU_CD is skipped, so only two items are
			' added and the code column is not offered in this list.
			For index As Integer = 0 To CInt(MyId.ListEnd) - 1
                Dim li As New ListViewItem

				Select Case index
					Case CInt(MyId.KEIJOU_CD)
                        Continue For

                    Case CInt(MyId.KEIJOU_NM)
                        li.Text = "形状名"
                        ' Uses = here, while the other item builds its tooltip with &= from an
                        ' empty start; both therefore begin with a line break.
                        li.ToolTipText = ControlChars.NewLine & CStr(20) & " ﾊﾞｲﾄまで"

                    Case CInt(MyId.JUR_KEI_FL)
                        li.Text = "重量計算区分"
                        li.ToolTipText &= ControlChars.NewLine & "数字を指定"
                        li.ToolTipText &= ControlChars.NewLine & "0：しない　1：管　2：丸鋼　3：板　4：単位重量×員数"
                        li.ToolTipText &= ControlChars.NewLine & "5：単位重量×長さ×員数　6：六角棒　7：平鋼　8：コイル"


				End Select

				' The tag stores the enum value as an Integer, the same numbering CheckDataLine
				' compares against m_arrID.
				li.Tag = index

				PO_ListView.Items.Add(li)
			Next


			intRtn = Com01Def.C_OK

Exit_Function:

		Catch ex As Exception
			Dim st As StackFrame = (New StackTrace).GetFrame(0)
			PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & st.GetMethod.ReflectedType.ToString & ControlChars.NewLine & st.GetMethod.Name
		End Try

		Return intRtn

	End Function


End Module
