''' <summary>
''' Merges the input rows that share a GNO by summing their quantities and costs, and works out a
''' unit cost for each merged row. When the quantity flag is set, each row gets a scrap quantity
''' (clamped at zero), an optional scrap cost at the supplied unit price, and a remaining cost and
''' unit cost after scrap. The rebuilt rows replace the caller's list, and the scrap totals go out
''' through ByRef parameters. The function returns 0 on success; on an exception it returns -255 and
''' fills the error message.
''' </summary>
Module ScrapCalculator
	Public Structure gtypCalcScrap
		Dim GNO As Integer		'レコード行Ｎo(0～)
		Dim SEI_JUR As Decimal	'精算前、先入先出受入数量	
		Dim BAC_JUR As Decimal	'バッチ、バッチ在庫数量	
		Dim ZAI_SUR As Decimal	'バッチ、製造前在庫数量	
		Dim ZAI_JUR As Decimal	'バッチ、受入在庫数量	
		Dim SEI_GENKA As Decimal	'仕掛り、原価1（精算前）	
		Dim BAC_GENKA As Decimal	'バッチ、原価1（精算前）	
		Dim ZAI_SUR_GENTANKA As Decimal	'バッチ、原単価製造前	
		Dim ZAI_JUR_GENTANKA As Decimal	'バッチ、原単価受入分	
		Dim ZAI_GENKA As Decimal	'バッチ、原価1	
		Dim SCR_JUR As Decimal	'【出力】スクラップ受入数量		
		Dim SCR_GENKA As Decimal	'【出力】スクラップ原価	
		Dim CALC_SRC_GENTNKA As Decimal	'職種別計算_再評価後の原単価（記録用）		
		Dim CALC_SRC_GENKA As Decimal	'職種別計算_再評価後の原価（記録用）		
		Public Sub Initialize()
			GNO = 0
			SEI_JUR = 0
			BAC_JUR = 0
			ZAI_SUR = 0
			ZAI_JUR = 0
			SEI_GENKA = 0
			BAC_GENKA = 0
			ZAI_SUR_GENTANKA = 0
			ZAI_JUR_GENTANKA = 0
			ZAI_GENKA = 0
			SCR_JUR = 0
			SCR_GENKA = 0
			CALC_SRC_GENTNKA = 0
			CALC_SRC_GENKA = 0
		End Sub
	End Structure
	''' <summary>
	''' スクラップ計算実施
	''' </summary>
	''' <param name="PI_ScrapJurGenkaPlus">入力【Boolean】スクラップ数量、原価計算フラグ</param>
	''' <param name="PI_ScrapGenkaCalcFl">入力【Boolean】スクラップ原価計算フラグ</param>
	''' <param name="PI_ScrapGentanka">入力【Decimal】スクラップ計算有の場合は主製品原単価（6.materialのCUR_gentanka）</param>
	''' <param name="PO_ScrapMotoList">入出力【List】引っ張ってくる集計ﾃｰﾌﾞﾙ（今回スクラップ計算用）</param>
	''' <param name="PO_ScrapJur">出力【Decimal】スクラップ受入数量</param>
	''' <param name="PO_ScrapGenka">出力【Decimal】スクラップ原価</param>
	''' <param name="PO_ErrMsg">出力【String】エラーメッセージ</param>
	''' <returns>正常の場合0、エラーの場合-255</returns>
	Public Function CalcScrap(ByVal PI_ScrapJurGenkaPlus As Boolean,
	 ByVal PI_ScrapGenkaCalcFl As Boolean, ByVal PI_ScrapGentanka As Decimal,
	  ByRef PO_ScrapMotoList As List(Of gtypCalcScrap), ByRef PO_ScrapJur As Decimal,
	   ByRef PO_ScrapGenka As Decimal, ByRef PO_ErrMsg As String) As Integer

		Dim grec As New gtypCalcScrap	'集計データ 1行
		Dim gList As New List(Of gtypCalcScrap)	'集計テーブル
		Dim scrpjur As Decimal = 0		'総スクラップ数量
		Dim scrpgnk As Decimal = 0		'総スクラップ原価
		Dim ret As Integer = -255
		Try

			PO_ErrMsg = ""
			'対象GNOごとにLinQで集計する
			gList = PO_ScrapMotoList
			' The key is a one-element Tuple, so rows with equal GNO fall into the same group. The
			' query is deferred and only runs at ToList.
			Dim lst = From g In gList Group g By Key = Tuple.Create(g.GNO) Into Group Select GNO = Key.Item1, SEI_JUR = Group.Sum(Function(s) s.SEI_JUR), BAC_JUR = Group.Sum(Function(s) s.BAC_JUR), ZAI_SUR = Group.Sum(Function(s) s.ZAI_SUR), ZAI_JUR = Group.Sum(Function(s) s.ZAI_JUR), SEI_GENKA = Group.Sum(Function(s) s.SEI_GENKA), BAC_GENKA = Group.Sum(Function(s) s.BAC_GENKA), ZAI_SUR_GENTANKA = Group.Sum(Function(s) s.ZAI_SUR_GENTANKA), ZAI_JUR_GENTANKA = Group.Sum(Function(s) s.ZAI_JUR_GENTANKA), ZAI_GENKA = Group.Sum(Function(s) s.ZAI_GENKA)
			'	集計レコード１行ごとにレコード編集（区分ワークに置き換え）
			Dim sl As Object = lst.ToList

			' gList is the caller's list object, so clearing it also empties PO_ScrapMotoList.
			' ToList has to run first, or the query would read an empty list.
			gList.Clear()
			' sl is typed Object, so each member of g is resolved at run time.
			For Each g In sl
				grec.Initialize()
				grec.GNO = g.GNO
				grec.SEI_JUR = g.SEI_JUR		'精算前、先入先出受入数量	
				grec.BAC_JUR = g.BAC_JUR		'バッチ、バッチ在庫数量	
				grec.ZAI_JUR = g.ZAI_JUR		'バッチ、受入在庫数量	
				grec.SEI_GENKA = g.SEI_GENKA	'仕掛り、原価1（精算前）	
				grec.BAC_GENKA = g.BAC_GENKA	'バッチ、原価1（精算前）	
				' If ZAI_JUR is nonzero, the next test overwrites this value. Example: ZAI_GENKA
				' 1000, ZAI_SUR 50, ZAI_JUR 40 gives 25, not 20. If both quantities are zero, the
				' value stays 0 from Initialize.
				If g.ZAI_SUR <> 0 Then
					grec.ZAI_JUR_GENTANKA = g.ZAI_GENKA / g.ZAI_SUR	'バッチ、原単価受入分
				End If
				If g.ZAI_JUR <> 0 Then
					'受入が垂れてきていればそれのみで（置き換え)
					grec.ZAI_JUR_GENTANKA = g.ZAI_GENKA / g.ZAI_JUR	'バッチ、原単価受入分
				End If
				grec.ZAI_GENKA = g.ZAI_GENKA	'バッチ、原価1	
				gList.Add(grec)	'集計ファイル更新

			Next

			'	スクラップ数量、原価計算
			For i As Integer = 0 To gList.Count - 1 	'単位用区分行毎に処理

				grec.Initialize()
				' List indexing returns a copy of the structure, so the changes only reach the
				' list through the write-back below.
				grec = gList(i)
				If PI_ScrapJurGenkaPlus = True Then 	'数量計算も行う場合
					'要するに、受け入れと出荷が同じロットでかつ受入が残っていれば、その差額がスクラップ
					'	スクラップ数量計算
					'		スクラップ数量＝受入在庫数量－バッチ在庫数量－先入先出受入数量
					grec.SCR_JUR = grec.ZAI_JUR - grec.BAC_JUR - grec.SEI_JUR
					'	スクラップ数量がマイナスの場合はゼロにする。その分は他のロットへと行ってしまっている
					If grec.SCR_JUR < 0 Then
						' Clamped rows add nothing to the total. Their SCR_GENKA stays 0 because
						' the cost test needs SCR_JUR > 0.
						grec.SCR_JUR = 0	'スクラップ数量がマイナスの場合はゼロにする
					Else
						scrpjur += grec.SCR_JUR		'総スクラップ数量（該当原料）
					End If
					'	スクラップ原価計算		
					If PI_ScrapGenkaCalcFl = True And grec.SCR_JUR > 0 And grec.ZAI_GENKA > 0 Then
						'	スクラップ原価計算	（標準原価計算かつ出荷と受入が同じロット）
						' スクラップ原価は単純に　標準単価×数量
						grec.SCR_GENKA = (grec.ZAI_JUR - grec.BAC_JUR - grec.SEI_JUR) * PI_ScrapGentanka	'スクラップ数量×スクラップ算定単価
						scrpgnk += grec.SCR_GENKA		'総スクラップ原価（該当原料）
					End If
					'	スクラップ差引後在庫原価1を計算　（区分ワークに置き換え）
					grec.CALC_SRC_GENKA = grec.ZAI_GENKA - grec.BAC_GENKA - grec.SCR_GENKA
					'	職種別計算_再評価後の原単価の計算
					If grec.SEI_JUR > grec.ZAI_JUR Then
						'　精算原価違いの場合
						If grec.ZAI_JUR <> 0 Then grec.CALC_SRC_GENTNKA = grec.CALC_SRC_GENKA / grec.ZAI_JUR
					Else
						If grec.SEI_JUR <> 0 Then grec.CALC_SRC_GENTNKA = grec.CALC_SRC_GENKA / grec.SEI_JUR
					End If

				End If
				' When PI_ScrapJurGenkaPlus is False, rows are written back with the scrap and
				' recalculated fields still at 0.
				gList(i) = grec		'集計ファイル更新（スクラップ数量・原価が減る）
			Next
			' 集計列に入れ込み
			PO_ScrapMotoList = gList
			PO_ScrapJur = scrpjur		'総スクラップ受入数量
			PO_ScrapGenka = scrpgnk		'総スクラップ原価
			ret = 0
		Catch ex As Exception
			' Frame 0 is this function, so the message names its module and method.
			Dim sf As StackFrame = New StackTrace().GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
		End Try
		' ret is still -255 if anything threw before the success assignment.
		Return ret
	End Function
End Module
