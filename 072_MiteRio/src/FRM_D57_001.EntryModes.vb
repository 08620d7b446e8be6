' Switches the slip screen between its key-entry and detail stages for new and existing
' maintenance-sales slips, and shows a help line for the control or spread cell in focus. The
' stage-1 methods clear the key fields and the shared customer and site records, then call
' SubChangeMode. The stage-2 methods run the matching ErrCheck routine first. They then fill the
' header from m_KensyuOld (new) or m_SeibiUriOld (existing), load the spread from that record's Bd
' list, and call SubChangeMode last, so any early exit leaves the mode as it was. Each mode method
' shows errors, restores the form and sets focus in its Finally block.
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors.Fields

Partial Public Class FRM_D57_001
    Inherits FRM_COM01_001

#Region " 定数定義 "
#End Region

#Region " 変数定義 "

    ''' <summary>
    ''' Inspection header, with its detail list Bd, that new-entry mode copies from. SubModeAdd_2
    ''' clears it, runs the key check, then reads its warehouse, dates and details into the header
    ''' fields and the spread.
    ''' </summary>
    Private m_KensyuOld As CLS_D53_Kensyu.gtypKensyuHd              '検収情報（見出） 新規時持込用

#End Region

#Region " コントロール "
#End Region

#Region " 設定説明表示 "
    ''' --------------------------------------------------------------------
    ''' <summary>
    '''     設定説明ラベルテキスト設定 </summary>
    ''' <param name="Pi_CtrlName"> (INP)コントロール名 </param>
    ''' <param name="PI_Row"> (INP)行 </param>
    ''' <param name="PI_Col"> (INP)列 </param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, _
                            Optional ByVal PI_Row As Integer = -1, Optional ByVal PI_Col As Integer = -1)
        ' Fills lblSetumei with help text for the control or spread cell named by PI_CtrlName.
        ' Header controls and function buttons are matched by name. Any other name is treated as a
        ' spread cell, and its text may also depend on the detail type of that cell's row.
        Dim intMae_Kbn As Integer                           'Spd非表示項目情報の添字保持
        ' Row-level hidden-field info. It is replaced from m_SpdHideFldLst only when a row is
        ' passed, so a call without PI_Row keeps the freshly created value.
        Dim mea_typSpdHideFld As New typSpdHideFld          'Spd非表示項目情報

        '------------------------------
        'Spd内移動
        '------------------------------
        If PI_Row <> -1 Then
            '行区分取得 ⇒ 行非表示項目情報の内容切り替え
            intMae_Kbn = GetCellValue_Integer(spd1_Main, PI_Row + m_SpdInfo.Fld(fldId.MEISAI_KBN).Dan, m_SpdInfo.Fld(fldId.MEISAI_KBN).Retu)        '明細区分
            ' The detail type is read from the row where that field sits: the record's row plus
            ' the field's Dan offset, at its Retu column. For example, PI_Row 4 with Dan 1 reads
            ' row 5. The value read is then used as an index into m_SpdHideFldLst, so it has to
            ' fall within that list's range.
            mea_typSpdHideFld = m_SpdHideFldLst(intMae_Kbn)             '行非表示項目情報取得
        End If

        '------------------------------
        '説明表示
        '------------------------------
        lblSetumei.Text = ""

        ' The label was cleared just above, so a name or field that matches no case below leaves
        ' it blank.
        Select Case PI_CtrlName
            '伝票ヘッダ
            Case txtSeibiUriNo.Name         '整備売上No
                ' Each header Case compares PI_CtrlName with a control's Name property read at run
                ' time, not with a fixed string.
                lblSetumei.Text = "【整備売上No】新規時は自動採番されます。修正・削除時は対象の整備売上Noを入力します"
            Case txtKensyuNo.Name           '検収No
                lblSetumei.Text = "【検収No】必須項目です。整備売上をする検収Noを入力します。"
            ' Listing several names in one Case gives the code box and both name boxes the same
            ' text.
            Case txtTokskCd.Name, txtTokskNm1.Name, txtTokskNm2.Name        '得意先
                lblSetumei.Text = "【得意先】検収入力で入力した得意先情報を表示します。入力できません。"
            Case txtGenbaCd.Name, txtGenbaNm1.Name, txtGenbaNm2.Name        '現場コード
                lblSetumei.Text = "【現場コード】検収入力で入力した現場情報を表示します。入力できません。"
            Case txtUriYmd.Name             '売上日
                lblSetumei.Text = "【売上日】必須項目です。売上計上日を入力します。"
            Case txtKensyuYmd.Name          '検収日
                lblSetumei.Text = "【検収日】検収入力で入力した情報を表示します。入力できません。"
            Case txtLeaseEndYmd.Name        'リース止日
                lblSetumei.Text = "【リース止日】検収入力で入力した情報を表示します。入力できません。"
            Case txtHenkYmd.Name            '返却日
                lblSetumei.Text = "【返却日】検収入力で入力した情報を表示します。入力できません。"
            Case txtSoukoCd.Name            '倉庫
                lblSetumei.Text = "【倉庫】検収入力で入力した情報を表示します。入力できません。"
            Case txtTanCd.Name              '担当者
                lblSetumei.Text = "【担当者】必須項目です。新規時は運用設定により得意先の担当者か、ログオン担当者の何れかが初期設定されます。"
            Case btnMemo.Name               'メモ
                lblSetumei.Text = "【メモ】メモ入力用の小画面が表示されます。"


            ' The function-key buttons are matched the same way, so the label also explains the
            ' button under focus.
            Case btnF5.Name                 '更新
                lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません。"
            Case btnF6.Name                 '取消
                lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります。"
            Case btnF7.Name                 '新規
                lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します。"
            Case btnF8.Name                 '修正
                lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します。"
            Case btnF9.Name                 '削除
                lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します。"
            Case btnF12.Name                '終了
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します。"


            '伝票明細
            Case Else
                ' Any name not matched above is taken as a spread cell. GetSpdFldIdx maps PI_Row
                ' and PI_Col through m_SpdInfo to a field number, which selects the text below.
                Dim intFld As Integer = 0                   'フィールド番号 
                Dim intFldIdx As Integer = 0                'フィールド情報インデックス
                Call GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, intFld, intFldIdx)

                ' Most detail fields pick their text by the row's MEISAI_KBN. A value of 0 gives
                ' the read-only inspection text; Messon and Zenson have their own texts; any other
                ' value falls to the maintenance text.
                Select Case intFld
                    Case fldId.SYORI_ZUMI          '処理済
                        ' Only two texts here: a type-0 row gets the read-only text, and every
                        ' other type gets the processed-check text.
                        If mea_typSpdHideFld.MEISAI_KBN = 0 Then
                            lblSetumei.Text = "【商品コード】検収入力で入力した情報を表示します。入力できません。"
                        Else
                            lblSetumei.Text = "【処理済】ﾁｪｯｸをＯＮにすると、整備売上済になります。また、「請求する」ﾁｪｯｸをＯＮにすると、自動でﾁｪｯｸＯＮになります。"
                        End If
                    Case fldId.SEIKYUSURU          '請求する
                        ' This field and the type field show the same text for every row type.
                        lblSetumei.Text = "【請求する】ﾁｪｯｸをＯＮにすると、売上データを作成します。ただし、数量０の場合は売上データ作成しません。"
                    Case fldId.SYUBETU             '種別
                        lblSetumei.Text = "【種別】明細行の種別を表示します。「滅失」「全損」「整備」のいづれかが表示されます。"

                    Case fldId.HINMEI              '品名
                        If mea_typSpdHideFld.MEISAI_KBN = 0 Then
                            lblSetumei.Text = "【品名】検収入力で入力した情報を表示します。入力できません。"
                        Else
                            If mea_typSpdHideFld.MEISAI_KBN = enmMeisaiKbn.Messon Then
                                lblSetumei.Text = "【品名/整備名】滅損の名称を入力します。売上データの品名になります。"
                            ElseIf mea_typSpdHideFld.MEISAI_KBN = enmMeisaiKbn.Zenson Then
                                lblSetumei.Text = "【品名/整備名】全損の名称を入力します。売上データの品名になります。"
                            Else
                                lblSetumei.Text = "【品名/整備名】整備の名称を入力します。売上データの品名になります。"
                            End If
                        End If
                    Case fldId.KIKAKU              '規格
                        If mea_typSpdHideFld.MEISAI_KBN = 0 Then
                            ' For type-0 rows, the bracketed title comes from the shared
                            ' FK01.gstrKIKAKU_TITLE setting rather than fixed text.
                            lblSetumei.Text = "【" & FK01.gstrKIKAKU_TITLE & "】検収入力で入力した情報を表示します。入力できません。"
                        Else
                            If mea_typSpdHideFld.MEISAI_KBN = enmMeisaiKbn.Messon Then
                                lblSetumei.Text = "【数量】滅損明細の滅損売上数を入力します。在庫は増減しません。"
                            ElseIf mea_typSpdHideFld.MEISAI_KBN = enmMeisaiKbn.Zenson Then
                                lblSetumei.Text = "【数量】全損明細の滅損売上数を入力します。在庫は増減しません。"
                            Else
                                lblSetumei.Text = "【数量】整備明細の数量を入力します。"
                            End If
                        End If
                    Case fldId.LEASE_END_YMD       'リース止日
                        If mea_typSpdHideFld.MEISAI_KBN = 0 Then
                            lblSetumei.Text = "【リース止日】検収入力で入力した情報を表示します。入力できません。"
                        Else
                            If mea_typSpdHideFld.MEISAI_KBN = enmMeisaiKbn.Messon Then
                                lblSetumei.Text = "【単価】滅損明細の単価を入力します。F3=売上単価履歴画面、F4(space)=売上単価計算画面"
                            ElseIf mea_typSpdHideFld.MEISAI_KBN = enmMeisaiKbn.Zenson Then
                                lblSetumei.Text = "【単価】全損明細の原単価を入力します。"
                            Else
                                lblSetumei.Text = "【単価】整備明細の単価を入力します。"
                            End If
                        End If
                    Case fldId.HENK_SU             '返却数
                        If mea_typSpdHideFld.MEISAI_KBN = 0 Then
                            lblSetumei.Text = "【今回返却数】検収入力で入力した情報を表示します。入力できません。"
                        Else
                            If mea_typSpdHideFld.MEISAI_KBN = enmMeisaiKbn.Messon Then
                                lblSetumei.Text = "【単価】滅損明細の原単価を入力します。"
                            ElseIf mea_typSpdHideFld.MEISAI_KBN = enmMeisaiKbn.Zenson Then
                                lblSetumei.Text = "【単価】全損明細の原単価を入力します。"
                            Else
                                lblSetumei.Text = "【単価】整備明細の原単価を入力します。"
                            End If
                        End If
                    Case fldId.BIKOU               '備考(返却検収)
                        If mea_typSpdHideFld.MEISAI_KBN = 0 Then
                            lblSetumei.Text = "【備考(検収)】検収入力で入力した情報を表示します。入力できません。"
                        Else
                            If mea_typSpdHideFld.MEISAI_KBN = enmMeisaiKbn.Messon Then
                                lblSetumei.Text = "【備考(滅損)】滅損明細の備考を入力します。売上データの備考にセットされます。"
                            ElseIf mea_typSpdHideFld.MEISAI_KBN = enmMeisaiKbn.Zenson Then
                                lblSetumei.Text = "【備考(全損)】滅損明細の備考を入力します。売上データの備考にセットされます。"
                            Else
                                lblSetumei.Text = "【備考(整備)】整備明細の備考を入力します。売上データの備考にセットされます。"
                            End If
                        End If
                    ' The supplier text follows the same three-way split by row type as the fields
                    ' above.
                    Case fldId.SIIRESAKI_CD        '仕入先(検収)
                        '### 2016.08.04 仕入先入力追加　START  ###############################################################################
                        If mea_typSpdHideFld.MEISAI_KBN = 0 Then
                            lblSetumei.Text = "【仕入先(検収)】検収入力で入力した情報を表示します。入力できません。"
                        Else
                            If mea_typSpdHideFld.MEISAI_KBN = enmMeisaiKbn.Messon Then
                                lblSetumei.Text = "【仕入先(滅損)】滅損明細の仕入先を入力します。"
                            ElseIf mea_typSpdHideFld.MEISAI_KBN = enmMeisaiKbn.Zenson Then
                                lblSetumei.Text = "【仕入先(全損)】滅損明細の仕入先を入力します。"
                            Else
                                lblSetumei.Text = "【仕入先(整備)】整備明細の仕入先を入力します。"
                            End If
                        End If
                        '### 2016.08.04 仕入先入力追加   END  ################################################################################

                End Select
        End Select

    End Sub
#End Region

#Region "モードサブルーチン"
    ''' <summary>
    ''' 「新規1」モードサブルーチン
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeAdd_1()

        ' Moves to the first new-entry stage. It obtains a slip number, clears the key fields and
        ' the customer and site records, then switches to Add_1. The Finally block always shows
        ' the form, sets focus and reports any message.
        Dim strErrMsg As String = ""        'エラーメッセージ
        ' Number placed in the sales-number box; it stays empty when the number is entered by
        ' hand.
        Dim strDenNo As String = ""         '仮伝票No

        ' Control to focus in Finally. It stays Nothing after an early exit, and focus then goes
        ' to the next control found in pnlKey.
        Dim objFocusCtrl As Control = Nothing     '遷移先コントロール

        Try

            Dim intRtn As Integer = 0           'ファンクション戻り値

            '----------------------------------------------------------------------------------------------------------------------------------------
            '伝票採番
            intRtn = FK01_GetSaiban(False, "G", m_KjnDate.DefaultDenYmd, m_Saiban.SAIBANHOU, m_Saiban.DATA_NO, m_Saiban.DEN_NO, strErrMsg, m_Saiban.MIN_NO, m_Saiban.MAX_NO)
            ' FK01_GetSaiban is called with "G" and the default slip date, and its m_Saiban fields
            ' are read below. On any result other than C_OK the method leaves before clearing
            ' anything; Finally still shows the form and displays strErrMsg if it is not empty.
            If intRtn <> Com01Def.C_OK Then
                Exit Sub
            End If

            ' With the Nyuryoku numbering method, the number box is left empty and focused for
            ' typing. Any other method shows DEN_NO and moves focus on to the inspection number.
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                strDenNo = ""
                objFocusCtrl = Me.txtSeibiUriNo
            Else
                strDenNo = CStr(m_Saiban.DEN_NO)
                objFocusCtrl = Me.txtKensyuNo
            End If

            '----------------------------------------------------------------------------------------------------------------------------------------
            'メイン
            '----------------------------------------------------------------------------------------------------------------------------------------
            '画面クリア
            m_Target.Initialize()

            '整備売上No
            Me.txtSeibiUriNo.Text = strDenNo
            ' Modified is reset after each assignment in code, so the values set here do not count
            ' as user edits.
            Me.txtSeibiUriNo.Modified = False

            '検収No
            Me.txtKensyuNo.Text = ""
            Me.txtKensyuNo.Modified = False

            '---------------------------------------
            '得意先コード

            Me.txtTokskCd.Text = ""
            Me.txtTokskCd.Modified = False

            Me.txtTokskNm1.Text = ""
            Me.txtTokskNm1.Modified = False
            Me.txtTokskNm2.Text = ""
            Me.txtTokskNm2.Modified = False
            '---------------------------------------
            Me.txtGenbaCd.Text = ""
            Me.txtGenbaCd.Modified = False

            Me.txtGenbaNm1.Text = ""
            Me.txtGenbaNm1.Modified = False
            Me.txtGenbaNm2.Text = ""
            Me.txtGenbaNm2.Modified = False

            '---------------------------------------------------
            '構造体初期化

            g_Toksk.Initialize()
            ' The customer and site records are cleared together with their boxes, so nothing from
            ' a previous slip remains in them.
            g_GenbaRec.Initialize()

            '----------------------------------------------------------------------------------------------------------------------------------------
            '新モード設定
            Call SubChangeMode(MyMode.Add_1)
            '----------------------------------------------------------------------------------------------------------------------------------------
        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is the current method, so the message adds this
            ' class and method name after the exception text.
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            Try
                ' The form is shown before focusing, because a control that is not visible cannot
                ' take focus.
                Me.Show()  '2014/02/19 追加
                ' Focus goes to the chosen control only if it exists and is enabled; otherwise
                ' SetFocusToNextControl picks a control in pnlKey.
                If Not (objFocusCtrl Is Nothing) AndAlso objFocusCtrl.Enabled = True Then
                    objFocusCtrl.Focus()
                Else
                    Call SetFocusToNextControl(Me, Me.pnlKey, True, True, True)         '次のコントロールにフォーカスセット
                End If
                objFocusCtrl = Nothing
            Catch ex As Exception
            End Try
            ' The inner Try swallows focus errors, so this message box is still reached after a
            ' failure above.
            If Not (strErrMsg = "") Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 「参照1」「更新1」「削除1」モードサブルーチン
    ''' </summary>
    ''' <param name="PI_Mode">(INP)変更後モード</param>
    ''' <remarks></remarks>
    Private Sub SubModeEdit_1(ByVal PI_Mode As MyMode)

        ' Moves to the first stage for an existing slip. The key fields and records are cleared
        ' only when coming from a mode other than Edit_1 or Delete_1; then SubChangeMode sets
        ' PI_Mode.
        Dim strErrMsg As String = ""        'エラーメッセージ

        Dim objFocusCtrl As Control = Nothing     '遷移先コントロール
        Try
            '----------------------------------------------------------------------------------------------------------------------------------------
            '初期化
            '----------------------------------------------------------------------------------------------------------------------------------------
            If (m_Mode <> MyMode.Edit_1 AndAlso m_Mode <> MyMode.Delete_1) Then
                '1モード以外から
                '----------------------------------------------------------------------------------------------------------------------------------------
                'メイン
                '----------------------------------------------------------------------------------------------------------------------------------------
                '画面クリア
                m_Target.Initialize()
                '---------------------------------------------------
                Me.txtSeibiUriNo.Text = ""
                Me.txtSeibiUriNo.Modified = False

                Me.txtKensyuNo.Text = ""
                Me.txtKensyuNo.Modified = False

                '---------------------------------------------------
                '構造体初期化

                g_Toksk.Initialize()
                g_GenbaRec.Initialize()
            Else
                '1モードから来た時
            End If

            ' Coming from Edit_1 or Delete_1 skips the clearing, so the typed numbers survive a
            ' switch between those two. Focus always targets the sales-number box.
            objFocusCtrl = Me.txtSeibiUriNo

            '----------------------------------------------------------------------------------------------------------------------------------------
            '新モード設定
            '----------------------------------------------------------------------------------------------------------------------------------------
            Call SubChangeMode(PI_Mode)

            '----------------------------------------------------------------------------------------------------------------------------------------
        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            Try
                ' Same finishing steps as SubModeAdd_1: show the form, focus with a fallback to
                ' pnlKey, then show any message.
                Me.Show()  '2014/02/19 追加
                If Not (objFocusCtrl Is Nothing) AndAlso objFocusCtrl.Enabled = True Then
                    objFocusCtrl.Focus()
                Else
                    Call SetFocusToNextControl(Me, Me.pnlKey, True, True, True)         '次のコントロールにフォーカスセット
                End If
                objFocusCtrl = Nothing
            Catch ex As Exception
            End Try
            If Not (strErrMsg = "") Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 「新規2」モードサブルーチン
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeAdd_2()

        ' Second new-entry stage. It validates the key section, fills the header from defaults and
        ' from m_KensyuOld, loads the spread from its details, and only then switches to Add_2.
        ' Every early exit leaves the mode unchanged.
        Dim strErrMsg As String = ""        'エラーメッセージ
        Dim objFocusCtrl As Control = Nothing     '遷移先コントロール

        Try
            ' The form is disabled for the whole load and re-enabled in Finally, so it becomes
            ' usable again after an early exit or an exception.
            Me.Enabled = False  '2016/09/26 追加

            '----------------------------------------------------------------------------------------------------------------------------------------
            'クリア
            '----------------------------------------------------------------------------------------------------------------------------------------
            Call HensuuClear_On_DataInput()                     'データ取得項目の変数クリア(初期化)

            ' m_KensyuOld is cleared before the key check. The header and spread below read
            ' whatever it holds once ErrCheck_Add_1 returns C_OK.
            m_KensyuOld.Initialize()

            Dim intRtn As Integer = 0           'ファンクション戻り値

            '----------------------------------------------------------------------------------------------------------------------------------------
            '伝票指定チェック
            '----------------------------------------------------------------------------------------------------------------------------------------
            intRtn = ErrCheck_Add_1(objFocusCtrl, strErrMsg)
            ' objFocusCtrl and strErrMsg are passed to the check. On failure the method leaves at
            ' once, and Finally uses whatever they then hold for focus and the message.
            If intRtn <> Com01Def.C_OK Then
                Exit Sub
            End If

            '----------------------------------------------------------------------------------------------------------------------------------------
            '新規追加設定   ※処理内に整備売上データ無し時の検収データ反映処理有り
            '----------------------------------------------------------------------------------------------------------------------------------------
            '売上日
            Me.txtUriYmd.Text = Format(Now, "yyyyMMdd")
            ' The sales date defaults to today as eight-digit yyyyMMdd text.
            Me.txtUriYmd.Modified = False

            '担当者
            Dim strTanCd As String

            ' The default person is the logged-on person when gunyINP_TAN_KBN is Login. Otherwise
            ' it is the customer's EIG_TNT_CD with surrounding spaces trimmed.
            If gunyINP_TAN_KBN = genmInpTanKbn.Login Then          'ログオン担当者設定
                strTanCd = gstrInpMan
            Else
                strTanCd = Trim(g_Toksk.EIG_TNT_CD)
            End If

            Me.txtTanCd.Text = strTanCd
            Me.txtTanCd.Modified = False

            '担当者名表示設定
            If FK02_Search_Tanto(Me.txtTanCd.Text, False, FK02Siyokbn.SiyoAll, "", "") < 0 Then Exit Sub
            ' A negative result from FK02_Search_Tanto ends the method before the mode changes.
            ' Otherwise the found record is copied from gusrFK02_Tanto into m_Tanto and feeds the
            ' name labels.
            m_Tanto = gusrFK02_Tanto

            With m_Tanto
                Me.lblTanRm.Text = .TAN_RM.Trim
                Me.lblJigyouRm.Text = .JIGYOU_RM        'ラベルに表示はない
            End With

            '整備売上データ無しなので、検収データから反映
            '倉庫
            Me.txtSoukoCd.Text = m_KensyuOld.SOUKO_CD
            Me.txtSoukoCd.Modified = False

            ' The warehouse and the three dates come from the inspection header. The dates are
            ' made read-only and disabled, which matches the help text that calls them
            ' display-only.
            Me.lblSoukoRm.Text = m_KensyuOld.M50_SOUKO_RM

            '検収日
            Me.txtKensyuYmd.Text = m_KensyuOld.KENSYU_YMD
            Me.txtKensyuYmd.Modified = False
            Me.txtKensyuYmd.ReadOnly = True
            Me.txtKensyuYmd.Enabled = False

            'リース止日
            Me.txtLeaseEndYmd.Text = m_KensyuOld.LEASE_END_YMD
            Me.txtLeaseEndYmd.Modified = False
            Me.txtLeaseEndYmd.ReadOnly = True
            Me.txtLeaseEndYmd.Enabled = False

            '返却日
            Me.txtHenkYmd.Text = m_KensyuOld.HENK_YMD
            Me.txtHenkYmd.Modified = False
            Me.txtHenkYmd.ReadOnly = True
            Me.txtHenkYmd.Enabled = False

            'メモ
            '検収でメモがあっても反映せず
            Me.m_Target.MEMO = ""
            ' MEMO is set to empty just above, so this check always takes the no-memo branch here.
            ' The same check in the edit methods works on a memo loaded from the record.
            If Me.m_Target.MEMO.Trim = "" Then
                Me.btnMemo.Text = "メモ 無"
                Me.btnMemo.BackColor = btnColorMemoOff
            Else
                Me.btnMemo.Text = "メモ 有"
                Me.btnMemo.BackColor = btnColorMemoOn
            End If

            ' CR and LF are each replaced by a space so the memo fits the one-line label; "A", CR,
            ' LF, "B" becomes "A  B" with two spaces.
            Me.lblMemo.Text = Me.m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

            '----------------------------------------------------------------------------------------------------------------------------------------
            'スプレッドセット
            '----------------------------------------------------------------------------------------------------------------------------------------
            intRtn = SetSpdFromList_New(m_KensyuOld.Bd, strErrMsg)
            ' The details come from m_KensyuOld.Bd through SetSpdFromList_New. A failure exits
            ' before SubChangeMode, so the mode keeps its earlier value.
            If intRtn <> Com01Def.C_OK Then
                Exit Sub
            End If

            '----------------------------------------------------------------------------------------------------------------------------------------
            '新モード設定
            '----------------------------------------------------------------------------------------------------------------------------------------
            Call SubChangeMode(MyMode.Add_2)

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            ' The form is re-enabled before focusing, because a control on a disabled form cannot
            ' take focus.
            Me.Enabled = True  '2016/09/26 

            Try
                If Not (objFocusCtrl Is Nothing) AndAlso objFocusCtrl.Enabled = True Then
                    objFocusCtrl.Focus()
                Else
                    ' The fallback focus search here uses pnlHd, where the stage-1 methods use
                    ' pnlKey.
                    Call SetFocusToNextControl(Me, Me.pnlHd, True, True, True)         '次のコントロールにフォーカスセット
                End If
                objFocusCtrl = Nothing
            Catch ex As Exception
            End Try
            If Not (strErrMsg = "") Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    '----------------------------------------------------------------------------------------------------------------------------------------
    '   「参照2」「更新2」「削除2」モードサブルーチン
    '----------------------------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' 「参照2」「更新2」「削除2」モードサブルーチン
    ''' </summary>
    ''' <param name="PI_Mode">(INP)変更後モード</param>
    ''' <param name="PI_HenkYmdEditOnly">(INP)ダミー</param>
    ''' <remarks></remarks>
    Private Sub SubModeEdit_2(ByVal PI_Mode As MyMode, Optional ByVal PI_HenkYmdEditOnly As Boolean = False)

        ' Second stage for an existing slip. It sets the edit permission, checks the key with
        ' ErrCheck_Edit_1, copies header values from m_SeibiUriOld, loads its details into the
        ' spread, and then sets PI_Mode.
        Dim strErrMsg As String = ""        'エラーメッセージ
        Dim objFocusCtrl As Control = Nothing     '遷移先コントロール

        Try
            Me.Enabled = False  '2016/09/26

            '----------------------------------------------------------------------------------------------------------------------------------------
            'クリア
            '----------------------------------------------------------------------------------------------------------------------------------------
            Call HensuuClear_On_DataInput()                     'データ取得項目の変数クリア(初期化)

            ' m_SeibiUriOld is cleared first. The header and spread are then filled from whatever
            ' it holds after ErrCheck_Edit_1 returns C_OK.
            m_SeibiUriOld.Initialize()

            Dim intRtn As Integer = 0           'ファンクション戻り値

            '----------------------------------------------------------------------------------------------------------------------------------------
            '指定権限チェック
            '----------------------------------------------------------------------------------------------------------------------------------------
            If (PI_Mode = MyMode.Edit_2 And m_Kengen.Edit = False) Or
                PI_Mode = MyMode.Delete_2 Then
                ' Value editing is switched off for Edit_2 when the edit right is missing, and
                ' always for Delete_2. For example, Edit_2 with m_Kengen.Edit True leaves
                ' EditValue as it was.
                m_GamenKyoka.EditValue = False
            End If

            ' False is passed as the third argument here; SubModeQuickEdit_2 passes True.
            intRtn = ErrCheck_Edit_1(objFocusCtrl, strErrMsg, False)
            If intRtn <> Com01Def.C_OK Then
                Exit Sub
            End If

            '----------------------------------------------------------------------------------------------------------------------------------------
            With m_SeibiUriOld
                '伝票情報（見出部分）
                Me.txtSoukoCd.Text = .D53_SOUKO_CD               '倉庫
                ' The warehouse and the three dates come from the record's D53_ fields, and the
                ' sales date from its own URI_YMD. Their ReadOnly and Enabled state is not changed
                ' here.
                Me.lblSoukoRm.Text = .M50_SOUKO_RM

                Me.txtUriYmd.Text = .URI_YMD                    '売上日
                Me.txtUriYmd.Modified = False

                Me.txtHenkYmd.Text = .D53_HENK_YMD              '返却日
                Me.txtHenkYmd.Modified = False

                Me.txtKensyuYmd.Text = .D53_KENSYU_YMD          '検収日
                Me.txtKensyuYmd.Modified = False

                Me.txtLeaseEndYmd.Text = .D53_LEASE_END_YMD         'リース終了日
                Me.txtLeaseEndYmd.Modified = False

                '担当者
                Me.txtTanCd.Text = .TAN_CD.Trim
                Me.txtTanCd.Modified = False
                ' The name label shows the stored TAN_RM. The FK02 search below only refreshes
                ' m_Tanto, but a negative result still ends the method before the mode changes.
                Me.lblTanRm.Text = .TAN_RM.Trim
                Me.lblJigyouRm.Text = .JIGYOU_RM        'ラベルに表示はない

                If FK02_Search_Tanto(Me.txtTanCd.Text, False, FK02Siyokbn.SiyoAll, "", "") < 0 Then Exit Sub
                m_Tanto = gusrFK02_Tanto

                'メモ
                Me.m_Target.MEMO = .MEMO
                If Me.m_Target.MEMO.Trim = "" Then
                    Me.btnMemo.Text = "メモ 無"
                    Me.btnMemo.BackColor = btnColorMemoOff
                Else
                    Me.btnMemo.Text = "メモ 有"
                    Me.btnMemo.BackColor = btnColorMemoOn
                End If

                ' Same one-line memo display as in SubModeAdd_2.
                Me.lblMemo.Text = Me.m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                '----------------------------------------------------------------------------------------------------------------------------------------
                'スプレッドセット
                '----------------------------------------------------------------------------------------------------------------------------------------
                intRtn = SetSpdFromList_UpdDel(m_SeibiUriOld.Bd, strErrMsg)
                ' The details come from m_SeibiUriOld.Bd through SetSpdFromList_UpdDel. A failure
                ' exits before the mode is set.
                If intRtn <> Com01Def.C_OK Then
                    Exit Sub
                End If

            End With

            '----------------------------------------------------------------------------------------------------------------------------------------
            '新モード設定
            '----------------------------------------------------------------------------------------------------------------------------------------
            Call SubChangeMode(PI_Mode)

            '----------------------------------------------------------------------------------------------------------------------------------------
        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            ' Unlike the stage-1 methods, this Finally re-enables the form but does not call
            ' Me.Show.
            Me.Enabled = True  '2016/09/26 

            Try
                If Not (objFocusCtrl Is Nothing) AndAlso objFocusCtrl.Enabled = True Then
                    objFocusCtrl.Focus()
                Else
                    Call SetFocusToNextControl(Me, Me.pnlHd, True, True, True)         '次のコントロールにフォーカスセット
                End If
                objFocusCtrl = Nothing
            Catch ex As Exception
            End Try
            If Not (strErrMsg = "") Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    '   「更新1」戻り、「削除1」戻り用
    '   ※更新or削除後、「伝票指定」モードを経由せず、直接「確認」モードの伝票番号を読込む
    '----------------------------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' 「更新1」戻り、「削除1」戻り用
    ''' </summary>
    ''' <param name="PI_SeibiUriDataNo">(INP)整備売上データNo</param>
    ''' <param name="PI_Mode">(INP)変更後モード</param>
    ''' <remarks></remarks>
    Private Sub SubModeQuickEdit_2(ByVal PI_SeibiUriDataNo As Integer,
                                   ByVal PI_Mode As MyMode)

        ' Loads a slip by its data number straight into Edit_2 or Delete_2, skipping key entry. It
        ' first switches to the matching stage-1 mode and sets the search key and permissions. It
        ' then runs ErrCheck_Edit_1, fills the header and spread from m_SeibiUriOld, and finally
        ' switches to PI_Mode.
        Dim strErrMsg As String = ""        'エラーメッセージ
        Dim objFocusCtrl As Control = Nothing     '遷移先コントロール

        Try
            Me.Enabled = False  '2016/09/26

            '----------------------------------------------------------------------------------------------------------------------------------------
            'クリア
            '----------------------------------------------------------------------------------------------------------------------------------------
            Call HensuuClear_On_DataInput()                     'データ取得項目の変数クリア(初期化)

            'クイックモード用モード変更
            If PI_Mode = MyMode.Edit_2 Then
                ' Any PI_Mode other than Edit_2 switches to Delete_1. A failed load below
                ' therefore leaves the screen in whichever stage-1 mode was set here.
                Call SubChangeMode(MyMode.Edit_1)       '更新
            Else
                Call SubChangeMode(MyMode.Delete_1)     '削除
            End If

            ' The data number is put into m_Target after the mode change, as the key for the check
            ' that follows.
            m_Target.SEIBIURI_DATA_NO = PI_SeibiUriDataNo       '検索伝票セット ※検索する為の項目をセット

            Dim intRtn As Integer = 0           'ファンクション戻り値

            '----------------------------------------------------------------------------------------------------------------------------------------
            '指定権限チェック
            '----------------------------------------------------------------------------------------------------------------------------------------
            Select Case PI_Mode
                Case MyMode.Edit_2
                    ' In a single-line If, every statement after Then joined by a colon is
                    ' conditional, so both flags are cleared only when the edit right is missing.
                    ' Any other mode switches off value editing and allows the database update
                    ' only with the delete right.
                    If m_Kengen.Edit = False Then m_GamenKyoka.EditValue = False : m_GamenKyoka.DbKousin = False
                Case Else
                    m_GamenKyoka.EditValue = False : m_GamenKyoka.DbKousin = m_Kengen.Delete
            End Select

            ' A failed check exits with the screen still in the stage-1 mode set above.
            intRtn = ErrCheck_Edit_1(objFocusCtrl, strErrMsg, True)
            If intRtn <> Com01Def.C_OK Then
                Exit Sub
            End If

            '----------------------------------------------------------------------------------------------------------------------------------------
            With m_SeibiUriOld
                '伝票情報（見出部分）

                Me.txtSoukoCd.Text = .D53_SOUKO_CD      '倉庫コード
                Me.lblSoukoRm.Text = .M50_SOUKO_RM

                Me.txtUriYmd.Text = .URI_YMD                    '売上日
                Me.txtUriYmd.Modified = False

                Me.txtHenkYmd.Text = .D53_HENK_YMD
                Me.txtHenkYmd.Modified = False

                Me.txtLeaseEndYmd.Text = .D53_LEASE_END_YMD
                Me.txtLeaseEndYmd.Modified = False

                Me.txtKensyuYmd.Text = .D53_KENSYU_YMD
                Me.txtKensyuYmd.Modified = False

                ' The person data is copied into m_Tanto straight from the record fields. This
                ' path has no lookup that can end it early, unlike SubModeEdit_2.
                m_Tanto.TAN_CD = .TAN_CD
                m_Tanto.TAN_RM = .TAN_RM
                m_Tanto.BUKA_CD = .BUKA_CD
                m_Tanto.JIGYOU_CD = .JIGYOU_CD
                m_Tanto.JIGYOU_RM = .JIGYOU_RM
                Me.txtTanCd.Text = m_Tanto.TAN_CD.Trim
                Me.txtTanCd.Modified = False
                Me.lblTanRm.Text = m_Tanto.TAN_RM.Trim
                Me.lblJigyouRm.Text = m_Tanto.JIGYOU_RM        'ラベルに表示はない

                'メモ
                Me.m_Target.MEMO = .MEMO
                If Me.m_Target.MEMO.Trim = "" Then
                    Me.btnMemo.Text = "メモ 無"
                    Me.btnMemo.BackColor = btnColorMemoOff
                Else
                    Me.btnMemo.Text = "メモ 有"
                    Me.btnMemo.BackColor = btnColorMemoOn
                End If

                Me.lblMemo.Text = Me.m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                '----------------------------------------------------------------------------------------------------------------------------------------
                'スプレッドセット
                '----------------------------------------------------------------------------------------------------------------------------------------
                intRtn = SetSpdFromList_UpdDel(m_SeibiUriOld.Bd, strErrMsg)
                ' A spread load failure also exits before PI_Mode is set.
                If intRtn <> Com01Def.C_OK Then
                    Exit Sub
                End If

            End With

            '----------------------------------------------------------------------------------------------------------------------------------------
            '新モード設定
            '----------------------------------------------------------------------------------------------------------------------------------------
            Call SubChangeMode(PI_Mode)

            '----------------------------------------------------------------------------------------------------------------------------------------
        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            ' The form is re-enabled and then shown before focusing, so the chosen control can
            ' take focus.
            Me.Enabled = True  '2016/09/26 
            '2014/02/19 追加
            Me.Show()

            Try
                If Not (objFocusCtrl Is Nothing) AndAlso objFocusCtrl.Enabled = True Then
                    objFocusCtrl.Focus()
                Else
                    Call SetFocusToNextControl(Me, Me.pnlHd, True, True, True)         '次のコントロールにフォーカスセット
                End If
                objFocusCtrl = Nothing
            Catch ex As Exception
            End Try
            If Not (strErrMsg = "") Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class
