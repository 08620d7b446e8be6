' Handles the header inputs of the FRM_D57_001 screen: looking up a 整備売上 slip by number in Edit
' modes or a 検収 slip in Add_1, copying its customer and site into the header boxes and m_Target,
' opening the customer and site master programs, looking up the 担当者, and editing the memo. KeyDown
' handlers mostly mark a box Modified and leave the database query to the matching Validating
' handler, which runs only while Modified is True and clears it at the end, so one value is never
' queried twice. m_Mode decides which boxes do lookups and what btnHyoji_Click does next. m_Target
' carries the selected slip's numbers and codes to later steps. m_bAutoDenpyoBox records whether a
' lookup succeeded, and g_sMemo passes the memo to and from FRM_D57_002.
Partial Public Class FRM_D57_001
    Inherits FRM_COM01_001

    '------------------------------------------------------------------------------------------------
    '   メンバー変数
    '------------------------------------------------------------------------------------------------


    '20150408233311 ADD START
    '20150408233311 ADD E N D
    '20150420181805 ADD START
    Private m_Tanto As FK02.gtypTanto_Rec
    '20150420181805 ADD E N D


    '手動起動時の建機売上データの事業場CD

    '------------------------------------------------------------------------------------------------
    '   画面定数の定義
    '------------------------------------------------------------------------------------------------
    '画面名称
    'マスタキック用


    ''' <summary>
    ''' 整備売上入力№の変更事項処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtSeibiUriNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSeibiUriNo.KeyDown

        ' The lookup screen fills this list; after a 0 return only element 0 is read.
        Dim List As New List(Of FK03SEU.gtypFK03Seu) '伝票検索用リスト


        ' Only Return, Space and F4 reach the code below; every other key exits with e.Handled
        ' left False, so normal typing is unaffected.
        Select Case e.KeyCode
            Case Keys.Return, Keys.Space, Keys.F4


            Case Else
                Exit Sub

        End Select


        ' Space and F4 open the lookup screen; Return is handled by the ElseIf branch further
        ' down.
        If e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Space Then
            'キー制御
            If Me.txtSeibiUriNo.ReadOnly = True Then
                ' A read-only box ignores the lookup keys, and the key is left unhandled.
                Exit Sub
            End If

            'キー制御
            e.Handled = True
            '============================================================サブ画面起動
            Dim Ret As Integer
            ' Ret 0 means a row was chosen and placed in List. Any other value leaves the boxes as
            ' they were and only sets m_bAutoDenpyoBox to False.
            Ret = FK03SEU.ShowSansyo(Me, List, False, False, FK03SEU.genmFK03SeuInitialCond_LogData.OutOfUse)

            'トップ画面にもどる
            FK01.FK01_FncToTopGamen(Me.Handle, "")

            '選択されたデータを取得
            If Ret = 0 Then
                ' The number is marked Modified, so txtSeibiUriNo_Validating will query it again
                ' when focus leaves and then reload the header from the database.
                Me.txtSeibiUriNo.Text = List(0).SEIBIURI_NO
                Me.txtSeibiUriNo.Modified = True
                '入力モード時はデータがクリアされる
                If m_Mode <> MyMode.Add_2 Then
                    ' The header boxes and m_Target are filled only when m_Mode is not Add_2; in
                    ' Add_2 only the number box itself changes.
                    With List(0)
                        ' Unlike the Return path, txtKensyuNo is marked Modified here, so its
                        ' Validating handler runs; outside Add_1 that handler only trims the text.
                        Me.txtKensyuNo.Text = .KENSYU_NO : Me.txtKensyuNo.Modified = True
                        Me.txtTokskCd.Text = .TOKSK_CD : Me.txtTokskCd.Modified = False
                        Me.txtTokskNm1.Text = .TOKSK_NM1 : Me.txtTokskNm1.Modified = False
                        Me.txtTokskNm2.Text = .TOKSK_NM2 : Me.txtTokskNm2.Modified = False
                        Me.txtGenbaCd.Text = .GENBA_CD : Me.txtGenbaCd.Modified = False
                        Me.txtGenbaNm1.Text = .GENBA_NM1 : Me.txtGenbaNm1.Modified = False
                        Me.txtGenbaNm2.Text = .GENBA_NM2 : Me.txtGenbaNm2.Modified = False
                    End With

                    ' m_Target is updated field by field without Initialize, so members not set
                    ' here, such as MEMO, keep their earlier values.
                    With m_Target
                        .SEIBIURI_DATA_NO = List(0).SEIBIURI_DATA_NO
                        .KENSYU_DATA_NO = List(0).KENSYU_DATA_NO
                        .TOKSK_CD = List(0).TOKSK_CD
                        .GENBA_CD = List(0).GENBA_CD
                    End With
                End If
                '自動的に伝票一覧を表示する場合はTrue
                m_bAutoDenpyoBox = True

            Else
                '検収データを自動的に表示しない
                m_bAutoDenpyoBox = False
            End If


            '検収№をセットする
            If Trim(Me.txtSeibiUriNo.Text) <> "" Then
                'キー制御 & 戻し
                e.Handled = True
                ' Focus moves on only when a number is present, and an empty box keeps focus.
                ' Holding Shift flips the direction flag passed as Not e.Shift.
                SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                Exit Sub
            End If

            '特値
        ElseIf e.KeyCode = Keys.Return Then
            ' Return triggers a lookup only in Edit_1 and Edit_2. In every other mode it just
            ' moves focus in the Case Else branch.
            Select Case m_Mode
                Case MyMode.Edit_1, MyMode.Edit_2

                    'キー制御
                    e.Handled = True

                    '検収№を取得
                    txtSeibiUriNo_Validating(sender, Nothing)

                    '検収№が未入力だったら検収データ検索画面を表示してデータを取得する
                    If Trim(Me.txtSeibiUriNo.Text) = "" Then
                        '============================================================サブ画面起動
                        Dim Ret As Integer
                        ' This is reached only when the validation call above left the box empty,
                        ' either because it was blank or because a failed query cleared it. In
                        ' that case the lookup screen opens instead of an error repeating.
                        Ret = FK03SEU.ShowSansyo(Me, List, False, False, FK03SEU.genmFK03SeuInitialCond_LogData.OutOfUse)

                        'トップ画面にもどる
                        FK01.FK01_FncToTopGamen(Me.Handle, "")

                        'データセット処理
                        If Ret = 0 Then
                            ' Copying the chosen row gives the same result as the Space/F4 path,
                            ' except that txtKensyuNo is marked unmodified here, so its Validating
                            ' handler is skipped.
                            Dim obj As FK03SEU.gtypFK03Seu = List(0)

                            Me.txtSeibiUriNo.Text = obj.SEIBIURI_NO : Me.txtSeibiUriNo.Modified = True
                            Me.txtKensyuNo.Text = obj.KENSYU_NO : Me.txtKensyuNo.Modified = False
                            Me.txtTokskCd.Text = obj.TOKSK_CD : Me.txtTokskCd.Modified = False
                            Me.txtTokskNm1.Text = obj.TOKSK_NM1 : Me.txtTokskNm1.Modified = False
                            Me.txtTokskNm2.Text = obj.TOKSK_NM2 : Me.txtTokskNm2.Modified = False
                            Me.txtGenbaCd.Text = obj.GENBA_CD : Me.txtGenbaCd.Modified = False
                            Me.txtGenbaNm1.Text = obj.GENBA_NM1 : Me.txtGenbaNm1.Modified = False
                            Me.txtGenbaNm2.Text = obj.GENBA_NM2 : Me.txtGenbaNm2.Modified = False

                            ' The reassignment drops the copy; the m_Target values below are read
                            ' straight from List(0).
                            obj = New FK03SEU.gtypFK03Seu
                            With m_Target
                                .SEIBIURI_DATA_NO = List(0).SEIBIURI_DATA_NO
                                .KENSYU_DATA_NO = List(0).KENSYU_DATA_NO
                                .TOKSK_CD = List(0).TOKSK_CD
                                .GENBA_CD = List(0).GENBA_CD
                            End With

                            '自動的に伝票一覧を表示する場合はTrue
                            m_bAutoDenpyoBox = True
                        Else
                            '検収データを自動的に表示しない
                            m_bAutoDenpyoBox = False
                        End If
                    End If
                    '検収№をセットする
                    If Trim(Me.txtSeibiUriNo.Text) <> "" Then
                        'キー制御 & 戻し
                        e.Handled = True
                        SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                        Exit Sub
                    End If

                Case Else
                    'キー制御
                    e.Handled = True
                    ' Any mode other than Edit_1 or Edit_2 treats Return as a plain move to the
                    ' next control.
                    SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                    Exit Sub
            End Select


        End If

    End Sub

    ''' <summary>
    ''' 整備売上入力№の入力チェック処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtSeibiUriNo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtSeibiUriNo.Validating

        ' ErrMsg is filled by GetDenpyoLst and shown only on failure.
        Dim ErrMsg As String = ""                       'エラーメッセージ
        Dim Ret As Integer
        Dim obj As CLS_D57_SeibiUri.gtypSeibiUriHd


        '変更判定
        If Me.txtSeibiUriNo.Modified = False Then Exit Sub

        ' The query returns header rows that hold the 整備売上 data number together with the linked
        ' D53 customer and site columns.
        Dim List As New List(Of CLS_D57_SeibiUri.gtypSeibiUriHd) '伝票検索用リスト

        ' Only Edit_1 and Edit_2 query anything. In other modes the handler falls through and just
        ' clears Modified.
        Select Case m_Mode
            Case MyMode.Edit_1, MyMode.Edit_2

                '入力チェック
                If Me.txtSeibiUriNo.Text <> "" Then
                    '検索条件クリア
                    With m_clsSeibiUri.m_Joken
                        ' Initialize drops earlier criteria. From and To are then set to the same
                        ' text, which makes an exact-number range. OrderBy sorts by URI_YMD and
                        ' number, both descending, so index 0 is the newest match.
                        .Initialize()
                        .SeibiUriNo_Fr = Me.txtSeibiUriNo.Text
                        .SeibiUriNo_To = Me.txtSeibiUriNo.Text
                        .OrderBy = "D57.URI_YMD DESC, D57.SEIBIURI_NO DESC"
                    End With

                    'データ取得()
                    Ret = m_clsSeibiUri.GetDenpyoLst(List, ErrMsg, True)
                    ' Ret 0 is success, and the code then reads List(sIdx), so at least one row is
                    ' expected on this path.
                    If Ret = 0 Then

                        '検索結果が複数件ある場合、一覧から選択する
                        Dim sIdx As Integer = 0
                        ' With one match, index 0 is used directly. With several,
                        ' ShowSansyoForSeibiUriNo receives sIdx so the user can pick a row from
                        ' the list.
                        If List.Count > 1 Then
                            'サブへ

                            ShowSansyoForSeibiUriNo(List, sIdx)

                        End If

                        'データをセットする
                        obj = List(sIdx)
                        ' Codes come from the D53 columns and names from the M33 columns of the
                        ' same row. Every box is marked unmodified, so their own handlers will not
                        ' run a second lookup.
                        With obj
                            Me.txtKensyuNo.Text = .D53_KENSYU_NO : Me.txtKensyuNo.Modified = False
                            Me.txtTokskCd.Text = .D53_TOKSK_CD : Me.txtTokskCd.Modified = False
                            Me.txtTokskNm1.Text = .D53_TOKSK_NM1 : Me.txtTokskNm1.Modified = False
                            Me.txtTokskNm2.Text = .D53_TOKSK_NM2 : Me.txtTokskNm2.Modified = False
                            Me.txtGenbaCd.Text = .D53_GENBA_CD : Me.txtGenbaCd.Modified = False
                            Me.txtGenbaNm1.Text = .M33_GENBA_NM1 : Me.txtGenbaNm1.Modified = False
                            Me.txtGenbaNm2.Text = .M33_GENBA_NM2 : Me.txtGenbaNm2.Modified = False
                        End With
                        'オブジェクトクリア
                        obj = New CLS_D57_SeibiUri.gtypSeibiUriHd

                        'ターゲット項目更新
                        With m_Target
                            ' m_Target is updated without Initialize, so only these four members
                            ' change.
                            .SEIBIURI_DATA_NO = List(sIdx).SEIBIURI_DATA_NO
                            .KENSYU_DATA_NO = List(sIdx).KENSYU_DATA_NO
                            .TOKSK_CD = List(sIdx).D53_TOKSK_CD
                            .GENBA_CD = List(sIdx).D53_GENBA_CD
                        End With

                    Else
                        ' On any failure every header box and m_Target are cleared together, so a
                        ' customer or site from an earlier slip can't stay paired with a rejected
                        ' number.
                        Me.txtSeibiUriNo.Text = "" : Me.txtKensyuNo.Text = "" : Me.txtTokskCd.Text = "" :
                        Me.txtTokskNm1.Text = "" : Me.txtTokskNm2.Text = "" : Me.txtGenbaCd.Text = "" :
                        Me.txtGenbaNm1.Text = "" : Me.txtGenbaNm2.Text = ""
                        m_Target.Initialize()

                        'キャンセル以外はエラーメッセージを表示する。
                        If Ret <> 15 Then
                            ' A return code of 15 shows no message box; every other failure shows
                            ' ErrMsg under the screen name.
                            MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                    End If
                Else
                    ' A blank number clears the same set of boxes and m_Target, with no query and
                    ' no message.
                    Me.txtSeibiUriNo.Text = "" : Me.txtKensyuNo.Text = "" : Me.txtTokskCd.Text = "" :
                    Me.txtTokskNm1.Text = "" : Me.txtTokskNm2.Text = "" : Me.txtGenbaCd.Text = "" :
                    Me.txtGenbaNm1.Text = "" : Me.txtGenbaNm2.Text = ""
                    m_Target.Initialize()

                End If

        End Select

        '変更なしへ
        Me.txtSeibiUriNo.Modified = False


    End Sub

    ''' <summary>
    ''' 検収№の変更事項処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtKensyuNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtKensyuNo.KeyDown

        ' The 検収 lookup screen fills this list; only element 0 is used.
        Dim List As New List(Of FK03Ken.gtypFK03Ken) '伝票検索用リスト

        Select Case e.KeyCode
            Case Keys.Return, Keys.Space, Keys.F4


            Case Else
                Exit Sub

        End Select


        If e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Space Then
            'キー制御
            If Me.txtKensyuNo.ReadOnly = True Then
                Exit Sub
            End If

            'キー制御
            e.Handled = True
            '============================================================サブ画面起動
            Dim Ret As Integer
            ' Ret 0 means a row was chosen. Any other value leaves the boxes unchanged and sets
            ' m_bAutoDenpyoBox to False.
            Ret = FK03Ken.ShowSansyo(Me, List, False, False, FK03Ken.genmFK03KenInitialCond_LogData.OutOfUse, True, False)

            'トップ画面にもどる
            FK01.FK01_FncToTopGamen(Me.Handle, "")

            '選択されたデータを取得
            If Ret = 0 Then
                ' Every box, including the number, is marked unmodified, so txtKensyuNo_Validating
                ' will not query this choice again.
                Me.txtKensyuNo.Text = List(0).KENSYU_NO : Me.txtKensyuNo.Modified = False
                Me.txtTokskCd.Text = List(0).TOKSK_CD : Me.txtTokskCd.Modified = False
                Me.txtTokskNm1.Text = List(0).TOKSK_NM1 : Me.txtTokskNm1.Modified = False
                Me.txtTokskNm2.Text = List(0).TOKSK_NM2 : Me.txtTokskNm2.Modified = False
                Me.txtGenbaCd.Text = List(0).GENBA_CD : Me.txtGenbaCd.Modified = False
                Me.txtGenbaNm1.Text = List(0).GENBA_NM1 : Me.txtGenbaNm1.Modified = False
                Me.txtGenbaNm2.Text = List(0).GENBA_NM2 : Me.txtGenbaNm2.Modified = False

                With m_Target
                    ' Unlike the 整備売上 path, m_Target is reset first, so SEIBIURI_DATA_NO, MEMO and
                    ' every other member are cleared, and only these three values are set.
                    .Initialize()
                    .KENSYU_DATA_NO = List(0).KENSYU_DATA_NO
                    .TOKSK_CD = List(0).TOKSK_CD
                    .GENBA_CD = List(0).GENBA_CD
                End With

                '自動的に伝票一覧を表示する場合はTrue
                m_bAutoDenpyoBox = True

            Else
                '検収データを自動的に表示しない
                m_bAutoDenpyoBox = False
            End If


            '特値
        ElseIf e.KeyCode = Keys.Return Then


            'キー制御
            e.Handled = True
            ' Return never triggers a lookup here. It only moves focus, and the Validating handler
            ' then checks any typed number.
            SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
            Exit Sub
        End If


    End Sub

    ''' <summary>検収№の入力チェック処理</summary>
    ''' <remarks></remarks>
    Private Sub txtKensyuNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtKensyuNo.Validating

        Dim ErrMsg As String = ""                       'エラーメッセージ
        Dim Ret As Integer
        Dim obj As CLS_D53_Kensyu.gtypKensyuHd


        '変更判定
        If Me.txtKensyuNo.Modified = False Then Exit Sub

        Dim List As New List(Of CLS_D53_Kensyu.gtypKensyuHd) '伝票検索用リスト

        Select Case m_Mode
            ' Only Add_1 queries the 検収 number; every other mode just trims the text in Case Else.
            Case MyMode.Add_1

                '入力チェック
                If Me.txtKensyuNo.Text <> "" Then
                    '検索条件クリア
                    With m_clsKensyu.m_Joken
                        .Initialize()
                        .KensyuNo_Fr = Me.txtKensyuNo.Text
                        .KensyuNo_To = Me.txtKensyuNo.Text
                        ' Exact-number range sorted newest first by KENSYU_YMD and data number, so
                        ' index 0 is the latest 検収 slip.
                        .OrderBy = "D53.KENSYU_YMD DESC, D53.KENSYU_DATA_NO DESC"
                    End With

                    'データ取得()
                    Ret = m_clsKensyu.GetDenpyoLst(List, ErrMsg, True)
                    If Ret = 0 Then

                        '検索結果が複数件ある場合、一覧から選択する
                        Dim sIdx As Integer = 0
                        ' Several matches open ShowSansyoForKensyuNo with sIdx so the user can
                        ' choose; a single match uses index 0.
                        If List.Count > 1 Then
                            'サブへ
                            ShowSansyoForKensyuNo(List, sIdx)
                        End If

                        'データをセットする
                        obj = List(sIdx)
                        ' These assignments leave the Modified flags of the other boxes as they
                        ' were; only txtKensyuNo is reset at the end of the handler.
                        With obj
                            Me.txtKensyuNo.Text = .KENSYU_NO
                            Me.txtTokskCd.Text = .TOKSK_CD
                            Me.txtTokskNm1.Text = .TOKSK_NM1
                            Me.txtTokskNm2.Text = .TOKSK_NM2
                            Me.txtGenbaCd.Text = .GENBA_CD
                            Me.txtGenbaNm1.Text = .M33_GENBA_NM1
                            Me.txtGenbaNm2.Text = .M33_GENBA_NM2
                        End With
                        'オブジェクトクリア
                        obj = New CLS_D53_Kensyu.gtypKensyuHd

                        'ターゲット項目更新
                        With m_Target
                            ' m_Target is reset before the three values are copied, which clears
                            ' any earlier 整備売上 data number.
                            .Initialize()
                            .KENSYU_DATA_NO = List(sIdx).KENSYU_DATA_NO
                            .TOKSK_CD = List(sIdx).TOKSK_CD
                            .GENBA_CD = List(sIdx).GENBA_CD
                        End With

                    Else
                        ' A failed query clears the 検収, customer and site boxes and m_Target;
                        ' txtSeibiUriNo is not touched.
                        Me.txtKensyuNo.Text = "" : Me.txtTokskCd.Text = "" : Me.txtTokskNm1.Text = "" :
                        Me.txtTokskNm2.Text = "" : Me.txtGenbaCd.Text = "" : Me.txtGenbaNm1.Text = "" :
                        Me.txtGenbaNm2.Text = ""
                        m_Target.Initialize()

                        'キャンセル以外はエラーメッセージを表示する。
                        If Ret <> 15 Then
                            MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                    End If
                Else
                    Me.txtKensyuNo.Text = "" : Me.txtTokskCd.Text = "" : Me.txtTokskNm1.Text = "" :
                    Me.txtTokskNm2.Text = "" : Me.txtGenbaCd.Text = "" : Me.txtGenbaNm1.Text = "" :
                    Me.txtGenbaNm2.Text = ""
                    m_Target.Initialize()

                End If
            Case Else
                ' Outside Add_1 no query runs; for example " 123 " becomes "123".
                Me.txtKensyuNo.Text = Me.txtKensyuNo.Text.Trim
        End Select

        '変更なしへ
        Me.txtKensyuNo.Modified = False


    End Sub

    ''' <summary>
    ''' 得意先コードダブルクリック処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtTokskCd_DoubleClick(sender As Object, e As EventArgs) Handles txtTokskCd.DoubleClick

        '編集可能モードでのみ発動
        If FK01_Kengen_CanUse(m_nKyokaKbn_TokMst) = False Then Exit Sub
        '得意先マスタキック
        KickMstExe_NoWait("得意先登録", C_TOKMST_PGID, C_TOKMST_EXENAME, Me.txtTokskCd.Text.Trim)


    End Sub

    ''' <summary>
    ''' 得意先コード変更点処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtTokskCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTokskCd.KeyDown

        ' Return falls through to the focus move after the Select, F3 opens the customer master
        ' program, and every other key exits unhandled.
        Select Case e.KeyCode
            Case Keys.Return


            Case Keys.F3
                '編集可能モードでのみ発動
                If FK01_Kengen_CanUse(m_nKyokaKbn_TokMst) = False Then Exit Sub
                'キー制御
                e.Handled = True
                '得意先マスタキック
                KickMstExe_NoWait("得意先登録", C_TOKMST_PGID, C_TOKMST_EXENAME, Me.txtTokskCd.Text.Trim)
                ' After F3 the handler exits, so focus stays in the customer box.
                Exit Sub

            Case Else
                Exit Sub

        End Select

        'キー制御
        e.Handled = True
        ' Reached only by Return; the key is consumed and focus moves to the next control.
        SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)


        Exit Sub

    End Sub

    ''' <summary>
    ''' 現場コードダブルクリック処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtGenbaCd_DoubleClick(sender As Object, e As EventArgs) Handles txtGenbaCd.DoubleClick

        '編集可能モードでのみ発動
        If FK01_Kengen_CanUse(m_nKyokaKbn_GenbaMst) = False Then Exit Sub
        ' The site master parameter is the customer and site codes joined by one space, for
        ' example "1001" and "05" give "1001 05". If either box is blank, only the trimmed
        ' customer code is passed, which may be empty.
        Dim sParam As String = ""
        If Me.txtTokskCd.Text.Trim <> "" AndAlso Me.txtGenbaCd.Text.Trim <> "" Then
            sParam = Me.txtTokskCd.Text.Trim & " " & Me.txtGenbaCd.Text.Trim
        Else
            sParam = Me.txtTokskCd.Text.Trim
        End If
        '現場マスタキック
        KickMstExe_NoWait("現場登録", C_GENBAMST_PGID, C_GENBAMST_EXENAME, sParam)


    End Sub

    ''' <summary>
    ''' 現場コード変更点処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtGenbaCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtGenbaCd.KeyDown

        ' Return moves focus after the Select with e.Handled left False, F3 opens the site master
        ' program, and every other key exits.
        Select Case e.KeyCode
            Case Keys.Return


            Case Keys.F3
                '編集可能モードでのみ発動
                If FK01_Kengen_CanUse(m_nKyokaKbn_GenbaMst) = False Then Exit Sub
                'キー制御
                e.Handled = True
                ' Same parameter rule as the double-click handler: both codes joined by one space,
                ' otherwise the customer code alone.
                Dim sParam As String = ""
                If Me.txtTokskCd.Text.Trim <> "" AndAlso Me.txtGenbaCd.Text.Trim <> "" Then
                    sParam = Me.txtTokskCd.Text.Trim & " " & Me.txtGenbaCd.Text.Trim
                Else
                    sParam = Me.txtTokskCd.Text.Trim
                End If

                '現場マスタキック
                KickMstExe_NoWait("現場登録", C_GENBAMST_PGID, C_GENBAMST_EXENAME, sParam)
                Exit Sub

            Case Else
                Exit Sub

        End Select

        ' Reached only by Return.
        SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)


        Exit Sub
    End Sub

    ''' <summary>検索ボタン押下処理</summary>
    ''' <remarks></remarks>
    Private Sub btnHyoji_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHyoji.Click

        ' The Finally block shows sMsg, and it runs even after the Exit Sub statements below.
        ' Setting sMsg and then exiting is how the validation messages reach the user.
        Dim sMsg As String = ""
        Try
            ' The raw box text, without Trim, is copied into m_Target before the mode step runs.
            With m_Target
                .TOKSK_CD = Me.txtTokskCd.Text
                .GENBA_CD = Me.txtGenbaCd.Text
            End With

            Select Case m_Mode
                ' Add_1 needs a 検収 number before it moves on to SubModeAdd_2; an empty box shows a
                ' message and puts focus there.
                Case MyMode.Add_1
                    If Trim(Me.txtKensyuNo.Text) <> "" Then
                        '入力情報チェック
                        SubModeAdd_2()
                    Else
                        '更新対象を指定してください。
                        sMsg = "検収Noを指定して下さい。"

                        Me.ActiveControl = Me.txtKensyuNo
                        Exit Sub
                    End If
                ' Edit_1 calls SubModeEdit_2 with Edit_2 as the target mode.
                Case MyMode.Edit_1
                    If Trim(Me.txtSeibiUriNo.Text) <> "" Then

                        '入力情報チェック
                        SubModeEdit_2(MyMode.Edit_2, False)

                    Else
                        '更新対象を指定してください。
                        sMsg = "整備売上Noを指定して下さい。"
                        Me.ActiveControl = Me.txtSeibiUriNo
                        Exit Sub
                    End If
                ' Every other mode, including Edit_2 and Add_2, calls SubModeEdit_2 with Delete_2
                ' when a 整備売上 number is present.
                Case Else

                    If Trim(Me.txtSeibiUriNo.Text) <> "" Then

                        '入力情報チェック
                        SubModeEdit_2(MyMode.Delete_2, False)

                    Else
                        '更新対象を指定してください。
                        sMsg = "整備売上Noを指定して下さい。"
                        Me.ActiveControl = Me.txtSeibiUriNo
                    End If
            End Select
            Exit Sub
        Catch oExcept As Exception
            ' An exception's message is shown by the same Finally block.
            sMsg = oExcept.Message
            Exit Sub
        Finally
            If sMsg <> "" Then
                'エラーメッセージ
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#Region "担当者コードエディット用関数"

    ''' <summary>
    ''' 担当者コード変更点処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtTanCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTanCd.KeyDown

        ' Only Return, Space and F4 are processed; other keys go through as normal typing.
        Select Case e.KeyCode
            Case Keys.Return, Keys.Space, Keys.F4

            Case Else
                Exit Sub
        End Select


        If e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Space Then
            If Me.txtTanCd.ReadOnly = True Then
                Exit Sub
            End If

            'キー制御
            e.Handled = True
            '============================================================サブ画面起動
            Dim Ret As Integer
            ' Space and F4 open the 担当者 search with True and the 事業場 code held in
            ' m_sKnskInitJigyouCd. A non-zero Ret leaves everything untouched. The chosen record
            ' is read from the shared FK02.gusrFK02_Tanto, not from a return value.
            Ret = FK02.FK02_Search_Tanto(Me.txtTanCd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", m_sKnskInitJigyouCd)
            If Ret <> 0 Then Exit Sub

            '20150424154649 add start
            If Me.txtTanCd.Text <> FK02.gusrFK02_Tanto.TAN_CD Then
                '更新ボダン表示へ
                ChangeKosinBtnStateToCanUse()
            End If
            '20150424154649 add end

            '選択されたデータを取得
            m_Tanto = FK02.gusrFK02_Tanto
            ' Only a code that differs from the current box text enables the update button, so
            ' picking the same 担当者 again does not.
            With m_Tanto
                Me.txtTanCd.Text = .TAN_CD : Me.txtTanCd.Modified = False
                Me.lblTanRm.Text = .TAN_RM                                '要注意フラグの判断で使用
                Me.lblJigyouRm.Text = .JIGYOU_RM
            End With

            'チェックを行う
            txtTanCd_Validating(Me.txtTanCd, Nothing)


        ElseIf e.KeyCode = Keys.Return Then

            'キー制御
            e.Handled = True
            ' Return consumes the key and moves focus; the search runs in Validating when the box
            ' is left.
            SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Checks a typed 担当者 code against the master when the box was edited. A match refreshes the
    ''' code and labels from FK02.gusrFK02_Tanto; a miss or a blank box clears m_Tanto and both
    ''' labels with no message.
    ''' </summary>
    Private Sub txtTanCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtTanCd.Validating

        If Me.txtTanCd.Modified = False Then Exit Sub

        If Me.txtTanCd.Text <> "" Then
            'マスタチェック
            Dim Ret As Integer
            ' Unlike the key handler, this search passes False and an empty 事業場 code.
            Ret = FK02.FK02_Search_Tanto(Me.txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "")
            If Ret = 0 Then               'OK
                m_Tanto = FK02.gusrFK02_Tanto
                With m_Tanto
                    Me.txtTanCd.Text = .TAN_CD
                    Me.lblTanRm.Text = .TAN_RM                                '要注意フラグの判断で使用
                    Me.lblJigyouRm.Text = .JIGYOU_RM
                End With
            Else                'NG
                m_Tanto.Initialize()
                Me.txtTanCd.Text = "" : Me.lblTanRm.Text = "" : Me.lblJigyouRm.Text = ""
            End If
        Else
            m_Tanto.Initialize()
            Me.txtTanCd.Text = "" : Me.lblTanRm.Text = "" : Me.lblJigyouRm.Text = ""
        End If
        ' Clearing Modified means leaving the box again does not repeat the search until the text
        ' is edited.
        Me.txtTanCd.Modified = False

    End Sub

#End Region

    ''' <summary>備考ボタンクリック</summary>
    ''' <remarks></remarks>
    Private Sub btnMemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMemo.Click
        Dim sErr As String = ""
        Dim frm As FRM_D57_002 = Nothing
        Try
            ' The memo reaches FRM_D57_002 through the shared g_sMemo and is read back from it
            ' after the dialog closes.
            g_sMemo = m_Target.MEMO

            frm = New FRM_D57_002
            frm.ShowDialog(Me)

            ' Only OK with changed text updates m_Target.MEMO, the button, the label and the
            ' update button; Cancel or unchanged text leaves them all alone.
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                If g_sMemo <> m_Target.MEMO Then
                    m_Target.MEMO = g_sMemo

                    If m_Target.MEMO.Trim = "" Then
                        Me.btnMemo.Text = "メモ 無"
                        Me.btnMemo.BackColor = CtlDef.btnColorMemoOff
                    Else
                        Me.btnMemo.Text = "メモ 有"
                        Me.btnMemo.BackColor = CtlDef.btnColorMemoOn
                    End If
                    ' CR and LF each become one space, so "a" CrLf "b" shows as "a  b" with two
                    ' spaces.
                    Me.lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                    '20150424143111 add start
                    ChangeKosinBtnStateToCanUse()
                    '20150424143111 add end
                End If
            End If

            ' frm is set to Nothing after disposal so the Finally block does not dispose it again;
            ' if an exception occurs before this point, Finally disposes it.
            frm.Dispose()
            frm = Nothing

            SetFocusToNextControl(Me, Me.btnMemo, True, Me.btnMemo.TabStop, True)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with the form's type
            ' name and btnMemo_Click.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sErr = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        Finally
            If frm IsNot Nothing Then
                Try
                    frm.Dispose()
                    frm = Nothing
                Catch ex As Exception
                End Try
            End If
            If sErr <> "" Then
                MessageBox.Show(sErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#Region "GcColorエディット用関数"

    ''' <summary>
    ''' 編集ウィンドウが表示される際、自動的にキックする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtEditor_DropDownOpen(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtEditorNum.DropDownOpening, txtEditorStr_Cd.DropDownOpening, txtEditorStr_Nm.DropDownOpening
        'キャンセル
        e.Cancel = True

        '特殊キー作成
        Dim ex As New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F4)

        '送り先の処理を呼ぶ
        Select Case (CType(sender, Control).Name)
            ' The drop-down is cancelled, and an F4 KeyEventArgs is sent to the KeyDown handler
            ' matching the sender's Name, so opening the drop-down does what F4 does. A control
            ' with any other name gets no call.
            Case (Me.txtEditorStr_Cd.Name)
                txtEditorStr_Cd_KeyDown(sender, ex)
            Case (Me.txtEditorStr_Nm.Name)
                txtEditorStr_Nm_KeyDown(sender, ex)
            Case (Me.txtEditorNum.Name)
                txtEditorNum_KeyDown(sender, ex)

        End Select

    End Sub

    ''' <summary>各エディットフォーカス取得処理</summary>
    ''' <remarks></remarks>
    Private Sub txtEditor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEditorNum.GotFocus, txtEditorStr_Cd.GotFocus, txtEditorStr_Nm.GotFocus, btnEditor.GotFocus, txtEditorYmd.GotFocus, btnEditor_Seibi.GotFocus

        ' Calls ShowSetumei with empty text for the current row and column each time one of these
        ' editors gains focus.
        ShowSetumei("", m_curRow, m_curCol)

        If TypeOf sender Is Ctl_GcColorDate Then

            Dim sDate As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)

            If IsNothing(sDate.Value) = False Then
                ' Only a date control with a Value gets two characters selected from index 4; an
                ' empty date keeps its default selection.
                sDate.SelectionStart = 4
                sDate.SelectionLength = 2
            End If

            sDate = Nothing
        End If

    End Sub

    ''' <summary>各エディットキー押下処理</summary>
    ''' <remarks></remarks>
    Private Sub txtEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnEditor.KeyDown, txtEditorYmd.KeyDown, btnEditor_Seibi.KeyDown

        ' AndAlso stops early, so FncItiranKeyDown runs only when the control is not dropped down
        ' and e.Handled is still False. The If body is empty, so the call is made only for its
        ' side effects.
        If GetCustomControlIsDroppedDown(sender) = False AndAlso e.Handled = False AndAlso FncItiranKeyDown(sender, e) = False Then
        End If

    End Sub

    ''' <summary>
    ''' 得意先コード変更点
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtEditorStr_Cd_DoubleClick(sender As Object, e As EventArgs) Handles txtEditorStr_Cd.DoubleClick

        Select Case CType(Me.txtEditorStr_Cd.Tag, Integer)

            Case Else

        End Select

    End Sub

#End Region

End Class
