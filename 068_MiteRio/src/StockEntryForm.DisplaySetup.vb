Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

#Region "定型処理"
    ''************************************************************************************************
    ''*　関数名　：スプレッドの項目定義情報を設定
    ''*---------------------------------------------------------------------------
    ''*　機能　　：m_SpdInfoにスプレッドの項目定義情報を設定する
    ''*---------------------------------------------------------------------------
    ''*　引数　　：(O) PO_ErrMsg      ：エラーメッセージ
    ''*---------------------------------------------------------------------------
    ''*　戻り値　：    0              ：正常
    ''*　　　　　：  ※上記以外       ：エラー（エラーメッセージはPO_ErrMsg）
    ''*---------------------------------------------------------------------------
    ''*　機能　　：
    ''*------------------------------------------------------------------------------------------------
    ''*　備考　　：スプレッドのレイアウトを修正する場合は本関数を修正すること（DBのマスタは変更不要）
    ''************************************************************************************************
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 on every early exit, including both Case Else branches and the
        ' Catch; only the last statement of the Try sets 0.
        SetSpdInfo = -255

        Try
            PO_ErrMsg = ""

            '1)スプレッドの基本項目
            With m_SpdInfo
                ' Each detail line takes two sheet rows. A field's Dan (0 or 1) picks the row
                ' within the line, and Retu picks the column.
                .DanSuu = 2                                                                     '段数
                ' Both column counts start at 0 and are raised below to the widest field seen.
                .ColCnt_Dsp = 0
                .ColCnt_All = 0
                ' 28 displayed fields take indices 0 to 27 and 25 hidden ones take 28 to 52; ReDim
                ' with FldCnt_All - 1 sizes Fld to exactly 53 entries.
                .FldCnt_Dsp = 28                                                                '表示項目数
                .FldCnt_All = 53                                                                '表示・非表示項目数
                ReDim .Fld(.FldCnt_All - 1)
                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""
            End With

            '2)ヘッダー以下に表示する項目(0～)
            '   ＊.Fld(n)のnはENUMのfldId定義順に０から設定する（i=cINT(FieldId.XXXX）
            For i As Integer = 0 To m_SpdInfo.FldCnt_Dsp - 1
                With m_SpdInfo.Fld(i)
                    ' Each entry is reset by Initialize before its values are set, so running
                    ' SetSpdInfo again discards what DispSetting_By_Unyou or
                    ' SkipSetting_By_C11_KOUMOKU changed; those must run after it.
                    .Initialize()
                    ' Enum ToString gives the FieldId member name; an index with no member would
                    ' come out as its digits, but such an index also reaches Case Else.
                    .Nm = CType(i, FieldId).ToString
                    .IsDisp = True
                    .IsSkip = False
                    ' False for every displayed field except DENKU_RM, LOT_NO, HIN_CD, BIKOU and
                    ' CHECK_MK, which set it True below.
                    .CanEditAsNewRow = False
                    Select Case i
                        Case FieldId.DelChk
                            .Retu = 0                                                           '列No
                            .Dan = 0                                                            '段No
                            ' The check box is the only displayed field spanning both rows of a
                            ' line, so no other field is placed in column 0.
                            .RowSpan = 2
                            ' Starts as skipped, while the other displayed fields start with the
                            ' IsSkip False set just above the Select.
                            .IsSkip = True                                                      '初期設定
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                        Case FieldId.DENKU_RM
                            .Retu = 1
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case FieldId.LOT_NO
                            .Retu = 2
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case FieldId.LOT_RENBAN
                            ' Shares column 2 with LOT_NO, one row below; most columns hold such a
                            ' pair, with Dan 0 above Dan 1.
                            .Retu = 2
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            .ValueAsNewRow = ""
                        Case FieldId.HIN_CD
                            .Retu = 3
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case FieldId.KIKAKU
                            .Retu = 3
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case FieldId.HIN_NM1
                            .Retu = 4
                            .Dan = 0
                            ' Covers columns 4 to 6 of the upper row, so the upper row's next free
                            ' column is 7, which TANI_JUR takes, while SUNPOU_1 to SUNPOU_3 fill
                            ' columns 4 to 6 of the lower row.
                            .ColSpan = 3
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case FieldId.SUNPOU_1
                            .Retu = 4
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            ' The default's type varies by field: Integer 0 for the SUNPOU fields
                            ' and JLINE_NO, Decimal 0D for quantity, weight, price and amount, ""
                            ' for text and False for the check boxes.
                            .ValueAsNewRow = 0
                        Case FieldId.SUNPOU_2
                            .Retu = 5
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0
                        Case FieldId.SUNPOU_3
                            .Retu = 6
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0
                        Case FieldId.SUNPOU_4
                            .Retu = 7
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0
                        Case FieldId.TANI_JUR
                            .Retu = 7
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TANIJUR
                            .ValueAsNewRow = 0D
                        Case FieldId.SOUKO_CD
                            .Retu = 8
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case FieldId.SOUKO_RM
                            .Retu = 8
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case FieldId.G_TANKA_KBN
                            .Retu = 9
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""
                        Case FieldId.INSU
                            .Retu = 10
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D
                        Case FieldId.JUR
                            .Retu = 10
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0D
                        Case FieldId.SUR_TANI_NM
                            .Retu = 11
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case FieldId.NAGASA
                            .Retu = 12
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_NAGASA
                            .ValueAsNewRow = 0D
                        Case FieldId.SUR
                            .Retu = 12
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_NSK_SUR
                            .ValueAsNewRow = 0D
                        Case FieldId.TANKA
                            .Retu = 13
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case FieldId.KIN
                            .Retu = 14
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case FieldId.BIKOU
                            .Retu = 15
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case FieldId.MILL_NO
                            .Retu = 15
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case FieldId.JYU_NO
                            .Retu = 16
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            .ValueAsNewRow = ""
                        Case FieldId.JLINE_NO
                            .Retu = 16
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO
                            .ValueAsNewRow = 0
                        Case FieldId.CHECK_MK
                            .Retu = 17
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                            .CanEditAsNewRow = True
                        Case FieldId.HIN_SYU_RM
                            .Retu = 17
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        ' Reached when FieldId has a displayed index that no case above covers.
                        ' The function then returns -255 with m_SpdInfo only partly filled, so
                        ' every new displayed member needs a case here.
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf _
                                        & "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Function
                    End Select

                    ' Keeps the largest right edge, Retu + ColSpan. Example: HIN_NM1 at column 4
                    ' spanning 3 gives 7. ColCnt_All moves with it because no hidden field has
                    ' been placed yet.
                    If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan                                 '項目が存在する列数（非表示を除く）
                        m_SpdInfo.ColCnt_All = .Retu + .ColSpan                                 '項目が存在する列数
                    End If
                End With
            Next

            '3)ヘッダー以下に配置する非表示項目
            Dim lngRetu As Integer = m_SpdInfo.ColCnt_Dsp                                       '列開始位置
            ' Starts at -1 so that the first increment in the loop puts the first hidden field on
            ' row 0 of column ColCnt_Dsp.
            Dim lngDan As Integer = -1
            ' The index continues from FldCnt_Dsp, so hidden fields follow the displayed ones in
            ' Fld and sit to the right of them on the sheet.
            For i As Integer = m_SpdInfo.FldCnt_Dsp To m_SpdInfo.FldCnt_All - 1
                lngDan = lngDan + 1
                ' Packs two hidden fields into each column, matching the two rows of a line.
                ' Example: index 28 goes to (ColCnt_Dsp, 0), 29 to (ColCnt_Dsp, 1) and 30 to
                ' (ColCnt_Dsp + 1, 0). The 25 hidden fields fill 13 columns, and the last column
                ' holds a single field.
                If lngDan > 1 Then
                    lngDan = 0
                    lngRetu = lngRetu + 1
                End If
                With m_SpdInfo.Fld(i)
                    .Initialize()
                    .Nm = CType(i, FieldId).ToString
                    .Retu = lngRetu
                    .Dan = lngDan
                    .IsDisp = False
                    ' Every hidden field is set not displayed and skipped. Its position comes from
                    ' the counters above, not from the cases below, which only set style and
                    ' default.
                    .IsSkip = True
                    .CanEditAsNewRow = False
                    Select Case i
                        Case FieldId.MEI_SEQ
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case FieldId.JDATA_NO
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case FieldId.JMEI_SEQ
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case FieldId.DENKU_CD
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case FieldId.HIN_SYU_CD
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case FieldId.HIN_SYU_BNR
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case FieldId.Hin_JIGYOU_CD
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        ' A new line starts with NotNeed, StandardCost, KanriSur, Down and
                        ' MarumeJis in these flag fields; the other hidden fields start at 0 or
                        ' "".
                        Case FieldId.Hin_ZAIKO_YOUHI
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmZaikoYouhi.NotNeed
                        Case FieldId.Hin_GENKA_HOU
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmGenkaHou.StandardCost
                        Case FieldId.Hin_SUR_KANRI_KBN
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmSurKanriKbn.KanriSur
                        Case FieldId.Hin_KNG_HSU_FL
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmKngHsuFl.Down
                        Case FieldId.SurGenTnk_Standard
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case FieldId.JurGenTnk_Standard
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case FieldId.SurZaikoTnk
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case FieldId.JurZaikoTnk
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case FieldId.LotUriCnt
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case FieldId.LotNskCnt
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case FieldId.LotCutCnt
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case FieldId.LotPrdCnt
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case FieldId.LotMacCnt
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case FieldId.Hin_LOT_FL
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case FieldId.Kou_HIJYU
                            .CellStyleNm = C_STYLENAME_HIJYU
                            .ValueAsNewRow = 0
                        Case FieldId.Hyo_METUKE
                            .CellStyleNm = C_STYLENAME_METUKE
                            .ValueAsNewRow = 0
                        Case FieldId.Hin_JUR_HSU_FL
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = FKDef.genmJurHsuFl.MarumeJis
                        Case FieldId.Kei_JUR_KEI_FL
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        ' Same rule as in the displayed loop: a hidden FieldId index without a
                        ' case ends the function with -255.
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf _
                                         & "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Function
                    End Select

                    ' A hidden field always takes one column, so its right edge is Retu + 1; with
                    ' the pairing above, ColCnt_All ends at ColCnt_Dsp + 13.
                    If .Retu + 1 > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = .Retu + 1                                        '項目が存在する列数
                    End If
                End With
            Next

            SetSpdInfo = 0

        Catch ex As Exception
            ' GetFrame(0) of a new trace names SetSpdInfo, so the message shows this method
            ' whichever call actually threw.
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & stFrame.GetMethod.Name
        End Try

    End Function

    ''************************************************************************************************
    ''*　関数名　：ショートカットキー設定
    ''*---------------------------------------------------------------------------
    ''*　機能　　：画面全体に設定するショートカットキーの設定を行う
    ''*---------------------------------------------------------------------------
    ''*　引数　　：(O) PO_ErrMsg      ：エラーメッセージ
    ''*---------------------------------------------------------------------------
    ''*　戻り値　：    0              ：正常
    ''*　　　　　：  ※上記以外       ：エラー（エラーメッセージはPO_ErrMsg）
    ''*---------------------------------------------------------------------------
    ''*　機能　　：
    ''*------------------------------------------------------------------------------------------------
    ''*　備考　　：
    ''************************************************************************************************
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        SetShortcutsAll = -255
        Dim strFuncNav As New List(Of String)                                           'ファンクションナビゲートに表示する機能名リスト

        Try
            PO_ErrMsg = ""

            ' The list is cleared and nothing is added to it, so SetShortcuts receives an empty
            ' array of function names.
            strFuncNav.Clear()

            'ショートカットの操作をFormに適用する
            Call CtlDef.SetShortcuts(Me, GcShortcut1, strFuncNav.ToArray, False)

            SetShortcutsAll = 0

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                           & stFrame.GetMethod.Name
        End Try
    End Function
    ''************************************************************************************************
    ''*　関数名　：静的コンボボックス項目設定
    ''*---------------------------------------------------------------------------
    ''*　機能　　：画面に設置された静的コンボボックスに項目を設定する
    ''*---------------------------------------------------------------------------
    ''*　引数　　：(O) PO_ErrMsg      ：エラーメッセージ
    ''*---------------------------------------------------------------------------
    ''*　戻り値　：    0              ：正常
    ''*　　　　　：  ※上記以外       ：エラー（エラーメッセージはPO_ErrMsg）
    ''*---------------------------------------------------------------------------
    ''*　機能　　：データコードとデザイン時に入力した値を関連づけるリストを作成する
    ''*------------------------------------------------------------------------------------------------
    ''*　備考　　：
    ''************************************************************************************************
    Private Function SetStaticCombo(ByRef PO_ErrMsg As String) As Integer
        SetStaticCombo = -255

        Try
            PO_ErrMsg = ""

            'コンボボックスへの追加と同時にデータコードとデザイン時設定のテキストを関連づけるリストを作成する
            With Me.cboSyoriKbn
                ' Items are cleared first, so a second call does not add the entries twice.
                .Items.Clear()
                ' A blank first entry with an empty code lets the combo start with nothing chosen.
                .AddList("", "")
                ' AddList pairs the shown text with its category code. SpdInput_On_Denku tests
                ' these codes: 711, 712 and 710 share one branch and 713 keeps the line. 714 has
                ' no case there, so it falls to the branch that clears the line.
                .AddList("入庫処理", "711")                                        '入庫処理
                .AddList("出庫処理", "712")                                        '出庫処理
                .AddList("倉庫間移動", "710")                                        '倉庫間移動
                .AddList("在庫振替", "714")                                        '在庫振替
                .AddList("棚卸処理", "713")                                        '棚卸処理

            End With

            SetStaticCombo = 0

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & stFrame.GetMethod.Name
        End Try

    End Function
#End Region

#Region "個別処理"

    ''************************************************************************************************
    ''*　関数名　：運用・システムによる表示項目制御
    ''*---------------------------------------------------------------------------
    ''*　機能　　：運用・システムによる表示項目設定（ラベルタイトルの設定）を行う
    ''*---------------------------------------------------------------------------
    ''*　引数　　：(O) PO_ErrMsg      ：エラーメッセージ
    ''*---------------------------------------------------------------------------
    ''*　戻り値　：    0              ：正常
    ''*　　　　　：  ※上記以外       ：エラー（エラーメッセージはPO_ErrMsg）
    ''*---------------------------------------------------------------------------
    ''*　機能　　：
    ''*------------------------------------------------------------------------------------------------
    ''*　備考　　：
    ''************************************************************************************************
    Private Function DispSetting_By_Unyou(ByRef PO_ErrMsg As String) As Integer
        DispSetting_By_Unyou = -255

        Try
            PO_ErrMsg = ""

            'ロット・機種非表示
            If FK01.gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need Then
                With m_SpdInfo.Fld(FieldId.LOT_NO)
                    ' IsYuko is changed only here in this file; the other fields keep what
                    ' Initialize gave them.
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    ' The header row is picked by the field's Dan, so the header follows the
                    ' two-row layout. LOT_NO and LOT_RENBAN share column 2, so both header cells
                    ' of that column are cleared.
                    Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(FieldId.LOT_RENBAN)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If


            DispSetting_By_Unyou = 0

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & stFrame.GetMethod.Name
        End Try

    End Function

    ''************************************************************************************************
    ''*　関数名　：伝票機能による表示項目制御
    ''*---------------------------------------------------------------------------
    ''*　機能　　：伝票機能による表示項目設定（ラベルタイトルの設定）を行う
    ''*---------------------------------------------------------------------------
    ''*　引数　　：(O) PO_ErrMsg      ：エラーメッセージ
    ''*---------------------------------------------------------------------------
    ''*　戻り値　：    0              ：正常
    ''*　　　　　：  ※上記以外       ：エラー（エラーメッセージはPO_ErrMsg）
    ''*---------------------------------------------------------------------------
    ''*　機能　　：
    ''*------------------------------------------------------------------------------------------------
    ''*　備考　　：
    ''************************************************************************************************
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        DispSetting_By_DenpyoKinou = -255

        Try
            PO_ErrMsg = ""

            '規格タイトル（スプレッド）
            With m_SpdInfo.Fld(FieldId.KIKAKU)
                ' The KIKAKU caption comes from FK01.gstrKIKAKU_TITLE and is written to the header
                ' cell at KIKAKU's lower-row position.
                Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = FK01.gstrKIKAKU_TITLE
            End With


            '摘要コード(アクティブでないなら見えないようにする)
            '摘要名称、摘要名称外１（主に見た目上の問題）
            Me.lblTekiyou_Title.Visible = FK01.gkinoNYUSYUKO_USE_TEKIYOU
            Me.txtTekiCd.Enabled = FK01.gkinoNYUSYUKO_USE_TEKIYOU
            Me.txtTekiCd.Visible = FK01.gkinoNYUSYUKO_USE_TEKIYOU
            Me.txtTekiNm1.Enabled = FK01.gkinoNYUSYUKO_USE_TEKIYOU
            Me.txtTekiNm1.Visible = FK01.gkinoNYUSYUKO_USE_TEKIYOU
            Me.txtTekiNm2.Enabled = FK01.gkinoNYUSYUKO_USE_TEKIYOU
            Me.txtTekiNm2.Visible = FK01.gkinoNYUSYUKO_USE_TEKIYOU


            DispSetting_By_DenpyoKinou = 0

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & stFrame.GetMethod.Name
        End Try

    End Function

    ''************************************************************************************************
    ''*　関数名　：C11_KOUMOKUに登録された項目のスキップ設定
    ''*---------------------------------------------------------------------------
    ''*　機能　　：処理項目テーブルに登録された項目をタブストップ・スキップの対象外に設定する
    ''*---------------------------------------------------------------------------
    ''*　引数　　：(O) PO_ErrMsg      ：エラーメッセージ
    ''*---------------------------------------------------------------------------
    ''*　戻り値　：    0              ：正常
    ''*　　　　　：  ※上記以外       ：エラー（エラーメッセージはPO_ErrMsg）
    ''*---------------------------------------------------------------------------
    ''*　機能　　：
    ''*------------------------------------------------------------------------------------------------
    ''*　備考　　：
    ''************************************************************************************************
    Private Function SkipSetting_By_C11_KOUMOKU(ByRef PO_ErrMsg As String) As Integer
        SkipSetting_By_C11_KOUMOKU = -255

        Dim ret As Com01Def.Com01Err
        Dim strSQL As String
        Dim rcdSet As DataSet
        rcdSet = Nothing

        Try
            PO_ErrMsg = ""

            '処理項目テーブルからスキップ対象の項目を取得する
            strSQL = ""
            strSQL = strSQL & "SELECT"
            strSQL = strSQL & " A.* "
            strSQL = strSQL & "FROM"
            strSQL = strSQL & " C11_KOUMOKU AS A "
            strSQL = strSQL & "WHERE"
            ' Only rows with DEN_BNR_CD '7', CHECK_FL 1 and SIYO_KBN 1 for the current company are
            ' read.
            strSQL = strSQL & " A.DEN_BNR_CD = '7' AND"
            strSQL = strSQL & " A.CHECK_FL = 1 AND"
            strSQL = strSQL & " A.SIYO_KBN = 1 AND"
            ' Single quotes in the company code are doubled so the value stays inside its SQL
            ' string literal.
            strSQL = strSQL & " A.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            rcdSet = New DataSet
            '実行
            ret = FK01.gcnnMain.ExecuteAdapter(strSQL, rcdSet, "")
            If ret <> 0 Then
                ' Com01Err.Inv counts as success: the function returns 0 without changing any
                ' field. Any other non-zero result returns -255 with a message. Exit Function
                ' still runs Finally, which disposes the DataSet.
                If ret = Com01Def.Com01Err.Inv Then
                    SkipSetting_By_C11_KOUMOKU = 0
                Else
                    PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。"
                End If
                Exit Function
            End If

            For i As Integer = 0 To rcdSet.Tables(0).Rows.Count - 1
                ' Names are trimmed before matching. A name with no case is ignored, and a
                ' repeated name only sets the same flag again.
                Select Case Trim(rcdSet.Tables(0).Rows(i).Item("KOUMOKU"))
                    Case "DEN_YMD"
                        ' Header controls are taken out of the tab order, while spreadsheet fields
                        ' further down get IsSkip instead.
                        Me.txtDenYmd.TabStop = False

                    Case "TAN_CD"
                        Me.txtTanCd.TabStop = False

                    Case "TEKI_CD"
                        Me.txtTekiCd.TabStop = False

                    Case "TEKI_NM1"
                        Me.txtTekiNm1.TabStop = False

                    Case "TEKI_NM2"
                        Me.txtTekiNm2.TabStop = False

                    ' DENKU_CD marks the displayed DENKU_RM, because the code itself is a hidden
                    ' field that SetSpdInfo already skips.
                    Case "DENKU_CD"
                        '表示項目の内、このフィールドにあたる物は全てスキップ対象とする。
                        m_SpdInfo.Fld(FieldId.DENKU_RM).IsSkip = True
                    Case "HIN_NM1"
                        '表示項目の内、このフィールドにあたる物は全てスキップ対象とする。
                        m_SpdInfo.Fld(FieldId.HIN_NM1).IsSkip = True
                    Case "KIKAKU"
                        '表示項目の内、このフィールドにあたる物は全てスキップ対象とする。
                        m_SpdInfo.Fld(FieldId.KIKAKU).IsSkip = True

                    Case "SUNPOU_1"
                        '表示項目の内、このフィールドにあたる物は全てスキップ対象とする。
                        m_SpdInfo.Fld(FieldId.SUNPOU_1).IsSkip = True
                    Case "SUNPOU_2"
                        '表示項目の内、このフィールドにあたる物は全てスキップ対象とする。
                        m_SpdInfo.Fld(FieldId.SUNPOU_2).IsSkip = True
                    Case "SUNPOU_3"
                        '表示項目の内、このフィールドにあたる物は全てスキップ対象とする。
                        m_SpdInfo.Fld(FieldId.SUNPOU_3).IsSkip = True
                    Case "SUNPOU_4"
                        '表示項目の内、このフィールドにあたる物は全てスキップ対象とする。
                        m_SpdInfo.Fld(FieldId.SUNPOU_4).IsSkip = True

                    Case "SOUKO_CD"
                        m_SpdInfo.Fld(FieldId.SOUKO_CD).IsSkip = True
                    Case "LOT_NO"
                        m_SpdInfo.Fld(FieldId.LOT_NO).IsSkip = True
                    Case "INSU"
                        m_SpdInfo.Fld(FieldId.INSU).IsSkip = True
                    Case "SUR_TANI_NM"
                        m_SpdInfo.Fld(FieldId.SUR_TANI_NM).IsSkip = True
                    Case "JUR"
                        m_SpdInfo.Fld(FieldId.JUR).IsSkip = True
                    Case "NAGASA"
                        m_SpdInfo.Fld(FieldId.NAGASA).IsSkip = True
                    Case "G_TANKA_KBN"
                        m_SpdInfo.Fld(FieldId.G_TANKA_KBN).IsSkip = True
                    Case "TANKA"
                        m_SpdInfo.Fld(FieldId.TANKA).IsSkip = True
                    Case "KIN"
                        m_SpdInfo.Fld(FieldId.KIN).IsSkip = True
                    Case "BIKOU"
                        m_SpdInfo.Fld(FieldId.BIKOU).IsSkip = True
                    Case "MILL_NO"
                        m_SpdInfo.Fld(FieldId.MILL_NO).IsSkip = True
                    Case "CHECK_MK"
                        m_SpdInfo.Fld(FieldId.CHECK_MK).IsSkip = True
                    Case "HIN_SYU_CD"
                        ' Likewise, HIN_SYU_CD marks HIN_SYU_RM, the displayed field; the hidden
                        ' HIN_SYU_CD is already skipped.
                        m_SpdInfo.Fld(FieldId.HIN_SYU_RM).IsSkip = True
                    Case "TANI_JUR"
                        m_SpdInfo.Fld(FieldId.TANI_JUR).IsSkip = True

                End Select

            Next i

            SkipSetting_By_C11_KOUMOKU = 0

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & stFrame.GetMethod.Name
            ' The result stays -255, and Finally still runs after this exit.
            Exit Function
        Finally
            ' Errors while disposing are swallowed so they cannot replace the result or message
            ' already set.
            Try
                'レコードセットオブジェクトの開放（DB切断されるため）
                If rcdSet IsNot Nothing Then
                    rcdSet.Dispose()
                    rcdSet = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function
#End Region

End Class
