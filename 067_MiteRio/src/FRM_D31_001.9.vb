Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_D31_001
	Inherits FRM_COM01_001

	'-------------------------------------------------------------------------------
    '　機能：スプレッドの項目情報の設定
	'　引数：I/O PO_ErrMsg 出力 エラーメッセージ
	'　戻値：0:正常, 0以外:異常
	'備考  : 名称を定数として定義しなくてもよいセルについては、CellType、SetColor等は
	'　　　  設定しない
	'------------------------------------------------------------------------------
	Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        '初期化
		SetSpdInfo = -255

		Try

			PO_ErrMsg = ""

			With m_SpdInfo

				' Each record takes three grid rows. Dan is the row inside the record (0 to 2),
				' and Retu is the grid column. The hidden-field packing below wraps after Dan 2 to
				' match this.
				.DanSuu = 3
				.ColCnt_Dsp = 0
				.ColCnt_All = 0

				.FldCnt_Dsp = fldId.fld0Max_Dsp
				.FldCnt_All = fldId.flgMax_All

				' Fld is indexed directly by fldId values. The fldId members must therefore run
				' without gaps from 0 to flgMax_All - 1, with every displayed field below
				' fld0Max_Dsp.
				ReDim .Fld(.FldCnt_All - 1) '' <=ここで設定しなくてもPG内で設定

				.BlankCellStyleNm = C_STYLENAME_TEXT
				.BlankCellValue = ""

				''---------------------------------------------------
				''画面上部
				''---------------------------------------------------
				For ii As Integer = 0 To fldId.fld0Max_Dsp - 1

					With .Fld(ii)

						.Initialize()
						' The field name comes from the enum member name. An index with no
						' matching member would produce its number as the name instead.
						.Nm = CType(ii, fldId).ToString
						.IsDisp = True
						.IsSkip = False
						.CanEditAsNewRow = False

						' Retu plus ColSpan sets the rightmost column a field reaches. The loop
						' after this Select uses that value to size the grid, so a wrong Retu or
						' ColSpan here changes ColCnt_Dsp.
						Select Case ii
							Case fldId.Jyotai                 '選択
								.Retu = 0
								.Dan = 0
								' RowSpan 3 covers all three Dan rows of the record, so the
								' selection check box is the only cell in column 0.
								.RowSpan = 3
								.IsSkip = True
                                .CellStyleNm = C_STYLENAME_CHK
                                .ValueAsNewRow = False
							Case fldId.HtuNoMei               '発注№
								.Retu = 1
								.Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                                .ValueAsNewRow = ""
							Case fldId.HtuRen                 '発注連番
								.Retu = 1
								.Dan = 1
                                .CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO
                                .ValueAsNewRow = 0
                            Case fldId.HinmeiNm               '品名
                                .Retu = 2
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                                .CanEditAsNewRow = True
                            Case fldId.KanyukiNm              '荷受機名
                                .Retu = 3
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                                .CanEditAsNewRow = True
                            Case fldId.KikakuNm               '規格
                                .Retu = 3
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.Sunpou                 '寸法(長さ,巾,高さ)
                                .Retu = 4
                                .Dan = 0
                                ' Without the third dimension the heading covers columns 4 to 7
                                ' (Nagasa, Hutosa, Futosa, Takasa). With it the heading covers
                                ' columns 4 to 9, adding TakasaNm, TakasaKousa and HtuHukusuu1 at
                                ' columns 8 and 9. DispSetting_By_Unyou hides those three fields
                                ' under the same setting, so the two places must change together.
                                If (gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi) Then
                                    .ColSpan = 4
                                Else
                                    .ColSpan = 6
                                End If
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.NagasaNm
                                .Retu = 4
                                .Dan = 1
                                ' ColSpan 2 puts this name cell above Nagasa (column 4) and Hutosa
                                ' (column 5) on row 2. FutosaNm, TakasaNm, TaniNm and Tan_Sur pair
                                ' up their columns the same way.
                                .ColSpan = 2
                                .CellStyleNm = C_STYLENAME_SUNPOU
                                .ValueAsNewRow = 0
                            Case fldId.Nagasa
                                .Retu = 4
                                .Dan = 2
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case fldId.Hutosa
                                .Retu = 5
                                .Dan = 2
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case fldId.FutosaNm
                                .Retu = 6
                                .Dan = 1
                                .ColSpan = 2
                                .CellStyleNm = C_STYLENAME_SUNPOU
                                .ValueAsNewRow = 0
                            Case fldId.Futosa
                                .Retu = 6
                                .Dan = 2
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case fldId.Takasa
                                .Retu = 7
                                .Dan = 2
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case fldId.TakasaNm
                                .Retu = 8
                                .Dan = 1
                                .ColSpan = 2
                                .CellStyleNm = C_STYLENAME_SUNPOU
                                .ValueAsNewRow = 0
                            Case fldId.TakasaKousa
                                .Retu = 8
                                .Dan = 2
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case fldId.HtuHukusuu1
                                .Retu = 9
                                .Dan = 2
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case fldId.Tan_Sur
                                .Retu = 10
                                .Dan = 0
                                .ColSpan = 2
                                .CellStyleNm = C_STYLENAME_TANIJUR
                                ' Quantity, weight, price and amount columns start new rows with
                                ' Decimal.Zero, whereas code and counter columns start with the
                                ' Integer 0.
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.TaniNm
                                .Retu = 10
                                .Dan = 1
                                .ColSpan = 2
                                .CellStyleNm = C_STYLENAME_SUNPOU
                                .ValueAsNewRow = 0
                            Case fldId.Tani
                                .Retu = 10
                                .Dan = 2
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case fldId.HtuHukusuu2
                                .Retu = 11
                                .Dan = 2
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0
                            Case fldId.Sur
                                .Retu = 12
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_SUR
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.Jur
                                .Retu = 12
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_JUR
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.SokoChozoNm
                                .Retu = 13
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.RiyouSize
                                .Retu = 13
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.RiyouNm
                                .Retu = 14
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.Riyou
                                .Retu = 14
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                                .ValueAsNewRow = ""
                            Case fldId.Senyou
                                .Retu = 15
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT_MID
                                .ValueAsNewRow = ""
                            Case fldId.RotNo
                                .Retu = 16
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.HizukeNohinFl
                                .Retu = 16
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_CHK
                                .ValueAsNewRow = False
                                .CanEditAsNewRow = False    '勝手に変更不可
                            Case fldId.SirNagasa
                                .Retu = 17
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_NAGASA
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.SirSur
                                .Retu = 17
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_SIR_SUR
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.SirTanka
                                .Retu = 18
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.SirKin
                                .Retu = 19
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.HaisouKbnNm
                                .Retu = 20
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                                .CanEditAsNewRow = True
                            Case fldId.HaisouKbn
                                .Retu = 20
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.JyutyuNo
                                .Retu = 21
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                                .ValueAsNewRow = ""
                            Case fldId.JyutyuGyo
                                .Retu = 21
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO
                                .ValueAsNewRow = 0
                            Case fldId.GokeiFl
                                .Retu = 22
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_CHK
                                .ValueAsNewRow = False
                                .CanEditAsNewRow = True
                            Case fldId.TikuNm
                                .Retu = 22
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.TekiNm
                                .Retu = 23
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            ' Any fldId below fld0Max_Dsp that has no Case above ends setup here.
                            ' Adding a displayed member to fldId needs its own Case with Retu, Dan
                            ' and style.
                            Case Else

                                If (gunyUSE_KOUSA = FKDef.genmKyokaKbn.Nasi) Then
                                    Select Case ii
                                        Case fldId.Nagasa, fldId.Hutosa, fldId.Futosa, fldId.Takasa, fldId.TakasaKousa, fldId.HtuHukusuu1, fldId.Tani, fldId.HtuHukusuu2
                                            '処理なし
                                        Case Else
                                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"

                                            GoTo Err_Exit
                                    End Select
                                Else
                                    PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"

                                    GoTo Err_Exit
                                End If
                        End Select

                        ' This keeps the widest right edge seen so far. For example, Sunpou at
                        ' Retu 4 with ColSpan 6 reaches column 10. ColCnt_All is kept equal to
                        ' ColCnt_Dsp in this loop, so the hidden columns begin right after the
                        ' last displayed one.
                        If (.Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp) Then
                            m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                            m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                        End If

                    End With

                Next

                '----------------------------------------
                'スプレッド不可視部分
                '----------------------------------------
                Dim intRet As Integer
                Dim intDan As Integer
                ' Hidden fields are packed three to a column, starting at the first column past
                ' the displayed area. Starting Dan at -1 makes the first hidden field land on Dan
                ' 0.
                intRet = m_SpdInfo.ColCnt_Dsp
                intDan = -1
                For ii As Integer = fldId.fld0Max_Dsp To fldId.flgMax_All - 1

                    intDan += 1
                    ' After Dan 2 the next field moves to the next column. For example, with
                    ' ColCnt_Dsp at 24 the first three hidden fields go to column 24 rows 0 to 2,
                    ' and the fourth goes to column 25 row 0.
                    If intDan > 2 Then
                        intDan = 0
                        intRet += 1
                    End If

                    With .Fld(ii)

                        .Initialize()
                        .Nm = CType(ii, fldId).ToString
                        .Retu = intRet
                        .Dan = intDan
                        ' Hidden fields are never shown and the cursor skips them. They keep
                        ' working values per row under the style set below.
                        .IsDisp = False
                        .IsSkip = True
                        .CanEditAsNewRow = False

                        Select Case ii
                            Case fldId.SokuinjiLabelkofu                '即時ラベル
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.JuchuMi                           '受注フラグ
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.KousaBairitsu                      '誤差倍率
                                .CellStyleNm = C_STYLENAME_INTEGER
                                ' This is the only hidden field whose new-row value is negative.
                                ' Keep -1 here if this block is copied or reordered.
                                .ValueAsNewRow = -1
                            Case fldId.FutosaNisankakuSiji                 '布幅二等辺三角形使用区分
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.HtuKihonAppendDelFl               '発注時の基本明細追加・削除
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.SokuinjiSonotaBikoSeisei          '即時 その他備考の整形
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.BairituHukasaFl                   '倍率 不可視情報 不可視通常全容 例)3×5
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.ZenGokei                         '全容 合計部
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.SuuryouTani                     '数量 数量単位(枚、板等)
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.PalletNo                          'パレットNo
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.SirSurKansan                    '仕入数 換算後数量(小数点3位まで)　設定不要
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.SirSurTanni                     '仕入数 換算後数量単位　設定不要
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.SirTankaTanni                   '仕入 原価単位　C級単価
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.SirBikoOptionA                 '仕入備考 フリー備考A
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.SirBikoOptionB                   '仕入備考 フリー備考B
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.NyuukaFl                          '入荷フラグ
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = FKDef.genmNyuukaFl.Mi
                            Case fldId.MotoGyo                           '元行
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.MotoSur                           '元数量
                                .CellStyleNm = C_STYLENAME_SUR
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.MotoJur                           '元重量
                                .CellStyleNm = C_STYLENAME_JUR
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.MotoNagasa                        '元長さ
                                .CellStyleNm = C_STYLENAME_NAGASA
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.MotoKin                           '元金額
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.NyuukaYmd                         '入荷日
                                .CellStyleNm = C_STYLENAME_YMD
                                .ValueAsNewRow = ""
                            Case fldId.NyuukaSur                         '入荷数量
                                .CellStyleNm = C_STYLENAME_SUR
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.NyuukaJur                         '入荷重量
                                .CellStyleNm = C_STYLENAME_JUR
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.NyuukaNagasa                      '入荷長さ
                                .CellStyleNm = C_STYLENAME_NAGASA
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.NyuukaKin                         '入荷金額
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = Decimal.Zero
                            Case fldId.NyuukaBiko                        '入荷備考
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""
                            Case fldId.NyuukaSu                          '入荷数
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.GenkaZairyouhi                          '在庫要否
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = FKDef.genmZaikoYouhi.NotNeed
                            Case fldId.SuuryouKanriKbn              '数量管理区分(0:数量管理無し,1:数量管理有り)
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = FKDef.genmSurKanriKbn.KanriSur
                            Case fldId.LotFl                        'ロット区分(0:通常,1:LOT即納)
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = FKDef.genmLotFl.Normal
                            Case fldId.HachuTaniSu                  '発注単位数
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.HachuTaniSuSiji             '発注単位指示数
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.HachuTaniSuKbn              '発注単位区分
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case fldId.JyutyubiKbn, fldId.SunpouKousaSuu    '受注日入力区分、寸法誤差数
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case fldId.HijyuSuMi                    '非活性数(未出荷)
                                .CellStyleNm = C_STYLENAME_HIJYU
                                .ValueAsNewRow = 0
                            Case fldId.MetukeSuMi
                                .CellStyleNm = C_STYLENAME_METUKE
                                .ValueAsNewRow = 0
                            Case fldId.JurHsuFl                    '重量端数出荷
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = FKDef.genmJurHsuFl.MarumeJis
                            Case fldId.EdiZaikoHikiateSu                      'EDI在庫引当数
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0
                            Case Else
                                ' Every fldId from fld0Max_Dsp up to flgMax_All - 1 needs a Case
                                ' here. A missing one stops setup with this message, and the
                                ' function returns -255.
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"

                                GoTo Err_Exit

                        End Select

                        ' Each hidden field takes one column, so the total grows to the last
                        ' hidden column plus one.
                        If (.Retu + 1 > m_SpdInfo.ColCnt_All) Then
                            m_SpdInfo.ColCnt_All = .Retu + 1
                        End If


                    End With

                Next

            End With

            ' This is reached only when every field matched a Case. A jump to Err_Exit or an
            ' exception leaves the -255 set at the start.
            SetSpdInfo = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method after the exception text.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name

        End Try

' The GoTo jumps from inside Try land here, skipping the success value and leaving the error text
' in PO_ErrMsg.
Err_Exit:

    End Function

    '-------------------------------------------------------------------------------
    '　機能：全画面共通のショートカットキー設定
	'　引数：I/O PO_ErrMsg 出力 エラーメッセージ
	'　戻値：0:正常, 0以外:異常
	'-------------------------------------------------------------------------------
	Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        ' The list stays empty, so CtlDef.SetShortcuts always receives an empty array from this
        ' form.
        Dim shortcuts As New List(Of String)

        '初期化
		SetShortcutsAll = -255

		Try

			PO_ErrMsg = ""

			'===ショートカット未使用化===========================

			shortcuts.Clear()

            '----------------------------------------------
            'GcShortcut定義共通処理
            '----------------------------------------------
            CtlDef.SetShortcuts(Me, GcShortcut1, shortcuts.ToArray, False)

			SetShortcutsAll = 0
		Catch ex As Exception
			Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
						& sf.GetMethod().ReflectedType.ToString & vbCrLf _
						& sf.GetMethod().Name

		End Try

	End Function

    '-------------------------------------------------------------------------------
    '　機能：画面項目画面運用区分設定
    '　引数：I/O PO_ErrMsg 出力 エラーメッセージ
    '　戻値：0:正常, 0以外:異常
    '-------------------------------------------------------------------------------
    Private Function DispSetting_By_Unyou(ByRef PO_ErrMsg As String) As Integer

        '初期化
        DispSetting_By_Unyou = -255

        Try

            PO_ErrMsg = ""

            ' Any setting other than Need hides the two Riyou columns, including an unset value.
            If (gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need) Then

                ' Dan and Retu here are the positions set in SetSpdInfo. That function must run
                ' before this one, or Fld has no positions to clear.
                With m_SpdInfo.Fld(fldId.RiyouNm)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    ' The header row index is Dan and the column is Retu, so this blanks the
                    ' caption of the hidden column at the same place as its data cell.
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(fldId.Riyou)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

            End If

            ' These are the three fields beyond column 7 that Sunpou's ColSpan 6 covers. They are
            ' TakasaNm and TakasaKousa at column 8 and HtuHukusuu1 at column 9, which matches the
            ' ColSpan 4 used under the same setting.
            If (gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi) Then

                With m_SpdInfo.Fld(fldId.TakasaNm)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(fldId.TakasaKousa)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(fldId.HtuHukusuu1)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

            End If
            ' The check box follows the label printer setting every time this runs, so it can be
            ' shown again as well as hidden.
            If gunyUSE_LABEL_PRINTER = FKDef.genmSiyoKbn.SiyoOn Then
                Me.chkSokuden_NyukaLabel.Visible = True
            Else
                Me.chkSokuden_NyukaLabel.Visible = False
            End If

            DispSetting_By_Unyou = 0
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name
        End Try

    End Function

    '-------------------------------------------------------------------------------
    '　機能：伝票機能別の画面項目表示設定
    '　引数：I/O PO_ErrMsg 出力 エラーメッセージ
    '　戻値：0:正常, 0以外:異常
    '-------------------------------------------------------------------------------
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        '初期化
        DispSetting_By_DenpyoKinou = -255

        Try

            PO_ErrMsg = ""

            With m_SpdInfo.Fld(fldId.KikakuNm)
                ' The Kikaku column caption comes from a setting rather than a fixed label, and it
                ' is written every time this runs.
                spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = gstrKIKAKU_TITLE
            End With

            ' Any value other than Ari hides the column, including an unset value.
            If (gunyUSE_SOUKO <> FKDef.genmKyokaKbn.Ari) Then
                '倉庫機能を使用しない時
                With m_SpdInfo.Fld(fldId.SokoChozoNm)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            ' The field is disabled as well as hidden, so it cannot take focus or input while not
            ' in use.
            If (gunyUSE_KENMEI <> FKDef.genmKyokaKbn.Ari) Then
                lblKenmei_Title.Visible = False
                txtKenmei.Enabled = False
                txtKenmei.Visible = False
            End If

            ' Enabled follows the same flag as Visible for every header field below, so a hidden
            ' control never takes input.
            lblHtuNo_Title.Visible = gkinoSIR_USE_HTUNO
            txtHtuNo.Enabled = gkinoSIR_USE_HTUNO
            txtHtuNo.Visible = gkinoSIR_USE_HTUNO
            lblJyuNo_Title.Visible = gkinoSIR_USE_JYUNO
            txtJyuNo.Enabled = gkinoSIR_USE_JYUNO
            txtJyuNo.Visible = gkinoSIR_USE_JYUNO

            ' These two grid fields sit at column 21, rows 0 and 1. IsYuko is left as it was here,
            ' unlike the other fields hidden in this function, so these stay marked valid while
            ' hidden.
            If (gkinoSIR_USE_JYUNO = False) Then
                '受注№を使用しない時
                With m_SpdInfo.Fld(fldId.JyutyuNo)
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(fldId.JyutyuGyo)
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            lblGotantou_Title.Visible = gkinoSIR_USE_GOTANTOU
            txtGotantou.Enabled = gkinoSIR_USE_GOTANTOU
            txtGotantou.Visible = gkinoSIR_USE_GOTANTOU
            lblGotantou_Sama.Visible = gkinoSIR_USE_GOTANTOU
            lblChokuso_Title.Visible = gkinoSIR_USE_CHOKUSOSAKI
            txtChokusoCd.Enabled = gkinoSIR_USE_CHOKUSOSAKI
            txtChokusoCd.Visible = gkinoSIR_USE_CHOKUSOSAKI
            txtChokusoNm1.Enabled = gkinoSIR_USE_CHOKUSOSAKI
            txtChokusoNm1.Visible = gkinoSIR_USE_CHOKUSOSAKI
            txtChokusoNm2.Enabled = gkinoSIR_USE_CHOKUSOSAKI
            txtChokusoNm2.Visible = gkinoSIR_USE_CHOKUSOSAKI
            lblAdr_Title.Visible = gkinoSIR_USE_CHOKUSOSAKIADR
            txtPostNo.Enabled = gkinoSIR_USE_CHOKUSOSAKIADR
            txtPostNo.Visible = gkinoSIR_USE_CHOKUSOSAKIADR
            txtAdr1.Enabled = gkinoSIR_USE_CHOKUSOSAKIADR
            txtAdr1.Visible = gkinoSIR_USE_CHOKUSOSAKIADR
            txtAdr2.Enabled = gkinoSIR_USE_CHOKUSOSAKIADR
            txtAdr2.Visible = gkinoSIR_USE_CHOKUSOSAKIADR
            lblTelNo_Title.Visible = gkinoSIR_USE_CHOKUSOSAKIADR
            txtTelNo.Enabled = gkinoSIR_USE_CHOKUSOSAKIADR
            txtTelNo.Visible = gkinoSIR_USE_CHOKUSOSAKIADR
            lblTiku_Title.Visible = gkinoSIR_USE_TIKU
            txtTikuCd.Enabled = gkinoSIR_USE_TIKU
            txtTikuCd.Visible = gkinoSIR_USE_TIKU
            lblTikuNm.Visible = gkinoSIR_USE_TIKU
            lblTekiyou_Title.Visible = gkinoSIR_USE_TEKIYOU
            txtTekiCd.Enabled = gkinoSIR_USE_TEKIYOU
            txtTekiCd.Visible = gkinoSIR_USE_TEKIYOU
            txtTekiNm1.Enabled = gkinoSIR_USE_TEKIYOU
            txtTekiNm1.Visible = gkinoSIR_USE_TEKIYOU
            txtTekiNm2.Enabled = gkinoSIR_USE_TEKIYOU
            txtTekiNm2.Visible = gkinoSIR_USE_TEKIYOU

            btnMemo.Enabled = gkinoSIR_USE_MEMO
            btnMemo.Visible = gkinoSIR_USE_MEMO
            lblMemo.Visible = gkinoSIR_USE_MEMO

            '発注№明細を使用しない時
            If (gkinoSIR_USE_HTUNOMEISAI = False) Then

                ' IsYuko is cleared together with IsDisp and IsSkip, so the field is hidden,
                ' skipped by the cursor and marked not valid.
                With m_SpdInfo.Fld(fldId.HtuNoMei)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(fldId.HtuRen)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

            End If

            DispSetting_By_DenpyoKinou = 0
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name

        End Try

    End Function

End Class
