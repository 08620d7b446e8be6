' These methods move the form between a specification stage (Add_1, Edit_1, Delete_1) and a detail
' stage (Add_2, Edit_2, Delete_2). Each detail-entry method follows the same steps. It disables
' the form and clears working variables. It runs an input check. It fills the header, person in
' charge, warehouse, three sales rows, memo and spread, either from defaults or from m_KensyuOld,
' and calls SubChangeMode last. A failing step ends the Try early with text in strErrMsg, and the
' Finally block re-enables the form, sets focus and shows that text. SubModeInit does the reverse,
' returning from a detail mode to its specification mode.
Option Strict Off
Imports System.Data.SqlClient
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.Editors
Imports r_framework.FsString
Imports r_framework.FsNumber
Imports r_framework.Const
Imports r_framework.Configuration.ProfileString
Imports r_framework.Dialog.SelectWindow
Imports r_framework.Log
Imports r_framework.Utility

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 試験入力後に追加モードへ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeAdd_2()
        ' strErrMsg collects the message from whichever step fails. It stays empty on success, and
        ' the Finally block shows a dialog only when it is non-empty.
        Dim strErrMsg As String = ""
        ' errControl is passed to the input check so the check can name the control that failed.
        ' The Finally block then returns focus there instead of to the default control.
        Dim errControl As Control = Nothing

        Try
            ' The form stays disabled while controls are filled, so the user cannot type into
            ' half-set fields. The Finally block sets Enabled back to True on every path,
            ' including Exit Try and exceptions.
            Me.Enabled = False
            HensuuClear_On_DataInput()
            ' The holder for the stored record is reset before the check, so values from a
            ' previously shown document cannot appear in a new entry.
            m_KensyuOld.Initialize()

            'IN系項目チェック
            If ErrCheck_Add_1(errControl, strErrMsg) <> 0 Then
                ' A nonzero check result stops setup before SubChangeMode is reached, so the
                ' screen stays in the specification mode. Focus goes to errControl if the check
                ' set one.
                Exit Try
            End If

            'システム情報より請求締処理日付
            If g_Toksk.SEIQ_KAKUTEI_YMD = "" Then
                lblSeqKakuteiYmd.Text = "最終請求確定日："
            Else
                lblSeqKakuteiYmd.Text = "最終請求確定日：" + Com06.Com06_DayFmt(Com06.Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD))
            End If

            ' 担当者
            With txtTanCd
                ' The default person in charge depends on the system setting. It is either the
                ' logged-in input user or the sales person stored for the selected business
                ' partner.
                If FK01.gunyINP_TAN_KBN = FKDef.genmInpTanKbn.Login Then
                    .Text = FK01.gstrInpMan
                Else
                    .Text = Trim(g_Toksk.EIG_TNT_CD)
                End If
                ' Modified is cleared after each value set by code, so the default does not count
                ' as a user edit.
                .Modified = False
            End With
            ' A negative result from the person lookup exits without a message of its own, so
            ' strErrMsg stays as it was and no dialog is shown for this case.
            If FK02.FK02_Search_Tanto(txtTanCd.Text,
                                      False,
                                      FK02.FK02Siyokbn.SiyoAll,
                                      "",
                                      "") < 0 Then
                Exit Try
            End If
            ' m_Tanto receives the lookup result. Its warehouse code and name become the warehouse
            ' defaults below, so this assignment must come before the warehouse block.
            m_Tanto = FK02.gusrFK02_Tanto
            With m_Tanto
                lblTanRm.Text = .TAN_RM.Trim
                lblJigyouRm.Text = .JIGYOU_RM
            End With

            ' 倉庫
            With txtSoukoCd
                .Text = Trim(m_Tanto.SOUKO_CD)
                .Modified = False
            End With
            lblSoukoRm.Text = m_Tanto.SOUKO_RM

            '検収化初期値
            If FK01.gunyKENSYU_INIT_KENSYU_YMD_BLANK = FKDef.genmKyokaKbn.Ari Then
                chkKensyuKakutei.Checked = False
            Else
                chkKensyuKakutei.Checked = True
            End If
            ''検収年月日初期値
            With txtKensyuYmd
                If chkKensyuKakutei.Checked = True Then
                    .Text = Format(Now, "yyyyMMdd")
                Else
                    .Text = ""
                End If
                .Modified = False
            End With

            ' リース期限の初期表示
            With txtLeaseEndYmd
                ' The lease end date starts equal to the date already entered in txtHenkYmd during
                ' the specification stage.
                .Text = txtHenkYmd.Text
                .Modified = False
            End With

            ' 明細の初期表示
            txtHanbai1HinCd.Text = ""
            txtHanbai1HinNm.Text = ""
            txtHanbai1Sur.Value = 0
            txtHanbai1Tanka.Value = 0
            txtHanbai1GenTanka.Value = 0
            txtHanbai1SirskCd.Text = ""
            txtHanbai1SirskRm.Text = ""
            txtHanbai1Bikou.Text = ""
            txtHanbai1HinCd_Validating(Nothing, Nothing)

            txtHanbai2HinCd.Text = ""
            txtHanbai2HinNm.Text = ""
            txtHanbai2Sur.Value = 0
            txtHanbai2Tanka.Value = 0
            txtHanbai2GenTanka.Value = 0
            txtHanbai2SirskCd.Text = ""
            txtHanbai2SirskRm.Text = ""
            txtHanbai2Bikou.Text = ""
            txtHanbai2HinCd_Validating(Nothing, Nothing)

            txtHanbai3HinCd.Text = ""
            txtHanbai3HinNm.Text = ""
            txtHanbai3Sur.Value = 0
            txtHanbai3Tanka.Value = 0
            txtHanbai3GenTanka.Value = 0
            txtHanbai3SirskCd.Text = ""
            txtHanbai3SirskRm.Text = ""
            txtHanbai3Bikou.Text = ""
            txtHanbai3HinCd_Validating(Nothing, Nothing)

            'メモ
            m_Target.MEMO = ""
            If m_Target.MEMO.Trim() = "" Then
                Me.btnMemo.Text = "メモ 無"
                Me.btnMemo.BackColor = CtlDef.btnColorMemoOff
            Else
                Me.btnMemo.Text = "メモ 有"
                Me.btnMemo.BackColor = CtlDef.btnColorMemoOn
            End If
            ' Carriage returns and line feeds each become a space so the memo fits the one-line
            ' label. The full text stays in m_Target.MEMO for the memo button.
            lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

            '貸与明細の内容をスプレッドにも設定
            If SetSpdFromList(m_KensyuOld.Bd, strErrMsg) <> 0 Then
                Exit Try
            End If

            '印刷チェックボックス
            SetPrintCheck()

            '画面項目をモードに合わせて設定
            SubChangeMode(MyMode.Add_2)

        Catch ex As Exception
            ' Frame 0 is this method's own frame, not the frame where the exception was thrown, so
            ' the message names this class and method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            Me.Enabled = True
            Try
                ' Focus goes to the failing control only if it is still enabled. Otherwise
                ' Com09.SetFocusToNextControl chooses a control relative to pnlHd.
                If errControl IsNot Nothing AndAlso errControl.Enabled Then
                    errControl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                errControl = Nothing
            Catch ex As Exception
                ' チラつき防止のため、制御のすべてを行った後ではフォーカスの設定不可のタイミングが存在するので
                ' エラーが発生してもそのまま継続しフォームを表示する
            End Try
            ' The message is shown only after the form is re-enabled and focus is placed, so the
            ' dialog appears over a usable screen.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.EXCLAMATION)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' 修正モード、削除モード時の表示処理
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    ''' <remarks>検収伝票指定後に修正モード、削除モードへ</remarks>
    Private Sub SubModeEdit_2(ByVal PI_Mode As MyMode, _
                              Optional ByVal PI_HenkYmdEditOnly As Boolean = False)

        ' Same error-message and focus pattern as SubModeAdd_2: an empty strErrMsg means no
        ' dialog.
        Dim strErrMsg As String = ""
        Dim errControl As Control = Nothing

        Try
            Me.Enabled = False
            HensuuClear_On_DataInput()
            m_KensyuOld.Initialize()

            '権限が修正、削除の両方とも無い画面は初期表示から入力不可
            If (PI_Mode = MyMode.Edit_2 And m_Kengen.Edit = False) _
                Or PI_Mode = MyMode.Delete_2 Then
                m_GamenKyoka.EditValue = False
            End If

            'IN系項目チェック
            If ErrCheck_Edit_1(errControl, strErrMsg, False) <> 0 Then
                Exit Try
            End If

            ' Same closing-date label rule as in add mode.
            If g_Toksk.SEIQ_KAKUTEI_YMD = "" Then
                lblSeqKakuteiYmd.Text = "最終請求確定日："
            Else
                lblSeqKakuteiYmd.Text = "最終請求確定日：" + Com06.Com06_DayFmt(Com06.Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD))
            End If

            ' Header codes and names are copied from the stored record as they are, with no master
            ' lookups, so names show as stored even if master data has changed since.
            With m_KensyuOld
                '取引先
                txtTokskCd.Text = .TOKSK_CD
                txtTokskNm1.Text = .TOKSK_NM1
                txtTokskNm2.Text = .TOKSK_NM2

                '現場
                txtGenbaCd.Text = .GENBA_CD
                txtGenbaNm1.Text = .M33_GENBA_NM1
                txtGenbaNm2.Text = .M33_GENBA_NM2

                '倉庫
                txtSoukoCd.Text = .SOUKO_CD
                lblSoukoRm.Text = .M50_SOUKO_RM

                '検収化
                If .KENSYU_YMD <> "" Then
                    chkKensyuKakutei.Checked = True
                Else
                    chkKensyuKakutei.Checked = False
                End If

                '検収年月日
                txtKensyuYmd.Text = .KENSYU_YMD
                txtKensyuYmd.Modified = False

                ' リース期限初期表示
                txtLeaseEndYmd.Text = .LEASE_END_YMD
                txtLeaseEndYmd.Modified = False

                '検収化チェックボックス
                If .KENSYU_YMD <> "" Then
                    chkKensyuKakutei.Checked = True
                Else
                    chkKensyuKakutei.Checked = False
                End If

                ' 担当者
                txtTanCd.Text = .TAN_CD.Trim
                txtTanCd.Modified = False
                lblTanRm.Text = .TAN_RM.Trim()
                lblJigyouRm.Text = .JIGYOU_RM
            End With
            ' The person lookup refreshes m_Tanto from the master. The name labels above were
            ' already set from the stored record, and this lookup does not overwrite them.
            If FK02.FK02_Search_Tanto(txtTanCd.Text,
                                      False,
                                      FK02.FK02Siyokbn.SiyoAll,
                                      "",
                                      "") < 0 Then
                Exit Try
            End If
            m_Tanto = FK02.gusrFK02_Tanto

            With m_KensyuOld
                ' 明細1
                txtHanbai1HinCd.Text = .HANBAI_1_HIN_CD
                txtHanbai1HinNm.Text = .HANBAI_1_HIN_NM1
                txtHanbai1Sur.Value = .HANBAI_1_SUR
                txtHanbai1Tanka.Value = .HANBAI_1_TANKA
                txtHanbai1GenTanka.Value = .HANBAI_1_GENTANKA
                txtHanbai1SirskCd.Text = .HANBAI_1_SIRSK_CD
                txtHanbai1SirskRm.Text = .HANBAI_1_M42_SIRSK_RM
                txtHanbai1Bikou.Text = .HANBAI_1_BIKOU
                ' Validating runs after every field of the row is filled, so the handler sees the
                ' stored code together with its quantity and prices.
                txtHanbai1HinCd_Validating(Nothing, Nothing)
                ' For a non-empty item code, the costing method and stock-need flag are read from
                ' the item master into m_TargetHanbai. A lookup failure exits setup. An empty code
                ' leaves these two fields untouched.
                If .HANBAI_1_HIN_CD <> "" Then
                    If FK02.FK02_Search_Hin(.HANBAI_1_HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll) < 0 Then
                        Exit Try
                    End If
                    m_TargetHanbai.Hanbai1_GenkaHou = FK02.gusrFK02_Hin.GENKA_HOU
                    m_TargetHanbai.Hanbai1_ZaikoYouhi = FK02.gusrFK02_Hin.ZAIKO_YOUHI
                End If

                ' 明細2
                txtHanbai2HinCd.Text = .HANBAI_2_HIN_CD
                txtHanbai2HinNm.Text = .HANBAI_2_HIN_NM1
                txtHanbai2Sur.Value = .HANBAI_2_SUR
                txtHanbai2Tanka.Value = .HANBAI_2_TANKA
                txtHanbai2GenTanka.Value = .HANBAI_2_GENTANKA
                txtHanbai2SirskCd.Text = .HANBAI_2_SIRSK_CD
                txtHanbai2SirskRm.Text = .HANBAI_2_M42_SIRSK_RM
                txtHanbai2Bikou.Text = .HANBAI_2_BIKOU
                txtHanbai2HinCd_Validating(Nothing, Nothing)
                If .HANBAI_2_HIN_CD <> "" Then
                    If FK02.FK02_Search_Hin(.HANBAI_2_HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll) < 0 Then
                        Exit Try
                    End If
                    m_TargetHanbai.Hanbai2_GenkaHou = FK02.gusrFK02_Hin.GENKA_HOU
                    m_TargetHanbai.Hanbai2_ZaikoYouhi = FK02.gusrFK02_Hin.ZAIKO_YOUHI
                End If

                ' 明細3
                txtHanbai3HinCd.Text = .HANBAI_3_HIN_CD
                txtHanbai3HinNm.Text = .HANBAI_3_HIN_NM1
                txtHanbai3Sur.Value = .HANBAI_3_SUR
                txtHanbai3Tanka.Value = .HANBAI_3_TANKA
                txtHanbai3GenTanka.Value = .HANBAI_3_GENTANKA
                txtHanbai3SirskCd.Text = .HANBAI_3_SIRSK_CD
                txtHanbai3SirskRm.Text = .HANBAI_3_M42_SIRSK_RM
                txtHanbai3Bikou.Text = .HANBAI_3_BIKOU
                txtHanbai3HinCd_Validating(Nothing, Nothing)
                If .HANBAI_3_HIN_CD <> "" Then
                    If FK02.FK02_Search_Hin(.HANBAI_3_HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll) < 0 Then
                        Exit Try
                    End If
                    m_TargetHanbai.Hanbai3_GenkaHou = FK02.gusrFK02_Hin.GENKA_HOU
                    m_TargetHanbai.Hanbai3_ZaikoYouhi = FK02.gusrFK02_Hin.ZAIKO_YOUHI
                End If

                'メモ
                m_Target.MEMO = .MEMO
                If m_Target.MEMO.Trim = "" Then
                    Me.btnMemo.Text = "メモ 無"
                    Me.btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    Me.btnMemo.Text = "メモ 有"
                    Me.btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                '貸与明細の内容をスプレッドにも設定
                If SetSpdFromList(m_KensyuOld.Bd, strErrMsg) <> 0 Then
                    Exit Try
                End If

                '印刷チェックボックス
                SetPrintCheck()

                '画面項目をモードに合わせて設定
                SubChangeMode(PI_Mode)

            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            Me.Enabled = True
            Try
                If errControl IsNot Nothing AndAlso errControl.Enabled Then
                    errControl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                errControl = Nothing
            Catch ex As Exception
                ' チラつき防止のため、制御のすべてを行った後ではフォーカスの設定不可のタイミングが存在するので
                ' エラーが発生してもそのまま継続しフォームを表示する
            End Try
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.EXCLAMATION)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 修正モード、削除モード時の表示処理
    ''' </summary>
    ''' <param name="PI_KensyuDataNo">検収データ番号</param>
    ''' <param name="PI_Mode"></param>
    ''' <remarks>スーパー伝票指定後から修正モード、削除モードへ</remarks>
    Private Sub SubModeQuickEdit_2(ByVal PI_KensyuDataNo As Integer, ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""
        Dim errControl As Control = Nothing

        Try
            Me.Enabled = False
            HensuuClear_On_DataInput()
            m_KensyuOld.Initialize()

            '遷移前のモードが検収番号指定かスーパー伝票か判断できるように後押し
            If PI_Mode = MyMode.Edit_2 Then
                SubChangeMode(MyMode.Edit_1)
            Else
                SubChangeMode(MyMode.Delete_1)
            End If

            ' The data number is recorded before the search. The search result then overwrites it
            ' with the number read back from the record.
            m_Target.KENSYU_DATA_NO = PI_KensyuDataNo

            '伝票データを検収データ番号から再設定
            Dim typDenLst As New List(Of CLS_D53_Kensyu.gtypKensyuHd) ' 検収データ　選択肢リスト
            ' Both ends of the data-number range are set to the same value, which narrows the
            ' search to that single number. The sort order is still set for the shared list query.
            With m_clsKensyu.m_Joken
                .Initialize()
                .DataNo_Fr = PI_KensyuDataNo
                .DataNo_To = PI_KensyuDataNo
                .OrderBy = "D53.KENSYU_YMD DESC, D53.KENSYU_DATA_NO DESC"
            End With
            Dim iIdx As Integer
            ' 一件のみ検索
            If m_clsKensyu.GetDenpyoLst(typDenLst, strErrMsg, True) = 0 Then
                iIdx = 0
                With m_Target
                    .KENSYU_DATA_NO = typDenLst(iIdx).KENSYU_DATA_NO
                    .TOKSK_CD = typDenLst(iIdx).TOKSK_CD
                    .GENBA_CD = typDenLst(iIdx).GENBA_CD
                    .HENK_YMD = typDenLst(iIdx).HENK_YMD
                End With
            Else
                ' A nonzero search result exits with the message GetDenpyoLst wrote into
                ' strErrMsg.
                Exit Try
            End If

            '権限が修正、削除の両方とも無い画面は初期表示から入力不可
            Select Case PI_Mode
                Case MyMode.Edit_2
                    If m_Kengen.Edit = False Then
                        With m_GamenKyoka
                            .EditValue = False
                            .DbKousin = False
                        End With
                    End If
                Case Else
                    With m_GamenKyoka
                        .EditValue = False
                        .DbKousin = m_Kengen.Delete
                    End With
            End Select

            'IN系項目チェック
            If ErrCheck_Edit_1(errControl, strErrMsg, True) <> 0 Then
                Exit Try
            End If

            'システム情報より請求締処理日付
            If g_Toksk.SEIQ_KAKUTEI_YMD = "" Then
                lblSeqKakuteiYmd.Text = "最終請求確定日："
            Else
                lblSeqKakuteiYmd.Text = "最終請求確定日：" + Com06.Com06_DayFmt(Com06.Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD))
            End If

            With m_KensyuOld
                '取引先
                txtTokskCd.Text = .TOKSK_CD
                txtTokskNm1.Text = .TOKSK_NM1
                txtTokskNm2.Text = .TOKSK_NM2

                '現場
                txtGenbaCd.Text = .GENBA_CD
                txtGenbaNm1.Text = .M33_GENBA_NM1
                txtGenbaNm2.Text = .M33_GENBA_NM2

                '倉庫
                txtSoukoCd.Text = .SOUKO_CD
                lblSoukoRm.Text = .M50_SOUKO_RM

                ' リース期限初期表示
                txtLeaseEndYmd.Text = .LEASE_END_YMD
                ' Lease end and inspection date come from the stored record, and Modified is
                ' cleared so they count as unchanged.
                txtLeaseEndYmd.Modified = False
                '検収化チェックボックス
                If .KENSYU_YMD <> "" Then
                    chkKensyuKakutei.Checked = True
                Else
                    chkKensyuKakutei.Checked = False
                End If
                '検収年月日初期値
                txtKensyuYmd.Text = .KENSYU_YMD
                txtKensyuYmd.Modified = False

                ' 担当者
                With m_Tanto
                    .TAN_CD = m_KensyuOld.TAN_CD
                    .TAN_RM = m_KensyuOld.TAN_RM
                    .BUKA_CD = m_KensyuOld.BUKA_CD
                    .JIGYOU_CD = m_KensyuOld.JIGYOU_CD
                    .JIGYOU_RM = m_KensyuOld.JIGYOU_RM
                End With
                With m_Tanto
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False
                    lblTanRm.Text = .TAN_RM.Trim()
                    lblJigyouRm.Text = .JIGYOU_RM
                End With

                ' 明細1
                txtHanbai1HinCd.Text = .HANBAI_1_HIN_CD
                txtHanbai1HinNm.Text = .HANBAI_1_HIN_NM1
                txtHanbai1Sur.Value = .HANBAI_1_SUR
                txtHanbai1Tanka.Value = .HANBAI_1_TANKA
                txtHanbai1GenTanka.Value = .HANBAI_1_GENTANKA
                txtHanbai1SirskCd.Text = .HANBAI_1_SIRSK_CD
                txtHanbai1SirskRm.Text = .HANBAI_1_M42_SIRSK_RM
                txtHanbai1Bikou.Text = .HANBAI_1_BIKOU
                ' The three sales rows are loaded exactly as in SubModeEdit_2, including the
                ' item-master lookup for each non-empty code.
                txtHanbai1HinCd_Validating(Nothing, Nothing)
                If .HANBAI_1_HIN_CD <> "" Then
                    If FK02.FK02_Search_Hin(.HANBAI_1_HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll) < 0 Then
                        Exit Try
                    End If
                    m_TargetHanbai.Hanbai1_GenkaHou = FK02.gusrFK02_Hin.GENKA_HOU
                    m_TargetHanbai.Hanbai1_ZaikoYouhi = FK02.gusrFK02_Hin.ZAIKO_YOUHI
                End If

                ' 明細2
                txtHanbai2HinCd.Text = .HANBAI_2_HIN_CD
                txtHanbai2HinNm.Text = .HANBAI_2_HIN_NM1
                txtHanbai2Sur.Value = .HANBAI_2_SUR
                txtHanbai2Tanka.Value = .HANBAI_2_TANKA
                txtHanbai2GenTanka.Value = .HANBAI_2_GENTANKA
                txtHanbai2SirskCd.Text = .HANBAI_2_SIRSK_CD
                txtHanbai2SirskRm.Text = .HANBAI_2_M42_SIRSK_RM
                txtHanbai2Bikou.Text = .HANBAI_2_BIKOU
                txtHanbai2HinCd_Validating(Nothing, Nothing)
                If .HANBAI_2_HIN_CD <> "" Then
                    If FK02.FK02_Search_Hin(.HANBAI_2_HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll) < 0 Then
                        Exit Try
                    End If
                    m_TargetHanbai.Hanbai2_GenkaHou = FK02.gusrFK02_Hin.GENKA_HOU
                    m_TargetHanbai.Hanbai2_ZaikoYouhi = FK02.gusrFK02_Hin.ZAIKO_YOUHI
                End If

                ' 明細3
                txtHanbai3HinCd.Text = .HANBAI_3_HIN_CD
                txtHanbai3HinNm.Text = .HANBAI_3_HIN_NM1
                txtHanbai3Sur.Value = .HANBAI_3_SUR
                txtHanbai3Tanka.Value = .HANBAI_3_TANKA
                txtHanbai3GenTanka.Value = .HANBAI_3_GENTANKA
                txtHanbai3SirskCd.Text = .HANBAI_3_SIRSK_CD
                txtHanbai3SirskRm.Text = .HANBAI_3_M42_SIRSK_RM
                txtHanbai3Bikou.Text = .HANBAI_3_BIKOU
                txtHanbai3HinCd_Validating(Nothing, Nothing)
                If .HANBAI_3_HIN_CD <> "" Then
                    If FK02.FK02_Search_Hin(.HANBAI_3_HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll) < 0 Then
                        Exit Try
                    End If
                    m_TargetHanbai.Hanbai3_GenkaHou = FK02.gusrFK02_Hin.GENKA_HOU
                    m_TargetHanbai.Hanbai3_ZaikoYouhi = FK02.gusrFK02_Hin.ZAIKO_YOUHI
                End If

                'メモ
                m_Target.MEMO = .MEMO

            End With

            ' The memo button and label are updated after the With block ends, but the result is
            ' the same as in the other edit path.
            If m_Target.MEMO.Trim = "" Then
                btnMemo.Text = "メモ 無"
                btnMemo.BackColor = CtlDef.btnColorMemoOff
            Else
                btnMemo.Text = "メモ 有"
                btnMemo.BackColor = CtlDef.btnColorMemoOn
            End If
            lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

            ' 速攻検収チェックボックス
            Select Case m_Mode
                Case MyMode.Edit_1, MyMode.Edit_2
                    With chkSokudenKensyu
                        .Checked = False
                        .Visible = FK01.FK01_Kengen_CanUse(g_nKyokaKbn_KensyuLst)
                    End With
                Case Else
                    With chkSokudenKensyu
                        .Checked = False
                        .Visible = False   '画面遷移前で非表示済み
                    End With
            End Select

            '貸与明細の内容をスプレッドにも設定
            If SetSpdFromList(m_KensyuOld.Bd, strErrMsg) <> 0 Then
                Exit Try
            End If

            'スーパー伝票のデータから再設定する項目以外は
            '検収番号指定でもスーパー伝票でも同じ処理を行う
            SubChangeMode(PI_Mode)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            Me.Enabled = True
            ' Unlike the other entry methods, this one also calls Show, so the form is visible
            ' before focus is placed and any message appears.
            Me.Show()
            Try
                If errControl IsNot Nothing AndAlso errControl.Enabled Then
                    errControl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                errControl = Nothing
            Catch ex As Exception
                ' チラつき防止のため、制御のすべてを行った後ではフォーカスの設定不可のタイミングが存在するので
                ' エラーが発生してもそのまま継続しフォームを表示する
            End Try
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.EXCLAMATION)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' キャンセル処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeInit()
        ' SubModeInit never disables the form, so its Finally block only handles focus and the
        ' message.
        Dim strErrMsg As String = ""
        Dim errControl As Control = Nothing

        Try
            '追加->取消：追加伝票指定完了後キャンセル-> 同じ条件で伝票指定に戻る
            '他->取消：直前の検索条件で一覧画面遷移

            Select Case m_Mode
                ' From Add_2, a confirmation is asked only while btnF5 is enabled. Any answer
                ' other than Yes leaves the mode unchanged, and focus still goes through the
                ' Finally block.
                Case MyMode.Add_2
                    'メッセージを表示
                    If btnF5.Enabled = True Then
                        If MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.QUESTION) _
                            <> Windows.Forms.DialogResult.Yes Then
                            Exit Try
                        End If
                    End If

                    SubChangeMode(MyMode.Add_1)
                    ' After returning to Add_1, focus target depends on the numbering method.
                    ' Manual numbering (Nyuryoku) focuses the document-number box; any other
                    ' method focuses the change-date box.
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        errControl = Me.txtKensyuNo
                    Else
                        errControl = Me.txtHenkYmd
                    End If
                ' Edit_2 uses the same btnF5-gated confirmation, then returns to Edit_1 with focus
                ' on the document-number box.
                Case MyMode.Edit_2
                    'メッセージを表示
                    If btnF5.Enabled = True Then
                        If MessageBox.Show("入力内容を破棄し、検収伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.QUESTION) _
                            <> Windows.Forms.DialogResult.Yes Then
                            Exit Try
                        End If
                    End If
                    SubChangeMode(MyMode.Edit_1)
                    errControl = Me.txtKensyuNo
                    ' When m_bAutoDenpyoBox is set, an F4 key event is passed straight to the
                    ' document-number KeyDown handler, so whatever F4 does there runs right after
                    ' the mode change.
                    If m_bAutoDenpyoBox = True Then
                        Me.txtKensyuNo_KeyDown(Me.txtKensyuNo, New KeyEventArgs(Keys.F4))
                    End If
                ' Delete_2 returns to Delete_1 without any confirmation. Modes not listed, such as
                ' the specification modes, change nothing here apart from focus.
                Case MyMode.Delete_2
                    SubChangeMode(MyMode.Delete_1)
                    errControl = Me.txtKensyuNo
                    If m_bAutoDenpyoBox = True Then
                        Me.txtKensyuNo_KeyDown(Me.txtKensyuNo, New KeyEventArgs(Keys.F4))
                    End If
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            Try
                ' Focus rules match the entry methods: errControl is focused if enabled, otherwise
                ' the next control relative to pnlHd.
                If errControl IsNot Nothing AndAlso errControl.Enabled Then
                    errControl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                errControl = Nothing
            Catch ex As Exception
                ' チラつき防止のため、制御のすべてを行った後ではフォーカスの設定不可のタイミングが存在するので
                ' エラーが発生してもそのまま継続しフォームを表示する
            End Try
            ' Only an exception can fill strErrMsg in this method, since the cancel branches never
            ' set it.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.EXCLAMATION)
            End If
        End Try
    End Sub

End Class
