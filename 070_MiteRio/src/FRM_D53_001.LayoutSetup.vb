' Prepares the entry form's header panel and detail grid before use. SkipSetting_By_C11_KOUMOKU
' reads this company's skip rows from C11_KOUMOKU. It then takes header text boxes out of the tab
' order or sets IsSkip on detail field entries in m_SpdInfo.Fld. SpdInitialize configures spd1 and
' spd1_Main and hides grid columns based on the same m_SpdInfo entries. ShrinkHeaderPanel hides
' header panels that have no visible child and fits grpHd to the panels that remain. Each of the
' three returns 0 on success or -255 with PO_ErrMsg filled; they share the form's controls and
' m_SpdInfo but do not call one another.
Partial Public Class FRM_D53_001
	Inherits MiteRio.FRM_COM01_001

	'◆画面焼付　△項目スキップテーブル関連
	'============================================================================================================
	'[ 機能 ]	項目スキップテーブルに設定されている項目のコントロール使用不可制御
	'[ 戻り ]	0=正常、1,2,3,4...=ワーニング、-1,-2,-3,-4...=エラー
	'[ 引数 ]	PO_ErrMsg : ByRef : String : エラー関連メッセージ格納用
	'============================================================================================================
	Private Function SkipSetting_By_C11_KOUMOKU( _
		ByRef PO_ErrMsg As String _
	) As Integer

		Const C_MODULE_NAME As String = "SkipSetting_By_C11_KOUMOKU"

		' Preset failure code: the read-failure path leaves through Exit Try and the Catch has no
		' Return, so both end with -255 while PO_ErrMsg holds the reason.
		SkipSetting_By_C11_KOUMOKU = -255

		'ローカル変数
		Dim typErr As Com01Def.Com01Err
		Dim strSQL As String = ""
		Dim dsItakuTbl As DataSet = Nothing
		Dim intRec As Integer

		Dim strKoumoku As String

		Try

			PO_ErrMsg = ""

			'項目スキップテーブル読込み
			strSQL = ""
			strSQL = strSQL & "SELECT"
			strSQL = strSQL & " A.* "
			strSQL = strSQL & "FROM"
			strSQL = strSQL & " C11_KOUMOKU AS A "
			strSQL = strSQL & "WHERE"
			strSQL = strSQL & " A.DEN_BNR_CD = 'E' AND"		'伝票分類コード
			strSQL = strSQL & " A.CHECK_FL = 1 AND"								'チェック(0:チェックなし, 1:チェックあり)
			strSQL = strSQL & " A.SIYO_KBN = 1 AND"								'使用区分(0:不使用, 1:使用)
			' The company code is embedded as a literal with each single quote doubled, so a code
			' such as A'B becomes 'A''B' and stays one SQL string.
			strSQL = strSQL & " A.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "				'会社コード

			'データセット作成
			dsItakuTbl = New DataSet

			'SQL処理実行
			typErr = gcnnMain.ExecuteAdapter(strSQL, dsItakuTbl, "")
			If Not typErr = 0 Then
				' An Inv result returns success with nothing changed, leaving every field in its
				' default tab and skip state; any other non-zero result is treated as a read
				' failure.
				If typErr = Com01Def.Com01Err.Inv Then
					Return 0
				Else
					PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。"
					Exit Try
				End If
			End If

			' Each returned row names one item in KOUMOKU, compared after trimming; a name with no
			' matching Case is ignored, and a duplicate row only repeats the same setting.
			For intRec = 0 To dsItakuTbl.Tables(0).Rows.Count - 1
				'各コントロールへの使用制御
				strKoumoku = Trim$(dsItakuTbl.Tables(0).Rows(intRec)("KOUMOKU"))
				With Me
					Select Case strKoumoku
						' Header items only lose their tab stop; the controls are not disabled
						' here and can still be clicked.
						Case "SOUKO_CD"			'倉庫コード
							.txtSoukoCd.TabStop = False
						Case "KENSYU_YMD"		'検収年月日
							.txtKensyuYmd.TabStop = False
						Case "LEASE_END_YMD"		'リース仕切り年月日
							.txtLeaseEndYmd.TabStop = False
						Case "HENK_YMD"		'返品年月日
							.txtHenkYmd.TabStop = False
						Case "TAN_CD"		'担当者コード
							.txtTanCd.TabStop = False
						Case "HANBAI_1_HIN_CD"			'販売1品コード
							.txtHanbai1HinCd.TabStop = False
						Case "HANBAI_1_HIN_NM1"			'販売1品名1
							.txtHanbai1HinNm.TabStop = False
						Case "HANBAI_1_SUR"				'販売1数量
							.txtHanbai1Sur.TabStop = False
						Case "HANBAI_1_TANKA"			'販売1単価
							.txtHanbai1Tanka.TabStop = False
						Case "HANBAI_1_GENTANKA"		'販売1原単価
							.txtHanbai1GenTanka.TabStop = False
						Case "HANBAI_1_SIRSK_CD"		'販売1仕入先コード
							.txtHanbai1SirskCd.TabStop = False
						Case "HANBAI_1_BIKOU"			'販売1備考
							.txtHanbai1Bikou.TabStop = False

						Case "HANBAI_2_HIN_CD"			'販売2品コード
							.txtHanbai2HinCd.TabStop = False
						Case "HANBAI_2_HIN_NM1"			'販売2品名1
							.txtHanbai2HinNm.TabStop = False
						Case "HANBAI_2_SUR"				'販売2数量
							.txtHanbai2Sur.TabStop = False
						Case "HANBAI_2_TANKA"			'販売2単価
							.txtHanbai2Tanka.TabStop = False
						Case "HANBAI_2_GENTANKA"		'販売2原単価
							.txtHanbai2GenTanka.TabStop = False
						Case "HANBAI_2_SIRSK_CD"		'販売2仕入先コード
							.txtHanbai2SirskCd.TabStop = False
						Case "HANBAI_2_BIKOU"			'販売2備考
							.txtHanbai2Bikou.TabStop = False

						Case "HANBAI_3_HIN_CD"			'販売3品コード
							.txtHanbai3HinCd.TabStop = False
						Case "HANBAI_3_HIN_NM1"			'販売3品名1
							.txtHanbai3HinNm.TabStop = False
						Case "HANBAI_3_SUR"				'販売3数量
							.txtHanbai3Sur.TabStop = False
						Case "HANBAI_3_TANKA"			'販売3単価
							.txtHanbai3Tanka.TabStop = False
						Case "HANBAI_3_GENTANKA"		'販売3原単価
							.txtHanbai3GenTanka.TabStop = False
						Case "HANBAI_3_SIRSK_CD"		'販売3仕入先コード
							.txtHanbai3SirskCd.TabStop = False
						Case "HANBAI_3_BIKOU"			'販売3備考
							.txtHanbai3Bikou.TabStop = False

						Case "MEMO"			'メモコントロール
							.btnMemo.TabStop = False

							'明細側
						Case "MEI_LEASE_END_YMD"			'リース仕切り年月日
							m_SpdInfo.Fld(7).IsSkip = True
						Case "LEASE_END_AKA_FL"			'リース仕切り赤フラグ
							m_SpdInfo.Fld(9).IsSkip = True
						Case "BIKOU"			'備考
							m_SpdInfo.Fld(11).IsSkip = True
						Case "SEIBI_SUMI_SUR"			'整備済数量
							m_SpdInfo.Fld(16).IsSkip = True
						Case "SYANAI_SEIBI_1_SUR"			'社内整備1数量
							m_SpdInfo.Fld(20).IsSkip = True
						Case "SYANAI_SEIBI_2_SUR"			'社内整備2数量
							m_SpdInfo.Fld(22).IsSkip = True
						Case "SYANAI_SEIBI_3_SUR"			'社内整備3数量
							m_SpdInfo.Fld(24).IsSkip = True

						Case Else
					End Select
				End With
			Next

			Return 0

		Catch ex As Exception

			' Frame 0 of a new StackTrace is this method itself, so the message names this
			' function and its class, not the place the exception was raised.
			Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
			Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

		Finally

			' The DataSet is disposed on every exit, including the early Return paths, and any
			' error while disposing is swallowed so it cannot replace the result.
			Try
				If dsItakuTbl IsNot Nothing Then
					dsItakuTbl.Dispose()
					dsItakuTbl = Nothing
				End If
			Catch ex As Exception
			End Try

		End Try

	End Function

	'****************************************************************
	'*		ヘッダーパネル域縮み
	'*		[ 機能 ]	ヘッダーパネル域の表示内容に応じ縮みをか
	'*		[ 戻り ]	0=正常,!0=エラー
	'*		[ 引数 ]	PO_ErrMsg : エラーメッセージ出力用引数
	'*		[ 備考 ]
	'****************************************************************
	Private Function ShrinkHeaderPanel( _
		ByRef PO_ErrMsg As String _
	) As Integer
		Const C_MODULE_NAME As String = "ShrinkHeaderPanel"

		ShrinkHeaderPanel = -255

		'ローカル変数
		Dim pnl As Control = New Control
		Dim pnl_Ctl As Control = New Control
		Dim visibled_Exist As Boolean
		Dim heightTemp As Integer = 0


		Try
			PO_ErrMsg = ""

			' Must run before the height pass, which reads the Visible values set here.
			' Each child's own Visible setting is read, so a hidden parent or an unshown form does
			' not change the result.
			For Each pnl In pnlHd.Controls
				' Only direct children of pnlHd whose runtime type name is exactly Panel take
				' part; other controls, and Panel subclasses with another type name, are neither
				' hidden nor counted in the height.
				If pnl.GetType.Name = "Panel" Then
					'Panel の中にコントロールがVisible=True のものが１つでもあった場合
					'Panel のVisible=True
					'なかった場合 Visible=False
					visibled_Exist = False
					' A panel with no child controls at all is hidden as well.
					For Each pnl_Ctl In pnl.Controls
						If IsOwnVisible(pnl_Ctl) = True Then
							visibled_Exist = True
							Exit For
						End If
					Next
					If visibled_Exist = False Then
						pnl.Visible = False
					Else
						pnl.Visible = True
					End If
				End If
			Next

			For Each pnl In pnlHd.Controls
				If pnl.GetType.Name = "Panel" And pnl.Visible = True Then
					With pnl
						If .Top + .Height > heightTemp Then
							heightTemp = .Top + .Height
						End If
					End With
				End If
			Next
			' The lowest bottom edge among visible panels plus a fixed margin of 37: panels at Top
			' 10 Height 50 and Top 70 Height 40 give 110, so grpHd.Height becomes 147; with no
			' visible panel it becomes 37.
			grpHd.Height = heightTemp + 37

			Return 0

		Catch ex As Exception

			Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
			Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

		End Try
	End Function

	''' <summary>
	''' Reads a control's own visible flag through the non-public Control.GetState method and
	''' STATE_VISIBLE field, looked up by reflection on each call; if either cannot be found it
	''' falls back to the public Visible property, which also turns False under a hidden parent.
	''' </summary>
	Private Function IsOwnVisible(ByVal ctl As Control) As Boolean
		Dim fld As System.Reflection.FieldInfo = GetType(Control).GetField("STATE_VISIBLE", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static)
		Dim mth As System.Reflection.MethodInfo = GetType(Control).GetMethod("GetState", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance, Nothing, New Type() {GetType(Integer)}, Nothing)
		If fld Is Nothing OrElse mth Is Nothing Then Return ctl.Visible
		' The static field is read with Nothing as its target, and its value is passed as the
		' single Integer argument that GetState takes.
		Return CBool(mth.Invoke(ctl, New Object() {fld.GetValue(Nothing)}))
	End Function

	Private Function SpdInitialize( _
		ByRef PO_ErrMsg As String) As Integer

		'ローカル定数
		Const C_MODULE_NAME As String = "SpdInitialize"

		SpdInitialize = -255

		'ローカル変数
		Dim intRow As Integer		'行カウンタ
		Dim intCol As Integer		'カラムカウンタ
		Dim boolAns() As Boolean	'スプレッドの使用可／不可フラグ配列

		Try

			PO_ErrMsg = ""

			With Me.spd1
				'タブストリップの表示方法
				.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

				'コントロール配置
				.Dock = System.Windows.Forms.DockStyle.Fill

				'フォーカスの表示
				SpdComm.SetFocusIndicator(spd1)

				'KeyMapの変更
				SpdComm.ChangeInputmap(spd1)

				'選択ブロックオプション
				.SelectionBlockOptions = 0

			End With

			With Me.spd1_Main

				.ReferenceStyle = 1							'セル参照スタイル(0:A1形式, 1:R1C1形式)
				.SelectionPolicy = 0						'選択ポリシー(0:すべて許可, 1:単一セル)
				.SelectionUnit = 0							'選択単位(0:セル, 1:行, 2:列)
				.OperationMode = 0							'操作モード(0:標準, 1:段組み, 2:排他行, 3;読み取り専用)
				.Rows.Default.Height = 20					'デフォルト行高さ

				'行ヘッダー
				.Rows(-1).Resizable = False					'行の高さ変更可否

				'列ヘッダー
				.ColumnHeader.Rows(-1).Resizable = False	'行の高さ変更可否

				'カラム数
				.ColumnCount = m_SpdInfo.ColCnt_All			'カラム数
				' Columns from ColCnt_Dsp up to ColCnt_All - 1 are hidden; with 30 columns in all
				' and 26 displayable, columns 26 to 29 are hidden.
				.Columns(m_SpdInfo.ColCnt_Dsp, (m_SpdInfo.ColCnt_All - 1)).Visible = False	'DB->SPD用に作成したカラムは非表示

			End With

			'スプレッドのカラムを再構成する
			'＊＊＊＊項目定義配列数とスプレッドのカラム数と合わせる必要があります。

			'使用可／不可フラグの配列をカラム数とあわせる
			ReDim boolAns((m_SpdInfo.ColCnt_Dsp - 1))

			'すべて使用不可にしておく
			For intCol = 0 To boolAns.Length - 1
				boolAns(intCol) = False
			Next

			'項目定義欄を見て、使用するフィールドの使用可／不可フラグをたてる
			intRow = 0
			' Walks fields 0 through 24, 25 entries; a field with IsDisp True marks its whole
			' span, so Retu 3 with ColSpan 2 keeps columns 3 and 4.
			Do
				With m_SpdInfo.Fld(intRow)
					If .IsDisp = True Then
						For intCol = .Retu To (.Retu + .ColSpan - 1)
							boolAns(intCol) = True
						Next
					End If
				End With
				intRow = intRow + 1
			Loop Until intRow > 24

			'boolAnsの配列に応じてカラムの表示／非表示を変更する
			For intCol = 0 To boolAns.Length - 1
				' Columns are only hidden here, never shown, so a column already hidden before
				' this call stays hidden even when its flag is True.
				If boolAns(intCol) = True Then
					'すでにVisible=Trueになっている、何もしない
				Else
					'使用不可──カラムを非表示にする
					spd1_Main.Columns(intCol).Visible = False
				End If
			Next


			'取得した表示パネル名がなしである場合
			If FK01.gstrSYANAI_SEIBI1_TITLE = "" Then
				With m_SpdInfo.Fld(20)
					spd1_Main.Columns(.Retu).Visible = False
				End With
			End If
			If FK01.gstrSYANAI_SEIBI2_TITLE = "" Then
				With m_SpdInfo.Fld(22)
					spd1_Main.Columns(.Retu).Visible = False
				End With
			End If
			If FK01.gstrSYANAI_SEIBI3_TITLE = "" Then
				With m_SpdInfo.Fld(24)
					spd1_Main.Columns(.Retu).Visible = False
				End With
			End If


			Return 0

		Catch ex As Exception

			Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
			Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

		End Try
	End Function

End Class
