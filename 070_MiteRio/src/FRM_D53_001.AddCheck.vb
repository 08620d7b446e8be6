' Holds the reset and validation steps for creating a new slip on the FRM_D53_001 screen.
' HensuuClear_On_DataInput returns the header panels, detail grid and working structures to an
' empty state. ErrCheck_Add_1 checks the header inputs in a fixed order and stops at the first
' failure, reporting it through a focus control and a message. A pass also leaves state that the
' rest of the form reads: the outstanding return rows passed into m_KensyuOld, g_GenbaRec
' refreshed when a site code is entered, and MDL_Main.g_FK08UriTnkArg filled from the customer
' record.
Option Strict Off
Option Explicit On

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

    '-------------------------------------------------------------------------------
    ' * 定数定義
    '-------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    ' * タイプ定義
    '-------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    ' * クラス定義
    '-------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    ' * 変数定義
    '-------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    ' <summary>
    ' 明細の行が変わる時の初期化＆検証処理
    ' </summary>
    '-------------------------------------------------------------------------------
    Private Sub HensuuClear_On_DataInput()
        ' Errors are collected here instead of being rethrown; the Finally block shows a box only
        ' when the Catch has filled this text.
        Dim MsgBuf As String = ""

        Try
            SetChildCtrlEnabled(pnlHd, True)                        'ヘッダー部
            SetChildCtrlEnabled(pnlSokuden, True)
            ' Resets the change-tracking baseline for pnlKey and pnlHd, so only edits made after
            ' this point count as modifications.
            InitChildCtrlModified(pnlKey, pnlHd)                    'ヘッダー部と明細の項目が変わったかどうか判定するための保持領域の初期化

            ' A value of -1 for both row and column means no detail cell is current.
            m_curRow = -1
            m_curCol = -1
            ' The floating editor is hidden and released before the grid rows are removed, so it
            ' is not left over a row that no longer exists.
            If Not m_curEditor Is Nothing Then
                m_curEditor.Hide()
                m_curEditor = Nothing
            End If
            spd1_Main.RowCount = 0      '明細部の中身を全部消す
            m_SpdHideFldLst.Clear()     '非表示にしているフィールドをクリア
            ' Reinitialized here because ErrCheck_Add_1 sets EditValue and DbKousin to False when
            ' a return date falls outside the allowed range.
            m_GamenKyoka.Initialize()
            m_KensyuOld.Initialize()    '登録しようとしたデータの条件&ヘッダー部クリア
            m_KensyuNew.Initialize()    '登録しようとしたデータの条件&ヘッダー部クリア
            m_HenkNew.Clear()
            m_BdTotal.Initialize()
            m_KanrenExist.Initialize()  '関連普通売上・当月売上取消分有無クリア
            m_TargetHanbai.Initialize() '対象販売種類クリア
            m_UriNew_Rnt.Clear()
            m_UriNew_Unc.Clear()

        Catch ex As Exception
            Dim stBuf As New StackTrace()
            Dim stFrame As StackFrame = stBuf.GetFrame(0)
            ' Frame 0 of a StackTrace created inside this method is this method itself, so the
            ' message names this class and this method.
            MsgBuf = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        Finally
            If MsgBuf <> "" Then
                MessageBox.Show(MsgBuf, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    '-------------------------------------------------------------------------------
    ' <summary>
    ' 入力チェック
    ' </summary>
    '-------------------------------------------------------------------------------
    Private Function ErrCheck_Add_1(ByRef PO_FocusCtl As Control, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' Every failure path leaves -255, and only reaching the end of the Try sets 0. A caller
        ' must treat any non-zero result as a failed check, and PO_ErrMsg can be empty when a box
        ' was already shown.
        Dim RtnStatus As Integer = -255
        Dim intBuf As Integer
        Dim ComErr As Com01Def.Com01Err
        Dim KensyuLst As New List(Of CLS_D53_Kensyu.gtypKensyuHd)

        Try
            '検索条件の項目から確定されてないと次の処理に進めない項目をチェックしてオブジェクトを保持

            PO_FocusCtl = Nothing
            PO_ErrMsg = ""
            ' Called before any check, so the FK01 values used below (the input date range and
            ' gunyTOKHIN_TANKA_KBN) are read after this call.
            FK01.FK01_GetUnyoInfoComm(PO_ErrMsg)

            ' Only manual numbering needs a number typed by the user and a duplicate check;
            ' automatic numbering skips this whole block.
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                '採番方針が入力だった場合
                If txtKensyuNo.Text = "" Then
                    PO_FocusCtl = Me.txtKensyuNo
                    PO_ErrMsg = "検収Noを入力して下さい。"
                    Exit Try
                End If

                ' Setting From and To to the same number turns the range search into an exact
                ' lookup of one slip number.
                With m_clsKensyu.m_Joken
                    .Initialize()
                    .KensyuNo_Fr = Me.txtKensyuNo.Text
                    .KensyuNo_To = Me.txtKensyuNo.Text
                End With
                intBuf = m_clsKensyu.GetDenpyoLst(KensyuLst, PO_ErrMsg, True)
                Select Case intBuf
                    ' Code 15 means no slip was found, so the number is free. Code 0 means it
                    ' already exists and the user must confirm reuse, with No as the default
                    ' button. Any other code ends the check with whatever message GetDenpyoLst
                    ' left.
                    Case 15
                    Case 0
                        If MessageBox.Show("入力された検収Noは既に存在していますが、" & vbCrLf & _
                                           "この検収Noで新規伝票の作成を続行しますか？", _
                                    C_GAMEN_NAME, _
                                    MessageBoxButtons.YesNo, _
                                    MessageBoxIcon.Question, _
                                    MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                            PO_FocusCtl = Me.txtKensyuNo
                            Exit Try
                        End If
                    Case Else
                        Exit Try
                End Select
            Else
                '採番方針が自動だった場合
            End If


            If txtTokskCd.Text.Trim = "" Then
                PO_FocusCtl = Me.txtTokskCd
                PO_ErrMsg = "得意先コードを入力して下さい。"
                Exit Try
            End If

            If txtTokskNm1.Text.Trim = "" Then
                PO_FocusCtl = Me.txtTokskNm1
                PO_ErrMsg = "得意名１を入力して下さい。"
                Exit Try
            Else
                '得意先コードから構造体読み込み
                intBuf = GetTokskStruct(txtTokskCd.Text.Trim, MstDef.defFindSiyoKbn.All)
                ' Code 0 means found and 15 means not found; any other code stops with focus on
                ' the code box and no new message.
                Select Case intBuf
                    Case 0
                    Case 15
                        PO_FocusCtl = Me.txtTokskCd
                        PO_ErrMsg = "指定された得意先コードは存在しません"
                        Exit Try
                    Case Else
                        PO_FocusCtl = Me.txtTokskCd
                        Exit Try
                End Select

                '20140426 指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。
                If MDL_Main.g_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                    PO_ErrMsg = "指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & vbCrLf & _
                                "得意先登録で使用区分の設定を変更して下さい。"
                    Exit Try
                End If

                If txtGenbaCd.Text.Trim <> "" Then
                    ' The site is looked up under the entered customer with SiyoAll, so an
                    ' inactive site is still found here and is rejected by the usage check below.
                    intBuf = FK02.FK02_Search_Genba(txtTokskCd.Text.Trim, txtGenbaCd.Text.Trim, False, FK02.FK02Siyokbn.SiyoAll)
                    Select Case intBuf
                        Case 0
                            MDL_Main.g_GenbaRec = FK02.gusrFK02_Genba
                        Case 15
                            PO_FocusCtl = Me.txtGenbaCd
                            PO_ErrMsg = "指定された現場コードは存在しません"
                            Exit Try
                        Case Else
                            PO_FocusCtl = Me.txtGenbaCd
                            Exit Try
                    End Select
                End If

                ' g_GenbaRec is reloaded above only when txtGenbaCd is entered, so this check
                ' runs only in that case.
                If txtGenbaCd.Text.Trim <> "" AndAlso MDL_Main.g_GenbaRec.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                    PO_ErrMsg = "指定されたデータは、現場の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & vbCrLf & _
                                "現場登録で使用区分の設定を変更して下さい。"
                    Exit Try
                End If

            End If

            '返却日チェック
            If txtHenkYmd.Text.Trim = "" Then
                PO_FocusCtl = Me.txtHenkYmd
                PO_ErrMsg = "返却日を入力して下さい。"
                Exit Try
            End If
            ' Dates are compared as strings, so the order holds only when the bound and the
            ' entered text share one fixed-width format. This failure shows its own box, clears
            ' the edit and update flags, and leaves PO_ErrMsg empty.
            If Trim(FK01.gunyINP_MIN_YMD) <> "" AndAlso FK01.gunyINP_MIN_YMD > txtHenkYmd.Text.Trim Then
                m_GamenKyoka.EditValue = False
                m_GamenKyoka.DbKousin = False
                MessageBox.Show("指定されたデータは、返却日が入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、新規伝票を作成できません。", _
                            C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            ' Same pattern for the upper bound; a blank bound turns off that side of the check.
            If Trim(FK01.gunyINP_MAX_YMD) <> "" AndAlso txtHenkYmd.Text.Trim > FK01.gunyINP_MAX_YMD Then
                m_GamenKyoka.EditValue = False
                m_GamenKyoka.DbKousin = False
                MessageBox.Show("指定されたデータは、返却日が入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、新規伝票を作成できません。", _
                            C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            '請求確定日が設定されている場合
            If Trim(MDL_Main.g_Toksk.SEIQ_KAKUTEI_YMD) <> "" Then
                '請求確定日(99表記)
                Dim SSEIQ_KAKUTEI_YMD_99 As String = Com06.Com06_99toDD(MDL_Main.g_Toksk.SEIQ_KAKUTEI_YMD)
                '請求確定日(YYYY/MM/DD)
                Dim SSEIQ_KAKUTEI_YMD_SLASH As String = Com06.ToYMDFormat(SSEIQ_KAKUTEI_YMD_99, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                '返却日
                Dim SHENKYAK_YMD_SLASH As String = Trim(txtHenkYmd.Text)
                '返却日(YYYY/MM/DD)
                Dim SHENKYAK_YMD_SLASH_SLASH As String = Com06.ToYMDFormat(SHENKYAK_YMD_SLASH, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                ' The return date passes only when the converted billing-confirmed date sorts
                ' strictly before it as a string. When both strings are equal, neither Case
                ' matches, so Case Else rejects it.
                Select Case SSEIQ_KAKUTEI_YMD_99
                    Case Is < SHENKYAK_YMD_SLASH
                    Case Is < SHENKYAK_YMD_SLASH
                    Case Else
                        PO_ErrMsg = "返却日【" & SHENKYAK_YMD_SLASH_SLASH & "】が" & _
                                      "請求確定日【" & SSEIQ_KAKUTEI_YMD_SLASH & "】未満のため、" & vbCrLf & _
                                      "新規伝票を作成できません。"
                        Exit Try
                End Select
            End If


            Dim sql_Read_HenkZanHin As String = ""
            Dim ds_HenkTsk As New DataSet

            ' A blank site code is passed as an empty condition, while the customer code is always
            ' set because it was required above.
            With MDL_D53_001.m_JokenHenkZan
                .Initialize()
                .TOKSK_CD = txtTokskCd.Text.Trim                            '得意先CD
                .GENBA_CD = txtGenbaCd.Text.Trim                            '現場CD
                .KijunYmd = txtHenkYmd.Text.Trim                            '返却日を指定して、その日現在の返却残高を計算する。
            End With


            If MDL_D53_001.MakeSqlRead_HenkZanHin(sql_Read_HenkZanHin, PO_ErrMsg) <> 0 Then Exit Try
            ' The three outcomes below are Ok, which loads the rows; Inv, which means no
            ' outstanding items; and any other code, which is a read failure.
            ComErr = FK01.gcnnMain.ExecuteAdapter(sql_Read_HenkZanHin, ds_HenkTsk, "")
            Select Case ComErr
                Case Com01Def.Com01Err.Ok
                    ' Each row is passed to SetToStructBd_NewInp with m_KensyuOld and the
                    ' untrimmed return date text. The first row that returns non-zero ends the
                    ' check with that call's message, and rows handled before it are not undone.
                    For intCnt As Integer = 0 To ds_HenkTsk.Tables(0).Rows.Count - 1
                        intBuf = MDL_D53_001.SetToStructBd_NewInp(ds_HenkTsk.Tables(0).Rows(intCnt), Me.m_KensyuOld, txtHenkYmd.Text, PO_ErrMsg)
                        If intBuf <> 0 Then Exit Try
                    Next intCnt
                Case Com01Def.Com01Err.Inv
                    PO_FocusCtl = txtTokskCd
                    PO_ErrMsg = "指定した得意先・現場には" & Com06.Com06_DayFmt(txtHenkYmd.Text) & "時点で返却残の商品がないため、" & vbCrLf & _
                                "検収入力はできません。"
                    Exit Try
                Case Else
                    PO_FocusCtl = txtTokskCd
                    PO_ErrMsg = "データの読み込みに失敗しました。"
                    Exit Try
            End Select

            '--------------------- 20140601 閲覧許可を追加 start
            '権限チェック(得意先が自事業所データであるとき)
            '入力担当者事業所が '00'以外 かつ 入力事業所が '00'以外で且つログイン事業所コード <>　得意先事業所コードのとき保存不可
            If FK01.gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK Then
                If FK01.gstrInpJigyou.Trim() <> "" Then
                    '閲覧許可を行っている場合
                    '入力者の事業所が取得出来ていて、その事業所が閲覧許可事業所と異なった場合のみ保存不可
                    If MDL_Main.g_Toksk.JIGYOU_CD.Trim() <> "" Then
                        If FK01.gstrInpJigyou.Trim() <> MDL_Main.g_Toksk.JIGYOU_CD.Trim() Then
                            '閲覧許可事業所と異なった場合 保存不可
                            PO_FocusCtl = txtTokskCd
                            PO_ErrMsg = "指定された得意先は、ログイン担当者とは別の事業所のため、指定できません。"
                            Exit Try
                        End If
                    End If
                End If
            End If
            '--------------------- 20140601 閲覧許可を追加 end

            With MDL_Main.g_FK08UriTnkArg
                ' Reached only after every check passes, so the shared pricing argument always
                ' reflects the customer loaded by this run, plus the unit-price setting from FK01.
                .Initialize()
                .TOKSK_CD = MDL_Main.g_Toksk.CD
                .TOKSK_RM = MDL_Main.g_Toksk.RM
                .TKA_SYURUI = MDL_Main.g_Toksk.TKA_SYURUI
                .TKA_KAKE_RATE = MDL_Main.g_Toksk.TKA_KAKE_RATE
                .TKA_SYURUI_RENT = MDL_Main.g_Toksk.TKA_SYURUI_RENT
                .TKA_KAKE_RATE_RENT = MDL_Main.g_Toksk.TKA_KAKE_RATE_RENT
                .TAX_HSU_FL = MDL_Main.g_Toksk.TAX_HSU_FL
                .KNG_HSU_FL = MDL_Main.g_Toksk.KNG_HSU_FL
                .TOKHIN_TANKA_KBN = FK01.gunyTOKHIN_TANKA_KBN
            End With

            RtnStatus = 0

        Catch ex As Exception
            Dim stBuf As New StackTrace()
            Dim stFrame As StackFrame = stBuf.GetFrame(0)
            ' An exception leaves RtnStatus at -255. No box is shown here, unlike
            ' HensuuClear_On_DataInput, so displaying PO_ErrMsg is left to the caller.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try

        Return RtnStatus

    End Function

#Region "デザイナで追加"

#End Region

End Class
