' Loads purchase data into this entry form in two ways: SubModeQuickEdit_2 opens an existing
' record for editing or deletion, and SubModeDoujiSir starts a new purchase pre-filled from a
' sales record and a supplier code. Both follow the same sequence: disable the form, clear input
' state, run a check/load routine, copy header values from m_SirNew, m_Sirsk and m_Target into the
' controls, fill the spread grid, configure the tax-total box, refresh totals and switch the
' screen mode. Any failure jumps to the gException label or raises an exception, and the Finally
' block re-enables and shows the form, either focusing an input or switching to InitErr mode with
' a message. Both methods share form state such as m_Target, m_SirNew, m_Tanto, m_GamenKyoka and
' m_nInitDenkuIdx.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType

Imports System.Collections.Generic


Partial Public Class FRM_D31_001

    Inherits FRM_COM01_001

    ''' <summary>
    ''' Opens record PI_DataNo in edit mode (Edit_2 or QuickEditWithAutoUnload) or in a delete mode
    ''' (any other value). The form stays disabled until Finally decides between the normal path and
    ''' the InitErr path.
    ''' </summary>
    Private Sub SubModeQuickEdit_2(ByVal PI_DataNo As Integer, ByVal PI_Mode As MyMode)

        Dim strMsg As String = ""
        Dim objCtlLast As System.Windows.Forms.Control = Nothing
        Dim blnSubFrmShow As Boolean = False
        Try
            Me.Enabled = False
            Call HensuuClear_On_DataInput()

            ' m_SirOld is reset before any record data is loaded.
            Call m_SirOld.Initialize()

            Select Case PI_Mode
                Case MyMode.Edit_2, MyMode.QuickEditWithAutoUnload
                    Call SubChangeMode(MyMode.Edit_1)   ' SubChangeModeしてからでなければ、権限設定が解除されてしまう
                Case Else   ' MyMode.Delete_2 ～
                    Call SubChangeMode(MyMode.Delete_1)
            End Select

            ' The record number is assigned before ErrCheck_Edit_1 is called further down.
            m_Target.DATA_NO = PI_DataNo

            Select Case PI_Mode
                Case MyMode.Edit_2, MyMode.QuickEditWithAutoUnload
                    '----- 編集モードの場合、データ入力は許可済みに変わっているので：

                    If Not m_Kengen.Edit Then
                        ' Without Edit permission every screen permission is switched off,
                        ' including DB update, so an edit-mode open becomes view-only.
                        With m_GamenKyoka
                            .EditValue = False
                            .RowAdd = False
                            .RowDel = False
                            .RowMov = False
                            .DbKousin = False
                        End With
                    End If
                Case Else
                    '----- DataNo:削除モードの場合、データ入力は禁止に戻す（☆DBもそう）：

                    With m_GamenKyoka
                        .EditValue = False
                        .RowAdd = False
                        .RowDel = False
                        .RowMov = False
                        ' In delete mode nothing can be edited, and the DB update is allowed only
                        ' when the user holds Delete permission.
                        .DbKousin = m_Kengen.Delete
                    End With
            End Select
            '必要な場合に、フォームのShow済Rootを作る：
            If Me.Visible = False Then
                Call MyBase.Show()
            End If

            ' A nonzero result takes the error path; objCtlLast and strMsg are passed in, so any
            ' control or message they hold afterwards is used by Finally.
            If ErrCheck_Edit_1(objCtlLast, strMsg, True) <> 0 Then
                GoTo gException
            End If

            Call SetHdDateDisplayFormat(m_Sirsk.SIME_TYPE)

            With m_SirNew
                With chkKeijoFl
                    ' Any nonzero KEIJO_FL counts as checked.
                    .Checked = (m_SirNew.KEIJO_FL <> 0)
                End With

                Call SetRadKakouFl(m_Target.KAKOU_FL)
                ' A nonzero HDATA_NO disables the KakouFl panel, so that flag cannot be changed on
                ' such records.
                If m_Target.HDATA_NO <> 0 Then
                    Call ChangeEnabled_Panel(pnlKakouFl, False)
                End If

                txtDenYmd.Text = .DEN_YMD
                txtDenYmd.Modified = False
                txtSimeYmd.Text = Com06_99toDD(.SIME_YMD)
                txtSimeYmd.Modified = False

                txtHaitYmd.Text = .HAIT_YMD
                txtHaitYmd.Modified = False

                ' m_Tanto and the labels are first filled from the stored record; the lookup below
                ' then replaces them.
                With m_Tanto
                    .TAN_CD = m_SirNew.TAN_CD
                    .TAN_RM = m_SirNew.TAN_RM
                    .BUKA_CD = m_SirNew.BUKA_CD
                    .JIGYOU_CD = m_SirNew.JIGYOU_CD
                    .JIGYOU_RM = m_SirNew.JIGYOU_RM
                End With
                With txtTanCd
                    .Text = m_Tanto.TAN_CD.Trim
                    .Modified = False
                End With
                lblTanRm.Text = m_Tanto.TAN_RM.Trim
                lblJigyouRm.Text = m_Tanto.JIGYOU_RM

                '----- 担当者のスキャンは、必要な場合（別の担当者コードが入っている場合）にのみ行う：
                If FK02_Search_Tanto(txtTanCd.Text, False, FK02Siyokbn.SiyoAll, "", "") < 0 Then
                    GoTo gException
                End If
                ' From here on, the labels show the lookup result and not the names stored on the
                ' record.
                m_Tanto = gusrFK02_Tanto   ' 複数のエラー判定より後にやること  ' M_Tanto全体を上書き
                With m_Tanto
                    lblTanRm.Text = .TAN_RM.Trim
                    lblJigyouRm.Text = .JIGYOU_RM
                End With

                '御担当
                If gkinoSIR_USE_GOTANTOU = True Then
                    txtGotantou.Text = .GOTANTOU
                Else
                    txtGotantou.Text = ""
                End If

                '仕入先
                txtChokusoCd.Text = ""
                txtChokusoCd.Modified = False
                txtChokusoNm1.Text = ""
                txtChokusoNm2.Text = ""
                txtPostNo.Text = ""
                txtAdr1.Text = ""
                txtAdr2.Text = ""
                txtTelNo.Text = ""
                If gkinoSIR_USE_CHOKUSOSAKI = True Then
                    txtChokusoCd.Text = .CHOKUSO_CD
                    txtChokusoCd.Modified = False
                    txtChokusoNm1.Text = .CHOKUSO_NM1
                    txtChokusoNm2.Text = .CHOKUSO_NM2
                    '所在地が必要な場合。
                    If gkinoSIR_USE_CHOKUSOSAKIADR = True Then
                        txtPostNo.Text = .POST_NO
                        txtAdr1.Text = .ADR1
                        txtAdr2.Text = .ADR2
                        txtTelNo.Text = .TELNO
                    End If
                End If

                '地区
                If gkinoSIR_USE_TIKU = True Then
                    txtTikuCd.Text = .TIKU_CD
                    lblTikuNm.Text = .TIKU_NM
                Else
                    txtTikuCd.Text = ""
                    lblTikuNm.Text = ""
                End If

                '件名
                If gunyUSE_KENMEI = genmKyokaKbn.Ari Then
                    txtKenmei.Text = .KENMEI
                Else
                    txtKenmei.Text = ""
                End If

                ' 摘要
                If gkinoSIR_USE_TEKIYOU Then
                    txtTekiCd.Text = .TEKI_CD
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = .TEKI_NM1
                    txtTekiNm2.Text = .TEKI_NM2
                Else
                    With txtTekiCd
                        .Text = ""
                        .Modified = False
                    End With
                    txtTekiNm1.Text = ""
                    txtTekiNm2.Text = ""
                End If

                ' 現金‐掛区分（ラジオボタン）
                Call SetRadGenkakeFl(m_Target.GENKAKE_FL)

                '-- メモ：
                If gkinoSIR_USE_MEMO = True Then
                    ' The memo is taken from the record only when the memo feature is on;
                    ' otherwise it is forced blank.
                    m_Target.MEMO = .MEMO
                Else
                    m_Target.MEMO = ""
                End If
                ' The button shows whether the trimmed memo is blank. The label shows the memo on
                ' one line: each CR and LF becomes a space, so "a" CR LF "b" displays as "a  b".
                If m_Target.MEMO.Trim = "" Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = btnColorMemoOn

                End If
                lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                '-- 操作している部署のPC内にある電帳参照ファイルパス：
                lblFilePath.Text = .FILE_PATH
                ' Text is what the user sees and Tag holds the path. In the web-report branch
                ' below, both can be replaced.
                lblFilePath.Tag = .FILE_PATH

                ' WebReportで取得したパス情報(CHOBO_ID)があればそれを再セットする
                If gunyWEB_REPORT_OPTION = genmWebReportOption.Ari Then
                    ' API連動時
                    chkDenchoUpload.Visible = True
                    ' With the web-report option, the upload checkbox is shown but unchecked and
                    ' disabled when an existing record is opened.
                    chkDenchoUpload.Checked = False
                    chkDenchoUpload.Enabled = False

                    With m_SirNew
                        Dim azureFilePath As String

                        ' APIのDBに接続する
                        If ConnectToWebReportDB(strMsg) <> 0 Then
                            GoTo gException
                        End If
                        ' Azureに接続する
                        If GetWRAzureInfo(strMsg) <> 0 Then
                            GoTo gException
                        End If

                        Dim ds As New DataSet
                        ' Looks up the stored file entry for this program and record number,
                        ' passed as a string. A nonzero result aborts.
                        If GetWRChoboInfo("in", "", m_PgTableInfo.PG_ID, CStr(.DATA_NO), m_PgTableInfo.PG_NM, ds, strMsg, "1", "") <> 0 Then GoTo gException

                        ' No row, or a blank CHOBO_ID, keeps the local FILE_PATH from the record.
                        If ds.Tables(0).Rows.Count = 0 OrElse CStr(ds.Tables(0).Rows(0)("CHOBO_ID")).Trim = "" Then
                            lblFilePath.Text = .FILE_PATH
                            lblFilePath.Tag = .FILE_PATH
                        Else
                            ' Builds the Azure Files address from the storage account user, the
                            ' contract id, the "in" folder, the program id and the uploaded file
                            ' name.
                            azureFilePath = "https://" & m_WRAzureInfo.ST_USER & ".file.core.windows.net/" & gunyWR_KEIYAKU_ID & "/in/" & m_PgTableInfo.PG_ID & "/" & CStr(ds.Tables(0).Rows(0)("UP_FILE_NM")).Trim

                            ' The label shows the download file name while Tag keeps the built
                            ' address.
                            lblFilePath.Text = CStr(ds.Tables(0).Rows(0)("DW_FILE_NM")).Trim
                            lblFilePath.Tag = azureFilePath
                        End If
                    End With
                Else
                    ' API連動なし
                    chkDenchoUpload.Visible = False
                    chkDenchoUpload.Checked = False
                    chkDenchoUpload.Enabled = False
                End If
            End With

            ' Cash selects the initial index for code "120"; every other GENKAKE_FL selects the
            ' index for "110".
            Call ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)
            Select Case m_Target.GENKAKE_FL
                Case genmGenKakeFl.Cash
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuSir, "120")
                Case Else
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuSir, "110")
            End Select

            ' ３－２－２．スプレッドデータ編集：
            If gkinoSIR_USE_HTUNOMEISAI Then
                With m_SpdInfo.Fld(1)
                    ' The column for spread field 1 is shown only for records with a nonzero
                    ' HDATA_NO.
                    spd1_Main.Columns(.Retu).Visible = (m_Target.HDATA_NO <> 0)
                End With
            End If
            ' Fills the grid from the record's detail list. A nonzero result aborts with strMsg.
            If SetSpdFromList(m_SirNew.Bd, strMsg) <> 0 Then GoTo gException

            ' The tax total is zeroed and marked unmodified before its display is configured.
            With txtZeiSum
                .Value = 0
                .Modified = False
            End With
            ' Both external-tax modes label the box "外税計" and DenUti labels it "内税計". In these
            ' cases the box is read-only but its side button works. Any other mode hides both the
            ' label and the box.
            Select Case m_Target.TAX_PROC_FL
                Case genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto
                    With lblZeiSum_Title
                        .Text = "外税計"
                        .Visible = True
                    End With
                    With txtZeiSum
                        .ReadOnly = True
                        .SideButtons(0).Enabled = True
                        .Visible = True
                    End With
                Case genmTaxProcFl.DenUti
                    With lblZeiSum_Title
                        .Text = "内税計"
                        .Visible = True
                    End With
                    With txtZeiSum
                        .ReadOnly = True
                        .SideButtons(0).Enabled = True
                        .Visible = True
                    End With

                Case Else
                    With lblZeiSum_Title
                        .Text = ""
                        .Visible = False
                    End With
                    With txtZeiSum
                        .ReadOnly = True
                        .Visible = False
                    End With
            End Select

            ' For this DEN_NO value the grand total is the sum of IKKATUZEI over the detail rows,
            ' for example 100 + 250 = 350, instead of the amount computed by RefreshTotal.
            If m_SirNew.DEN_NO = 999999999 Then
                Dim decGoukei As Decimal
                decGoukei = 0
                For agR As Integer = 0 To m_SirNew.Bd.Count - 1
                    decGoukei += m_SirNew.Bd(agR).IKKATUZEI
                Next
                Call SetNumericLabelText(lblGokeiKin, decGoukei, "")
            Else
                Call RefreshTotal(-1)
            End If

            ' 税設定行の設定
            If m_Target.TAX_PROC_FL = genmTaxProcFl.DenSoto OrElse m_Target.TAX_PROC_FL = genmTaxProcFl.DenMeisaiSoto Then
                ' For external-tax modes with saved tax lines, the box receives the sum of their
                ' IKKATUZEI (lines of 80 and 20 give 100). Each line is also passed to
                ' Uwagaki_TotalByZeirit.
                If m_TaxLineOldData.Count > 0 Then
                    With txtZeiSum
                        .Value = 0
                        For intRecCnt As Integer = 0 To m_TaxLineOldData.Count - 1
                            .Value += m_TaxLineOldData(intRecCnt).IKKATUZEI   ' 税額計設定

                            ' 伝票税合計
                            Call Uwagaki_TotalByZeirit(intRecCnt)
                        Next
                        ' The box is marked modified and its Validating handler is called directly
                        ' with no event args, so the loaded tax total goes through the same
                        ' processing as a user edit.
                        .Modified = True
                    End With
                    txtZeiSum_Validating(txtZeiSum, Nothing)
                End If
            End If

            '---- フォームの各種ボタン類の有効・無効を最新状態に変更する：

            Call SubChangeMode(PI_Mode)

            ' This line is reached only when every step succeeded. Exit Try then runs Finally on
            ' the normal path.
            blnSubFrmShow = True
            Exit Try
' The label sits inside Try, so a GoTo here skips the flag above and Finally takes the error
' branch.
gException:

        Catch ex As Exception
            ' The message gets the declaring type and name of the current method (frame 0)
            ' appended.
            strMsg = ex.Message
            Dim objStack As New StackTrace()
            strMsg = strMsg & vbCrLf & vbCrLf _
                    & objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                    & objStack.GetFrame(0).GetMethod.Name
        Finally
            If blnSubFrmShow Then
                Me.Enabled = True
                MyBase.Show()
                Try
                    ' Focus goes to objCtlLast when it is set and enabled; otherwise it goes to
                    ' the next focusable control in the header panel. Focus errors are ignored.
                    If objCtlLast IsNot Nothing AndAlso objCtlLast.Enabled Then
                        objCtlLast.Focus()
                    Else
                        Call SetFocusToNextControl(Me, pnlHd, True, True, True)
                    End If
                    objCtlLast = Nothing
                Catch ex As Exception
                End Try
            Else
                ' エラーなどで、Enabled = False のまま Me.Show できたため：
                Call SubChangeMode(MyMode.InitErr)
                Me.Enabled = True
                MyBase.Show()
                Try
                    ' Focus goes to btnF12; a failure is ignored.
                    btnF12.Focus()
                Catch ex As Exception
                End Try
                If Me.Visible = False Then
                    MyBase.Show()
                End If
                ' The message box appears only when some step filled strMsg.
                If strMsg <> "" Then
                    MessageBox.Show(strMsg, C_GAMEN_NAME _
                                    , MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try
    End Sub


#Region "同時仕入入力"
    ''' <summary>
    ''' Starts a new purchase entry from sales record PI_UriDataNo and supplier PI_SirskCd. It uses
    ''' the same load sequence as the edit path, but most header fields start blank and the mode
    ''' becomes DoujiSir.
    ''' </summary>
    Private Sub SubModeDoujiSir(ByVal PI_UriDataNo As Integer, ByVal PI_SirskCd As String)

        Dim intErr As Integer
        Dim strMsg As String = ""
        Dim objCtlLast As System.Windows.Forms.Control = Nothing
        Dim gm_Chokuso As FK02.gtypChokuso_Rec = Nothing
        Dim strTextBoxString As String = ""
        Dim blnSubFrmShow As Boolean = False
        ' Decides whether the failure message adds guidance on entering this supplier through the
        ' normal purchase screen.
        Dim blnDouji_SirsakiNew_Touroku_Unyourei_Show As Boolean = True

        Try
            lblFrmTitle.Text = "同時仕入入力"
            Me.Enabled = False
            Call HensuuClear_On_DataInput()

            Call m_SirOld.Initialize()

            ' Any nonzero result aborts. Result 15 suppresses the guidance text.
            intErr = ErrCheck_DoujiSir_1(PI_UriDataNo, PI_SirskCd, strMsg)
            If intErr <> 0 Then
                If intErr = 15 Then
                    '仕入先マスタなので、初期化フォームで登録がない旨を表示し、保守への誘導は行わない：
                    blnDouji_SirsakiNew_Touroku_Unyourei_Show = False
                End If

                GoTo gException
            End If
            Call SetHdDateDisplayFormat(m_Sirsk.SIME_TYPE)

            With chkKeijoFl
                ' A new simultaneous purchase always starts with the KEIJO checkbox checked.
                .Checked = True
            End With

            Call SetRadKakouFl(m_Target.KAKOU_FL)
            With txtDenYmd
                .Text = m_SirNew.DEN_YMD
                .Modified = False
            End With
            '＞＞伝票日付を入力すると、入荷日の初期値として伝票日付の値をセットする
            With txtHaitYmd
                .Text = txtDenYmd.Text
                .Modified = False
            End With
            ' The closing date is derived from the slip date and the supplier's SIME_TYPE. A
            ' nonzero result does not abort; the box simply receives whatever strTextBoxString
            ' holds, which starts as "".
            intErr = FK01_CalcSimeYmd(txtDenYmd.Text, m_Sirsk.SIME_TYPE, m_SimeYmdChkArgs.SIME_YMD, m_SimeYmdChkArgs.KET_MD, strTextBoxString)
            If intErr = 0 Then txtSimeYmd.Text = strTextBoxString
            With txtSimeYmd
                .Text = strTextBoxString
                .Modified = False
            End With

            With txtTanCd
                ' The person in charge comes from the logged-in user when the input setting is
                ' Login; otherwise it is the supplier's EIG_TNT_CD.
                If gunyINP_TAN_KBN = genmInpTanKbn.Login Then
                    .Text = gstrInpMan
                Else
                    .Text = Trim(m_Sirsk.EIG_TNT_CD)
                End If
                .Modified = False  ' Enter処理による別セットの書き込み時に、tag使用だとここで変更フラグをクリアしないとならない
            End With

            ' As in the edit path, a negative result aborts, and the lookup then overwrites
            ' m_Tanto as a whole.
            intErr = FK02_Search_Tanto(txtTanCd.Text, False, FK02Siyokbn.SiyoAll, "", "")
            If intErr < 0 Then GoTo gException  ' その他のエラー
            m_Tanto = gusrFK02_Tanto   ' 複数のエラー判定より後にやること  ' M_Tanto全体を上書き
            With m_Tanto
                lblTanRm.Text = .TAN_RM.Trim
                lblJigyouRm.Text = .JIGYOU_RM
            End With

            '御担当
            txtGotantou.Text = ""

            '仕入先
            With txtChokusoCd
                .Text = ""
                .Modified = False
            End With
            txtChokusoNm1.Text = ""
            txtChokusoNm2.Text = ""
            txtPostNo.Text = ""
            txtAdr1.Text = ""
            txtAdr2.Text = ""
            txtTelNo.Text = ""
            ' Ship-to names and address are copied from m_SirNew only when both the ship-to
            ' feature and the copy-from-sales feature are on.
            If gkinoSIR_USE_CHOKUSOSAKI AndAlso gkinoURI_COPY_NOUNYUSAKIDOUJISIR Then
                '複写元が売上データであって、売上入力で売上先コードが入っている場合にのみ、複写可能とする。
                '（売上入力で売上先が入っている場合、納品先コード⇒仕入先コードとして複写する）
                With m_SirNew
                    txtChokusoCd.Text = ""   ' T_SIR_HD専用の項目であり、売上データと連動しない。
                    txtChokusoCd.Modified = False
                    txtChokusoNm1.Text = .CHOKUSO_NM1
                    txtChokusoNm2.Text = .CHOKUSO_NM2
                    '所在地が必要な場合。
                    If gkinoSIR_USE_CHOKUSOSAKIADR Then
                        txtPostNo.Text = .POST_NO
                        txtAdr1.Text = .ADR1
                        txtAdr2.Text = .ADR2
                        txtTelNo.Text = .TELNO
                    End If
                End With  ' m_SirNew
            End If

            '地区
            If gkinoSIR_USE_TIKU Then
                ' The district comes from the supplier master m_Sirsk rather than from m_SirNew.
                txtTikuCd.Text = Trim(m_Sirsk.TIKU_CD)
                lblTikuNm.Text = Trim(m_Sirsk.TIKU_NM)
            Else
                txtTikuCd.Text = ""
                lblTikuNm.Text = ""
            End If

            '件名
            txtKenmei.Text = m_SirNew.KENMEI

            ' 摘要:
            With txtTekiCd
                .Text = ""
                .Modified = False
            End With
            txtTekiNm1.Text = ""
            txtTekiNm2.Text = ""

            ' 現金‐掛区分（ラジオボタン）
            Call SetRadGenkakeFl(m_Target.GENKAKE_FL)

            '-- メモ：
            m_Target.MEMO = ""
            If m_Target.MEMO.Trim = "" Then
                btnMemo.Text = "メモ 無"
                btnMemo.BackColor = btnColorMemoOff
            Else
                btnMemo.Text = "メモ 有"
                btnMemo.BackColor = btnColorMemoOn
            End If
            lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

            '-- 操作している部署のPC内にある電帳参照ファイルパス：
            lblFilePath.Text = ""
            lblFilePath.Tag = ""

            ' WebReportで取得したパス情報(CHOBO_ID)があればそれを再セットする
            If gunyWEB_REPORT_OPTION = genmWebReportOption.Ari Then
                ' API連動時
                chkDenchoUpload.Visible = True
                chkDenchoUpload.Checked = False
                chkDenchoUpload.Enabled = False
            Else
                ' API連動なし
                chkDenchoUpload.Visible = False
                chkDenchoUpload.Checked = False
                chkDenchoUpload.Enabled = False
            End If

            Call ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)
            Select Case m_Target.GENKAKE_FL
                Case genmGenKakeFl.Cash
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuSir, "120")
                Case Else
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuSir, "110")
            End Select

            If gkinoSIR_USE_HTUNOMEISAI Then
                With m_SpdInfo.Fld(1)
                    spd1_Main.Columns(.Retu).Visible = (m_Target.HDATA_NO <> 0)
                End With
            End If

            ' A nonzero result from filling the grid aborts with strMsg.
            intErr = SetSpdFromList(m_SirNew.Bd, strMsg)
            If intErr <> 0 Then GoTo gException

            With txtZeiSum
                .Value = 0
                .Modified = False
            End With
            Select Case m_Target.TAX_PROC_FL
                Case genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto
                    With lblZeiSum_Title
                        .Text = "外税計"
                        .Visible = True
                    End With
                    With txtZeiSum
                        .ReadOnly = True
                        .SideButtons(0).Enabled = True
                        .Visible = True
                    End With
                Case genmTaxProcFl.DenUti
                    With lblZeiSum_Title
                        .Text = "内税計"
                        .Visible = True
                    End With
                    With txtZeiSum
                        .ReadOnly = True
                        .SideButtons(0).Enabled = True
                        .Visible = True
                    End With
                Case Else
                    With lblZeiSum_Title
                        .Text = ""
                        .Visible = False
                    End With
                    With txtZeiSum
                        .ReadOnly = True
                        .Visible = False
                    End With
            End Select
            ' Totals always come from RefreshTotal here; the IKKATUZEI sum and the saved tax-line
            ' handling of the edit path do not apply.
            Call RefreshTotal(-1)

            Call SubChangeMode(MyMode.DoujiSir)

            blnSubFrmShow = True

            Exit Try
gException:

        Catch ex As Exception
            strMsg = ex.Message
            Dim objStack As New StackTrace()
            strMsg = strMsg & vbCrLf & vbCrLf _
                    & objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                    & objStack.GetFrame(0).GetMethod.Name
        Finally
            If blnSubFrmShow Then
                Me.Enabled = True
                MyBase.Show()
                Try
                    ' objCtlLast is never assigned in this method, so focus always goes to the
                    ' header panel.
                    If objCtlLast IsNot Nothing AndAlso objCtlLast.Enabled Then
                        objCtlLast.Focus()
                    Else
                        Call SetFocusToNextControl(Me, pnlHd, True, True, True)
                    End If
                    objCtlLast = Nothing
                Catch ex As Exception
                End Try
            Else
                ' エラーなどで、Enabled = False のまま Me.Show できたため：
                Dim strErrResInitForm As String = ""
                Call SubChangeMode(MyMode.InitErr)

                ' The failure text always names the supplier code. It adds guidance unless the
                ' check returned 15, and it appends strMsg under a details heading when strMsg is
                ' not empty.
                strErrResInitForm = "同時仕入入力を開始できませんでした。" & vbCrLf & "（仕入先コード＝ " & PI_SirskCd & "）"
                If blnDouji_SirsakiNew_Touroku_Unyourei_Show Then
                    strErrResInitForm = strErrResInitForm & vbCrLf & vbCrLf & "この仕入先に対する仕入入力を行うには、" & vbCrLf _
                                    & "売上入力画面の終了後に、メニューから仕入入力を開き、" & vbCrLf _
                                    & "仕入入力の新規登録で、仕入先コードを入力して下さい。"
                End If

                If strMsg <> "" Then
                    strErrResInitForm = strErrResInitForm & vbCrLf & vbCrLf _
                     & vbCrLf & "【 -------- エラーの詳細 -------- 】" & vbCrLf & vbCrLf _
                     & strMsg

                End If
                Me.Enabled = True
                MyBase.Show()
                Try
                    btnF12.Focus()
                Catch ex2 As Exception
                End Try
                If Me.Visible = False Then
                    MyBase.Show()
                End If

                ' Unlike the edit path, this message box is shown on every failure, even when
                ' strMsg is empty.
                MessageBox.Show(strErrResInitForm, C_GAMEN_NAME _
                                , MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region  ' 同時仕入入力

End Class
