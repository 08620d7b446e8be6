' Builds the layout metadata for the main detail spread and then trims the fields and header
' controls to match the operational and slip-function settings. SetSpdInfo fills m_SpdInfo.Fld,
' indexed by fldId, with each field's grid position, cell style name, new-row default and display
' and skip flags. It also works out the displayed and total column counts, and places the hidden
' fields in columns to the right of the visible ones. The two DispSetting methods read those
' Dan/Retu positions to blank column-header captions and to mark fields hidden and skipped, so
' SetSpdInfo must run before them. Every method returns 0 on success, or keeps -255 and fills
' PO_ErrMsg when an exception is caught.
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

		' The result stays -255 unless every step below completes, so a caller can test for
		' nonzero without reading PO_ErrMsg.
		Try

			PO_ErrMsg = ""

			With m_SpdInfo

				' Each record takes three grid rows (Dan 0 to 2); Retu is the grid column, as the
				' designer lays out the sheet (削除, 発注No/行No, 伝区, 商品コード/規格, 品名/寸法/公差 ...).
				.DanSuu = 3
				' Both counts start at zero and only grow: the loops below raise them to the right
				' edge of the furthest field.
				.ColCnt_Dsp = 0
				.ColCnt_All = 0

				.FldCnt_Dsp = fldId.Count_Dsp
				.FldCnt_All = fldId.Count_All

				' The array is sized from the enum's total count, so each fldId value, visible or
				' hidden, is a valid index into Fld.
				ReDim .Fld(.FldCnt_All - 1) '' <=ここで設定しなくてもPG内で設定

				.BlankCellStyleNm = C_STYLENAME_TEXT
				.BlankCellValue = ""

				''---------------------------------------------------
				''画面上部
				''---------------------------------------------------
				For ii As Integer = 0 To fldId.Count_Dsp - 1

					' The visible fields are the enum values below Count_Dsp, so the Select must
					' have a Case for each of them or the method fails in Case Else.
					With .Fld(ii)

						.Initialize()
						.Nm = CType(ii, fldId).ToString
						.IsDisp = True
						.IsSkip = False
						' This defaults to False for every field; only the order number and
						' product code cases below turn it on again.
						.CanEditAsNewRow = False

						Select Case ii
							Case fldId.DelChk                 '削除
								' RowSpan 2 lets the delete checkbox cover the first two of the
								' three rows.
								.Retu = 0 : .Dan = 0 : .RowSpan = 2
								.CellStyleNm = C_STYLENAME_CHK
								.ValueAsNewRow = False
							Case fldId.HTU_NO                 '発注No
								.Retu = 1 : .Dan = 0
								.CellStyleNm = C_STYLENAME_TEXT_RIGHT
								.ValueAsNewRow = ""
								.CanEditAsNewRow = True
							Case fldId.HLINE_NO               '発注行No
								.Retu = 1 : .Dan = 1
								.CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO
								.ValueAsNewRow = 0
							Case fldId.DENKU_RM               '伝区
								.Retu = 2 : .Dan = 0
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
							Case fldId.HIN_CD                 '商品コード
								.Retu = 3 : .Dan = 0
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
								.CanEditAsNewRow = True
							Case fldId.HIN_NM1                '品名
								' ColSpan 6 makes the name cover columns 4 to 9, the same width as
								' the four dimension pairs laid out below it.
								.Retu = 4 : .Dan = 0 : .ColSpan = 6
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
							Case fldId.KIKAKU                 '規格・型番
								.Retu = 3 : .Dan = 1
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
							Case fldId.SUNPOU_1, fldId.SUNPOU_2, fldId.SUNPOU_3, fldId.SUNPOU_4   '寸法１～４
								' Each dimension uses two columns on row 1. If the fldId members
								' are spaced three apart (dimension, plus tolerance, minus
								' tolerance), offsets 0, 3, 6 and 9 give integer quotients 0 to 3
								' and so columns 4, 6, 8 and 10.
								.Retu = 4 + ((ii - fldId.SUNPOU_1) \ 3) * 2 : .Dan = 1 : .ColSpan = 2
								.CellStyleNm = C_STYLENAME_SUNPOU
								.ValueAsNewRow = 0D
							Case fldId.KOUSA_1_P, fldId.KOUSA_2_P, fldId.KOUSA_3_P, fldId.KOUSA_4_P   '公差(＋)
								' The plus tolerance sits on row 2 in the left column of its
								' dimension's pair. With the same three-apart spacing this gives
								' columns 4, 6, 8 and 10.
								.Retu = 4 + ((ii - fldId.KOUSA_1_P) \ 3) * 2 : .Dan = 2
								.CellStyleNm = C_STYLENAME_KOUSA
								.ValueAsNewRow = 0D
							Case fldId.KOUSA_1_N, fldId.KOUSA_2_N, fldId.KOUSA_3_N, fldId.KOUSA_4_N   '公差(－)
								' The minus tolerance takes the right column of the pair, one
								' column past the plus tolerance: 5, 7, 9 and 11.
								.Retu = 5 + ((ii - fldId.KOUSA_1_N) \ 3) * 2 : .Dan = 2
								.CellStyleNm = C_STYLENAME_KOUSA
								.ValueAsNewRow = 0D
							Case fldId.TANI_JUR               '単位重量
								.Retu = 10 : .Dan = 0 : .ColSpan = 2
								.CellStyleNm = C_STYLENAME_TANIJUR
								.ValueAsNewRow = 0D
							Case fldId.INSU                   '員数
								.Retu = 12 : .Dan = 0
								.CellStyleNm = C_STYLENAME_SUR
								.ValueAsNewRow = 0D
							Case fldId.JUR                    '重量
								.Retu = 12 : .Dan = 1
								.CellStyleNm = C_STYLENAME_JUR
								.ValueAsNewRow = 0D
							Case fldId.SOUKO_CD               '倉庫ｺｰﾄﾞ
								.Retu = 13 : .Dan = 0
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
							Case fldId.SOUKO_RM               '倉庫略名
								.Retu = 13 : .Dan = 1
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
								' The field is still displayed, but IsSkip is set so that it is
								' passed over, as is LOT連番 below.
								.IsSkip = True
							Case fldId.LOT_NO                 'LOTNo
								.Retu = 14 : .Dan = 0
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
							Case fldId.LOT_RENBAN             'LOT連番
								.Retu = 14 : .Dan = 1
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
								.IsSkip = True
							Case fldId.G_TANKA_KBN            '原
								.Retu = 15 : .Dan = 1
								.CellStyleNm = C_STYLENAME_TEXT_MID
								.ValueAsNewRow = ""
							Case fldId.SUR_TANI_NM            '単位
								.Retu = 16 : .Dan = 0
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
							Case fldId.CHOKUSO_FL             '直送
								.Retu = 16 : .Dan = 1
								.CellStyleNm = C_STYLENAME_CHK
								.ValueAsNewRow = False
							Case fldId.SIR_NAGASA             '延べ長さ
								.Retu = 17 : .Dan = 0
								.CellStyleNm = C_STYLENAME_NAGASA
								.ValueAsNewRow = 0D
							Case fldId.SUR                    '仕入数量
								.Retu = 17 : .Dan = 1
								.CellStyleNm = C_STYLENAME_SIR_SUR
								.ValueAsNewRow = 0D
							Case fldId.TANKA                  '仕入単価
								.Retu = 18 : .Dan = 1
								.CellStyleNm = C_STYLENAME_TANKA
								.ValueAsNewRow = 0D
							Case fldId.KIN                    '仕入金額
								.Retu = 19 : .Dan = 1
								.CellStyleNm = C_STYLENAME_KIN
								.ValueAsNewRow = 0D
							Case fldId.BIKOU                  '備考
								.Retu = 20 : .Dan = 0
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
							Case fldId.MILL_NO                'ミルシートNo
								.Retu = 20 : .Dan = 1
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
							Case fldId.JYU_NO                 '受注No
								.Retu = 21 : .Dan = 0
								.CellStyleNm = C_STYLENAME_TEXT_RIGHT
								.ValueAsNewRow = ""
							Case fldId.JLINE_NO               '受注行No
								.Retu = 21 : .Dan = 1
								.CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO
								.ValueAsNewRow = 0
							Case fldId.CHECK_MK               'ﾏｰｸ
								.Retu = 22 : .Dan = 0
								.CellStyleNm = C_STYLENAME_CHK
								.ValueAsNewRow = False
							Case fldId.HIN_SYU_RM             '種別
								.Retu = 22 : .Dan = 1
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
							Case fldId.KAZEI_RM               '税区分
								.Retu = 23 : .Dan = 1
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
							Case Else
								' An enum value with no layout case ends the method here with the
								' result still -255. The message tells the maintainer to add a
								' Case when fldId gains a displayed member.
								PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
								GoTo Err_Exit
						End Select

						' ColCnt_Dsp becomes the right edge of the widest field seen so far. For
						' example, 単位重量 at Retu 10 with ColSpan 2 raises it to 12. ColCnt_All is
						' kept equal here, because no hidden columns exist yet.
						If (.Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp) Then
							m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
							m_SpdInfo.ColCnt_All = .Retu + .ColSpan
						End If

					End With

				Next

				'----------------------------------------
				'スプレッド不可視部分 (三段ずつ詰めて、表示列の右に置く)
				'----------------------------------------
				Dim intRet As Integer = m_SpdInfo.ColCnt_Dsp
				' intDan starts at -1 so that the first increment puts the first hidden field on
				' row 0 of column ColCnt_Dsp.
				Dim intDan As Integer = -1
				For ii As Integer = fldId.Count_Dsp To fldId.Count_All - 1

					' Fills rows 0, 1 and 2 of one column and then moves one column right. The
					' fourth hidden field therefore lands at (ColCnt_Dsp + 1, row 0), and the
					' seventh at (ColCnt_Dsp + 2, row 0).
					intDan += 1
					If intDan > 2 Then
						intDan = 0
						intRet += 1
					End If

					With .Fld(ii)
						.Initialize()
						.Nm = CType(ii, fldId).ToString
						.Retu = intRet
						.Dan = intDan
						' Hidden fields are never displayed and never take the cursor. Only their
						' style and new-row default differ between the cases below.
						.IsDisp = False
						.IsSkip = True

						Select Case ii
							Case fldId.DENKU_CD, fldId.KAZEI_CD, fldId.HIN_SYU_CD, fldId.Hin_JIGYOU_CD
								.CellStyleNm = C_STYLENAME_TEXT
								.ValueAsNewRow = ""
							Case fldId.ZEIOFF, fldId.ZEI, fldId.NyuukaKin_Other, fldId.HtuKin
								.CellStyleNm = C_STYLENAME_KIN
								.ValueAsNewRow = 0D
							Case fldId.NyuukaInsu_Other, fldId.HtuInsu
								.CellStyleNm = C_STYLENAME_SUR
								.ValueAsNewRow = 0D
							Case fldId.NyuukaJur_Other, fldId.HtuJur
								.CellStyleNm = C_STYLENAME_JUR
								.ValueAsNewRow = 0D
							Case fldId.NyuukaNagasa_Other, fldId.HtuNagasa
								.CellStyleNm = C_STYLENAME_NAGASA
								.ValueAsNewRow = 0D
							Case fldId.HMeiNoukiYmd
								.CellStyleNm = C_STYLENAME_YMD
								.ValueAsNewRow = Nothing
							Case fldId.Kou_HIJYU
								.CellStyleNm = C_STYLENAME_HIJYU
								.ValueAsNewRow = 0D
							Case fldId.Hyo_METUKE
								.CellStyleNm = C_STYLENAME_METUKE
								.ValueAsNewRow = 0D
							' Any hidden field not named above gets the integer style and a zero
							' default, so this loop never fails on a new enum member.
							Case Else
								.CellStyleNm = C_STYLENAME_INTEGER
								.ValueAsNewRow = 0
						End Select

						' Hidden fields take one column each, so the total width is the last
						' hidden column plus one. When there are no hidden fields, ColCnt_All
						' stays equal to ColCnt_Dsp.
						If (.Retu + 1 > m_SpdInfo.ColCnt_All) Then
							m_SpdInfo.ColCnt_All = .Retu + 1
						End If
					End With

				Next

			End With

			SetSpdInfo = 0
		Catch ex As Exception
			' Frame 0 of a new stack trace is this method itself, so the message ends with this
			' form's type name and the method name.
			Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
						& sf.GetMethod().ReflectedType.ToString & vbCrLf _
						& sf.GetMethod().Name

		End Try

' The Case Else branch jumps here past the success assignment, which keeps the -255 result.
Err_Exit:

    End Function

    '-------------------------------------------------------------------------------
    '　機能：全画面共通のショートカットキー設定
	'　引数：I/O PO_ErrMsg 出力 エラーメッセージ
	'　戻値：0:正常, 0以外:異常
	'-------------------------------------------------------------------------------
	Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        ' The list is left empty, so the shared CtlDef.SetShortcuts call gets a zero-length key
        ' array for GcShortcut1.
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

			' Reached only if CtlDef.SetShortcuts returns without throwing.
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

            ' When lot numbers are not required, both lot fields are switched off. Their Dan/Retu
            ' from SetSpdInfo locate the header cells whose captions are cleared.
            If (gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need) Then

                ' IsYuko, IsDisp and IsSkip are all changed so that the field is invalid, hidden
                ' and skipped.
                With m_SpdInfo.Fld(fldId.LOT_NO)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    ' ColumnHeader.Cells takes (row, column), so Dan selects the header row and
                    ' Retu the column, matching the layout set in SetSpdInfo.
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(fldId.LOT_RENBAN)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

            End If

            ' Turning off the third dimension also turns off both of its tolerance fields, so that
            ' none of the three cells in that column pair stays active on its own.
            If (gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi) Then

                With m_SpdInfo.Fld(fldId.SUNPOU_3)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(fldId.KOUSA_3_P)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(fldId.KOUSA_3_N)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

            End If
            ' The instant-print arrival label checkbox is shown only when the label printer
            ' setting is on, and hidden in every other case.
            If gunyUSE_LABEL_PRINTER = FKDef.genmSiyoKbn.SiyoOn Then
                Me.chkSokuden_NyukaLabel.Visible = True
            Else
                Me.chkSokuden_NyukaLabel.Visible = False
            End If

            ' Reached only after all the field and control changes above have been applied.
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

            ' Sets the 規格・型番 header caption from gstrKIKAKU_TITLE every time this method runs,
            ' whatever the other settings are.
            With m_SpdInfo.Fld(fldId.KIKAKU)
                spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = gstrKIKAKU_TITLE
            End With

            ' Only the warehouse code field is switched off here. 倉庫略名 keeps the display and skip
            ' flags that SetSpdInfo gave it.
            If (gunyUSE_SOUKO <> FKDef.genmKyokaKbn.Ari) Then
                '倉庫機能を使用しない時
                With m_SpdInfo.Fld(fldId.SOUKO_CD)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            ' Hides and disables the 件名 label and text box together when that function is not
            ' allowed.
            If (gunyUSE_KENMEI <> FKDef.genmKyokaKbn.Ari) Then
                lblKenmei_Title.Visible = False
                txtKenmei.Enabled = False
                txtKenmei.Visible = False
            End If

            ' Each header control pair uses the same flag for Visible and Enabled, so a control
            ' that is not shown also cannot be entered.
            lblHtuNo_Title.Visible = gkinoSIR_USE_HTUNO
            txtHtuNo.Enabled = gkinoSIR_USE_HTUNO
            txtHtuNo.Visible = gkinoSIR_USE_HTUNO
            lblJyuNo_Title.Visible = gkinoSIR_USE_JYUNO
            txtJyuNo.Enabled = gkinoSIR_USE_JYUNO
            txtJyuNo.Visible = gkinoSIR_USE_JYUNO

            ' Unlike the other branches, these two fields are hidden and skipped, but IsYuko is
            ' left unchanged.
            If (gkinoSIR_USE_JYUNO = False) Then
                '受注№を使用しない時
                With m_SpdInfo.Fld(fldId.JYU_NO)
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(fldId.JLINE_NO)
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            ' The same flag drives the title label, text box and 様 suffix label, so the three
            ' appear or disappear together.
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

            ' The memo button and its label follow one flag.
            btnMemo.Enabled = gkinoSIR_USE_MEMO
            btnMemo.Visible = gkinoSIR_USE_MEMO
            lblMemo.Visible = gkinoSIR_USE_MEMO

            '発注№明細を使用しない時
            If (gkinoSIR_USE_HTUNOMEISAI = False) Then

                ' These detail columns are switched off only when the per-line order number
                ' setting is off. The header text boxes are driven by a separate flag,
                ' gkinoSIR_USE_HTUNO.
                With m_SpdInfo.Fld(fldId.HTU_NO)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(fldId.HLINE_NO)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

            End If

            ' Reached only after all the header controls and spread fields above have been set.
            DispSetting_By_DenpyoKinou = 0
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name

        End Try

    End Function

End Class
