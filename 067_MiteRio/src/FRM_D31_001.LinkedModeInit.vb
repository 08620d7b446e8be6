' Sets up the purchase-entry form for three jobs: starting simultaneous purchase entry from
' startup parameters, returning from a second-stage mode to its first stage, and checking header
' input for a new slip. SubModeDoujiHtuSir locks the form and calls HensuuClear_On_DataInput to
' reset it. It then validates the parameters through ErrCheck_DoujiHtuSir_1 and fills the header
' controls from m_SirNew, m_Sirsk and m_Target. Next it loads the grid and switches mode; its
' Finally block chooses between the InitErr mode with a message and normal focus. ErrCheck_Add_1
' fills the same shared fields (m_Target, m_Sirsk, m_FK08SirTnkArg, m_SirNew), either from a
' supplier code or from an order slip. Uwagaki_TotalByZeirit copies bulk tax from m_TaxLineOldData
' into g_TotalByZeirit, and HensuuClear_On_DataInput clears both lists.
Option Strict On
Option Explicit On

Imports System.Data.SqlTypes
Imports System.Reflection
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "同時仕入処理用"

    ''' <summary>
    ''' Parameter 3 must convert with CInt; a non-numeric value throws, and the exception is turned
    ''' into the detail text of the failure message. Every early Exit Sub still runs the Finally
    ''' block, which treats anything short of the last Try line as a failed start.
    ''' </summary>
    Private Sub SubModeDoujiHtuSir(ByRef PI_AddParam() As String)
        '------------------------------------------------------------------------------------
        '機能：同時仕入入力モードのメイン処理を行う
        '
        '引数：PI_AddParam() …… 起動パラメータ（3:発注No、4:仕入先コード、5以降:受注伝票番号）
        '
        '戻値：なし
        '------------------------------------------------------------------------------------
        Dim lngRtn As Integer = 0          '関数戻り値 

        '①発注情報チェック
        Dim strErrMsg As String = ""
        Dim ctlFocus As Control = Nothing        'エラー時にフォーカスを設定するコントロール
        Dim nHtuNo As Integer = 0
        Dim strSirCd As String = ""
        Dim cllJdataNoLst As New List(Of Integer)
        Dim strStudyMsg As String = ""
        ' Becomes True only on the last statement of the Try. An early Exit Sub or an exception
        ' leaves it False, so the Finally block shows the failure message and switches to InitErr
        ' mode.
        Dim bPrepareOk As Boolean = False   '新規表示準備完了フラグ
        ' When this is False, the failure message leaves out the guidance about entering the order
        ' number through the menu's purchase entry. Only a C_ERR_NODATA result from the check sets
        ' it False.
        Dim bFormClosePre As Boolean = True 'エラー時にフォームを閉じる必要があればFalse

        ' The form stays disabled from here until the Finally block sets Enabled back to True, on
        ' both the success branch and the failure branch.
        Try
            '画面タイトル変更
            lblFrmTitle.Text = "同時仕入入力"

            '画面をロック
            Me.Enabled = False


            '前準備
            HensuuClear_On_DataInput()

            '■仕入情報クリア
            m_SirOld.Initialize()


            '①入力された発注NoでDB検索する
            nHtuNo = CInt(PI_AddParam(3))       '発注区分で分岐するので数値で引数設定
            strSirCd = Trim(PI_AddParam(4))     '仕入先コード

            '受注伝票番号を算出
            cllJdataNoLst.Clear()
            ' Receipt slip numbers start at index 5, and non-numeric entries are skipped. For
            ' example, trailing parameters "12", "", "15" give the list {12, 15}. With exactly
            ' five parameters the loop does not run and the list stays empty.
            For idx As Integer = 5 To (PI_AddParam.Length - 1)
                If IsNumeric(PI_AddParam(idx)) = True Then
                    cllJdataNoLst.Add(CInt(PI_AddParam(idx)))
                End If
            Next

            ' Any non-zero result leaves bPrepareOk False, so the Finally block reports strErrMsg
            ' as filled in by this check.
            lngRtn = ErrCheck_DoujiHtuSir_1(nHtuNo, strSirCd, cllJdataNoLst, strErrMsg)
            If lngRtn <> 0 Then
                If lngRtn = Com01Def.C_ERR_NODATA Then
                    bFormClosePre = False
                End If

                Exit Sub
            End If


            ''締日等の情報をセット
            SetHdDateDisplayFormat(m_Sirsk.SIME_TYPE)

            ' The posting flag is forced on, and the processing-type radio is set from m_Target.
            ' Its panel is then disabled, so the processing type can't be changed in this mode.
            chkKeijoFl.Checked = True
            SetRadKakouFl(m_Target.KAKOU_FL)
            ChangeEnabled_Panel(Me.pnlKakouFl, False)

            ' Modified is reset after each programmatic Text assignment, so these values are not
            ' treated as user edits. The delivery date starts out equal to the slip date.
            With txtDenYmd
                .Text = m_SirNew.DEN_YMD
                .Modified = False
            End With
            With txtHaitYmd
                .Text = txtDenYmd.Text
                .Modified = False
            End With

            Dim strSimebi As String = ""
            ' The closing date is worked out from the slip date, the supplier's closing type and
            ' the closing-check arguments. The block below assigns strSimebi again without
            ' checking the result, so after a failed calculation the field gets whatever strSimebi
            ' holds (it starts as an empty string).
            lngRtn = FK01.FK01_CalcSimeYmd(txtDenYmd.Text,
                                           m_Sirsk.SIME_TYPE,
                                           m_SimeYmdChkArgs.SIME_YMD,
                                           m_SimeYmdChkArgs.KET_MD,
                                           strSimebi)
            If lngRtn = 0 Then
                txtSimeYmd.Text = strSimebi
            End If
            With txtSimeYmd
                .Text = strSimebi
                .Modified = False
            End With


            ' wkHd is the source for the optional header fields below; the instance created by New
            ' is replaced at once by the assignment.
            Dim wkHd As New CLS_D31_Sir.gtypSirHd
            wkHd = m_SirNew

            '担当者情報
            With m_Tanto
                .TAN_CD = m_SirNew.TAN_CD
                .TAN_RM = m_SirNew.TAN_RM
                .BUKA_CD = m_SirNew.BUKA_CD
                .JIGYOU_CD = m_SirNew.JIGYOU_CD
                .JIGYOU_RM = m_SirNew.JIGYOU_RM
            End With
            With m_Tanto
                txtTanCd.Text = .TAN_CD.Trim
                txtTanCd.Modified = False
                lblTanRm.Text = .TAN_RM.Trim
                lblJigyouRm.Text = .JIGYOU_RM
            End With

            '「５．伝票ヘッダー部の表示項目／マスタを除く」のコントロールの処理
            If gkinoSIR_USE_GOTANTOU = True Then
                txtGotantou.Text = wkHd.GOTANTOU
            Else
                txtGotantou.Text = ""
            End If

            ' The direct-delivery fields are blanked first and then filled only when direct
            ' delivery is in use. The address, postal code and phone are filled only when the
            ' address flag is also on.
            txtChokusoCd.Text = ""
            txtChokusoCd.Modified = False
            txtChokusoNm1.Text = ""
            txtChokusoNm2.Text = ""
            txtPostNo.Text = ""
            txtAdr1.Text = ""
            txtAdr2.Text = ""
            txtTelNo.Text = ""
            If gkinoSIR_USE_CHOKUSOSAKI = True Then
                txtChokusoCd.Text = wkHd.CHOKUSO_CD
                txtChokusoCd.Modified = False
                txtChokusoNm1.Text = wkHd.CHOKUSO_NM1
                txtChokusoNm2.Text = wkHd.CHOKUSO_NM2
                If gkinoSIR_USE_CHOKUSOSAKIADR = True Then
                    txtPostNo.Text = wkHd.POST_NO
                    txtAdr1.Text = wkHd.ADR1
                    txtAdr2.Text = wkHd.ADR2
                    txtTelNo.Text = wkHd.TELNO
                End If
            End If
            If gkinoSIR_USE_TIKU = True Then
                txtTikuCd.Text = wkHd.TIKU_CD
                lblTikuNm.Text = wkHd.TIKU_NM
            Else
                txtTikuCd.Text = ""
                lblTikuNm.Text = ""
            End If
            '件名
            If gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari Then
                txtKenmei.Text = wkHd.KENMEI
            Else
                txtKenmei.Text = ""
            End If

            '摘要
            If gkinoSIR_USE_TEKIYOU = True Then
                txtTekiCd.Text = wkHd.TEKI_CD
                txtTekiCd.Modified = False
                txtTekiNm1.Text = wkHd.TEKI_NM1
                txtTekiNm2.Text = wkHd.TEKI_NM2
            Else
                txtTekiCd.Text = ""
                txtTekiCd.Modified = False
                txtTekiNm1.Text = ""
                txtTekiNm2.Text = ""
            End If

            '現掛
            SetRadGenkakeFl(m_Target.GENKAKE_FL)

            'メモ表示  初期値はわざと無にする
            m_Target.MEMO = ""
            ' MEMO has just been set to blank, so this test always takes the "memo none" branch
            ' here, and lblMemo also ends up blank.
            If m_Target.MEMO.Trim = "" Then
                btnMemo.Text = "メモ 無"
                btnMemo.BackColor = CtlDef.btnColorMemoOff
            Else
                btnMemo.Text = "メモ 有"
                btnMemo.BackColor = CtlDef.btnColorMemoOn
            End If
            ' CR and LF are replaced one at a time, so a CRLF pair becomes two spaces and the
            ' label stays on one line.
            lblMemo.Text = m_Target.MEMO.Trim.Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, " ")

            '込み伝票アップロードファイル名クリア
            '込み伝票アップロードされていれば、画面遷移前にファイル名取得してある
            lblFilePath.Text = ""
            ' Both the shown file name and the Tag are cleared, so no upload path from an earlier
            ' slip carries over.
            lblFilePath.Tag = ""

            '込み伝票アップロードチェックボックス
            If gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then

                'オプション有りの会社なら表示のみする
                chkDenchoUpload.Visible = True
                ' In this mode the upload checkbox always ends up unchecked and disabled; the web
                ' report option decides only whether it is visible.
                chkDenchoUpload.Checked = False
                chkDenchoUpload.Enabled = False
            Else
                chkDenchoUpload.Visible = False
                chkDenchoUpload.Checked = False
                chkDenchoUpload.Enabled = False
            End If

            '振込先コンボボックスの表示・非表示切替
            ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)

            '振込先コンボボックスのインデックス初期値設定
            Select Case m_Target.GENKAKE_FL
                ' The starting transfer-destination index is found in m_DenkuSir by denku code:
                ' "120" for cash payment and "110" for every other GENKAKE_FL value.
                Case FKDef.genmGenKakeFl.Cash
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuSir, "120")
                Case Else
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuSir, "110")
            End Select

            '発注NO列の表示制御
            If gkinoSIR_USE_HTUNOMEISAI = True Then
                ' Field 1 of m_SpdInfo gives the grid column for the order number. The column is
                ' shown only when an order number (HDATA_NO not 0) is set.
                With m_SpdInfo.Fld(1)
                    spd1_Main.Columns(.Retu).Visible = (m_Target.HDATA_NO <> 0)
                End With
            End If

            '③スプレッドにデータセット処理
            lngRtn = SetSpdFromList(m_SirNew.Bd, strErrMsg)
            If lngRtn <> 0 Then
                Exit Sub
            End If

            ' The tax total is reset to 0 before RefreshTotal below recomputes it from the loaded
            ' grid.
            With txtZeiSum
                .Value = CDec(0)
                .Modified = False
            End With

            '税区分により消費税表示を制御
            Select Case m_Target.TAX_PROC_FL
                ' Exclusive tax (per slip or per line) and slip-level inclusive tax show a
                ' visible, read-only total with a title and an enabled side button. Every other
                ' tax mode hides both the title and the total.
                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                    '明細単位課税  伝票の税処理区分：明細単位課税（外税）
                    '伝票単位課税（外税）
                    With Me.lblZeiSum_Title
                        .Text = "外税計"
                        .Visible = True
                    End With
                    With Me.txtZeiSum
                        .ReadOnly = True
                        .SideButtons(0).Enabled = True
                        .Visible = True
                    End With
                Case FKDef.genmTaxProcFl.DenUti
                    '伝票単位課税（内税）
                    With Me.lblZeiSum_Title
                        .Text = "内税計"
                        .Visible = True
                    End With
                    With Me.txtZeiSum
                        .ReadOnly = True
                        .SideButtons(0).Enabled = True
                        .Visible = True
                    End With

                Case Else
                    '課税なし
                    With Me.lblZeiSum_Title
                        .Text = ""
                        .Visible = False
                    End With
                    With Me.txtZeiSum
                        .ReadOnly = True
                        .Visible = False
                    End With
            End Select

            '明細部の消費税計算行合計を再表示
            '→発注伝票の仕入割戻しが行内にある場合に再計算して表示する必要有
            RefreshTotal(-1)

            '明細に表示するための生伝票情報の変数の初期化忘れに注意する事

            '画面状態の変更（同時仕入入力）
            SubChangeMode(MyMode.DoujiHtuSir)

            bPrepareOk = True

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the detail names
            ' SubModeDoujiHtuSir and its class, not the method that threw.
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message _
                & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString _
                & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            If bPrepareOk = False Then
                '新規伝票追加準備失敗時は、新規追加モードとして手動入力を促すメッセージを設定する
                Dim strWk As String = ""

                ' The mode changes to InitErr before the message is built, so the screen is
                ' already in its error state when the dialog appears.
                SubChangeMode(MyMode.InitErr)

                ' The message always includes the supplier code from parameter 4. For example,
                ' with code "A01" it reads "（仕入先コード＝ A01）" on the second line.
                strWk = "同時仕入入力を開始できませんでした。" &
                        ControlChars.CrLf &
                        "（仕入先コード＝ " & strSirCd & "）"

                If bFormClosePre = True Then
                    strWk &= vbCrLf _
                                & ControlChars.CrLf _
                                & "この仕入先に対する発注リレー仕入入力を行うには、" &
                                ControlChars.CrLf &
                                "売上入力画面の終了後に、メニューから仕入入力を開き、" &
                                ControlChars.CrLf &
                                "仕入入力の新規登録で、対象の発注Noを入力して下さい。"
                End If
                ' The error detail is appended only when a message was produced, either by a check
                ' or by the Catch block.
                If strErrMsg <> "" Then
                    strWk &= vbCrLf _
                                & ControlChars.CrLf _
                                & vbCrLf _
                                & "【 -------- エラーの詳細 -------- 】" _
                                & ControlChars.CrLf _
                                & ControlChars.CrLf _
                                & strErrMsg
                End If


                ' The form is re-enabled and shown before the focus change and the message box.
                ' The empty Try around the btnF12 focus call keeps a focus failure from stopping
                ' the message.
                Me.Enabled = True
                'Visible=Trueにしないとフォーカスが変わらないため
                Me.Show()

                Try
                    btnF12.Focus() 'エラー対策のためのフォーカス変更
                Catch ex As Exception
                End Try

                ' A second Show makes sure the form is visible before the message box opens.
                If Me.Visible = False Then
                    Me.Show()
                End If
                MessageBox.Show(strWk, C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Me.Enabled = True

                'Visible=Trueにしないとフォーカスが変わらないため
                Me.Show()

                Try
                    ' On success, focus goes to ctlFocus when it is set and enabled; otherwise it
                    ' goes to the next control in the header panel through Com09. Errors from
                    ' either path are swallowed.
                    If Not ctlFocus Is Nothing AndAlso
                        ctlFocus.Enabled = True Then
                        ctlFocus.Focus()
                    Else
                        Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                    End If
                    ctlFocus = Nothing
                Catch ex As Exception

                End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Finds the first entry in g_TotalByZeirit whose tax code and rate match
    ''' m_TaxLineOldData(PI_idx) and overwrites its three bulk-tax amounts. If the list is empty or
    ''' nothing matches, nothing changes.
    ''' </summary>
    Private Sub Uwagaki_TotalByZeirit(PI_idx As Integer)
        '------------------------------------------------------------------------------------
        '機能：伝票単位課税（外税）で消費税率ごとの情報を消費税単位リストに設定する
        '
        '引数：PI_idx　… 伝票単位課税の消費税行情報
        '
        '戻値：なし
        '------------------------------------------------------------------------------------
        Dim wkTaxLine As New MDL_D31_Main.typTotalByZeirit

        If g_TotalByZeirit.Count > 0 Then
            For idx As Integer = 0 To g_TotalByZeirit.Count - 1
                wkTaxLine = g_TotalByZeirit(idx)

                ' The match needs both the tax code and the rate. The old data's rate goes through
                ' CDec before it is compared with the list's rate.
                If wkTaxLine.KAZEI_CD = m_TaxLineOldData(PI_idx).KAZEI_CD AndAlso
                    wkTaxLine.ZEIRIT = CDec(m_TaxLineOldData(PI_idx).ZEIRIT) Then
                    '消費税率単位リストの一括消費税を設定する
                    wkTaxLine.IKKATUZEI = m_TaxLineOldData(PI_idx).IKKATUZEI
                    wkTaxLine.Kake_IKKATUZEI = m_TaxLineOldData(PI_idx).KAIK_IKKATUZEI
                    wkTaxLine.Syokeihi_IKKATUZEI = m_TaxLineOldData(PI_idx).MIHA_IKKATUZEI
                    ' The changed wkTaxLine is stored back at idx so that the list holds the new
                    ' amounts; the loop then stops at this first match.
                    g_TotalByZeirit(idx) = wkTaxLine
                    Exit Sub
                End If
            Next
        End If

    End Sub


#End Region

    ''' <summary>
    ''' Only Add_2, Edit_2 and Delete_2 change the mode. In any other mode the Finally block still
    ''' runs, moving focus and showing any error.
    ''' </summary>
    Private Sub SubModeInit()
        '------------------------------------------------------------------------------------
        '機能：入力中の状態から伝票指定・仕入先指定の状態へ戻す
        '
        '引数：なし
        '
        '戻値：なし
        '------------------------------------------------------------------------------------
        Dim strErrMsg As String = ""
        Dim ctlFocus As Control = Nothing        'フォーカスを設定するコントロール

        Try
            Select Case m_Mode
                Case MyMode.Add_2
                    ' The discard confirmation appears only while btnF5 is enabled, because
                    ' AndAlso skips MessageBox.Show otherwise. Answering No exits, but the Finally
                    ' block still sets focus, and with ctlFocus still Nothing it goes to the next
                    ' header control.
                    If btnF5.Enabled = True AndAlso
                        MessageBox.Show("入力内容を破棄し、仕入先指定へ戻ります。よろしいですか？", C_GAMEN_NAME,
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                        Exit Sub
                    End If

                    SubChangeMode(MyMode.Add_1)

                    ' After going back to supplier selection, focus goes to the first of these
                    ' that applies: the slip number when numbering is by manual input, then the
                    ' order number, then the receipt number, and otherwise the supplier code.
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        ctlFocus = txtDenNo
                    ElseIf gkinoSIR_USE_HTUNO = True AndAlso txtHtuNo.TabStop = True Then
                        ctlFocus = txtHtuNo
                    ElseIf gkinoSIR_USE_JYUNO = True AndAlso txtJyuNo.TabStop = True Then
                        ctlFocus = txtJyuNo
                    Else
                        ctlFocus = txtSirskCd
                    End If

                Case MyMode.Edit_2
                    If btnF5.Enabled = True AndAlso
                        MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME,
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                        Exit Sub
                    End If

                    SubChangeMode(MyMode.Edit_1)
                    ctlFocus = txtDenNo

                    ' When m_bAutoDenpyoBox is on, an F4 key press on txtDenNo is simulated so the
                    ' slip search opens at once.
                    If m_bAutoDenpyoBox = True Then
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                    End If

                ' Going back from delete mode asks for no confirmation, because nothing entered is
                ' thrown away.
                Case MyMode.Delete_2
                    SubChangeMode(MyMode.Delete_1)
                    ctlFocus = txtDenNo

                    If m_bAutoDenpyoBox = True Then
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                    End If
            End Select

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message _
                & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString _
                & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            ' Focus is set on every path, including after a cancelled confirmation or an
            ' exception, and any error from focusing is swallowed.
            Try
                If Not ctlFocus Is Nothing AndAlso
                    ctlFocus.Enabled = True Then
                    ctlFocus.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                ctlFocus = Nothing
            Catch ex As Exception

            End Try

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Called first in SubModeDoujiHtuSir. It re-enables the header controls and resets their
    ''' Modified flags, empties the grid and clears the per-slip state, so nothing from an earlier
    ''' slip reaches the next one.
    ''' </summary>
    Private Sub HensuuClear_On_DataInput()
        '------------------------------------------------------------------------------------
        '機能：データ入力開始前に画面と変数をクリアする
        '
        '引数：なし
        '
        '戻値：なし
        '------------------------------------------------------------------------------------
        Dim strErrMsg As String = ""

        Try
            '入力項目を使用可能にする
            SetChildCtrlEnabled(CType(pnlHd, Control), True)
            ChangeEnabled_Panel(pnlKakouFl, True)
            ChangeEnabled_Panel(pnlGenkakeFl, True)
            txtZeiSum.Enabled = True

            ' Modified flags in both the header panel and the totals panel are reset, so later
            ' checks don't see stale edits.
            InitChildCtrlModified(New Control() {pnlHd, pnlBd_Total})

            'スプレッドのクリア
            m_curRow = -1
            m_curCol = -1
            If m_curEditor IsNot Nothing Then
                m_curEditor.Hide()
                m_curEditor = Nothing
            End If
            spd1_Main.RowCount = 0

            '変数のクリア
            m_GamenKyoka.Initialize()
            ' m_SirNew, the tax-line history and g_TotalByZeirit are emptied here. After this
            ' call, Uwagaki_TotalByZeirit finds no entry to update until the list is filled again.
            m_SirNew.Initialize()
            m_TaxLineOldData.Clear()
            m_BdTotal.Initialize()
            g_TotalByZeirit.Clear()
            FK03HtuMei.EndSansyo()
            m_bCopyAddExMode = False
            m_NyuukaInfo.Clear()

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message _
                & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString _
                & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' DisplayFields is cleared before AddRange, so repeated calls replace the format instead of
    ''' adding to it. Weekly closing (Syu) adds the abbreviated weekday after the date on both
    ''' fields.
    ''' </summary>
    Private Sub SetHdDateDisplayFormat(PI_SimeType As FKDef.genmSimeType)
        '------------------------------------------------------------------------------------
        '機能：締区分に応じて伝票日付・締日の表示書式を設定する
        '
        '引数：PI_SimeType … 締区分
        '
        '戻値：なし
        '------------------------------------------------------------------------------------
        txtDenYmd.DisplayFields.Clear()
        txtSimeYmd.DisplayFields.Clear()

        If PI_SimeType = FKDef.genmSimeType.Syu Then
            '週締めは曜日も表示する
            txtDenYmd.DisplayFields.AddRange("yyyy/MM/dd(ddd)")
            txtSimeYmd.DisplayFields.AddRange("yyyy/MM/dd(ddd)")
        Else
            txtDenYmd.DisplayFields.AddRange("yyyy/MM/dd")
            txtSimeYmd.DisplayFields.AddRange("yyyy/MM/dd")
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 only when every check passes; any Exit Try leaves -255 with PO_FocusCtl and
    ''' PO_ErrMsg set. With no order number, the slip is built from the supplier master (and from
    ''' the receipt slip if a receipt number is given); with an order number, it is built from the
    ''' order slip.
    ''' </summary>
    Private Function ErrCheck_Add_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        '------------------------------------------------------------------------------------
        '機能：新規入力（ヘッダー指定時）の入力チェックと伝票情報の作成を行う
        '
        '引数：PO_FocusCtl … エラー時にフォーカスを設定するコントロール
        '      PO_ErrMsg   … エラーメッセージ
        '
        '戻値：0=正常、0以外=エラー
        '------------------------------------------------------------------------------------
        Dim nRet As Integer = -255
        Dim lngRtn As Integer
        Dim lstSir As New List(Of CLS_D31_Sir.gtypSirHd)
        Dim wkHtu As New CLS_D21_Htu.gtypHtuHd
        Dim wkJyu As New CLS_D06_Jyu.gtypJyuHd

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '伝票Noのチェック
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                ' These checks apply only when slip numbers are entered by hand; with other
                ' numbering methods this block is skipped.
                If txtDenNo.Text = "" Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    Exit Try
                End If

                ' CInt throws on non-numeric text, and the Catch turns that into the error
                ' message. The value 999999999 is rejected because the system uses it for tax
                ' slips.
                If CInt(txtDenNo.Text) = 999999999 Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "入力された伝票Noは、消費税伝票の伝票Noとしてシステムで使用されています。" &
                                ControlChars.CrLf &
                                "他の番号を入力して下さい。"
                    Exit Try
                End If

                ' The search uses the entered number as both ends of the range. C_ERR_NODATA means
                ' the number is free, 0 means it exists and the user is asked (default No), and
                ' any other code exits with the search's message.
                With m_clsSir.m_Joken
                    .Initialize()
                    .DenNo_Fr = txtDenNo.Text
                    .DenNo_To = txtDenNo.Text
                End With
                lngRtn = m_clsSir.GetDenpyoLst(lstSir, PO_ErrMsg, True)
                If lngRtn <> Com01Def.C_ERR_NODATA Then
                    If lngRtn = 0 Then
                        If MessageBox.Show("入力された伝票Noは既に存在していますが、" &
                                           ControlChars.CrLf &
                                           "この伝票Noで新規伝票の作成を続行しますか？", C_GAMEN_NAME,
                                           MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                           MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                            PO_FocusCtl = txtDenNo
                            Exit Try
                        End If
                    Else
                        Exit Try
                    End If
                End If
            End If

            ' An HDATA_NO of 0 means no order number was given.
            If m_Target.HDATA_NO = 0 Then
                '発注No指定なし
                If gkinoSIR_HISSU_HTUNO = True Then
                    PO_FocusCtl = txtHtuNo
                    PO_ErrMsg = "発注Noを入力して下さい。"
                    Exit Try
                End If

                If txtSirskCd.Text = "" Then
                    PO_FocusCtl = txtSirskCd
                    PO_ErrMsg = "仕入先コードを入力して下さい。"
                    Exit Try
                End If

                ' The supplier is looked up across all usage kinds, and the fields below are then
                ' read from m_Sirsk. Only the not-found case gets its own message; other codes
                ' keep whatever message the call set.
                lngRtn = GetSirskStruct(txtSirskCd.Text, "", MstDef.defFindSiyoKbn.All)
                If lngRtn <> 0 Then
                    PO_FocusCtl = txtSirskCd
                    If lngRtn = Com01Def.C_ERR_NODATA Then
                        PO_ErrMsg = "入力された仕入先コードは存在しません。"
                    End If
                    Exit Try
                End If

                With m_Sirsk
                    txtSirskCd.Text = Trim(.CD)
                    txtSirskCd.Modified = False
                    SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                End With

                ' A supplier is accepted only when its usage kind is SiyoOn; any other value stops
                ' new-slip creation.
                If m_Sirsk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                    PO_ErrMsg = "指定されたデータは、仕入先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" &
                                ControlChars.CrLf &
                                "仕入先登録で使用区分の設定を変更して下さい。"
                    PO_FocusCtl = txtSirskCd
                    Exit Try
                End If

                With m_Target
                    .GENKAKE_FL = m_Sirsk.GENKAKE_FL
                    .TAX_PROC_FL = m_Sirsk.TAX_PROC_FL
                End With
                ' A non-zero KAKOU_PRN_FL on the supplier makes the slip a processing slip
                ' (Kakou); zero makes it a plain purchase (Sir).
                If m_Sirsk.KAKOU_PRN_FL <> 0 Then
                    m_Target.KAKOU_FL = FKDef.genmKakouFl.Kakou
                Else
                    m_Target.KAKOU_FL = FKDef.genmKakouFl.Sir
                End If

                '単価取得用の引数設定
                With m_FK08SirTnkArg
                    .SIRSK_CD = m_Sirsk.CD
                    .TKA_SYURUI = m_Sirsk.TKA_SYURUI
                    .TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE
                    ' Slip-level inclusive tax (DenUti) asks the price lookup for tax-included
                    ' prices (Komi); every other tax mode uses tax-excluded prices (Nuki).
                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        .ZeiType = FK08.FK08ZeiType.Komi
                    Else
                        .ZeiType = FK08.FK08ZeiType.Nuki
                    End If
                    .TAX_HSU_FL = m_Sirsk.TAX_HSU_FL
                    .KNG_HSU_FL = m_Sirsk.KNG_HSU_FL
                    .SIRHIN_TANKA_KBN = gunySIRHIN_TANKA_KBN
                    .USE_LASTTANKA = gkinoSIR_USE_LASTTANKA
                End With

                ResetKjnDate(m_KjnDate.DefaultDenYmd, m_KjnDate.DefaultDenYmd, False)

                ' A receipt number must belong to an existing receipt slip, must not already have
                ' an order and must not already be used by simultaneous purchase from sales. Only
                ' after that are the purchase lines built from it.
                If m_Target.JDATA_NO <> 0 Then
                    '受注No指定あり
                    lngRtn = m_clsJyu.GetOneDenpyo(m_Target.JDATA_NO, wkJyu, PO_ErrMsg, False, Nothing)
                    If lngRtn <> 0 Then
                        PO_FocusCtl = txtJyuNo
                        If lngRtn = Com01Def.C_ERR_NODATA Then
                            PO_ErrMsg = "入力された受注Noは存在しません。"
                        End If
                        Exit Try
                    End If

                    ' For both of these lookups only C_ERR_NODATA lets processing continue. A
                    ' result of 0 means a matching record exists, and any other code keeps the
                    ' lookup's own message.
                    lngRtn = Seek_D21_HTU_HD_JDataNo(m_Target.JDATA_NO, PO_ErrMsg)
                    If lngRtn <> Com01Def.C_ERR_NODATA Then
                        PO_FocusCtl = txtJyuNo
                        If lngRtn = 0 Then
                            PO_ErrMsg = "指定された受注Noは既に発注入力されています。"
                        End If
                        Exit Try
                    End If

                    lngRtn = Seek_D12_URI_BD_JDataNo(m_Target.JDATA_NO, PO_ErrMsg)
                    If lngRtn <> Com01Def.C_ERR_NODATA Then
                        PO_FocusCtl = txtJyuNo
                        If lngRtn = 0 Then
                            PO_ErrMsg = "指定された受注Noは既に売上同時仕入されています。"
                        End If
                        Exit Try
                    End If

                    ' C_ERR_NODATA here means the receipt slip has no line that can be purchased.
                    lngRtn = MakeSirData_From_JyuData(wkJyu, m_SirNew, PO_ErrMsg)
                    If lngRtn <> 0 Then
                        PO_FocusCtl = txtJyuNo
                        If lngRtn = Com01Def.C_ERR_NODATA Then
                            PO_ErrMsg = "指定された受注伝票には、仕入対象となる明細がありません。"
                        End If
                        Exit Try
                    End If
                End If
            Else
                '発注No指定あり
                lngRtn = m_clsHtu.GetOneDenpyo(m_Target.HDATA_NO, wkHtu, PO_ErrMsg, False, m_NyuukaInfo)
                If lngRtn <> 0 Then
                    PO_FocusCtl = txtHtuNo
                    If lngRtn = Com01Def.C_ERR_NODATA Then
                        PO_ErrMsg = "入力された発注Noは存在しません。"
                    End If
                    Exit Try
                End If

                ResetKjnDate(m_KjnDate.DefaultDenYmd, m_KjnDate.DefaultDenYmd, False)

                ' The supplier and payee come from the order slip. A supplier missing from the
                ' master is reported as a system error.
                lngRtn = GetSirskStruct(wkHtu.SIRSK_CD, wkHtu.SIHSK_CD, MstDef.defFindSiyoKbn.All)
                If lngRtn <> 0 Then
                    PO_FocusCtl = txtHtuNo
                    If lngRtn = Com01Def.C_ERR_NODATA Then
                        PO_ErrMsg = "システムエラーです。" &
                                    ControlChars.CrLf & ControlChars.CrLf &
                                    "指定発注伝票の仕入先コード（" & wkHtu.SIRSK_CD & "）が仕入先マスタから削除されているため、" &
                                    ControlChars.CrLf &
                                    "処理を続行できません"
                    End If
                    Exit Try
                End If

                With m_Sirsk
                    txtSirskCd.Text = Trim(.CD)
                    txtSirskCd.Modified = False
                End With

                If m_Sirsk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                    PO_ErrMsg = "指定されたデータは、仕入先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" &
                                ControlChars.CrLf &
                                "仕入先登録で使用区分の設定を変更して下さい。"
                    PO_FocusCtl = txtHtuNo
                    Exit Try
                End If

                ' In this branch the payment, tax and processing types come from the order slip,
                ' not from the supplier master as in the branch above.
                SetZeiKbnText(wkHtu.GENKAKE_FL, wkHtu.TAX_PROC_FL)

                With m_Target
                    .GENKAKE_FL = wkHtu.GENKAKE_FL
                    .TAX_PROC_FL = wkHtu.TAX_PROC_FL
                    .KAKOU_FL = wkHtu.KAKOU_FL
                End With

                '単価取得用の引数設定
                With m_FK08SirTnkArg
                    .SIRSK_CD = m_Sirsk.CD
                    .TKA_SYURUI = m_Sirsk.TKA_SYURUI
                    .TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE
                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        .ZeiType = FK08.FK08ZeiType.Komi
                    Else
                        .ZeiType = FK08.FK08ZeiType.Nuki
                    End If
                    .TAX_HSU_FL = m_Sirsk.TAX_HSU_FL
                    .KNG_HSU_FL = m_Sirsk.KNG_HSU_FL
                    .SIRHIN_TANKA_KBN = gunySIRHIN_TANKA_KBN
                    .USE_LASTTANKA = gkinoSIR_USE_LASTTANKA
                End With

                ' C_ERR_NODATA here means every line of the order has already been received, so
                ' there is nothing left to purchase.
                lngRtn = MakeSirData_From_HtuData(wkHtu, m_SirNew, PO_ErrMsg)
                If lngRtn <> 0 Then
                    PO_FocusCtl = txtHtuNo
                    If lngRtn = Com01Def.C_ERR_NODATA Then
                        PO_ErrMsg = "指定された発注伝票は全行入荷済みです。"
                    End If
                    Exit Try
                End If
            End If

            ' Reached only when every check in the taken branch has passed.
            nRet = 0

        Catch ex As Exception
            ' The exception text replaces any earlier message, and nRet stays at -255.
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString _
                & ControlChars.CrLf & sf.GetMethod().Name
        End Try

        Return nRet
    End Function

End Class
