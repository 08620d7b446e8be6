' Loads company setting values into the form's controls and later turns the user's edits into
' update lists. SetCtrlKaikeiBugyo and SetCtrlOption read rows from a DataTable keyed by setting
' name. They copy UNYO_VAL into each control and also into its Tag, which becomes the baseline for
' change detection. SetKousinList_kaisyaAll later compares each control's current value with that
' Tag and emits only the keys whose value differs. The loading methods must therefore run before
' the list is built, and rewriting a Tag moves the baseline. SetCtrlSonota fills the voucher-type
' check boxes and remarks from the list returned by FK07 in the same value-plus-Tag way.
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Partial Public Class FRM_C15_001
    Inherits FRM_COM01_001

#Region "メソッド"

#Region "会計システム側キー配列セット＆業務システム側キー情報一覧作成処理(SetKousinList_kaisyaAll)"
    ''' <summary>
    ''' 会計システム側キー配列セット＆業務システム側キー情報一覧作成処理
    ''' </summary>
    ''' <param name="PO_KeyList">更新キー項目一覧</param>
    ''' <param name="PO_ValList">更新キー値一覧</param>
    ''' <param name="PO_KaikeiOpeLog">操作履歴用会計用メッセージ情報一覧</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=>正常終了、0以外=>エラーコード</returns>
    ''' <remarks>
    ''' 会計システム側キー配列セット＆業務システム側キー情報一覧作成処理。
    ''' </remarks>
    Private Function SetKousinList_kaisyaAll(ByRef PO_KeyList As List(Of String), _
                                             ByRef PO_ValList As List(Of String), _
                                             ByRef PO_KaikeiOpeLog As List(Of String), _
                                             ByRef PO_OptionOpeLog As List(Of String), _
                                             ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless the Try block reaches its end, so callers can treat only 0 as success;
        ' any exception, including a combo with no SelectedItem, leaves it at -255.
        Dim RtnCode As Integer = -255       '戻り値

        ' The lists are appended to and never cleared, so callers should pass fresh lists. If an
        ' exception occurs partway through, the entries added before it stay in the lists even
        ' though -255 is returned.
        Try
            '初期処理
            PO_ErrMsg = ""

            '************************************************
            '会計用編集内容チェック、データセット
            '************************************************
            '会計ソフト
            If CStr(cboKAIKEI_SOFT.SelectedItem.Tag) <> CStr(cboKAIKEI_SOFT.Tag) Then
                ' Every block below uses the same rule: a key is added only when the current value
                ' differs from the Tag baseline. PO_KeyList and PO_ValList stay index-aligned
                ' because each change adds exactly once to each. Accounting items also add a
                ' "caption: shown text" line to PO_KaikeiOpeLog.
                PO_KeyList.Add("KAIKEI_SOFT")
                PO_ValList.Add(CStr(cboKAIKEI_SOFT.SelectedItem.Tag))
                PO_KaikeiOpeLog.Add(Me.lblTitleKAIKEI_SOFT.Text + ": " + cboKAIKEI_SOFT.SelectedItem.Text)
                ' Only the accounting-software change raises this flag, and nothing here resets it
                ' to False. Once set, it stays True across later calls until other code clears it.
                Me.m_chkKaikeiSoft = True
            End If
            '仕訳部門
            If CStr(cboSIWAKE_BMN.SelectedItem.Tag) <> CStr(cboSIWAKE_BMN.Tag) Then
                PO_KeyList.Add("SIWAKE_BMN")
                PO_ValList.Add(CStr(cboSIWAKE_BMN.SelectedItem.Tag))
                PO_KaikeiOpeLog.Add(Me.lblTitleSIWAKE_BMN.Text + ": " + cboSIWAKE_BMN.SelectedItem.Text)
            End If
            '赤黒転記区分
            If CStr(cboAKAKUROTENKI_KBN.SelectedItem.Tag) <> CStr(cboAKAKUROTENKI_KBN.Tag) Then
                PO_KeyList.Add("AKAKUROTENKI_KBN")
                PO_ValList.Add(CStr(cboAKAKUROTENKI_KBN.SelectedItem.Tag))
                PO_KaikeiOpeLog.Add(Me.lblTitleAKAKUROTENKI_KBN.Text + ": " + cboAKAKUROTENKI_KBN.SelectedItem.Text)
            End If
            '摘要強化区分
            If CStr(cboTENKIKYOKA_KBN.SelectedItem.Tag) <> CStr(cboTENKIKYOKA_KBN.Tag) Then
                PO_KeyList.Add("TENKIKYOKA_KBN")
                PO_ValList.Add(CStr(cboTENKIKYOKA_KBN.SelectedItem.Tag))
                PO_KaikeiOpeLog.Add(Me.lblTitleTENKIKYOKA_KBN.Text + ": " + cboTENKIKYOKA_KBN.SelectedItem.Text)
            End If
            '仮払い仮受消費税端数調整部門21和暦補正
            If Trim(txtBUGYO_21_WAREKI_HOSEI.Text) <> CStr(txtBUGYO_21_WAREKI_HOSEI.Tag) Then
                ' For the numeric fields the Tag holds the Integer stored by SetCtrlKaikeiBugyo,
                ' so CStr turns a loaded 5 into "5" before comparing it with the trimmed text. The
                ' log line uses the untrimmed Text, while the stored value is trimmed.
                PO_KeyList.Add("BUGYO_21_WAREKI_HOSEI")
                PO_ValList.Add(Trim(txtBUGYO_21_WAREKI_HOSEI.Text))
                PO_KaikeiOpeLog.Add(Me.lblTitleBUGYO_21_WAREKI_HOSEI.Text + ": " + txtBUGYO_21_WAREKI_HOSEI.Text)
            End If
            '仮払い仮受消費税端数調整部門Ｉ桁科目コード
            If Trim(txtBUGYO_I_KETA_KMK_CD.Text) <> CStr(txtBUGYO_I_KETA_KMK_CD.Tag) Then
                PO_KeyList.Add("BUGYO_I_KETA_KMK_CD")
                PO_ValList.Add(Trim(txtBUGYO_I_KETA_KMK_CD.Text))
                PO_KaikeiOpeLog.Add(Me.lblTitleBUGYO_I_KETA_KMK_CD.Text + ": " + txtBUGYO_I_KETA_KMK_CD.Text)
            End If
            '仮払い仮受消費税端数調整部門Ｉ桁補助科目コード
            If Trim(txtBUGYO_I_KETA_HJO_CD.Text) <> CStr(txtBUGYO_I_KETA_HJO_CD.Tag) Then
                PO_KeyList.Add("BUGYO_I_KETA_HJO_CD")
                PO_ValList.Add(Trim(txtBUGYO_I_KETA_HJO_CD.Text))
                PO_KaikeiOpeLog.Add(Me.lblTitleBUGYO_I_KETA_HJO_CD.Text + ": " + txtBUGYO_I_KETA_HJO_CD.Text)
            End If
            '仮払い仮受消費税端数調整部門Ｉ桁部門コード
            If Trim(txtBUGYO_I_KETA_BMN_CD.Text) <> CStr(txtBUGYO_I_KETA_BMN_CD.Tag) Then
                PO_KeyList.Add("BUGYO_I_KETA_BMN_CD")
                PO_ValList.Add(Trim(txtBUGYO_I_KETA_BMN_CD.Text))
                PO_KaikeiOpeLog.Add(Me.lblTitleBUGYO_I_KETA_BMN_CD.Text + ": " + txtBUGYO_I_KETA_BMN_CD.Text)
            End If
            '仮払い仮受消費税端数調整部門Ｉ桁取引先コード
            If Trim(txtBUGYO_I_KETA_TORSK_CD.Text) <> CStr(txtBUGYO_I_KETA_TORSK_CD.Tag) Then
                PO_KeyList.Add("BUGYO_I_KETA_TORSK_CD")
                PO_ValList.Add(Trim(txtBUGYO_I_KETA_TORSK_CD.Text))
                PO_KaikeiOpeLog.Add(Me.lblTitleBUGYO_I_KETA_TORSK_CD.Text + ": " + txtBUGYO_I_KETA_TORSK_CD.Text)
            End If
            '仮払い仮受消費税端数調整部門Ｉ桁伝番
            If Trim(txtBUGYO_I_KETA_DENNO.Text) <> CStr(txtBUGYO_I_KETA_DENNO.Tag) Then
                ' The key is BUGYO_I_KETA_DEN_NO, the same row key SetCtrlKaikeiBugyo loads this
                ' control from, even though the control names say DENNO.
                PO_KeyList.Add("BUGYO_I_KETA_DEN_NO")
                PO_ValList.Add(Trim(txtBUGYO_I_KETA_DENNO.Text))
                PO_KaikeiOpeLog.Add(Me.lblTitleBUGYO_I_KETA_DENNO.Text + ": " + txtBUGYO_I_KETA_DENNO.Text)
            End If

            '************************************************
            '業務用編集内容チェック、データセット
            '************************************************
            '未払管理オプション
            If CStr(cboMIHARAI_OPTION.SelectedItem.Tag) <> CStr(cboMIHARAI_OPTION.Tag) Then
                ' Business-side options add a key and value but no operation-log line, so
                ' PO_KaikeiOpeLog covers only the accounting items above.
                PO_KeyList.Add("MIHARAI_OPTION")
                PO_ValList.Add(CStr(cboMIHARAI_OPTION.SelectedItem.Tag))
            End If

            'FBオプション
            If CStr(cboFB_HIKI_NYUKIN_OPTION.SelectedItem.Tag) <> CStr(cboFB_HIKI_NYUKIN_OPTION.Tag) Then
                PO_KeyList.Add("FB_HIKI_NYUKIN_OPTION")
                PO_ValList.Add(CStr(cboFB_HIKI_NYUKIN_OPTION.SelectedItem.Tag))
            End If

            ' Both sides are trimmed, so padding alone never counts as a change. When the FAQ row
            ' was absent, SetCtrlOption set the Tag to "", so leaving the box blank also emits
            ' nothing.
            If Trim(txtFAQ_VerNo.Text).Trim <> CStr(txtFAQ_VerNo.Tag).Trim Then
                PO_KeyList.Add("FAQ_VerNo")
                PO_ValList.Add(Trim(txtFAQ_VerNo.Text))
            End If

            If Trim(txtFAQ_UserId.Text).Trim <> CStr(txtFAQ_UserId.Tag).Trim Then
                PO_KeyList.Add("FAQ_UserId")
                PO_ValList.Add(Trim(txtFAQ_UserId.Text))
            End If

            '正常終了
            RtnCode = 0

        Catch ex As Exception
            ' The error text is built from the exception message followed by the current method's
            ' declaring type and name.
            Dim currentStack As StackFrame

            ' Frame 0 of a StackTrace created here is this method itself, so the message names
            ' SetKousinList_kaisyaAll whichever statement threw.
            currentStack = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        currentStack.GetMethod.ReflectedType.ToString & vbCrLf & _
                        currentStack.GetMethod.Name
        End Try

        ' On failure PO_ErrMsg carries the message and the return is -255; on success PO_ErrMsg is
        ' "" and the return is 0.
        Return RtnCode
    End Function
#End Region

#Region "画面コントロール（その他）にデータをセット(SetCtrlSonota)"
    ''' <summary>
    ''' 画面コントロール（その他）にデータをセット
    ''' </summary>
    ''' <remarks>
    ''' 画面コントロール（その他）にデータをセット。
    ''' </remarks>
    Private Sub SetCtrlSonota()
        Dim W_DenKu As FK07.gtypFK07Denku() = Nothing
        Dim W_KBN As String = "6"
        Dim W_combo As Ctl_GcColorCombo = Nothing
        Dim W_str As String = ""

        ' Asks FK07 for the voucher-type entries of class "6", which land in W_DenKu. The combo
        ' and string arguments are passed only to satisfy the signature.
        FK07.FK07_SetDenkuLst(W_KBN, W_DenKu, W_combo, W_str, -1, "", False)
        For Rno = 0 To W_DenKu.Length - 1
            ' Codes are trimmed before matching, so padded codes still hit their cases. Entries
            ' with any other code are skipped, and a code absent from the list leaves its controls
            ' as they were.
            W_str = W_DenKu(Rno).DENKU_CD.Trim
            Select Case W_str
                Case "61W"
                    ' The check box mirrors whether SIYO_KBN equals SiyoOn. Its Tag keeps the same
                    ' state as "1" or "0", and the remark box gets the trimmed remark as both Text
                    ' and Tag, giving a baseline for later comparison.
                    chkNykFuriDenku_Siyo_1.Checked = (W_DenKu(Rno).SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn)
                    chkNykFuriDenku_Siyo_1.Tag = If(W_DenKu(Rno).SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn, "1", "0")
                    txtNykFuriDenku_Rm_1.Text = W_DenKu(Rno).DENKU_RM.Trim
                    txtNykFuriDenku_Rm_1.Tag = W_DenKu(Rno).DENKU_RM.Trim
                Case "61X"
                    chkNykFuriDenku_Siyo_2.Checked = (W_DenKu(Rno).SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn)
                    chkNykFuriDenku_Siyo_2.Tag = If(W_DenKu(Rno).SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn, "1", "0")
                    txtNykFuriDenku_Rm_2.Text = W_DenKu(Rno).DENKU_RM.Trim
                    txtNykFuriDenku_Rm_2.Tag = W_DenKu(Rno).DENKU_RM.Trim

                Case "61Y"
                    ' 61Y and 61Z fill the second pair of check box and remark controls in the
                    ' same way as 61W and 61X above.
                    chkNykNebiDenku_Siyo_1.Checked = (W_DenKu(Rno).SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn)
                    chkNykNebiDenku_Siyo_1.Tag = If(W_DenKu(Rno).SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn, "1", "0")
                    txtNykNebiDenku_Rm_1.Text = W_DenKu(Rno).DENKU_RM.Trim
                    txtNykNebiDenku_Rm_1.Tag = W_DenKu(Rno).DENKU_RM.Trim
                Case "61Z"
                    chkNykNebiDenku_Siyo_2.Checked = (W_DenKu(Rno).SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn)
                    chkNykNebiDenku_Siyo_2.Tag = If(W_DenKu(Rno).SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn, "1", "0")
                    txtNykNebiDenku_Rm_2.Text = W_DenKu(Rno).DENKU_RM.Trim
                    txtNykNebiDenku_Rm_2.Tag = W_DenKu(Rno).DENKU_RM.Trim
            End Select
        Next
    End Sub
#End Region

#Region "画面コントロール（会計・部課）にデータをセット(SetCtrlKaikeiBugyo)"
    ''' <summary>
    ''' 画面コントロール（会計・部課）にデータをセット
    ''' </summary>
    ''' <param name="PO_dt">会社管理用データテーブル</param>
    ''' <param name="PI_kaisiYmd">開始年月日</param>
    ''' <remarks>
    ''' 画面コントロール（会計・部課）にデータをセット。
    ''' </remarks>
    Private Sub SetCtrlKaikeiBugyo(ByRef PO_dt As DataTable,
                                   ByVal PI_kaisiYmd As String)
        ' Ten settings are handled by position: items 0 to 3 are combos and items 4 to 9 are
        ' numeric boxes. Each has a title label and a caption label.
        Dim W_keyNM As String                                   '項目名　
        Dim W_dtr As DataRow                                    '会計Ｍデータロウ
        Dim W_ctrlLbl As Windows.Forms.Label = Nothing          'ラベル
        Dim W_ctrlCmb As Ctl_GcColorCombo = Nothing             'コンボコントロール
        Dim W_ctrlTxt As Ctl_GcColorText = Nothing              'テキストコントロール
        Dim W_ctrlNum As Ctl_GcColorNum = Nothing               '数値コントロール
        Dim W_ctrlCap As Windows.Forms.Label = Nothing          'キャプション

        '　項目数分ループ処理　'
        For i As Integer = 0 To 9
            ' Only the value controls are reset. Each case assigns just one of them, so without
            ' the reset the combo from item 3 would still be set on item 4 and get altered again.
            ' The labels need no reset because every case assigns both.
            W_ctrlCmb = Nothing
            W_ctrlTxt = Nothing
            W_ctrlNum = Nothing
            Select Case i
                Case 0
                    W_keyNM = "KAIKEI_SOFT"
                    W_ctrlLbl = lblTitleKAIKEI_SOFT
                    W_ctrlCmb = cboKAIKEI_SOFT
                    W_ctrlCap = lblKAIKEI_SOFT
                Case 1
                    W_keyNM = "SIWAKE_BMN"
                    W_ctrlLbl = lblTitleSIWAKE_BMN
                    W_ctrlCmb = cboSIWAKE_BMN
                    W_ctrlCap = lblSIWAKE_BMN
                Case 2
                    W_keyNM = "AKAKUROTENKI_KBN"
                    W_ctrlLbl = lblTitleAKAKUROTENKI_KBN
                    W_ctrlCmb = cboAKAKUROTENKI_KBN
                    W_ctrlCap = lblAKAKUROTENKI_KBN
                Case 3
                    W_keyNM = "TENKIKYOKA_KBN"
                    W_ctrlLbl = lblTitleTENKIKYOKA_KBN
                    W_ctrlCmb = cboTENKIKYOKA_KBN
                    W_ctrlCap = lblTENKIKYOKA_KBN
                Case 4
                    W_keyNM = "BUGYO_21_WAREKI_HOSEI"
                    W_ctrlLbl = lblTitleBUGYO_21_WAREKI_HOSEI
                    W_ctrlNum = txtBUGYO_21_WAREKI_HOSEI
                    W_ctrlCap = lblBUGYO_21_WAREKI_HOSEI
                Case 5
                    W_keyNM = "BUGYO_I_KETA_KMK_CD"
                    W_ctrlLbl = lblTitleBUGYO_I_KETA_KMK_CD
                    W_ctrlNum = txtBUGYO_I_KETA_KMK_CD
                    W_ctrlCap = lblBUGYO_I_KETA_KMK_CD
                Case 6
                    W_keyNM = "BUGYO_I_KETA_HJO_CD"
                    W_ctrlLbl = lblTitleBUGYO_I_KETA_HJO_CD
                    W_ctrlNum = txtBUGYO_I_KETA_HJO_CD
                    W_ctrlCap = lblBUGYO_I_KETA_HJO_CD
                Case 7
                    W_keyNM = "BUGYO_I_KETA_BMN_CD"
                    W_ctrlLbl = lblTitleBUGYO_I_KETA_BMN_CD
                    W_ctrlNum = txtBUGYO_I_KETA_BMN_CD
                    W_ctrlCap = lblBUGYO_I_KETA_BMN_CD
                Case 8
                    W_keyNM = "BUGYO_I_KETA_TORSK_CD"
                    W_ctrlLbl = lblTitleBUGYO_I_KETA_TORSK_CD
                    W_ctrlNum = txtBUGYO_I_KETA_TORSK_CD
                    W_ctrlCap = lblBUGYO_I_KETA_TORSK_CD
                Case Else
                    W_keyNM = "BUGYO_I_KETA_DEN_NO"
                    W_ctrlLbl = lblTitleBUGYO_I_KETA_DENNO
                    W_ctrlNum = txtBUGYO_I_KETA_DENNO
                    W_ctrlCap = lblBUGYO_I_KETA_DENNO
            End Select
            ' Rows.Find looks up by primary key, so PO_dt must have its key set on the
            ' setting-name column. When no row is found, that item's visibility, value, Tag and
            ' ReadOnly are all left as they were.
            W_dtr = PO_dt.Rows.Find(W_keyNM)
            If W_dtr Is Nothing = False Then
                ' Only HYOJI_OK exactly "1" shows the item; any other value hides it.
                If CStr(W_dtr("HYOJI_OK")) = "1" Then
                    W_ctrlLbl.Visible = True
                    If W_ctrlCmb Is Nothing = False Then W_ctrlCmb.Visible = True
                    If W_ctrlTxt Is Nothing = False Then W_ctrlTxt.Visible = True
                    If W_ctrlNum Is Nothing = False Then W_ctrlNum.Visible = True
                    If W_ctrlCap Is Nothing = False Then W_ctrlCap.Visible = True
                    W_ctrlLbl.Text = Trim(CStr(W_dtr("KEY_NM")))
                    If W_ctrlCmb Is Nothing = False Then
                        ' UNYO_VAL is used as the item index, so a stored "2" selects the third
                        ' entry. The Tag keeps the string that SetKousinList_kaisyaAll compares
                        ' against the selected item's Tag.
                        W_ctrlCmb.SelectedIndex = CInt(W_dtr("UNYO_VAL"))
                        W_ctrlCmb.Tag = CStr(W_dtr("UNYO_VAL"))
                    End If
                    If W_ctrlTxt Is Nothing = False Then
                        W_ctrlTxt.Text = Trim(CStr(W_dtr("UNYO_VAL")))
                        W_ctrlTxt.Tag = CStr(W_dtr("UNYO_VAL"))
                    End If
                    If W_ctrlNum Is Nothing = False Then
                        ' Value and Tag both get the Integer form. A UNYO_VAL that is not numeric
                        ' makes CInt throw, and nothing in this method catches it.
                        W_ctrlNum.Value = CInt(W_dtr("UNYO_VAL"))
                        W_ctrlNum.Tag = CInt(W_dtr("UNYO_VAL"))
                    End If
                    W_ctrlCap.Text = Trim(CStr(W_dtr("CAPTION")))
                    ' Both sides are eight-digit yyyyMMdd strings, so string order matches date
                    ' order and "<=" means the start date is today or earlier. Once started, the
                    ' item is locked unless HENKO_OK is "1". Because And evaluates every operand,
                    ' HENKO_OK is converted even when the start date is empty, and then the
                    ' empty-string check alone makes the item editable.
                    If PI_kaisiYmd <> "" And PI_kaisiYmd <= Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) And CStr(W_dtr("HENKO_OK")) <> "1" Then
                        If W_ctrlCmb Is Nothing = False Then W_ctrlCmb.ReadOnly = True
                        If W_ctrlTxt Is Nothing = False Then W_ctrlTxt.ReadOnly = True
                        If W_ctrlNum Is Nothing = False Then W_ctrlNum.ReadOnly = True
                    Else
                        If W_ctrlCmb Is Nothing = False Then W_ctrlCmb.ReadOnly = False
                        If W_ctrlTxt Is Nothing = False Then W_ctrlTxt.ReadOnly = False
                        If W_ctrlNum Is Nothing = False Then W_ctrlNum.ReadOnly = False
                    End If
                Else
                    ' The hide branch does not touch values, Tags or ReadOnly, so those keep
                    ' whatever they held before this call.
                    W_ctrlLbl.Visible = False
                    If W_ctrlCmb Is Nothing = False Then W_ctrlCmb.Visible = False
                    If W_ctrlTxt Is Nothing = False Then W_ctrlTxt.Visible = False
                    If W_ctrlNum Is Nothing = False Then W_ctrlNum.Visible = False
                    W_ctrlCap.Visible = False
                End If
            End If
        Next
    End Sub
#End Region

#Region "画面コントロール（オプション）にデータをセット(SetCtrlOption)"
    ''' <summary>
    ''' 画面コントロール（オプション）にデータを設定  
    ''' </summary>
    ''' <param name="PO_dt">会社管理用データテーブル</param>
    ''' <param name="PI_kaisiYmd">開始年月日</param>
    Private Sub SetCtrlOption(ByRef PO_dt As DataTable,
                              ByVal PI_kaisiYmd As String)
        Dim W_keyNM As String = "" '項目名　
        Dim W_dtr As DataRow '会計Ｍデータロウ
        Dim W_ctrlLbl As Windows.Forms.Label = Nothing 'ラベル
        Dim W_ctrlCmb As Ctl_GcColorCombo = Nothing 'コンボコントロール
        Dim W_ctrlCap As Windows.Forms.Label = Nothing 'キャプション

        '　オプション
        For i As Integer = 0 To 2
            W_ctrlCmb = Nothing
            Select Case i
                Case 0
                    W_keyNM = "MIHARAI_OPTION"
                    W_ctrlLbl = lblTitleMIHARAI_OPTION
                    W_ctrlCmb = cboMIHARAI_OPTION
                    W_ctrlCap = lblMIHARAI_OPTION
                Case 1
                    W_keyNM = "FB_HIKI_NYUKIN_OPTION"
                    W_ctrlLbl = lblTitleFB_HIKI_NYUKIN_OPTION
                    W_ctrlCmb = cboFB_HIKI_NYUKIN_OPTION
                    W_ctrlCap = lblFB_HIKI_NYUKIN_OPTION
                Case 2
                    W_keyNM = "WR_OPTION"
                    W_ctrlLbl = lblTitleWEB_REPORT_OPTION
                    W_ctrlCmb = cboWEB_REPORT_OPTION
                    W_ctrlCap = lblWEB_REPORT_OPTION
            End Select
            W_dtr = PO_dt.Rows.Find(W_keyNM)
            If W_dtr Is Nothing = False Then
                W_ctrlLbl.Visible = True
                If W_ctrlCmb Is Nothing = False Then W_ctrlCmb.Visible = True
                If W_ctrlCap Is Nothing = False Then W_ctrlCap.Visible = True
                W_ctrlLbl.Text = Trim(CStr(W_dtr("KEY_NM")))
                If W_ctrlCmb Is Nothing = False Then
                    ' The combo selection is handed to FK04 with the stored value, rather than set
                    ' by index as for the accounting combos. The Tag holds the untrimmed UNYO_VAL
                    ' string for the later comparison.
                    FK04.FK04_GetComboSelectIndex(CObj(W_ctrlCmb), CStr(W_dtr("UNYO_VAL")), True, 0, 0)
                    W_ctrlCmb.Tag = CStr(W_dtr("UNYO_VAL"))
                End If
                W_ctrlCap.Text = Trim(CStr(W_dtr("CAPTION")))
            End If
        Next

        'FAQ VerNo
        W_dtr = PO_dt.Rows.Find("FAQ_VerNo")
        ' A missing row blanks both Text and Tag, so a box the user leaves empty compares equal
        ' and adds no key.
        If W_dtr Is Nothing = True Then
            txtFAQ_VerNo.Text = ""
            txtFAQ_VerNo.Tag = ""
        Else
            txtFAQ_VerNo.Text = CStr(W_dtr("UNYO_VAL")).Trim
            txtFAQ_VerNo.Tag = CStr(W_dtr("UNYO_VAL")).Trim
        End If

        'FAQ UserId
        W_dtr = PO_dt.Rows.Find("FAQ_UserId")
        If W_dtr Is Nothing = True Then
            txtFAQ_UserId.Text = ""
            txtFAQ_UserId.Tag = ""
        Else
            txtFAQ_UserId.Text = CStr(W_dtr("UNYO_VAL")).Trim
            txtFAQ_UserId.Tag = CStr(W_dtr("UNYO_VAL")).Trim
        End If
        ' Runs after both FAQ boxes are filled because the URL is built from their current Text;
        ' moving it earlier would show a URL from stale values.
        lblFAQ_Url.Text = FK01.GetFAQ_Url(txtFAQ_VerNo.Text, txtFAQ_UserId.Text)

        'ログ保持期間月数
        W_dtr = PO_dt.Rows.Find("LOGSAVE_MONTH")
        ' A missing row clears the text and Tag but leaves lblOpelogSaveMo's caption unchanged,
        ' unlike the web-report items below, which also blank their caption.
        If W_dtr Is Nothing = True Then
            txtOpelogSaveMo.Text = ""
            txtOpelogSaveMo.Tag = ""
        Else
            txtOpelogSaveMo.Text = CStr(W_dtr("UNYO_VAL")).Trim
            lblOpelogSaveMo.Text = Trim(CStr(W_dtr("CAPTION")))
            txtOpelogSaveMo.Tag = CStr(W_dtr("UNYO_VAL")).Trim
        End If

        'WEB_REPORT_OP契約ID
        W_dtr = PO_dt.Rows.Find("WR_KEIYAKU_ID")
        ' Each web-report item takes its value and caption from its row. A missing row blanks the
        ' box, its caption label and its Tag together, so the baseline stays consistent with what
        ' is shown.
        If W_dtr Is Nothing = True Then
            txtWEB_REPORT_OP_KeiyakuId.Text = ""
            lblWEB_REPORT_OP_KeiyakuId.Text = ""
            txtWEB_REPORT_OP_KeiyakuId.Tag = ""
        Else
            txtWEB_REPORT_OP_KeiyakuId.Text = CStr(W_dtr("UNYO_VAL")).Trim
            lblWEB_REPORT_OP_KeiyakuId.Text = CStr(W_dtr("CAPTION")).Trim
            txtWEB_REPORT_OP_KeiyakuId.Tag = CStr(W_dtr("UNYO_VAL")).Trim
        End If

        'WEB_REPORT_OPサーバー
        W_dtr = PO_dt.Rows.Find("WR_SERVER_NAME")
        If W_dtr Is Nothing = True Then
            txtWEB_REPORT_OP_ServerNm.Text = ""
            lblWEB_REPORT_OP_ServerNm.Text = ""
            txtWEB_REPORT_OP_ServerNm.Tag = ""
        Else
            txtWEB_REPORT_OP_ServerNm.Text = CStr(W_dtr("UNYO_VAL")).Trim
            lblWEB_REPORT_OP_ServerNm.Text = CStr(W_dtr("CAPTION")).Trim
            txtWEB_REPORT_OP_ServerNm.Tag = CStr(W_dtr("UNYO_VAL")).Trim
        End If

        'WEB_REPORT_OPDB名
        W_dtr = PO_dt.Rows.Find("WR_DB_NAME")
        If W_dtr Is Nothing = True Then
            txtWEB_REPORT_OP_DBNm.Text = ""
            lblWEB_REPORT_OP_DBNm.Text = ""
            txtWEB_REPORT_OP_DBNm.Tag = ""
        Else
            txtWEB_REPORT_OP_DBNm.Text = CStr(W_dtr("UNYO_VAL")).Trim
            lblWEB_REPORT_OP_DBNm.Text = CStr(W_dtr("CAPTION")).Trim
            txtWEB_REPORT_OP_DBNm.Tag = CStr(W_dtr("UNYO_VAL")).Trim
        End If

        'WEB_REPORT_OPDBユーザー
        W_dtr = PO_dt.Rows.Find("WR_DB_USER_NAME")
        If W_dtr Is Nothing = True Then
            txtWEB_REPORT_OP_DBUserNm.Text = ""
            lblWEB_REPORT_OP_DBUserNm.Text = ""
            txtWEB_REPORT_OP_DBUserNm.Tag = ""
        Else
            txtWEB_REPORT_OP_DBUserNm.Text = CStr(W_dtr("UNYO_VAL")).Trim
            lblWEB_REPORT_OP_DBUserNm.Text = CStr(W_dtr("CAPTION")).Trim
            txtWEB_REPORT_OP_DBUserNm.Tag = CStr(W_dtr("UNYO_VAL")).Trim
        End If
    End Sub
#End Region

#End Region
End Class
