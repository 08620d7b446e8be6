' Handles the save and delete actions of this form and hands the database work to the bgwKousin
' background worker. SubDataUpdate reads the grid into m_KensyuNew.Bd (ReadSpdToList) and the
' header controls into m_KensyuNew (ReadHdControlsToStruct). It then runs the error, warning and
' stock checks (Souko_ZaikoCheck) and builds the sales record lists before starting the worker.
' SubDataDelete only warns, confirms and starts the worker with a delete task type. The flags
' m_BgSeibiUri and m_BgUnchinHanbaiUri are reset at the start and only ever set to True by the
' read methods, so those reads must run before the UriListMake calls that test them. Every path
' that does not start the worker fills m_BgKousin with an error result and calls
' SubAfterKousinBtn.
Option Strict Off
Option Explicit On

Imports VBReport8.Shared
Imports VBReport8.CellReport
Imports VBReport8.Document
Imports VBReport8.Viewer
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports Spsw = GrapeCity.Spreadsheet
Imports Spwin = GrapeCity.Spreadsheet.Win
Imports Gcel = GrapeCity.Spreadsheet

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

    '''=========================================================================
    ''' <summary>データ更新〜後処理</summary>
    '''=========================================================================
    Private Sub SubDataUpdate()
        ' These outputs are filled by the check methods and passed to SubAfterKousinBtn on
        ' failure; a row or column of -1 means no grid cell to focus.
        Dim strErrMsg As String = ""
        Dim strWarnMsg As String = ""
        Dim objErrFocusCtl As Control = Nothing
        Dim nErrFocusRow As Integer = -1
        Dim nErrFocusCol As Integer = -1
        ' Becomes True only after the worker has been started; the Finally block relies on it to
        ' tell success from every early exit.
        Dim bNormalReturn As Boolean = False

        Try
            m_Target.HENK_YMD_DEF = txtHenkYmd.Text
            ' The flags are reset on every run because ReadSpdToList and ReadHdControlsToStruct
            ' only set them to True, so a True from an earlier attempt would otherwise carry over.
            m_bLetSokudenKensyu = False
            m_BgSeibiUri = False
            m_BgUnchinHanbaiUri = False
            ' Clears the header record before it is refilled; ReadSpdToList clears the detail list
            ' Bd separately.
            m_KensyuNew.Initialize()

            'フォーカスのある内容を反映
            CellUpdateFromEditor(btnF5)

            '操作無効
            Me.Enabled = False
            'spd1からデータ取得
            If ReadSpdToList(strErrMsg) <> 0 Then Exit Sub
            'エラーチェック
            If ErrCheck_2(objErrFocusCtl, nErrFocusRow, nErrFocusCol, strErrMsg) <> 0 Then Exit Sub
            ' Each Exit Sub below leaves bNormalReturn False, so the Finally block still runs and
            ' reports an error result carrying whatever strErrMsg holds at that point.
            If WarningCheck_2(strWarnMsg, strErrMsg) <> 0 Then Exit Sub
            '警告確認
            If strWarnMsg <> "" Then
                ' Adds a line break so the confirmation question starts on its own line after the
                ' accumulated warnings.
                strWarnMsg &= vbCrLf
                ' Button2 (No) is the default, so pressing Enter cancels; any answer other than
                ' Yes exits through the error path.
                If MessageBox.Show(strWarnMsg & "この内容で更新してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            'Hdコントロール値を構造体に移し変え
            If ReadHdControlsToStruct(strErrMsg) <> 0 Then Exit Sub
            '在庫チェック NOT(連番,行) AND
            If (gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari) AndAlso (gunyCHECK_ZAIKO <> FKDef.genmCheck3Type.Nasi) Then
                ' Runs only when warehouse use is enabled and stock checking is not off. Unlike
                ' the other steps, only a negative result aborts here. It must follow
                ' ReadHdControlsToStruct because it reads the three sale items from m_KensyuNew.
                If Me.Souko_ZaikoCheck(objErrFocusCtl, nErrFocusRow, nErrFocusCol, strErrMsg) < 0 Then Exit Sub
            End If
            '変更結果リスト作成
            If HenkListMake(objErrFocusCtl, nErrFocusRow, nErrFocusCol, strErrMsg) <> 0 Then Exit Sub
            'URIレコードリスト作成（レンタル売上）
            If UriListMake_Rental(strErrMsg) <> 0 Then Exit Sub
            '通常販売売上
            If m_BgUnchinHanbaiUri = True Then
                ' m_BgUnchinHanbaiUri was set by ReadHdControlsToStruct when any of the three sale
                ' item codes is non-empty.
                If UriListMake_UnchinHanbai(strErrMsg) <> 0 Then Exit Sub
            End If
            'URIレコードリスト作成（整備売上）
            If gunyKENSYU_DIRECT_URI = FKDef.genmKyokaKbn.Ari Then
                ' m_BgSeibiUri was set by ReadSpdToList when a dated detail has loss, total-loss
                ' or maintenance entries.
                If m_BgSeibiUri = True Then
                    If UriListMake_Seibi(strErrMsg) <> 0 Then Exit Sub
                End If
            End If
            ' Captured only after all lists were built, so every failure path leaves this flag
            ' False.
            m_bLetSokudenKensyu = chkSokudenKensyu.Checked
            'KOUSINレコードリスト作成
            With m_BgKousin
                ' Initialize clears any previous result, message and focus data before the task
                ' type and server timestamp are set for the worker.
                .Initialize()
                .TaskType = bgKousinType.DataUpdate
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With
            'WAIT不要なKICK日付作成
            m_BgKick_WithWait.Initialize()

            '作業スレッドを起動
            bgwKousin.RunWorkerAsync()

            '処理済みフラグ
            bNormalReturn = True

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is SubDataUpdate itself, so the message names
            ' this method rather than the frame that threw. The message is the exception text, a
            ' blank line, the declaring type name and the method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0) '現在の関数を取得
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        Finally
            ' Runs after the validation exits and after exceptions, but not after the worker was
            ' started, because the worker's completion handles that case.
            If bNormalReturn = False Then
                '後処理が実行されていない場合のみ
                With m_BgKousin
                    ' Re-initializing discards any partly set fields before the error result and
                    ' focus target are recorded for SubAfterKousinBtn.
                    .Initialize()
                    .TaskType = bgKousinType.DataUpdate
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrMsg
                    .FocusRow = nErrFocusRow
                    .FocusCol = nErrFocusCol
                    .FocusCtl = objErrFocusCtl
                End With
                ' SubAfterKousinBtn receives the same kind of result record the worker produces,
                ' so failures before the worker starts go through the same completion step.
                SubAfterKousinBtn()
            End If
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>データ削除～後処理</summary>
    '''=========================================================================
    Private Sub SubDataDelete()
        Dim strErrMsg As String = ""
        Dim strWarnMsg As String = ""
        Dim objErrFocusCtl As Control = Nothing
        Dim nErrFocusRow As Integer = -1
        Dim nErrFocusCol As Integer = -1
        Dim bNormalReturn As Boolean = False

        Try
            ' Only the flags are reset here; delete does not read the grid or header into
            ' m_KensyuNew.
            m_bLetSokudenKensyu = False
            m_BgSeibiUri = False
            m_BgUnchinHanbaiUri = False
            '削除可能確認
            '警告確認
            If m_KensyuOld.DENHA_FL = 1 Then
                strWarnMsg &= vbCrLf & "伝票発行済みですので、通常は削除すべきではありません。" & vbCrLf
            End If
            ' A nonzero result exits through the Finally block with bNormalReturn still False.
            If WarningCheck_2(strWarnMsg, strErrMsg) <> 0 Then Exit Sub
            '削除確認
            If MessageBox.Show(strWarnMsg & "この伝票を削除してもよろしいですか？" & vbCrLf, C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            'KOUSINレコードリスト作成
            With m_BgKousin
                .Initialize()
                ' The task type is the only thing that tells the shared worker to delete rather
                ' than update.
                .TaskType = bgKousinType.DataDelete
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With
            'WAIT不要なKICK日付作成
            m_BgKick_WithWait.Initialize()

            '作業スレッドを起動
            bgwKousin.RunWorkerAsync()

            '正常移行（処理済み）フラグ
            bNormalReturn = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0) '現在の関数を取得
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        Finally
            ' On failure in delete, no check sets a focus target, so row and column stay -1 and
            ' the control stays Nothing.
            If bNormalReturn = False Then
                '後処理が実行されていない場合のみ
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataDelete
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrMsg
                    .FocusRow = nErrFocusRow
                    .FocusCol = nErrFocusCol
                    .FocusCtl = objErrFocusCtl
                End With
                ' Same completion step as the update path, now with the delete task type and the
                ' error result.
                SubAfterKousinBtn()
            End If
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>Hdコントロール値を構造体に移し変え</summary>
    ''' <returns>0=OK, 0以外=エラー</returns>
    '''=========================================================================
    Private Function ReadHdControlsToStruct(ByRef PO_ErrMsg As String) As Integer
        ' -255 is the failure value. It stays in place if any assignment throws, because 0 is set
        ' only after the whole With block completes.
        ReadHdControlsToStruct = -255

        Try
            PO_ErrMsg = ""
            With m_KensyuNew
                ' Header fields come from the text boxes, the selected person record m_Tanto, and
                ' the customer and site records g_Toksk and g_GenbaRec.
                .KAISYA_CD = gstrKaiCd
                .KENSYU_NO = txtKensyuNo.Text
                .SOUKO_CD = txtSoukoCd.Text
                .HENK_YMD = txtHenkYmd.Text
                .KENSYU_YMD = txtKensyuYmd.Text
                .LEASE_END_YMD = txtLeaseEndYmd.Text
                .TAN_CD = txtTanCd.Text
                .BUKA_CD = m_Tanto.BUKA_CD
                .JIGYOU_CD = m_Tanto.JIGYOU_CD
                .HANBAI_1_HIN_CD = txtHanbai1HinCd.Text
                .HANBAI_1_HIN_NM1 = txtHanbai1HinNm.Text
                .HANBAI_1_SUR = txtHanbai1Sur.Value.Value
                .HANBAI_1_TANKA = txtHanbai1Tanka.Value.Value
                .HANBAI_1_GENTANKA = txtHanbai1GenTanka.Value.Value
                .HANBAI_1_SIRSK_CD = txtHanbai1SirskCd.Text
                .HANBAI_1_BIKOU = txtHanbai1Bikou.Text
                ' Only the item code is tested, not the quantity, so a filled code with quantity 0
                ' still turns on building the normal sales list.
                If .HANBAI_1_HIN_CD <> "" Then
                    m_BgUnchinHanbaiUri = True
                End If
                .HANBAI_2_HIN_CD = txtHanbai2HinCd.Text
                .HANBAI_2_HIN_NM1 = txtHanbai2HinNm.Text
                .HANBAI_2_SUR = txtHanbai2Sur.Value.Value
                .HANBAI_2_TANKA = txtHanbai2Tanka.Value.Value
                .HANBAI_2_GENTANKA = txtHanbai2GenTanka.Value.Value
                .HANBAI_2_SIRSK_CD = txtHanbai2SirskCd.Text
                .HANBAI_2_BIKOU = txtHanbai2Bikou.Text
                If .HANBAI_2_HIN_CD <> "" Then
                    m_BgUnchinHanbaiUri = True
                End If
                .HANBAI_3_HIN_CD = txtHanbai3HinCd.Text
                .HANBAI_3_HIN_NM1 = txtHanbai3HinNm.Text
                .HANBAI_3_SUR = txtHanbai3Sur.Value.Value
                .HANBAI_3_TANKA = txtHanbai3Tanka.Value.Value
                .HANBAI_3_GENTANKA = txtHanbai3GenTanka.Value.Value
                .HANBAI_3_SIRSK_CD = txtHanbai3SirskCd.Text
                .HANBAI_3_BIKOU = txtHanbai3Bikou.Text
                If .HANBAI_3_HIN_CD <> "" Then
                    m_BgUnchinHanbaiUri = True
                End If
                ' The memo is taken from m_Target, not from a control on this form.
                .MEMO = m_Target.MEMO
                '伝票発行後に値段等を修正する際、即伝漢修済にしないようにする。
                If chkSokudenKensyu.Checked = True Then
                    ' When the box is unchecked, DENHA_FL keeps the value m_KensyuNew already had
                    ' after Initialize in SubDataUpdate.
                    .DENHA_FL = 0
                End If
                .INPMAN = gstrInpMan
                ' The row counter comes from the record loaded at edit time (m_KensyuOld), not
                ' from the screen.
                .CNTER = m_KensyuOld.CNTER
                .TOKSK_CD = g_Toksk.CD
                .TOKSK_NM1 = txtTokskNm1.Text
                .TOKSK_NM2 = txtTokskNm2.Text
                .GENBA_CD = g_GenbaRec.GENBA_CD
                .M32_SEQSK_CD = g_Toksk.SEQSK_CD
                .M32_TAN_CD = g_Toksk.EIG_TNT_CD.Trim
                .M32_CNTER = g_Toksk.CNTER
                .TOKSK_RM = g_Toksk.RM.Trim
                .TAN_RM = lblTanRm.Text
                .JIGYOU_RM = lblJigyouRm.Text
                ' Add mode uses data number 0 with an Add instruction. Edit mode keeps the loaded
                ' number with an Upd instruction. Any other mode sets the Del instruction.
                Select Case m_Mode
                    Case MyMode.Add_2
                        .KENSYU_DATA_NO = 0
                        .KousinSiji = CLS_D53_Kensyu.enmKouSiji.Add
                    Case MyMode.Edit_2
                        .KENSYU_DATA_NO = m_KensyuOld.KENSYU_DATA_NO
                        .KousinSiji = CLS_D53_Kensyu.enmKouSiji.Upd
                        '販売のみのときは入金日を消さない。(入金日が消されたときだけ売掛管理がおちる)
                        If m_GamenKyoka.HenkEdit = False Then
                            ' AraiSiji is set only when m_GamenKyoka.HenkEdit is False; otherwise
                            ' it keeps its initialized value.
                            .AraiSiji = CLS_D53_Kensyu.enmAraiSiji.Seibi
                        End If
                    Case Else
                        .KousinSiji = CLS_D53_Kensyu.enmKouSiji.Del
                End Select
            End With
            ReadHdControlsToStruct = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0) '現在の関数を取得
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' spd1からデータ取得してリストに登録
    ''' </summary>
    ''' <returns>0=OK, 0以外=エラー</returns>
    '''=========================================================================
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer
        ' Returns -255 until the loop finishes; an exception leaves it there and fills PO_ErrMsg.
        ReadSpdToList = -255

        Dim typBlank As New CLS_D53_Kensyu.gtypKensyuBd
        Dim nLastMeiSeq As Integer = 0
        Dim nDtlCount As Integer
        Dim typSpdHide As typSpdHideFld = Nothing
        Dim nSpdRow As Integer

        Try
            PO_ErrMsg = ""
            ' Bd is cleared so repeated update attempts do not add the same details twice.
            m_KensyuNew.Bd.Clear()
            '明細分繰り返し
            For nDtlCount = 0 To (spd1_Main.RowCount - 1) - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu
                With m_SpdInfo
                    '非表示項目取得
                    nSpdRow = GetCellValue_Integer(spd1_Main, nDtlCount + .Fld(25).Dan, .Fld(25).Retu)
                    typSpdHide = m_SpdHideFldLst.Item(nSpdRow) '基本的にキーは行位置
                    ' typBlank is reused for every detail, so it is re-initialized to avoid
                    ' carrying values from the previous row.
                    typBlank.Initialize()

                    '↓値セット
                    If GetCellValue_Boolean(spd1_Main, nDtlCount + .Fld(0).Dan, .Fld(0).Retu) = False Then

                        Dim NODEL_FL As Boolean = GetCellValue_Boolean(spd1_Main, nDtlCount + .Fld(0).Dan, .Fld(0).Retu)

                        typBlank.HIN_CD = GetCellValue_String(spd1_Main, nDtlCount + .Fld(1).Dan, .Fld(1).Retu)
                        typBlank.HIN_NM1 = GetCellValue_String(spd1_Main, nDtlCount + .Fld(2).Dan, .Fld(2).Retu)
                        typBlank.KIKAKU = GetCellValue_String(spd1_Main, nDtlCount + .Fld(3).Dan, .Fld(3).Retu)

                        ' The supplier code comes from the hidden data, while the supplier display
                        ' text comes from grid field 4.
                        typBlank.SIRSK_CD = typSpdHide.SIRSK_CD
                        typBlank.Sirsk_SIRSK_RM = GetCellValue_String(spd1_Main, nDtlCount + .Fld(4).Dan, .Fld(4).Retu)

                        typBlank.JDATA_NO = typSpdHide.JDATA_NO
                        typBlank.JMEI_SEQ = typSpdHide.JMEI_SEQ

                        '検収数量
                        typBlank.SUR = GetCellValue_Decimal(spd1_Main, nDtlCount + .Fld(10).Dan, .Fld(10).Retu)

                        '整備済み数量
                        typBlank.SEIBI_SUMI_SUR = GetCellValue_Decimal(spd1_Main, nDtlCount + .Fld(16).Dan, .Fld(16).Retu)

                        'リース満了日
                        typBlank.LEASE_END_YMD = Replace(GetCellValue_Date(spd1_Main, nDtlCount + .Fld(7).Dan, .Fld(7).Retu), "/", "")   'yyyyMMdd (the cell reads as yyyy/MM/dd)

                        ' The boolean cell is stored as 1 for True and 0 for False.
                        typBlank.LEASE_END_AKA_FL = If(GetCellValue_Boolean(spd1_Main, nDtlCount + .Fld(9).Dan, .Fld(9).Retu) = False, 0, 1)

                        '備考
                        typBlank.BIKOU = GetCellValue_String(spd1_Main, nDtlCount + .Fld(11).Dan, .Fld(11).Retu)

                        '廃棄数量
                        typBlank.MESSON_SUR = GetCellValue_Decimal(spd1_Main, nDtlCount + .Fld(13).Dan, .Fld(13).Retu)
                        ' Loss item data is filled only for a quantity of 1 or more, so a
                        ' fractional quantity such as 0.5 takes the cleared branch.
                        ' SEIBIURI_DATA_NO becomes the stored positive number, 0 when none is
                        ' stored, or -1 when there is no quantity.
                        If typBlank.MESSON_SUR >= 1 Then
                            typBlank.MESSON_HIN_CD = typBlank.HIN_CD
                            typBlank.MESSON_HIN_NM = typSpdHide.MESSON_HIN_NM
                            ' When the hidden data has no loss item name, the detail's own item
                            ' name is used; the total-loss branch below has no such fallback.
                            If typSpdHide.MESSON_HIN_NM = "" Then typBlank.MESSON_HIN_NM = typBlank.HIN_NM1
                            typBlank.MESSON_TANKA = typSpdHide.MESSON_TANKA
                            typBlank.MESSON_GENTANKA = typSpdHide.MESSON_GENTANKA
                            typBlank.MESSON_BIKOU = typSpdHide.MESSON_BIKOU
                            typBlank.MESSON_SIRSK_CD = typSpdHide.MESSON_SIRSK_CD
                            If typSpdHide.MESSON_SEIBIURI_DATA_NO > 0 Then
                                typBlank.MESSON_SEIBIURI_DATA_NO = typSpdHide.MESSON_SEIBIURI_DATA_NO
                            Else
                                typBlank.MESSON_SEIBIURI_DATA_NO = 0
                            End If
                        Else
                            typBlank.MESSON_HIN_CD = ""
                            typBlank.MESSON_HIN_NM = ""
                            typBlank.MESSON_TANKA = 0
                            typBlank.MESSON_GENTANKA = 0
                            typBlank.MESSON_BIKOU = ""
                            typBlank.MESSON_SIRSK_CD = ""
                            typBlank.MESSON_SEIBIURI_DATA_NO = -1
                        End If
                        '全損数量
                        typBlank.ZENSON_SUR = GetCellValue_Decimal(spd1_Main, nDtlCount + .Fld(15).Dan, .Fld(15).Retu)
                        ' Same three-way rule as the loss block: a stored positive number, 0, or
                        ' -1 when the quantity is below 1.
                        If typBlank.ZENSON_SUR >= 1 Then
                            typBlank.ZENSON_HIN_CD = typBlank.HIN_CD
                            typBlank.ZENSON_HIN_NM = typSpdHide.ZENSON_HIN_NM
                            typBlank.ZENSON_TANKA = typSpdHide.ZENSON_TANKA
                            typBlank.ZENSON_GENTANKA = typSpdHide.ZENSON_GENTANKA
                            typBlank.ZENSON_BIKOU = typSpdHide.ZENSON_BIKOU
                            typBlank.ZENSON_SIRSK_CD = typSpdHide.ZENSON_SIRSK_CD
                            If typSpdHide.ZENSON_SEIBIURI_DATA_NO > 0 Then
                                typBlank.ZENSON_SEIBIURI_DATA_NO = typSpdHide.ZENSON_SEIBIURI_DATA_NO
                            Else
                                typBlank.ZENSON_SEIBIURI_DATA_NO = 0
                            End If
                        Else
                            typBlank.ZENSON_HIN_CD = ""
                            typBlank.ZENSON_HIN_NM = ""
                            typBlank.ZENSON_TANKA = 0
                            typBlank.ZENSON_GENTANKA = 0
                            typBlank.ZENSON_BIKOU = ""
                            typBlank.ZENSON_SIRSK_CD = ""
                            typBlank.ZENSON_SEIBIURI_DATA_NO = -1
                        End If
                        '社内整備数量
                        typBlank.SYANAI_SEIBI_1_SUR = GetCellValue_Decimal(spd1_Main, nDtlCount + .Fld(20).Dan, .Fld(20).Retu)
                        typBlank.SYANAI_SEIBI_1_BIKOU = typSpdHide.SYANAI_SEIBI_1_BIKOU
                        typBlank.SYANAI_SEIBI_2_SUR = GetCellValue_Decimal(spd1_Main, nDtlCount + .Fld(22).Dan, .Fld(22).Retu)
                        typBlank.SYANAI_SEIBI_2_BIKOU = typSpdHide.SYANAI_SEIBI_2_BIKOU
                        typBlank.SYANAI_SEIBI_3_SUR = GetCellValue_Decimal(spd1_Main, nDtlCount + .Fld(24).Dan, .Fld(24).Retu)
                        typBlank.SYANAI_SEIBI_3_BIKOU = typSpdHide.SYANAI_SEIBI_3_BIKOU
                        '入力者、コンピュータ名（登録時は常に更新）
                        typBlank.INPMAN = gstrInpMan
                        ' Every detail is marked as an Add with counter -1, so details are written
                        ' as new rows whether the header is added or edited.
                        typBlank.CNTER = -1
                        typBlank.KousinSiji = CLS_D53_Kensyu.enmKouSiji.Add
                        ' Records the first grid row of the block so later steps can point back to
                        ' this detail on the grid.
                        typBlank.nRowPos = nDtlCount
                        '---------------------------------------------------
                        '検収数量がゼロの場合はその行は消す GRIDからデータ取得
                        '---------------------------------------------------
                        If typBlank.SUR <> 0 Then
                            nLastMeiSeq += 1
                            typBlank.KENSYU_MEI_SEQ = nLastMeiSeq
                            typBlank.Bd_Seibi = typSpdHide.lstSeibi
                            ' The maintenance sales number follows the same rule: a stored
                            ' positive number, 0 when there are maintenance rows but no number, or
                            ' -1 when there are none.
                            If typBlank.Bd_Seibi.Count >= 1 Then
                                If typSpdHide.SEIBI_SEIBIURI_DATA_NO > 0 Then
                                    typBlank.SEIBI_SEIBIURI_DATA_NO = typSpdHide.SEIBI_SEIBIURI_DATA_NO
                                Else
                                    typBlank.SEIBI_SEIBIURI_DATA_NO = 0
                                End If
                            Else
                                typBlank.SEIBI_SEIBIURI_DATA_NO = -1
                            End If
                            '操作G URIレコード処理用：整備売上作成フラグ
                            If gunyKENSYU_DIRECT_URI = FKDef.genmKyokaKbn.Ari Then
                                '日付が入っている場合 かつ 明細がある場合
                                If (Trim(txtKensyuYmd.Text) <> "") AndAlso ((typBlank.MESSON_SUR <> 0) Or (typBlank.ZENSON_SUR <> 0) Or (typBlank.Bd_Seibi.Count >= 1)) Then
                                    m_BgSeibiUri = True
                                End If
                            End If
                            typSpdHide.LEASE_END_AKA_FL = typBlank.LEASE_END_AKA_FL
                            ' The updated red-mark flag is stored back under the same key so the
                            ' hidden data matches what was saved.
                            m_SpdHideFldLst.Item(nSpdRow) = typSpdHide

                            '検収数量がゼロの場合はその行は消す GRIDからデータ取得
                            m_KensyuNew.Bd.Add(typBlank)
                        End If

                    End If
                End With
            Next
            ReadSpdToList = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0) '現在の関数を取得
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try
    End Function

    '''=========================================================================
    ''' <summary>在庫チェック</summary>
    ''' <param name="PO_FocusCtl">(OUT)フォーカス設定対象コントロール</param>
    ''' <param name="PO_ErrRow">(OUT)フォーカス設定対象セル(ROW)</param>
    ''' <param name="PO_ErrCol">(OUT)フォーカス設定対象セル(COL)</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>エラー情報 0=エラーなし以外=エラーあり</returns>
    ''' <remarks>
    ''' 明細の行数分繰り返し(メインは全行数の50%)
    ''' </remarks>
    '''=========================================================================
    Private Function Souko_ZaikoCheck(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 only after both loops pass. Any error, refusal or unrecognized check result
        ' ends at an Exit Function with -255.
        Souko_ZaikoCheck = -255

        Dim nAns As Integer
        Dim nDtlRow As Integer

        Dim strHinCd As String = ""
        Dim curSuryo As Decimal = 0, curSuryoMesson As Decimal = 0
        Dim typBlank As New typSpdHideFld
        Dim nSpdRow As Integer

        Try
            PO_ErrMsg = ""
            '-------------------------------------------------------------------------------
            '販売品１＆２＆３自動出庫チェック(-- ALL --)
            '-------------------------------------------------------------------------------
            For i As Integer = 0 To 2
                ' Covers the three sale item slots. A slot is skipped when its item needs no
                ' stock, its quantity is 0 or its code is empty. PO_FocusCtl is set before the
                ' skip tests, so it ends on the last slot examined.
                Select Case i
                    Case 0
                        strHinCd = m_KensyuNew.HANBAI_1_HIN_CD
                        curSuryo = m_KensyuNew.HANBAI_1_SUR  '在庫が無くても0で出荷するための考慮(NOT)
                        PO_FocusCtl = txtHanbai1HinCd
                        If m_TargetHanbai.Hanbai1_ZaikoYouhi = genmZaikoYouhi.NotNeed Then Continue For
                        If curSuryo = 0 Then Continue For
                        If strHinCd = "" Then Continue For
                    Case 1
                        strHinCd = m_KensyuNew.HANBAI_2_HIN_CD
                        curSuryo = m_KensyuNew.HANBAI_2_SUR
                        PO_FocusCtl = txtHanbai2HinCd
                        If m_TargetHanbai.Hanbai2_ZaikoYouhi = genmZaikoYouhi.NotNeed Then Continue For
                        If curSuryo = 0 Then Continue For
                        If strHinCd = "" Then Continue For
                    Case 2
                        strHinCd = m_KensyuNew.HANBAI_3_HIN_CD
                        curSuryo = m_KensyuNew.HANBAI_3_SUR
                        PO_FocusCtl = txtHanbai3HinCd
                        If m_TargetHanbai.Hanbai3_ZaikoYouhi = genmZaikoYouhi.NotNeed Then Continue For
                        If curSuryo = 0 Then Continue For
                        If strHinCd = "" Then Continue For
                End Select
                'チェック処理実行
                nAns = ZaikoCheck(txtSoukoCd.Text.Trim, "", strHinCd, curSuryo, PO_ErrMsg, 0)
                ' 100, 200 and 300 are treated as stock errors and 0 as stock available. Any other
                ' value falls through to Exit Function and fails.
                Select Case nAns
                    '在庫チェックエラーの場合
                    Case 100, 200, 300
                        Me.ActiveControl = PO_FocusCtl
                        '警告表示(続行問い合わせ)orエラー表示(終了)
                        If gunyCHECK_ZAIKO = FKDef.genmCheck3Type.Warning Then
                            nAns = MessageBox.Show(PO_ErrMsg & vbCrLf & vbCrLf &
                                               "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button2)
                            ' The dialog runs while the form is disabled, and this keeps it
                            ' disabled for the rest of the update.
                            Me.Enabled = False
                            PO_ErrMsg = ""
                            ' 7 is DialogResult.No, so Yes continues to the next slot. After No
                            ' the message has already been cleared, and the caller reports an
                            ' error with an empty message.
                            If nAns <> 7 Then
                                Continue For
                            End If
                        End If
                    Case 0 '在庫あり
                        Continue For
                End Select
                Exit Function
            Next

            '-------------------------------------------------------------------------------
            '自動出庫チェック(明細分繰り返し)
            '-------------------------------------------------------------------------------
            With m_SpdInfo
                '明細分繰り返し
                For nDtlRow = 0 To (spd1_Main.RowCount - 1) - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu

                    ' Same block stride as ReadSpdToList; details flagged in field 0 or with zero
                    ' acceptance quantity are not checked.
                    If GetCellValue_Boolean(spd1_Main, nDtlRow + .Fld(0).Dan, .Fld(0).Retu) = False Then
                        curSuryo = GetCellValue_Decimal(spd1_Main, nDtlRow + .Fld(10).Dan, .Fld(10).Retu)
                        If curSuryo <> 0 Then
                            nSpdRow = GetCellValue_Integer(spd1_Main, nDtlRow + .Fld(25).Dan, .Fld(25).Retu)
                            typBlank = m_SpdHideFldLst.Item(nSpdRow) '基本的にキーは行位置

                            '-------------------------------------------------------------------------------
                            'メンテ品と全損品の自動出庫チェック(明細分繰り返し)
                            '-------------------------------------------------------------------------------
                            For i As Integer = 0 To 1
                                Select Case i
                                    Case 0
                                        ' typBlank here holds the hidden grid data, not a detail
                                        ' record. The acceptance quantity goes along as the last
                                        ' argument to ZaikoCheck_Messon.
                                        strHinCd = typBlank.MESSON_HIN_CD
                                        curSuryo = GetCellValue_Decimal(spd1_Main, nDtlRow + .Fld(13).Dan, .Fld(13).Retu)
                                        curSuryoMesson = GetCellValue_Decimal(spd1_Main, nDtlRow + .Fld(10).Dan, .Fld(10).Retu)    '在庫マイナス警告の場合、適用数以上を超えない
                                        ' The loss quantity is loaded into curSuryo before this
                                        ' skip test, so case 1 starts from it even when case 0 is
                                        ' skipped.
                                        If typBlank.Hin_ZAIKO_YOUHI = 0 OrElse curSuryo = 0 Then Continue For  'MESSON品の場合は処理無し
                                        PO_ErrRow = nDtlRow + .Fld(13).Dan
                                        PO_ErrCol = .Fld(13).Retu
                                    Case 1
                                        ' strHinCd is not reassigned, so the total-loss check uses
                                        ' the loss item code with the summed quantity. Example:
                                        ' loss 2 and total loss 1 checks 2 in case 0 and then 3 in
                                        ' case 1.
                                        curSuryo += GetCellValue_Decimal(spd1_Main, nDtlRow + .Fld(15).Dan, .Fld(15).Retu)
                                        If typBlank.Hin_ZAIKO_YOUHI = 0 OrElse curSuryo = 0 Then Continue For   'MESSON品の場合は処理無し
                                        PO_ErrRow = nDtlRow + .Fld(15).Dan
                                        PO_ErrCol = .Fld(15).Retu
                                End Select
                                'チェック処理実行
                                nAns = ZaikoCheck_Messon(txtSoukoCd.Text, "", strHinCd, curSuryo, PO_ErrMsg, curSuryoMesson)
                                Select Case nAns
                                    ' A passing check clears the error cell so a later failure
                                    ' does not point at a stale cell.
                                    Case 0
                                        PO_ErrRow = -1
                                        PO_ErrCol = -1
                                        Continue For
                                    '在庫チェックエラーの場合
                                    Case 100, 200, 300
                                        ' In Warning mode the form is briefly re-enabled and the
                                        ' editor opened on the failing cell, so the user sees the
                                        ' detail being asked about.
                                        If gunyCHECK_ZAIKO = FKDef.genmCheck3Type.Warning Then
                                            Me.Enabled = True
                                            HideEditor(False)
                                            spd1.Focus()
                                            ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                                            '警告表示(続行問い合わせ)orエラー表示(終了)
                                            nAns = MessageBox.Show(PO_ErrMsg & vbCrLf & vbCrLf &
                                                               "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button2)
                                            Me.Enabled = False
                                            PO_ErrMsg = ""
                                            ' 6 is DialogResult.Yes, which continues. After No, or
                                            ' in non-Warning mode, the function exits with
                                            ' PO_ErrRow and PO_ErrCol still pointing at the
                                            ' failing cell for the caller's focus.
                                            If nAns = 6 Then
                                                PO_ErrRow = -1
                                                PO_ErrCol = -1
                                                Continue For
                                            End If
                                        End If
                                End Select
                                Exit Function
                            Next
                        End If
                    End If
                Next
            End With
            ' Reached only when every sale slot and detail either passed, was skipped, or was
            ' accepted by the user.
            Souko_ZaikoCheck = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0) '現在の関数を取得
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try
    End Function

End Class
