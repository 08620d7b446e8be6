' Prepares the screen and the working records when the form enters its data-entry modes: new entry
' after a product code is given, edit or delete of an existing record, and copy-entry from a
' loaded record. Each entry routine follows the same order. It disables the form and clears
' working state, runs a check or numbering step, fills the header controls from shared records
' such as m_PrdNew, m_Tanto, m_Kanseihin and m_JyuMei, loads the grid from m_PrdNew.Bd and
' refreshes totals, then calls SubChangeMode. Failures are collected as text in errRtn instead of
' being thrown. A Finally block re-enables the form, sets focus and shows any message. Copy-entry
' also clears identity fields on the cloned record and its detail rows, and falls back to an error
' mode when it does not reach the end.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors


Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001


    '@@@ □新規モード移行時の処理①（品名コードが入力されたあと）
    Private Sub SubModeAdd_2()

        ' Collects the text shown in Finally. An early Return shows a message only if the routine
        ' that failed wrote into errRtn, and an empty string means nothing is displayed.
        Dim errRtn As String = ""
        ' Handed to ErrCheck_Add_1, which may name a control. In Finally that control gets focus
        ' if it is still enabled; otherwise focus moves to the next control in pnlHd.
        Dim PrevCtlName As Windows.Forms.Control = Nothing
        Dim rtn As Integer


        '例外発生に備える
        Try

            '////////////////////////
            '//  項目のクリア  //
            '////////////////////////
            Me.Enabled = False
            ' Clears the data-entry working state before the check below fills m_Target and the
            ' related fields again.
            HensuuClear_On_DataInput()

            ' No earlier record exists for a new entry, so the old-record buffer is emptied.
            m_PrdOld.Initialize()


            '//-----------------------------------
            '//  同じデータがすでに存在しないかチェックするとともに、
            '//  内部uDT_Target保持にかかわる項目および、必要な項目の画面への復元を行う
            rtn = ErrCheck_Add_1(PrevCtlName, errRtn)
            ' A nonzero result stops here without changing mode. Finally still re-enables the form
            ' and shows errRtn.
            If rtn <> 0 Then
                Return
            End If

            ' Each programmatic value is followed by Modified = False so that defaults and
            ' restored values are not counted as user edits.
            txtDenYmd.Text = m_KjnDate.DefaultDenYmd
            txtDenYmd.Modified = False
            ' The entry person defaults to the logged-in input user held in FK01.gstrInpMan.
            txtTanCd.Text = FK01.gstrInpMan  '//既定値は入力者
            txtTanCd.Modified = False

            ' Only a negative return aborts. Any other result, including the not-found case in the
            ' comment below, goes on and copies the lookup buffer FK02.gusrFK02_Tanto into
            ' m_Tanto.
            rtn = FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "")

            If rtn < 0 Then
                Return
            End If
            '// 検索したが見つからなかった
            m_Tanto = FK02.gusrFK02_Tanto

            '//１レコード分のデータが揃ったのでいったん内部変数にも格納
            With m_Tanto
                ' The labels show the name and business unit from the lookup result, which later
                ' fields such as the warehouse code also read from m_Tanto.
                lblTanRm.Text = .TAN_RM.Trim
                lblJigyouRm.Text = .JIGYOU_RM
            End With
            '//-----------------------------------

            m_Target.MEMO = ""

            ' MEMO was just set to an empty string, so in this routine this test always picks the
            ' "メモ 無" caption and the off color.
            If m_Target.MEMO.Trim = "" Then
                btnMemo.Text = "メモ 無"
                btnMemo.BackColor = CtlDef.btnColorMemoOff
            Else
                btnMemo.Text = "メモ 有"
                btnMemo.BackColor = CtlDef.btnColorMemoOn
            End If
            ' Carriage returns and line feeds become spaces so that a multi-line memo fits on the
            ' single-line label.
            lblMemo.Text = m_Target.MEMO.Trim().Replace(vbCr, " ").Replace(vbLf, " ")

            ' In new entry all three state radio buttons stay editable, because no stock data can
            ' exist yet.
            SetRadPrdStateFl(m_Target.PRD_STATE)
            radPrdState_Mi.Enabled = True
            radPrdState_Start.Enabled = True
            radPrdState_Finish.Enabled = True
            ' The state panel gets the normal form background, marking it as unlocked.
            pnlprdState.BackColor = FK01.gcolorFormBack

            '●後から追加項目
            '予定日
            txtYoteiYmd.Text = ""
            ' Planned, start and end dates begin empty for a new entry.
            txtYoteiYmd.Modified = False

            '開始日
            txtStartYmd.Text = ""
            txtStartYmd.Modified = False
            '終了日
            txtEndYmd.Text = ""
            txtEndYmd.Modified = False

            '倉庫CD
            txtSoukoCd.Text = m_Tanto.SOUKO_CD
            ' Warehouse code and name default to the values held on the entry person record.
            txtSoukoCd.Modified = False
            lblSoukoRm.Text = m_Tanto.SOUKO_RM

            'lotNo
            txtLotNo.Text = ""
            txtLotNo.Modified = False
            ' The lot sequence label is cleared here. The calculation below depends on that.
            lblLotRenban.Text = ""
            ' The lot number can be typed only when the product's LOT_FL equals the lot-managed
            ' value.
            If m_Kanseihin.LOT_FL = FKDef.genmLotFl.LOT Then    'LOT管理の場合
                txtLotNo.Enabled = True
            Else
                txtLotNo.Enabled = False
            End If

            '//　新規登録なので、パラメータ数値は初期値
            '// 先方、加工先をクリア
            txtSunpou_1.Value = 0
            ' Every quantity is zeroed first. Exactly one of the two branches below then fills
            ' them.
            txtSunpou_1.Modified = False
            txtSunpou_2.Value = 0
            txtSunpou_2.Modified = False
            txtSunpou_3.Value = 0
            txtSunpou_3.Modified = False
            txtSunpou_4.Value = 0
            txtSunpou_4.Modified = False
            txtTaniJur.Value = 0
            txtTaniJur.Modified = False
            txtInsu.Value = 0
            txtInsu.Modified = False
            txtJur.Value = 0
            txtJur.Modified = False

            ' A nonzero JMEI_SEQ means the entry is tied to an order detail, so dimensions, unit
            ' weight, count and quantity are copied from m_JyuMei. Otherwise they come from the
            ' product master and are calculated.
            If m_Target.JMEI_SEQ <> 0 Then
                txtJyuNo_Hd.Text = m_JyuMei.Hd_JYU_NO
                lblJyuInfo.Text = MakeSunpouMoji(m_JyuMei)
                txtSunpou_1.Value = m_JyuMei.SUNPOU_1
                txtSunpou_2.Value = m_JyuMei.SUNPOU_2
                txtSunpou_3.Value = m_JyuMei.SUNPOU_3
                txtSunpou_4.Value = m_JyuMei.SUNPOU_4
                txtTaniJur.Value = m_JyuMei.TANI_JUR
                txtInsu.Value = m_JyuMei.INSU
                txtJur.Value = m_JyuMei.JUR

            Else


                ' With no order detail, the order number and its dimension summary are cleared.
                txtJyuNo_Hd.Text = ""    'アイテムマスター.変動なので非表示となる
                lblJyuInfo.Text = ""

                '●新規明細（２レコード目）用
                txtSunpou_1.Value = m_Kanseihin.SUNPOU_1
                ' The dimensions come straight from the product master record m_Kanseihin.
                txtSunpou_2.Value = m_Kanseihin.SUNPOU_2
                txtSunpou_3.Value = m_Kanseihin.SUNPOU_3
                txtSunpou_4.Value = m_Kanseihin.SUNPOU_4

                'まず、変換前単位重量(txtTaniJur)を計算
                Dim wsTANI_JUR As Decimal = m_Kanseihin.TANI_JUR
                ' lblLotRenban was cleared above, and IsNumeric("") is False, so the lot sequence
                ' passed to the calculation stays 0 on this path.
                Dim wsRenbanLot As Integer = 0              'それには、ロット連番が必要だが引数で読み込んでいないので０とする
                If IsNumeric(lblLotRenban.Text) Then
                    wsRenbanLot = CInt(lblLotRenban.Text)
                End If

                ' The dimensions come from the controls just filled, and the specific gravity,
                ' weight-per-area, weight-method and lot flags come from the product master.
                AutoCalc_TaniJur(txtSunpou_1.Value, _
                 txtSunpou_2.Value, _
                 txtSunpou_3.Value, _
                 txtSunpou_4.Value, _
                 m_Kanseihin.HIJYU, _
                 m_Kanseihin.METUKE, _
                 wsRenbanLot, _
                 m_Kanseihin.JUR_KEI_FL, _
                 m_Kanseihin.LOT_FL, _
                 wsTANI_JUR, _
                 0, _
                 0, _
                 0)

                ' The calculated unit weight is shown, and a new line starts with a count of 1.
                txtTaniJur.Value = wsTANI_JUR
                txtInsu.Value = 1

                'AutoCalc_TaniJurの後に、数量(txtJur)を計算
                Dim wsJUR As Decimal = 0
                ' Must run after AutoCalc_TaniJur because it takes the freshly computed
                ' wsTANI_JUR, together with dimension 4 and the count. The quantity it returns in
                ' wsJUR is written to txtJur.
                AutoCalc_Jur(m_Kanseihin.JUR_KEI_FL, _
                wsTANI_JUR, _
                txtSunpou_4.Value, _
                txtInsu.Value, _
                m_Kanseihin.JUR_HSU_FL, _
                wsJUR)


                '■2015.02.26   IMES_1192   変換前単位重量、数量に小数点以下２位まで入力できるようにする ------------------------------
                txtJur.Value = wsJUR
                '■2015.02.26   IMES_1192   変換前単位重量、数量に小数点以下２位まで入力できるようにする ------------------------------

            End If

            ' The grid is loaded from the detail list m_PrdNew.Bd. On failure the routine returns
            ' before the mode changes.
            rtn = SetSpdFromList(m_PrdNew.Bd, errRtn)
            If rtn <> 0 Then
                Return
            End If

            ' Totals are recalculated only after the grid holds its rows.
            RefreshTotal(-1)

            '//-----------------------------------
            '//新規追加モードへ
            SubChangeMode(MyMode.Add_2)
            '//-----------------------------------

            '例外が発生した時の処理
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this form class and
            ' this routine.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errRtn = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

            '   ↑この関数名が表示される
        Finally
            ' Finally runs on the early Returns as well, so the form is re-enabled on every exit
            ' path.
            Me.Enabled = True
            ' Focus errors are swallowed here. Otherwise an exception raised inside Finally would
            ' skip the message box below.
            Try
                If Not PrevCtlName Is Nothing AndAlso PrevCtlName.Enabled Then
                    PrevCtlName.Focus()
                Else
                    Call Com09.SetFocusToNextControl(Me, pnlHd, True, True, True) '//エラーのためコントロール移動せず
                End If
                PrevCtlName = Nothing

            Catch ex As Exception

            End Try

            ' The message is shown after focus has been placed, so the user sees it over the
            ' intended control.
            If errRtn <> "" Then
                '//エラー表示
                MessageBox.Show(errRtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*
    '*  機能      : 修正モード移行時の処理削除モードへの移行時もコールされる）
    '*  
    '*  機能説明  : 
    '*  
    '*　備考
    '*  ---------   ---------------------------------------------------------
    '*  修正 　　：SubModeEdit, 削除　　：SubModeDelete
    '*  
    '*  
    '*  引数      : PI_Mode - [IN] 移行するモード（MyMode.Add_1等）
    '*  
    '*  戻り値    : なし
    '*  
    '*  作成      : 2014/07/11   
    '*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*
    Private Sub SubModeEdit_2(ByVal PI_Mode As MyMode)

        ' Same error, focus and Finally pattern as the new-entry routine. The caller's mode (edit
        ' or delete) is applied at the end.
        Dim errRtn As String = ""
        Dim PrevCtlName As Windows.Forms.Control = Nothing
        Dim rtn As Integer

        '例外発生に備える
        Try

            '///////////////////////////////
            '//  SPREAD及び他の表示項目のクリアルーチンはここに記述  //
            '///////////////////////////////
            Me.Enabled = False
            HensuuClear_On_DataInput()

            m_PrdOld.Initialize()

            '//-----------------------------------
            '//  同じデータがすでに存在しないかチェックするとともに、
            '//  内部uDT_Target保持にかかわる項目および、必要な項目の画面への復元を行う
            If PI_Mode = MyMode.Edit_2 And m_Kengen.Edit = False Or _
                PI_Mode = MyMode.Delete_2 Then
                ' And binds tighter than Or, so the test reads (Edit_2 without edit permission) or
                ' Delete_2. For example, Delete_2 locks value editing and all row operations even
                ' when edit permission is granted.
                With m_GamenKyoka
                    .EditValue = False
                    .RowAdd = False
                    .RowIns = False
                    .RowDel = False
                    .RowMov = False
                End With
            End If

            ' Returns nonzero when the record cannot be edited. The header and grid below are then
            ' left untouched.
            rtn = ErrCheck_Edit_1(PrevCtlName, errRtn, False)


            If rtn <> 0 Then
                Return
            End If
            With m_PrdNew
                ' The header is restored from m_PrdNew, the record being edited.
                lblKanseihinNm1.Text = .KANSEIHIN_NM1
                lblKanseihinNm2.Text = .KANSEIHIN_NM2
                txtDenYmd.Text = .DEN_YMD
                txtDenYmd.Modified = False

                With m_Tanto
                    ' The person fields stored on the record are copied into m_Tanto so that the
                    ' code and name labels show what was saved.
                    .TAN_CD = m_PrdNew.TAN_CD
                    .TAN_RM = m_PrdNew.TAN_RM
                    .BUKA_CD = m_PrdNew.BUKA_CD
                    .JIGYOU_CD = m_PrdNew.JIGYOU_CD
                    .JIGYOU_RM = m_PrdNew.JIGYOU_RM
                End With

                With m_Tanto
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False
                    lblTanRm.Text = .TAN_RM.Trim
                    lblJigyouRm.Text = .JIGYOU_RM
                End With

                ' The lookup replaces m_Tanto with current master data, but the labels above keep
                ' the names stored on the record.
                rtn = FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                If rtn < 0 Then
                    Return
                End If
                '// 検索したが見つからなかった
                m_Tanto = FK02.gusrFK02_Tanto

                ' The state radio buttons are set from m_Target.PRD_STATE before deciding whether
                ' they can change.
                SetRadPrdStateFl(m_Target.PRD_STATE)

                ' KanseihinLotCnt counts stock rows already created. When it is 0 the state can
                ' change; otherwise the radio buttons are disabled and the panel gets the locked
                ' color.
                If .KanseihinLotCnt = 0 Then
                    '在庫化データが発生していない場合は、変更可能
                    radPrdState_Mi.Enabled = True
                    radPrdState_Start.Enabled = True
                    radPrdState_Finish.Enabled = True
                    pnlprdState.BackColor = FK01.gcolorFormBack
                Else
                    radPrdState_Mi.Enabled = False
                    radPrdState_Start.Enabled = False
                    radPrdState_Finish.Enabled = False
                    pnlprdState.BackColor = CtlDef.lockedBackColor  '//薄い青 
                End If
                '●後から追加項目
                '予定日
                txtYoteiYmd.Text = .YOTEI_YMD
                txtYoteiYmd.Modified = False

                '開始日
                txtStartYmd.Text = .START_YMD
                txtStartYmd.Modified = False
                '終了日
                txtEndYmd.Text = .END_YMD
                txtEndYmd.Modified = False

                '倉庫CD
                txtSoukoCd.Text = .SOUKO_CD
                txtEndYmd.Modified = False
                lblSoukoRm.Text = .SOUKO_RM
                txtEndYmd.Modified = False

                '//---------------------------------------------------------------------------------------------------------
                '//  solt_no・setlot_renbanは、明細レベルになったので、中身は消さずに項目を非表示にする。 2014/09/08
                '//---------------------------------------------------------------------------------------------------------
                'lotNo
                txtLotNo.Text = Trim(.LOT_NO)
                txtLotNo.Modified = False
                ' Editable only when lot-managed and no stock rows exist. For example, a
                ' lot-managed product with KanseihinLotCnt = 2 has a read-only lot number.
                If m_Kanseihin.LOT_FL = FKDef.genmLotFl.LOT And .KanseihinLotCnt = 0 Then    'LOT管理の場合
                    txtLotNo.Enabled = True
                Else
                    txtLotNo.Enabled = False
                End If

                ' A lot sequence of 0 is shown as a blank label rather than "0".
                If .LOT_RENBAN = 0 Then
                    lblLotRenban.Text = ""
                Else
                    lblLotRenban.Text = CStr(.LOT_RENBAN)
                End If

                ' The memo moves into m_Target so that the memo button and label reflect the saved
                ' record.
                m_Target.MEMO = .MEMO

                If m_Target.MEMO.Trim = "" Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                lblMemo.Text = m_Target.MEMO.Trim().Replace(vbCr, " ").Replace(vbLf, " ")

                ' Order details are only displayed here. The quantities come from the saved record
                ' below, not from m_JyuMei as in new entry.
                If m_Target.JMEI_SEQ <> 0 Then
                    txtJyuNo_Hd.Text = m_JyuMei.Hd_JYU_NO
                    lblJyuInfo.Text = MakeSunpouMoji(m_JyuMei)
                Else
                    txtJyuNo_Hd.Text = ""    'アイテムマスター.変動なので非表示となる
                    lblJyuInfo.Text = ""
                End If

                txtSunpou_1.Value = .SUNPOU_1
                txtSunpou_2.Value = .SUNPOU_2
                txtSunpou_3.Value = .SUNPOU_3
                txtSunpou_4.Value = .SUNPOU_4
                ' Dimensions follow the same rule as the state buttons and are locked once stock
                ' rows exist.
                If .KanseihinLotCnt = 0 Then
                    txtSunpou_1.Enabled = True
                    txtSunpou_2.Enabled = True
                    txtSunpou_3.Enabled = True
                    txtSunpou_4.Enabled = True
                Else
                    txtSunpou_1.Enabled = False
                    txtSunpou_2.Enabled = False
                    txtSunpou_3.Enabled = False
                    txtSunpou_4.Enabled = False
                End If

                txtInsu.Value = .INSU
                txtInsu.Modified = False

                '■2015.02.24  IMES_1192  変換前単位重量、数量に小数点以下２位まで入力できるようにする ------------------------------
                txtTaniJur.Value = .TANI_JUR
                '■2015.02.24  IMES_1192  変換前単位重量、数量に小数点以下２位まで入力できるようにする ------------------------------

                txtTaniJur.Modified = False
                '// 2015.08.03 条件 
                If .KanseihinLotCnt = 0 Then
                    '在庫化データが発生していない場合は、変更可能
                    txtTaniJur.Enabled = True
                Else
                    ' Unit weight is locked under the same KanseihinLotCnt condition.
                    txtTaniJur.Enabled = False
                End If

                '■2015.02.24  IMES_1192  変換前単位重量、数量に小数点以下２位まで入力できるようにする ------------------------------
                txtJur.Value = .JUR
                '■2015.02.24  IMES_1192  変換前単位重量、数量に小数点以下２位まで入力できるようにする ------------------------------

                txtJur.Modified = False

                '// 登録金額・5/29追加
                Call SetNumericLabelText(lblUkeireKin, .KIN, "")
                '// 登録単価（員数） 6/12    
                Call SetNumericLabelText(lblUkeireTanka_Insu, .SUR_TANKA, "")
                '//登録単価(数量)
                Call SetNumericLabelText(lblUkeireTanka_Jur, .JUR_TANKA, "")


                'SPREAD表@@@------

                rtn = SetSpdFromList(m_PrdNew.Bd, errRtn)

                ' On a grid-load failure the routine returns before SubChangeMode, so the
                ' requested mode is not entered.
                If rtn <> 0 Then
                    Return
                End If

                ' Totals are recalculated only after the grid holds its rows.
                RefreshTotal(-1)

            End With

            '//-----------------------------------
            '修正モードへ（コントロール＆ボタン制御）
            SubChangeMode(PI_Mode)
            '//-----------------------------------

            '例外が発生した時の処理
        Catch ex As Exception
            ' The message names this method through frame 0 of the stack trace.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errRtn = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

            '   ↑この関数名が表示される
        Finally
            ' The form is re-enabled whether the routine finished, returned early or failed.
            Me.Enabled = True
            Try
                If Not PrevCtlName Is Nothing AndAlso PrevCtlName.Enabled Then
                    PrevCtlName.Focus()
                Else
                    Call Com09.SetFocusToNextControl(Me, pnlHd, True, True, True) '//エラーのためコントロール移動せず
                End If
                PrevCtlName = Nothing

            Catch ex As Exception

            End Try

            If errRtn <> "" Then
                '//エラー表示
                MessageBox.Show(errRtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*
    '*  機能      : [新規追加]モード初期処理
    '*  
    '*  引数      : なし
    '*  
    '*  戻り値    : なし
    '*  
    '*  備考      :
    '*  　　　　　　修正後（IMES_1169）
    '*  
    '*  作成      : 2014/06/19 新規
    '*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*/*
    Private Sub SubModeCopyAdd_2()

        ' Same error and focus pattern as the other entry routines, plus a completion flag that
        ' decides the fallback to an error mode.
        Dim errRtn As String = ""
        Dim PrevCtlName As Windows.Forms.Control = Nothing
        ' Stays empty when the numbering method is manual entry, which leaves the slip number
        ' field blank.
        Dim sDenNo As String = ""
        Dim rtn As Integer
        ' Set True only after the final switch to Add_2. If it is still False in Finally, the form
        ' goes to InitErr and the user is told to reopen the screen.
        Dim wAddJyuSta1Sw As Boolean = False

        Try


            '////////////////////////
            '//  項目のクリア  //
            '////////////////////////
            Me.Enabled = False
            '// 中でＳＰＲＥＡＤクリア  5/23変更　
            HensuuClear_On_DataInput()

            '//---------------------
            '//  新規データであれば、伝票番号をここで採番する。//
            With m_Saiban
                ' Issues a new slip number dated with the source record's slip date and fills the
                ' m_Saiban fields. It must run before m_PrdOld is cleared further down.
                rtn = FK01.FK01_GetSaiban(False, "A", m_PrdOld.DEN_YMD, .SAIBANHOU, .DATA_NO, .DEN_NO, errRtn, .MIN_NO, .MAX_NO)
            End With

            If rtn <> 0 Then
                Return
            End If

            ' Only numbering methods other than manual input put the issued number into the field.
            If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                sDenNo = CStr(m_Saiban.DEN_NO)
            End If

            txtDenNo.Text = sDenNo
            txtDenNo.Modified = False

            '//4/23  
            '//2014/06/04....JyutyuNo
            txtJyuNo.Text = ""
            txtJyuNo.Modified = False
            ' The product code comes from the source record.
            txtKanseihinCd.Text = m_PrdOld.KANSEIHIN_CD
            txtKanseihinCd.Modified = False
            lblKanseihinNm1.Text = m_PrdOld.KANSEIHIN_NM1
            ' Handles the product name labels. m_PrdNew is copied from m_PrdOld further down.
            lblKanseihinNm2.Text = m_PrdOld.KANSEIHIN_NM1

            '//-----------------------------------
            '// 仮にモードクラスを変数に戻す
            SubChangeMode(MyMode.Add_1)
            '//-----------------------------------


            '////////////////////
            '//  基本情報  /////'
            '////////////////////
            '//次から、予定日、開始日、完了予定日、品名をセット

            m_PrdNew = m_PrdOld.Clone

            ' The source record is cleared after cloning, so from here on only m_PrdNew carries
            ' its data.
            m_PrdOld.Initialize()


            '//既存の品名で登録する場合　これをセットしないと完了・休止などがコピーされてしまう
            With m_PrdNew
                ' Keys, slip number, order link, lot, audit fields and counters are reset, and
                ' CHECK_FL goes back to 0 (仮付け). Saving the copy then cannot carry over the source
                ' record's identity or its completion state.
                .DATA_NO = 0
                ' With these keys at 0, saving the copy creates a new record instead of updating
                ' the source.
                .DEN_NO = 0
                .JDATA_NO = 0
                .JYU_NO = ""
                .JMEI_SEQ = 0
                .LOT_RENBAN = 0
                .LOT_NO = ""
                .CHECK_FL = 0      '//仮付け
                .KanseihinLotCnt = 0
                .TRK_YMD = ""      '//登録年月日
                .MNT_YMD = ""      '//メンテ年月日
                .CHG_YMD = ""      '//変更年月日
                .INPMAN = ""       '//入力者
                .CNTER = -1
                .CNTER_Jyu = -1
            End With

            With m_Target
                ' m_Target gets the same zeroed keys, but it keeps the memo and production state
                ' of the source.
                .DATA_NO = 0
                .JDATA_NO = 0
                .MEMO = m_PrdNew.MEMO
                .PRD_STATE = m_PrdNew.PRD_STATE
            End With


            ' Recalculates reference dates from the copied planned and start dates.
            Call ResetKjnDate(m_PrdNew.YOTEI_YMD, m_PrdNew.START_YMD, False, False)

            ' The detail rows are cleared before the grid is loaded from them further down. A
            ' nonzero result stops the copy, and Finally then switches to InitErr.
            rtn = ClearBdList_ForCopyAdd(errRtn)
            If rtn <> 0 Then
                Return
            End If

            '///////////////////////////////
            '//  ACE登録内容の復元  //
            '///////////////////////////////
            With m_PrdNew
                lblKanseihinNm1.Text = .KANSEIHIN_NM1
                lblKanseihinNm2.Text = .KANSEIHIN_NM2

                txtDenYmd.Text = .DEN_YMD
                txtDenYmd.Modified = False

                With m_Tanto
                    .TAN_CD = m_PrdNew.TAN_CD
                    .TAN_RM = m_PrdNew.TAN_RM
                    .BUKA_CD = m_PrdNew.BUKA_CD
                    .JIGYOU_CD = m_PrdNew.JIGYOU_CD
                    .JIGYOU_RM = m_PrdNew.JIGYOU_RM
                End With

                With m_Tanto
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False
                    lblTanRm.Text = .TAN_RM.Trim
                    lblJigyouRm.Text = .JIGYOU_RM
                End With

                ' Same person lookup as in edit: only a negative result aborts, and m_Tanto is
                ' replaced by the lookup buffer.
                rtn = FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                If rtn < 0 Then
                    Return
                End If
                '// 検索したが見つからなかった
                m_Tanto = FK02.gusrFK02_Tanto
                SetRadPrdStateFl(m_Target.PRD_STATE)

                ' KanseihinLotCnt was reset to 0 above, so the state buttons are always editable
                ' in a copy.
                radPrdState_Mi.Enabled = True
                radPrdState_Start.Enabled = True
                radPrdState_Finish.Enabled = True
                pnlprdState.BackColor = FK01.gcolorFormBack

                '●後から追加項目
                '予定日
                txtYoteiYmd.Text = .YOTEI_YMD
                txtYoteiYmd.Modified = False

                '開始日
                txtStartYmd.Text = .START_YMD
                txtStartYmd.Modified = False
                '終了日
                txtEndYmd.Text = .END_YMD
                txtEndYmd.Modified = False

                '倉庫CD
                txtSoukoCd.Text = .SOUKO_CD
                txtEndYmd.Modified = False
                lblSoukoRm.Text = .SOUKO_RM
                txtEndYmd.Modified = False
                '//-------------------------------------------------------------------------
                '//   lot_no・lot_renban(solt_renban)は、明細行レベルになったので　見え消し  2014/09/08
                '//-------------------------------------------------------------------------
                'lotNo
                txtLotNo.Text = Trim(.LOT_NO)
                txtLotNo.Modified = False
                ' KanseihinLotCnt is 0 here, so this test depends only on LOT_FL. The assignment
                ' after it then enables the field in every case.
                If m_Kanseihin.LOT_FL = FKDef.genmLotFl.LOT And .KanseihinLotCnt = 0 Then    'LOT管理の場合
                    txtLotNo.Enabled = True
                Else
                    txtLotNo.Enabled = False
                End If
                '// 2015.08.02 追加　常に入力可とする
                txtLotNo.Enabled = True

                ' LOT_RENBAN was reset to 0 on the clone, so this always leaves the sequence label
                ' blank.
                If .LOT_RENBAN = 0 Then
                    lblLotRenban.Text = ""
                Else
                    lblLotRenban.Text = CStr(.LOT_RENBAN)
                End If
                '-------------------------------------------------------------------------

                m_Target.MEMO = .MEMO

                If m_Target.MEMO.Trim = "" Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If

                lblMemo.Text = m_Target.MEMO.Trim().Replace(vbCr, " ").Replace(vbLf, " ")

                ' JMEI_SEQ was reset to 0, so order-detail information is always cleared for a
                ' copy.
                txtJyuNo_Hd.Text = ""    'アイテムマスター.変動なので非表示となる
                lblJyuInfo.Text = ""

                txtSunpou_1.Value = .SUNPOU_1
                txtSunpou_2.Value = .SUNPOU_2
                txtSunpou_3.Value = .SUNPOU_3
                txtSunpou_4.Value = .SUNPOU_4
                '//  '//■2015.01.05  IMES_1061   既に他で入力されている現場からは不要なデータの入力を不可とする ------------------------------
                txtSunpou_1.Enabled = True
                txtSunpou_2.Enabled = True
                txtSunpou_3.Enabled = True
                txtSunpou_4.Enabled = True
                '//  '//■2015.01.05  IMES_1061   既に他で入力されている現場からは不要なデータの入力を不可とする ------------------------------

                txtInsu.Value = .INSU
                ' Since KanseihinLotCnt is 0, the unit-weight condition below leaves that field
                ' enabled.
                txtInsu.Modified = False

                '■2015.02.24   IMES_1192  変換前単位重量、数量に小数点以下２位まで入力できるようにする ------------------------------
                txtTaniJur.Value = .TANI_JUR
                '■2015.02.24   IMES_1192  変換前単位重量、数量に小数点以下２位まで入力できるようにする ------------------------------

                txtTaniJur.Modified = False
                '// 2015.08.03 条件 
                If .KanseihinLotCnt = 0 Then
                    '在庫化データが発生していない場合は、変更可能
                    txtTaniJur.Enabled = True
                Else
                    txtTaniJur.Enabled = False
                End If

                '■2015.02.24   IMES_1192  変換前単位重量、数量に小数点以下２位まで入力できるようにする ------------------------------
                txtJur.Value = .JUR
                '■2015.02.24   IMES_1192  変換前単位重量、数量に小数点以下２位まで入力できるようにする ------------------------------

                txtJur.Modified = False

                '// 登録金額・5/29追加
                Call SetNumericLabelText(lblUkeireKin, .KIN, "")
                '// 登録単価（員数） 6/12    
                Call SetNumericLabelText(lblUkeireTanka_Insu, .SUR_TANKA, "")
                '//登録単価(数量)
                Call SetNumericLabelText(lblUkeireTanka_Jur, .JUR_TANKA, "")

                'SPREAD表@@@------

                rtn = SetSpdFromList(m_PrdNew.Bd, errRtn)

                ' Returning here leaves wAddJyuSta1Sw False, so Finally forces InitErr.
                If rtn <> 0 Then
                    Return
                End If

                ' Totals are recalculated only after the grid holds its rows.
                RefreshTotal(-1)

            End With
            '//-----------------------------------
            '// 新規追加モードへ
            SubChangeMode(MyMode.Add_2)
            ' Reached only when every step succeeded.
            wAddJyuSta1Sw = True
            '//-----------------------------------

            '例外が発生した時の処理
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errRtn = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

            '   ↑この関数名が表示される
        Finally
            Me.Enabled = True
            ' Any early Return or exception leaves the flag False and puts the screen into
            ' InitErr.
            If wAddJyuSta1Sw = False Then
                Call SubChangeMode(MyMode.InitErr)
            End If

            Try

                If Not PrevCtlName Is Nothing AndAlso PrevCtlName.Enabled Then
                    PrevCtlName.Focus()
                Else
                    ' Moves focus to the next control in pnlHd when no control was named or the
                    ' named one is disabled.
                    Call Com09.SetFocusToNextControl(Me, pnlHd, True, True, True) '//エラーのためコントロール移動せず
                End If
                PrevCtlName = Nothing

            Catch ex As Exception

            End Try

            ' The specific error, if any, is shown first, followed by the instruction to close and
            ' reopen the screen.
            If errRtn <> "" Then
                '//エラー表示
                MessageBox.Show(errRtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' This second message appears whenever the copy did not complete, even when errRtn is
            ' empty.
            If wAddJyuSta1Sw = False Then
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" & vbCrLf & _
                                            "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try

    End Sub

    '//____________________________________________________________________________________________________
    '//処理サブルーチン　複写登録用に明細リストの項目をクリアする

    Private Function ClearBdList_ForCopyAdd(ByRef PO_ErrMsg As String) As Integer

        ' Stays at -255 if an exception occurs. It becomes 0 only after every row has been
        ' processed.
        Dim rtn As Integer = -255
        Dim wrkBd As CLS_D61_Prd.gtypPrdBd
        ' Each row is read into wrkBd, changed and assigned back to the same index, so the list
        ' ends up holding the cleared row.
        wrkBd = New CLS_D61_Prd.gtypPrdBd

        Try
            PO_ErrMsg = ""

            ' iCol walks every detail row index from 0 to Count - 1. An empty list skips the loop
            ' and returns 0.
            For iCol As Integer = 0 To m_PrdNew.Bd.Count - 1

                wrkBd = m_PrdNew.Bd.Item(iCol)      '//行を取ってきて

                '#1　先方、加工先、入庫、在庫の項目をクリア
                With wrkBd

                    '//データをクリア
                    .MEI_SEQ = 0
                    ' Per-row sequence, lot, audit fields and update counter are cleared so that
                    ' the copied rows are saved as new.
                    .LOT_NO = ""                           '//LOT番号
                    .LOT_RENBAN = 0
                    .RelayHtuMeiCnt = 0
                    .TRK_YMD = ""      '//登録年月日
                    .MNT_YMD = ""      '//メンテ年月日
                    .CHG_YMD = ""      '//変更年月日
                    .INPMAN = ""       '//入力者
                    ' -1 is the same counter value given to the header in a copy.
                    .CNTER = -1      '//DB_Prd_UPDカウンター

                    '#2
                    If FK01.gkinoPRD_INPUT_KOU_ROW = False Then
                        '//先方を０に
                        .K_SUNPOU_1 = 0
                        ' When FK01.gkinoPRD_INPUT_KOU_ROW is True, the K_ dimensions, warehouse,
                        ' count, quantity, price and amount stay as copied. Otherwise they are all
                        ' zeroed.
                        .K_SUNPOU_2 = 0
                        .K_SUNPOU_3 = 0
                        .K_SUNPOU_4 = 0
                        .K_SOUKO_CD = ""    '// 2015.08.28
                        .K_SOUKO_RM = ""    '// 2015.08.28
                        '// 先方の寸法、在庫コード、倉庫コードなどをここでクリア
                        .K_INSU = 0             '//員数
                        .K_JUR = 0             '//数量
                        .K_TANKA = 0             '//単価
                        .K_KIN = 0             '//金額
                        .K_TANI_JUR = 0
                    End If

                    '#3
                    If FK01.gkinoPRD_INPUT_KOU_ROW = False Then
                        '//加工先を0に
                        .N_SUNPOU_1 = 0
                        ' The N_ fields follow the same rule under the same flag.
                        .N_SUNPOU_2 = 0
                        .N_SUNPOU_3 = 0
                        .N_SUNPOU_4 = 0
                        .N_SOUKO_CD = ""    '// 2015.08.28
                        .N_SOUKO_RM = ""    '// 2015.08.28
                        .N_INSU = 0             '//員数
                        .N_JUR = 0             '//数量
                        .N_TANKA = 0             '//単価
                        .N_KIN = 0             '//金額
                        .N_TANI_JUR = 0
                    End If

                    '//クリアし終わったので、明細リストに格納
                    m_PrdNew.Bd(iCol) = wrkBd
                End With

            Next iCol


            ' Success is reported only after the loop completes.
            rtn = 0
            '例外発生処理
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The error text names this method through frame 0 of the stack trace.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name
        End Try

        ' The function's return value is set here, 0 on success and -255 on failure, with
        ' PO_ErrMsg holding the reason.
        ClearBdList_ForCopyAdd = rtn

    End Function

End Class
