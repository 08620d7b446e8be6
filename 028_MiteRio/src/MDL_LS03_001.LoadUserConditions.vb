' Restores a user's last-used extraction conditions into a Joken object from stored key/value
' rows. FK12_Joken.GetJokenNo first turns the condition name into a number. That number builds a
' key prefix, and FK12_Joken.ReadUserJoken loads every row whose UNYO_KEY starts with it. The rows
' are indexed by UNYO_KEY, and each setting is looked up by name and its UNYO_VAL copied onto the
' matching Joken member. Option Strict Off lets those untyped cell values be converted implicitly
' to each member's type.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors.Fields


Partial Module MDL_LS03_001

	''' <summary>
	''' ログインユーザーの最後に選択した抽出条件を格納する
	''' </summary>
	''' <param name="PO_Joken">ユーザーの最後に選択した抽出条件</param>
	''' <param name="PI_JokenNm">条件名称</param>
	''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
	''' <returns>0:成功,-1:失敗,15:データなし</returns>
	''' <remarks></remarks>
	Public Function SetUserJoken(ByRef PO_Joken As Joken, ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer

		' -255 is the default result. Every exit before the final success assignment, and any
		' exception, leaves the caller with this value.
		SetUserJoken = -255
		Dim result As Integer
		Dim wJokenNo As Integer
		Dim wUserCustomDs As DataSet = Nothing

		Try
			PO_ErrMsg = ""

			'条件番号取得
			result = FK12_Joken.GetJokenNo(PI_JokenNm, wJokenNo, PO_ErrMsg)
			' A negative result from GetJokenNo keeps PO_ErrMsg as that call set it and returns
			' -255.
			If result < 0 Then Exit Try
			' 15 means the name has no condition number. The message is replaced, but the result
			' stays -255, not 15, so the caller sees a failure rather than "no data".
			If result = 15 Then
				PO_ErrMsg = "指定した条件は削除されています"
				Exit Try
			End If

			'取得条件
			Dim wKey As String = "Joken" & wJokenNo & "_"

			'最後に選択した条件データ読込み
			wUserCustomDs = New DataSet
			' For condition number 3 the prefix is "Joken3_", and each setting row's UNYO_KEY is
			' that prefix plus the setting name, for example "Joken3_LineCount". Every lookup
			' below builds its key the same way.
			result = FK12_Joken.ReadUserJoken(wKey, wUserCustomDs, PO_ErrMsg)
			If result < 0 Then Exit Try
			' 15 here means nothing has been saved for this condition. PO_Joken is reset to its
			' defaults and 15 is returned, so the caller gets blank conditions instead of an
			' error.
			If result = 15 Then
				Call PO_Joken.Initialize()
				SetUserJoken = 15
				Exit Try
			End If

			' Only the first table of the returned DataSet is used. Each of its rows is one saved
			' setting.
			Dim dt As DataTable = wUserCustomDs.Tables(0)
			' Rows.Find needs a primary key. If two rows share a UNYO_KEY, setting the key throws,
			' and control goes to the Catch block with the result still -255.
			dt.PrimaryKey = New DataColumn() {dt.Columns("UNYO_KEY")}
			Dim rowFind As DataRow

			'条件画面初期化
			Call PO_Joken.Initialize()

			'条件名称
			rowFind = dt.Rows.Find(wKey & "JokenNm")
			' Every lookup follows this pattern: a missing row leaves the member untouched. A
			' value that cannot be converted to the member's type throws and ends the whole load
			' in the Catch block.
			If Not (rowFind Is Nothing) Then PO_Joken.JokenNm = rowFind.Item("UNYO_VAL")

			'キー 
			For i As Integer = 1 To PO_Joken.Key.Length - 1
				' The loop starts at index 1, so Key(0) is never restored. For a Key array of
				' length 4 it reads "Key1" to "Key3".
				rowFind = dt.Rows.Find(wKey & "Key" & i)
				If Not (rowFind Is Nothing) Then PO_Joken.Key(i) = rowFind.Item("UNYO_VAL")
			Next i

			'合計出力設定 
			For i As Integer = 0 To PO_Joken.GokeiOn.Length - 1
				' Unlike Key, these settings are numbered from 0, for example "Joken3_GokeiOn0".
				rowFind = dt.Rows.Find(wKey & "GokeiOn" & i)
				If Not (rowFind Is Nothing) Then
					' Flags are stored as text. Only "1" gives True, and any other string gives
					' False. A DBNull value makes CStr throw, which goes to the Catch block.
					If CStr(rowFind.Item("UNYO_VAL")) = "1" Then
						PO_Joken.GokeiOn(i) = True
					Else
						PO_Joken.GokeiOn(i) = False
					End If
				End If
			Next i

			'集計・合計 
			rowFind = dt.Rows.Find(wKey & "SyukeiGokei")
			If Not (rowFind Is Nothing) Then PO_Joken.SyukeiGokei = rowFind.Item("UNYO_VAL")

			'ライン数 
			rowFind = dt.Rows.Find(wKey & "LineCount")
			If Not (rowFind Is Nothing) Then PO_Joken.LineCount = rowFind.Item("UNYO_VAL")

			'受渡済出力区分 
			rowFind = dt.Rows.Find(wKey & "KesiAll")
			If Not (rowFind Is Nothing) Then
				If CStr(rowFind.Item("UNYO_VAL")) = "1" Then
					PO_Joken.KesiAll = True
				Else
					PO_Joken.KesiAll = False
				End If
			End If

			'受渡済出力区分(数 
			rowFind = dt.Rows.Find(wKey & "KesiZan")
			If Not (rowFind Is Nothing) Then
				If CStr(rowFind.Item("UNYO_VAL")) = "1" Then
					PO_Joken.KesiZan = True
				Else
					PO_Joken.KesiZan = False
				End If
			End If

			'税込表示 
			rowFind = dt.Rows.Find(wKey & "ZeiKomi")
			If Not (rowFind Is Nothing) Then
				If CStr(rowFind.Item("UNYO_VAL")) = "1" Then
					PO_Joken.ZeiKomi = True
				Else
					PO_Joken.ZeiKomi = False
				End If
			End If

			'税抜き時出力方法 
			rowFind = dt.Rows.Find(wKey & "ZeiSyutuHou")
			If Not (rowFind Is Nothing) Then PO_Joken.ZeiSyutuHou = rowFind.Item("UNYO_VAL")

			'表示項目1 
			rowFind = dt.Rows.Find(wKey & "Hyoji_1")
			If Not (rowFind Is Nothing) Then
				' StringSplitOptions.None keeps empty items, so the position of each column
				' definition is preserved.
				Dim sAry() As String = CType(rowFind.Item("UNYO_VAL"), String).Split(New String() {","}, StringSplitOptions.None)
				For i As Integer = 0 To sAry.Length - 1											'文字列を","で分割
					' "A,B," splits to {"A","B",""}, so only A and B are added. An empty stored
					' value splits to {""}, and nothing is added. An empty item in the middle, as
					' in "A,,B", is not skipped here.
					If (i = sAry.Length - 1) And (sAry(i) = "") Then Exit For					  '分割した最後が空の場合は無効
					' Definitions are appended to display list 1 in stored order, each built from
					' its text by MakeCellDef.
					Call PO_Joken.AddHyoji(1, MakeCellDef(sAry(i)))
				Next i
			End If

			'表示項目2  
			rowFind = dt.Rows.Find(wKey & "Hyoji_2")
			If Not (rowFind Is Nothing) Then
				' The same parsing fills display list 2 from the "Hyoji_2" row.
				Dim sAry() As String = CType(rowFind.Item("UNYO_VAL"), String).Split(New String() {","}, StringSplitOptions.None)
				For i As Integer = 0 To sAry.Length - 1											'文字列を","で分割
					If (i = sAry.Length - 1) And (sAry(i) = "") Then Exit For					  '分割した最後が空の場合は無効
					Call PO_Joken.AddHyoji(2, MakeCellDef(sAry(i)))
				Next i
			End If

			'伝票NoFr
			rowFind = dt.Rows.Find(wKey & "DenNoFr")
			If Not (rowFind Is Nothing) Then PO_Joken.DenNoFr = rowFind.Item("UNYO_VAL")

			'伝票NoTo 
			rowFind = dt.Rows.Find(wKey & "DenNoTo")
			If Not (rowFind Is Nothing) Then PO_Joken.DenNoTo = rowFind.Item("UNYO_VAL")

			'計上On 
			rowFind = dt.Rows.Find(wKey & "KeijoOn")
			If Not (rowFind Is Nothing) Then
				If CStr(rowFind.Item("UNYO_VAL")) = "1" Then
					PO_Joken.KeijoOn = True
				Else
					PO_Joken.KeijoOn = False
				End If
			End If

			'計上Off 
			rowFind = dt.Rows.Find(wKey & "KeijoOff")
			If Not (rowFind Is Nothing) Then
				If CStr(rowFind.Item("UNYO_VAL")) = "1" Then
					PO_Joken.KeijoOff = True
				Else
					PO_Joken.KeijoOff = False
				End If
			End If


			'事業所
			rowFind = dt.Rows.Find(wKey & "JigyouCd")
			If Not (rowFind Is Nothing) Then PO_Joken.JigyouCd = rowFind.Item("UNYO_VAL")

			'部課 
			rowFind = dt.Rows.Find(wKey & "BukaCd")
			If Not (rowFind Is Nothing) Then PO_Joken.BukaCd = rowFind.Item("UNYO_VAL")

			'担当
			rowFind = dt.Rows.Find(wKey & "TanCd")
			If Not (rowFind Is Nothing) Then PO_Joken.TanCd = rowFind.Item("UNYO_VAL")

			'仕入先
			rowFind = dt.Rows.Find(wKey & "SirskCd")
			If Not (rowFind Is Nothing) Then PO_Joken.SirskCd = rowFind.Item("UNYO_VAL")

			'締日 
			rowFind = dt.Rows.Find(wKey & "SimeYmd")
			If Not (rowFind Is Nothing) Then PO_Joken.SimeYmd = rowFind.Item("UNYO_VAL")

			'直送 
			rowFind = dt.Rows.Find(wKey & "ChokusoCd")
			If Not (rowFind Is Nothing) Then PO_Joken.ChokusoCd = rowFind.Item("UNYO_VAL")

			'得意先 
			rowFind = dt.Rows.Find(wKey & "Gotantou_Like")
			If Not (rowFind Is Nothing) Then PO_Joken.Gotantou_Like = rowFind.Item("UNYO_VAL")

			'地区 
			rowFind = dt.Rows.Find(wKey & "TikuCd")
			If Not (rowFind Is Nothing) Then PO_Joken.TikuCd = rowFind.Item("UNYO_VAL")

			'件名 
			rowFind = dt.Rows.Find(wKey & "Kenmei_Like")
			If Not (rowFind Is Nothing) Then PO_Joken.Kenmei_Like = rowFind.Item("UNYO_VAL")

			'摘要 
			rowFind = dt.Rows.Find(wKey & "Tekiyou_Like")
			If Not (rowFind Is Nothing) Then PO_Joken.Tekiyou_Like = rowFind.Item("UNYO_VAL")

			'Memo 
			rowFind = dt.Rows.Find(wKey & "Memo_Like")
			If Not (rowFind Is Nothing) Then PO_Joken.Memo_Like = rowFind.Item("UNYO_VAL")

			'入力者コード 
			rowFind = dt.Rows.Find(wKey & "InpmanCd")
			If Not (rowFind Is Nothing) Then PO_Joken.InpmanCd = rowFind.Item("UNYO_VAL")

			'取引区分 掛
			rowFind = dt.Rows.Find(wKey & "Torihiki_Kake")
			' This is the same "1" means True rule, written as one expression.
			If Not (rowFind Is Nothing) Then PO_Joken.Torihiki_Kake = (CStr(rowFind.Item("UNYO_VAL")) = "1")

			'取引区分 未掲
			rowFind = dt.Rows.Find(wKey & "Torihiki_Miha")
			If Not (rowFind Is Nothing) Then PO_Joken.Torihiki_Miha = (CStr(rowFind.Item("UNYO_VAL")) = "1")

			'取引区分 現
			rowFind = dt.Rows.Find(wKey & "Torihiki_Gen")
			If Not (rowFind Is Nothing) Then PO_Joken.Torihiki_Gen = (CStr(rowFind.Item("UNYO_VAL")) = "1")

			'加工区分 
			rowFind = dt.Rows.Find(wKey & "KakouKbn")
			If Not (rowFind Is Nothing) Then PO_Joken.KakouKbn = rowFind.Item("UNYO_VAL")

			'伝区 
			rowFind = dt.Rows.Find(wKey & "DenkuCd")
			If Not (rowFind Is Nothing) Then PO_Joken.DenkuCd = rowFind.Item("UNYO_VAL")

			'倉庫 
			rowFind = dt.Rows.Find(wKey & "SoukoCd")
			If Not (rowFind Is Nothing) Then PO_Joken.SoukoCd = rowFind.Item("UNYO_VAL")

			'発注NO 
			rowFind = dt.Rows.Find(wKey & "HtuNoFr")
			If Not (rowFind Is Nothing) Then PO_Joken.HtuNoFr = rowFind.Item("UNYO_VAL")

			rowFind = dt.Rows.Find(wKey & "HtuNoTo")
			If Not (rowFind Is Nothing) Then PO_Joken.HtuNoTo = rowFind.Item("UNYO_VAL")

			'受注No.
			rowFind = dt.Rows.Find(wKey & "JyuNoFr")
			If Not (rowFind Is Nothing) Then PO_Joken.JyuNoFr = rowFind.Item("UNYO_VAL")

			rowFind = dt.Rows.Find(wKey & "JyuNoTo")
			If Not (rowFind Is Nothing) Then PO_Joken.JyuNoTo = rowFind.Item("UNYO_VAL")

			'品コード 
			rowFind = dt.Rows.Find(wKey & "HinCdFr")
			If Not (rowFind Is Nothing) Then PO_Joken.HinCdFr = rowFind.Item("UNYO_VAL")

			'品名 
			rowFind = dt.Rows.Find(wKey & "Hinmei_Like")
			If Not (rowFind Is Nothing) Then PO_Joken.Hinmei_Like = rowFind.Item("UNYO_VAL")

			'規格 
			rowFind = dt.Rows.Find(wKey & "HinNm2_Like")
			If Not (rowFind Is Nothing) Then PO_Joken.HinNm2_Like = rowFind.Item("UNYO_VAL")

			'品種コード 
			rowFind = dt.Rows.Find(wKey & "HinSyuCd")
			If Not (rowFind Is Nothing) Then PO_Joken.HinSyuCd = rowFind.Item("UNYO_VAL")

			'サンプル編集検索条件 
			rowFind = dt.Rows.Find(wKey & "SunPou1")
			' The four dimension settings are copied as stored, each only if its row exists.
			If Not (rowFind Is Nothing) Then
				PO_Joken.SunPou1 = rowFind.Item("UNYO_VAL")
			End If
			rowFind = dt.Rows.Find(wKey & "SunPou2")
			If Not (rowFind Is Nothing) Then
				PO_Joken.SunPou2 = rowFind.Item("UNYO_VAL")
			End If
			rowFind = dt.Rows.Find(wKey & "SunPou3")
			If Not (rowFind Is Nothing) Then
				PO_Joken.SunPou3 = rowFind.Item("UNYO_VAL")
			End If
			rowFind = dt.Rows.Find(wKey & "SunPou4")
			If Not (rowFind Is Nothing) Then
				' VB names are case-insensitive, so the "SunPou4" row fills the member spelled
				' Sunpou4.
				PO_Joken.Sunpou4 = rowFind.Item("UNYO_VAL")
			End If

			'ロットNO 
			rowFind = dt.Rows.Find(wKey & "LotNo")
			If Not (rowFind Is Nothing) Then PO_Joken.LotNo = rowFind.Item("UNYO_VAL")

			rowFind = dt.Rows.Find(wKey & "LotRenban")
			If Not (rowFind Is Nothing) Then PO_Joken.LotRenban = rowFind.Item("UNYO_VAL")

			'員数 
			rowFind = dt.Rows.Find(wKey & "InsuFr")
			If Not (rowFind Is Nothing) Then PO_Joken.InsuFr = rowFind.Item("UNYO_VAL")

			rowFind = dt.Rows.Find(wKey & "InsuTo")
			If Not (rowFind Is Nothing) Then PO_Joken.InsuTo = rowFind.Item("UNYO_VAL")

			'重量 
			rowFind = dt.Rows.Find(wKey & "JurFr")
			If Not (rowFind Is Nothing) Then PO_Joken.JurFr = rowFind.Item("UNYO_VAL")

			rowFind = dt.Rows.Find(wKey & "JurTo")
			If Not (rowFind Is Nothing) Then PO_Joken.JurTo = rowFind.Item("UNYO_VAL")

			'単価 
			rowFind = dt.Rows.Find(wKey & "TankaFr")
			If Not (rowFind Is Nothing) Then PO_Joken.TankaFr = rowFind.Item("UNYO_VAL")

			rowFind = dt.Rows.Find(wKey & "TankaTo")
			If Not (rowFind Is Nothing) Then PO_Joken.TankaTo = rowFind.Item("UNYO_VAL")

			'金額 
			rowFind = dt.Rows.Find(wKey & "KinFr")
			If Not (rowFind Is Nothing) Then PO_Joken.KinFr = rowFind.Item("UNYO_VAL")

			rowFind = dt.Rows.Find(wKey & "KinTo")
			If Not (rowFind Is Nothing) Then PO_Joken.KinTo = rowFind.Item("UNYO_VAL")

			'備考 
			rowFind = dt.Rows.Find(wKey & "Bikou_Like")
			If Not (rowFind Is Nothing) Then PO_Joken.Bikou_Like = rowFind.Item("UNYO_VAL")

			'ミルNo 
			rowFind = dt.Rows.Find(wKey & "MillNo_Like")
			If Not (rowFind Is Nothing) Then PO_Joken.MillNo_Like = rowFind.Item("UNYO_VAL")

			'マーク 
			rowFind = dt.Rows.Find(wKey & "Mark")
			If Not (rowFind Is Nothing) Then PO_Joken.Mark = rowFind.Item("UNYO_VAL")

			'直送
			rowFind = dt.Rows.Find(wKey & "Chokuso")
			If Not (rowFind Is Nothing) Then PO_Joken.Chokuso = rowFind.Item("UNYO_VAL")

			'摘要 
			rowFind = dt.Rows.Find(wKey & "Tekiyou")
			If Not (rowFind Is Nothing) Then
				If CStr(rowFind.Item("UNYO_VAL")) = "1" Then
					PO_Joken.Tekiyou = True
				Else
					PO_Joken.Tekiyou = False
				End If
			End If

			'仕入先分類 
			rowFind = dt.Rows.Find(wKey & "SirskKbn1")
			' The five classification settings map one-to-one from "SirskKbn1" to "SirskKbn5".
			If Not (rowFind Is Nothing) Then PO_Joken.SirskKbn1 = rowFind.Item("UNYO_VAL")
			rowFind = dt.Rows.Find(wKey & "SirskKbn2")
			If Not (rowFind Is Nothing) Then PO_Joken.SirskKbn2 = rowFind.Item("UNYO_VAL")
			rowFind = dt.Rows.Find(wKey & "SirskKbn3")
			If Not (rowFind Is Nothing) Then PO_Joken.SirskKbn3 = rowFind.Item("UNYO_VAL")
			rowFind = dt.Rows.Find(wKey & "SirskKbn4")
			If Not (rowFind Is Nothing) Then PO_Joken.SirskKbn4 = rowFind.Item("UNYO_VAL")
			rowFind = dt.Rows.Find(wKey & "SirskKbn5")
			If Not (rowFind Is Nothing) Then PO_Joken.SirskKbn5 = rowFind.Item("UNYO_VAL")

			'仕入先分類コード 
			rowFind = dt.Rows.Find(wKey & "SirskBnrCd")
			If Not (rowFind Is Nothing) Then PO_Joken.SirskBnrCd = rowFind.Item("UNYO_VAL")

			'仕入先締 
			rowFind = dt.Rows.Find(wKey & "SirskSime")
			If Not (rowFind Is Nothing) Then PO_Joken.SirskSime = rowFind.Item("UNYO_VAL")

			'仕入先事業所 
			rowFind = dt.Rows.Find(wKey & "SirJigyouCd")
			If Not (rowFind Is Nothing) Then PO_Joken.SirJigyouCd = rowFind.Item("UNYO_VAL")

			'仕入先部課 
			rowFind = dt.Rows.Find(wKey & "SirBukaCd")
			If Not (rowFind Is Nothing) Then PO_Joken.SirBukaCd = rowFind.Item("UNYO_VAL")

			'仕入先担当 
			rowFind = dt.Rows.Find(wKey & "SirTanCd")
			If Not (rowFind Is Nothing) Then PO_Joken.SirTanCd = rowFind.Item("UNYO_VAL")

			'品分類
			rowFind = dt.Rows.Find(wKey & "HinKbn1")
			If Not (rowFind Is Nothing) Then PO_Joken.HinKbn1 = rowFind.Item("UNYO_VAL")
			rowFind = dt.Rows.Find(wKey & "HinKbn2")
			If Not (rowFind Is Nothing) Then PO_Joken.HinKbn2 = rowFind.Item("UNYO_VAL")
			rowFind = dt.Rows.Find(wKey & "HinKbn3")
			If Not (rowFind Is Nothing) Then PO_Joken.HinKbn3 = rowFind.Item("UNYO_VAL")
			rowFind = dt.Rows.Find(wKey & "HinKbn4")
			If Not (rowFind Is Nothing) Then PO_Joken.HinKbn4 = rowFind.Item("UNYO_VAL")
			rowFind = dt.Rows.Find(wKey & "HinKbn5")
			If Not (rowFind Is Nothing) Then PO_Joken.HinKbn5 = rowFind.Item("UNYO_VAL")

			'品分類コード
			rowFind = dt.Rows.Find(wKey & "HinBnrCd1")
			If Not (rowFind Is Nothing) Then PO_Joken.HinBnrCd1 = rowFind.Item("UNYO_VAL")
			rowFind = dt.Rows.Find(wKey & "HinBnrCd2")
			If Not (rowFind Is Nothing) Then PO_Joken.HinBnrCd2 = rowFind.Item("UNYO_VAL")
			rowFind = dt.Rows.Find(wKey & "HinBnrCd3")
			If Not (rowFind Is Nothing) Then PO_Joken.HinBnrCd3 = rowFind.Item("UNYO_VAL")
			rowFind = dt.Rows.Find(wKey & "HinBnrCd4")
			If Not (rowFind Is Nothing) Then PO_Joken.HinBnrCd4 = rowFind.Item("UNYO_VAL")
			' The lookup key here is wKey & "HinBnrCd5" and the target field is HinBnrCd5; other code
			' reading or writing this setting must use the same key.
			rowFind = dt.Rows.Find(wKey & "HinBnrCd5")
			If Not (rowFind Is Nothing) Then PO_Joken.HinBnrCd5 = rowFind.Item("UNYO_VAL")
			rowFind = dt.Rows.Find(wKey & "HinBnrCd6")
			If Not (rowFind Is Nothing) Then PO_Joken.HinBnrCd6 = rowFind.Item("UNYO_VAL")

			'工種
			rowFind = dt.Rows.Find(wKey & "KousyuCd")
			If Not (rowFind Is Nothing) Then PO_Joken.KousyuCd = rowFind.Item("UNYO_VAL")

			'キャラクタ 6桁目
			rowFind = dt.Rows.Find(wKey & "HinKeijouCdBnrCd6")
			If Not (rowFind Is Nothing) Then PO_Joken.KeijouCd = rowFind.Item("UNYO_VAL")

			'比重
			rowFind = dt.Rows.Find(wKey & "HiJyu")
			If Not (rowFind Is Nothing) Then PO_Joken.HiJyu = rowFind.Item("UNYO_VAL")

			'停止品を含む
			rowFind = dt.Rows.Find(wKey & "Teijyaku")
			If Not (rowFind Is Nothing) Then PO_Joken.Teijyaku = rowFind.Item("UNYO_VAL")

			rowFind = dt.Rows.Find(wKey & "LotKubun")
			If Not (rowFind Is Nothing) Then PO_Joken.LotKubun = rowFind.Item("UNYO_VAL")

			' KaiPage uses the same "1" means True encoding as the other flags.
			rowFind = dt.Rows.Find(wKey & "KaiPage")
			If Not (rowFind Is Nothing) Then
				If CStr(rowFind.Item("UNYO_VAL")) = "1" Then
					PO_Joken.KaiPage = True
				Else
					PO_Joken.KaiPage = False
				End If
			End If

			' The last three settings come from rows with the same prefix as the search
			' conditions.
			rowFind = dt.Rows.Find(wKey & "DesignSheetNm")
			If Not (rowFind Is Nothing) Then PO_Joken.DesignSheetNm = rowFind.Item("UNYO_VAL")

			rowFind = dt.Rows.Find(wKey & "PageRowCount")
			If Not (rowFind Is Nothing) Then PO_Joken.PageRowCount = rowFind.Item("UNYO_VAL")

			rowFind = dt.Rows.Find(wKey & "DataStartLine")
			If Not (rowFind Is Nothing) Then PO_Joken.DataStartLine = rowFind.Item("UNYO_VAL")

			' The result is 0 only when every lookup above has run without an exception.
			SetUserJoken = 0

		Catch ex As Exception
			' エラーの発生した構文の位置を取得
			Dim st As New StackTrace()
			' Frame 0 of a StackTrace created here is this method, so the message names
			' SetUserJoken and its module, not the callee that threw.
			Dim sf As StackFrame = st.GetFrame(0)
			' The message is the exception text, a blank line, then the type name and the method
			' name on separate lines.
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
		Finally
			' データセットをクローズ
			Try
				' The DataSet is disposed on every path, including the early exits. Any error
				' while disposing is swallowed so it cannot replace the result or PO_ErrMsg.
				If (wUserCustomDs IsNot Nothing) Then
					wUserCustomDs.Dispose()
				End If
			Catch ex As Exception
			End Try
		End Try

	End Function

End Module
