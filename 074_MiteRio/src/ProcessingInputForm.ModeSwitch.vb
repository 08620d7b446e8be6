' Sets up the detail spread sheet and switches the processing-input form between its screen modes,
' deciding which groups, key fields, context menu items and function keys F5 to F11 are usable.
' SubChangeMode is the central switch: for the requested mode it shows or hides the key, header,
' stock and bundle groups, sets enabled and read-only states, maps permission flags from m_Kengen
' and m_GamenKyoka onto function key states, then updates the mode and slip info labels and
' finally stores the mode in m_Mode. SetChildCtrlEnabled walks a container tree and hands the two
' colored panels to ChangeEnabled_Panel, which keeps KakouFlPanel locked without its change
' permission. ChangeMenuEnabled treats the sheet as blocks of m_SpdInfo.DanSuu rows per record
' when moving the editor and gating row menu items. SpdInitialize and ChangeMenuEnabled report
' failure through a -255 return and PO_ErrMsg, while SubChangeMode shows its own message box.
Imports FarPoint.Win.Spread


Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region "定数宣言"

#End Region

#Region "メンバ変数宣言"

#End Region

#Region "SPDファンクション"
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer

        ' Starts at the failure code so that any exception leaves -255; only reaching the end of
        ' the Try sets 0, so callers should test for 0 and read PO_ErrMsg otherwise.
        SpdInitialize = -255

        Try
            PO_ErrMsg = ""

            '----------------------------------------------------
            'スプレッドの各設定
            '----------------------------------------------------
            DetailSpread.TabStripPolicy = TabStripPolicy.Always   'タブ(スプレッド切替タブ)の表示設定
            DetailSpread.Dock = DockStyle.Fill                      'ドックは全体に設定

            'フォーカス時セルフレーム設定
            SpdComm.SetFocusIndicator(DetailSpread)                 'フォーカス時セルフレーム
            'IME制御
            SpdComm.ChangeInputmap(DetailSpread)                    '入力モードをセルタイプに従って変更する
            ' Settings up to here apply to the whole spread control; the With block below applies
            ' only to the main sheet spd1_Main.
            DetailSpread.SelectionBlockOptions = _
                SelectionBlockOptions.None

            '各シート単位の設定
            With spd1_Main
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1            'セル参照形式（[A1]形式かR1C1形式か）
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single     '単一選択
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                .OperationMode = OperationMode.Normal       'スプレッドの動作モード

                .RowHeader.Columns(-1).Resizable = False    '行見出し幅は変更不可
                .Rows.Default.Height = 20                   '行高さは20
                .Rows(-1).Resizable = False                 '行高さは変更不可
                .ColumnHeader.Rows(-1).Resizable = False    '列見出し行高さは変更不可

                'カラム数の設定
                .ColumnCount = m_SpdInfo.ColCnt_All

                'データ保持用のカラムは非表示とする
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False

                'スプレッドで使用しているカラムの見出し番号が登録されたフラグ配列 
                Dim ColNo_Flg(m_SpdInfo.ColCnt_Dsp - 1) As Boolean
                ' ColNo_Flg has ColCnt_Dsp entries, one per display column (index 0 to ColCnt_Dsp
                ' - 1); the data columns from ColCnt_Dsp onward are already hidden by the line
                ' above and are not tracked here.
                Dim i As Integer

                'デフォルト=False
                For i = 0 To ColNo_Flg.Length - 1
                    ColNo_Flg(i) = False
                Next

                '各フィールドの使用カラムを設定
                For j As Integer = 0 To 28
                    ' Scans fields 0 to 28, 29 in all. A displayed field with Retu = 3 and ColSpan
                    ' = 2 marks columns 3 and 4; ColSpan 0 marks nothing. A span reaching
                    ' ColCnt_Dsp or beyond raises IndexOutOfRangeException, which the Catch turns
                    ' into -255 with the sheet partly set up.
                    With m_SpdInfo.Fld(j)
                        If .IsDisp = True Then
                            For i = .Retu To .Retu + .ColSpan - 1
                                ColNo_Flg(i) = True     '使用しているカラムフラグをTrueに設定
                            Next
                        End If
                    End With
                Next

                '左記以外は非表示としておく
                For i = 0 To ColNo_Flg.Length - 1
                    ' Display columns that no displayed field covers are hidden, so only columns
                    ' backed by a field stay visible; this loop only hides columns and never makes
                    ' one visible again.
                    If ColNo_Flg(i) = False Then
                        spd1_Main.Columns(i).Visible = False
                    End If
                Next
            End With                    '(spd1_Main)
            '----------------------------------------------------

            SpdInitialize = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Frame 0 of a fresh StackTrace is the current method, so the message ends with the
            ' declaring class and this method's name after the exception text.
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try

    End Function


    Private Function ChangeMenuEnabled(ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        ' PI_Row is the row being moved to, while m_curRow and m_curCol still hold the previous
        ' position; this method reads them but does not update them, so the caller must do that
        ' after the call.
        ChangeMenuEnabled = -255

        Try
            PO_ErrMsg = ""

            '-------------------------------------------------------------------
            '移動の前後で重複する行を算出
            '-------------------------------------------------------------------
            Dim i_er_Moto As Integer    '移動元の行
            Dim i_er_Saki As Integer    '移動先の行
            ' Rows are grouped in blocks of DanSuu rows per record, and subtracting Row Mod DanSuu
            ' gives the first row of the block. With DanSuu = 2, m_curRow = 5 and PI_Row = 2, the
            ' blocks start at 4 and 2. A DanSuu of 0 raises a division error that ends in -255.
            i_er_Moto = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            i_er_Saki = PI_Row - (PI_Row Mod m_SpdInfo.DanSuu)
            HideEditor(True)
            ' The editor is closed first and then reopened at the same offset inside the target
            ' block: 5 + (2 - 4) = 3, the second row of the new block, in the unchanged column.
            ShowEditor(m_curRow + (i_er_Saki - i_er_Moto), m_curCol, True, False)


            Dim max_dan As Integer
            ' max_dan is the last row a record may occupy. When rows may be added, the final block
            ' is held back as the new-entry block, so with RowCount = 10 and DanSuu = 2 it becomes
            ' 9 - 2 = 7.
            max_dan = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd = True Then
                max_dan = max_dan - m_SpdInfo.DanSuu
            End If

            '-------------------------------------------------------------------
            '現在選択されている場所によって挿入・移動項目の利用制御
            '-------------------------------------------------------------------
            '行挿入は最終行以外の場合に可能
            If m_GamenKyoka.EditValue = True _
                    AndAlso m_GamenKyoka.RowAdd = True _
                    AndAlso PI_Row <= max_dan Then

                ' Insertion needs both edit and row-add permission and is refused inside the
                ' held-back entry block, rows 8 and 9 in the example above.
                mnuRowIns.Enabled = True
            Else
                mnuRowIns.Enabled = False
            End If

            If m_GamenKyoka.EditValue = True _
                    AndAlso m_GamenKyoka.RowMov = True Then

                '移動（１段目になった場合は上移動は不可）
                If m_SpdInfo.DanSuu - 1 < PI_Row _
                        AndAlso PI_Row <= max_dan Then
                    ' Up is allowed from the second block to max_dan: with DanSuu = 2 and max_dan
                    ' = 7 that is rows 2 to 7, while rows 0 and 1 are already in the top block.
                    mnuRowUp.Enabled = True
                Else
                    mnuRowUp.Enabled = False
                End If
                '下移動は１段目又は最終行になった場合にはNG
                If 0 <= PI_Row _
                        AndAlso PI_Row <= max_dan - m_SpdInfo.DanSuu Then
                    ' Down needs a full block below that still lies within max_dan: with max_dan =
                    ' 7 and DanSuu = 2, rows 0 to 5 qualify and rows 6 and 7 do not.
                    mnuRowDown.Enabled = True
                Else
                    mnuRowDown.Enabled = False
                End If
                '行コピーは１段目以外で選択している場合可能
                If 0 < PI_Row Then
                    ' Copy depends only on the row being greater than 0; unlike up and down it
                    ' ignores block boundaries and max_dan.
                    mnuRowCopy.Enabled = True
                Else
                    mnuRowCopy.Enabled = False
                End If
            Else
                ' Without edit or move permission the up, down and copy items are all off; the
                ' insert item was decided above independently of RowMov.
                mnuRowUp.Enabled = False
                mnuRowDown.Enabled = False
                mnuRowCopy.Enabled = False
            End If

            ChangeMenuEnabled = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function
#End Region

#Region "画面関連処理"
    'PI_Mode   ： 移動先画面モード
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' bErrMsg collects either the invalid-mode message or an exception message, and the
        ' Finally block shows it once, so neither path throws to the caller.
        Dim bErrMsg As String = ""
        '-------------------------------------------------------------------
        'PI_Mode   ： 移動先画面モード
        '-------------------------------------------------------------------
        Try
            ' Each mode branch sets visibility and Enabled of grpKey, grpHd, StockGroup and
            ' BundleGroup plus F5 to F11, so those do not carry over from the previous mode; texts
            ' and read-only flags a branch does not touch do carry over.
            Select Case PI_Mode
                '----------------------------------------------------
                '初期エラー用
                '----------------------------------------------------
                Case MyMode.InitErr
                    With Me.grpKey
                        .Enabled = False
                        .Visible = False
                    End With

                    With Me.grpHd
                        .Enabled = False
                        .Visible = False
                    End With

                    With Me.BundleGroup
                        .Enabled = False
                        .Visible = False
                    End With

                    With Me.StockGroup
                        .Enabled = False
                        .Visible = False
                    End With

                    ' F1 to F4 and F12 are not set by any branch of this method.
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                '----------------------------------------------------
                '初期状態：伝票Noの入力（新規追加）
                ' 入力パラメータ：<新規>伝票No
                '----------------------------------------------------
                Case MyMode.Add_1
                    With Me.grpKey
                        .Enabled = True
                        .Visible = True
                    End With

                    'KEY情報：すべて入力可
                    SetChildCtrlEnabled(Me.pnlKey, True)
                    '仮伝票No採番の場合は変更か否かによらず伝票No入力項目はRead-Onlyとする
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        '入力採番：仮伝票採番禁止コードに関わらず通常表示
                        lblDenNo_Title.Text = "伝票No"
                        txtDenNo.ReadOnly = False
                    Else
                        '仮伝票採番
                        lblDenNo_Title.Text = "仮伝票No"
                        txtDenNo.ReadOnly = True
                    End If
                    '受注No、仕入先コードの入力制御は機能設定に従う
                    If FK01.gkinoSIR_HISSU_HTUNO = True Then
                        OrderNoTextBox.ReadOnly = True
                        txtSirskCd.ReadOnly = True
                    Else
                        OrderNoTextBox.ReadOnly = False
                        txtSirskCd.ReadOnly = False
                    End If
                    '仕入先名称は常に入力可
                    txtSirskNm1.ReadOnly = False
                    txtSirskNm2.ReadOnly = False
                    ' The order link and its labels are reset for a fresh entry; the supplier code
                    ' and names are left as they were, unlike Edit_1 and Delete_1, which also
                    ' clear them.
                    m_Target.JDATA_NO = 0
                    OrderNoTextBox.Text = ""
                    DeliveryDateLabel.Text = ""
                    CustomerNameLabel.Text = ""

                    'ヘッダー、明細部分：使用不可
                    With Me.grpHd
                        .Enabled = False
                        .Visible = False
                    End With

                    With Me.StockGroup
                        .Enabled = False
                        .Visible = False
                    End With

                    With Me.BundleGroup
                        .Enabled = False
                        .Visible = False
                    End With

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    ' F7 is fixed in use here. For F8 and F9 below, CInt(True) is -1 in VB, so
                    ' multiplying by -1 gives state value 1 when the permission is granted and 0
                    ' when it is not.
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)
                    '権限に照らし、編集または照会権限があるときファンクションを使用可
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(m_Kengen.Edit Or m_Kengen.Syokai) * -1, SyoriBtnState))
                    '権限に照らし、削除権限があるときファンクションを使用可
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(m_Kengen.Delete) * -1, SyoriBtnState))
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                '----------------------------------------------------
                '初期状態：伝票Noの入力（修正・削除）
                ' 入力パラメータ：伝票No
                '----------------------------------------------------
                Case MyMode.Edit_1, MyMode.Delete_1
                    With Me.grpKey
                        .Enabled = True
                        .Visible = True
                    End With

                    'KEY情報：すべて入力可
                    SetChildCtrlEnabled(Me.pnlKey, True)
                    lblDenNo_Title.Text = "伝票No"
                    txtDenNo.ReadOnly = False
                    ' Only the slip number can be typed in these modes; the order number and
                    ' supplier fields are locked and cleared and m_Target.JDATA_NO is reset to 0,
                    ' so nothing from an earlier slip remains shown.
                    OrderNoTextBox.ReadOnly = True
                    txtSirskCd.ReadOnly = True
                    txtSirskNm1.ReadOnly = True
                    txtSirskNm2.ReadOnly = True
                    m_Target.JDATA_NO = 0
                    OrderNoTextBox.Text = ""
                    DeliveryDateLabel.Text = ""
                    CustomerNameLabel.Text = ""
                    txtSirskCd.Text = ""
                    txtSirskNm1.Text = ""
                    txtSirskNm2.Text = ""

                    'ヘッダー、明細部分：使用不可
                    With Me.grpHd
                        .Enabled = False
                        .Visible = False
                    End With

                    With Me.StockGroup
                        .Enabled = False
                        .Visible = False
                    End With

                    With Me.BundleGroup
                        .Enabled = False
                        .Visible = False
                    End With

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    '新規権限がある場合、ファンクションは使用可
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CType(CInt(m_Kengen.Add) * -1, SyoriBtnState))
                    ' The key for the current mode is always in use (F8 for edit, F9 for delete)
                    ' and the other one follows permission, the same pattern as Add_1 where F7 is
                    ' the fixed key.
                    If PI_Mode = MyMode.Edit_1 Then
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.InUse)
                        '削除権限に照らしファンクションの使用状態を決定する
                        SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(m_Kengen.Delete) * -1, SyoriBtnState))
                    Else
                        '編集、照会の場合ファンクションは使用
                        SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(m_Kengen.Edit Or m_Kengen.Syokai) * -1, SyoriBtnState))
                        '削除は使用
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                '----------------------------------------------------
                '伝票No入力後（追加・修正・削除問わず）
                ' 入力パラメータ：伝票No
                '                 切替先画面モード
                '----------------------------------------------------
                Case MyMode.Add2, MyMode.Edit2, MyMode.Delete_2
                    With Me.grpKey
                        .Enabled = True
                        .Visible = True
                    End With

                    ' Key controls are disabled as a whole first and individual boxes are
                    ' re-enabled afterwards; reversing this order would undo those exceptions.
                    SetChildCtrlEnabled(Me.pnlKey, False)
                    '採番方法が入力採番の場合、新規追加時はパラメータで渡されてきた
                    '伝票Noを初期表示し、修正可能としておく
                    If PI_Mode = MyMode.Add2 And m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        txtDenNo.Enabled = True
                        txtDenNo.ReadOnly = False
                    End If
                    'KEY情報表示
                    txtSirskCd.Enabled = True
                    ' The supplier code box is enabled but read-only, so the loaded code is shown
                    ' without being editable unless the check below opens it.
                    txtSirskCd.ReadOnly = True
                    If PI_Mode = MyMode.Delete_2 Then
                        '削除モードの場合は修了フラグを問わず
                        '読込可能の場合、読み込み値すべて表示
                    Else
                        '修正モードの場合、修了フラグに関わらず入力可
                        If m_Mode = MyMode.Edit_1 Or m_Mode = MyMode.Edit2 Then
                            ' m_Mode is overwritten only at the end of this method, so here it
                            ' still holds the mode being left. The supplier code becomes editable
                            ' only when arriving from Edit_1 or Edit2; arriving in Add2 from Add_1
                            ' keeps it read-only.
                            txtSirskCd.Enabled = True
                            txtSirskCd.ReadOnly = False
                        End If
                        txtSirskNm1.Enabled = True
                        txtSirskNm1.ReadOnly = False
                        txtSirskNm2.Enabled = True
                        txtSirskNm2.ReadOnly = False
                    End If

                    'ヘッダー：権限により入力可否を制御
                    With Me.grpHd
                        .Enabled = True
                        .Visible = True
                    End With

                    'ヘッダー部分：権限に応じて制御
                    '素材種類、素材品種パネル内の制御
                    With Me.StockGroup
                        .Enabled = True
                        .Visible = True
                    End With
                    'ヘッダー部分の制御が変わる可能性があるため
                    Call Me.ShrinkHeaderPanel("")

                    With Me.BundleGroup
                        .Enabled = True
                        .Visible = True
                    End With

                    ' The groups are first made visible and enabled; without value-edit permission
                    ' the header panel's children and both colored panels are then locked and
                    ' StockGroup disabled, leaving everything visible for viewing only.
                    If m_GamenKyoka.EditValue = False Then
                        'ヘッダー部分及びフッター部分使用不可
                        Me.SetChildCtrlEnabled(Me.pnlHd, False)
                        With KakouFlPanel
                            Call ChangeEnabled_Panel(KakouFlPanel, False)
                        End With
                        With InventoryTypePanel
                            Call ChangeEnabled_Panel(InventoryTypePanel, False)
                        End With
                        StockGroup.Enabled = False
                    End If

                    If PI_Mode = MyMode.Edit2 Then
                        'F5更新は常に使用不可
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Else
                        'ファンクション有効
                        SyoriBtnChg(SyoriBtnIdxCom.F5, CType(CInt(m_GamenKyoka.DbKousin) * -1, SyoriBtnState))
                    End If
                    ' F6 is usable in all three modes. F7, F8 and F9 follow the mode, and since
                    ' these comparisons lack the * -1, the matching key gets state value -1 and
                    ' the others 0.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CType(CInt(PI_Mode = MyMode.Add2), SyoriBtnState))
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(PI_Mode = MyMode.Edit2), SyoriBtnState))
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(PI_Mode = MyMode.Delete_2), SyoriBtnState))
                    '行挿入する権限を持つ場合はファンクション使用可
                    If PI_Mode = MyMode.Edit2 AndAlso m_Kengen.Add Then
                        ' F10 is offered only when editing an existing slip while holding add
                        ' permission.
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                '----------------------------------------------------
                '外部読込み済みの画面で編集・削除モードを開始
                ' 入力パラメータ：遷移元画面モード
                '----------------------------------------------------
                Case MyMode.QuickEditWithAutoUnload, MyMode.QuickDeleteWithAutoUnload
                    With Me.grpKey
                        .Enabled = True
                        .Visible = True
                    End With

                    ' All key input stays locked here, and unlike the Edit2 path the supplier code
                    ' box is never opened for editing, whatever m_Mode holds.
                    SetChildCtrlEnabled(Me.pnlKey, False)

                    'KEY情報表示
                    txtSirskCd.Enabled = True
                    txtSirskCd.ReadOnly = True
                    If PI_Mode = MyMode.QuickDeleteWithAutoUnload Then
                        '削除モードの場合は修了フラグを問わず
                        '読込可能の場合、読み込み値すべて表示
                    Else
                        '修正モードの場合、修了フラグに関わらず入力可
                        txtSirskNm1.Enabled = True
                        txtSirskNm1.ReadOnly = False
                        txtSirskNm2.Enabled = True
                        txtSirskNm2.ReadOnly = False
                    End If

                    'ヘッダー：権限により入力可否を制御
                    With Me.grpHd
                        .Enabled = True
                        .Visible = True
                    End With

                    'ヘッダー部分：権限に応じて制御
                    '素材種類、素材品種パネル内の制御
                    With Me.StockGroup
                        .Enabled = True
                        .Visible = True
                    End With
                    'ヘッダー部分の制御が変わる可能性があるため
                    Call Me.ShrinkHeaderPanel("")

                    With Me.BundleGroup
                        .Enabled = True
                        .Visible = True
                    End With

                    If m_GamenKyoka.EditValue = False Then
                        'ヘッダー部分及びフッター部分使用不可
                        Me.SetChildCtrlEnabled(Me.pnlHd, False)
                        With KakouFlPanel
                            Call ChangeEnabled_Panel(KakouFlPanel, False)
                        End With
                        With InventoryTypePanel
                            Call ChangeEnabled_Panel(InventoryTypePanel, False)
                        End With
                        StockGroup.Enabled = False
                    End If

                    If PI_Mode = MyMode.QuickEditWithAutoUnload Then
                        'F5更新は常に使用不可
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Else
                        'ファンクション有効
                        SyoriBtnChg(SyoriBtnIdxCom.F5, CType(CInt(m_GamenKyoka.DbKousin) * -1, SyoriBtnState))
                    End If
                    ' F6 and F7 are out of use here, unlike Add2, Edit2 and Delete_2; of F8 and F9
                    ' only the key matching the mode gets state value -1.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(PI_Mode = MyMode.QuickEditWithAutoUnload), SyoriBtnState))
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(PI_Mode = MyMode.QuickDeleteWithAutoUnload), SyoriBtnState))

                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                '----------------------------------------------------
                'エラー
                '----------------------------------------------------
                Case Else
                    ' An unknown mode only records a message; processing continues below, so
                    ' SetSokudenCheck still runs, the mode label is blanked and the value is
                    ' stored in m_Mode.
                    bErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                          "PI_Mode = " & CStr(PI_Mode) & _
                          "  SubChangeModeプロシージャ"
            End Select

            ' Receives the new mode while m_Mode still holds the old one.
            SetSokudenCheck(PI_Mode)

            '画面モードを表示
            With lblMode
                Select Case PI_Mode
                    Case MyMode.Add_1, MyMode.Add2
                        .Text = "新規伝票"
                        .BackColor = FK01.gcolorModeNew

                    Case MyMode.Edit_1, MyMode.Edit2, MyMode.QuickEditWithAutoUnload
                        .Text = "伝票修正"
                        .BackColor = FK01.gcolorModeEdt

                    Case MyMode.Delete_1, MyMode.Delete_2, MyMode.QuickDeleteWithAutoUnload
                        .Text = "伝票削除"
                        .BackColor = FK01.gcolorModeDel

                    Case Else
                        ' InitErr and unknown modes show no mode text and a transparent
                        ' background.
                        .Text = ""
                        .BackColor = System.Drawing.Color.Transparent
                End Select
            End With

            '入力途中の伝票情報を表示
            Select Case PI_Mode
                ' Only Edit2 and Delete_2 show the loaded slip's update time and input staff from
                ' m_MacOld; the Quick modes and all key-entry modes clear the label.
                Case MyMode.Edit2, MyMode.Delete_2
                    'ヘッダー情報表示部分にDB更新日付をセットする。更新日付に代えて表示
                    '入力担当者を表示
                    lblDenpyoInfo.Text = "更新日時：" & m_MacOld.CHG_YMD & vbCrLf & _
                                         "入力担当者：" & m_MacOld.INPMAN_RM
                Case Else
                    lblDenpyoInfo.Text = ""
            End Select

            '現在のモード保持
            m_Mode = PI_Mode

        Catch ex As Exception
            ' An exception skips the m_Mode assignment, so the form keeps the previous mode value
            ' while its controls may already be partly switched.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            bErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' Both error paths end here with one box titled C_GAMEN_NAME, and the method then
            ' returns normally.
            If bErrMsg <> "" Then
                MessageBox.Show(bErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '指定コンテナ（パネルやグループボックス）に含まれる各コントロールの状態変更
    Private Sub SetChildCtrlEnabled(ByVal PI_Container As System.Windows.Forms.Control, _
                                    ByVal PI_ChildEnabled As Boolean)

        Dim container As System.Windows.Forms.Control
        ' Only direct children are examined per call; nested panels and group boxes are reached by
        ' recursion. TypeName gives the runtime class name without namespace, so any control whose
        ' class is not listed, including a Label or a subclass with another class name, is left
        ' untouched.
        For Each container In PI_Container.Controls
            Select Case TypeName(container)
                Case "Ctl_GcColorText", "Ctl_GcColorNum", _
                     "Ctl_GcColorDate", "Ctl_GcColorCombo", "Ctl_GcCdBox", _
                     "Ctl_ColorCheck", "Ctl_ColorRadio", _
                     "Button"

                    '各カスタムコントロール及びボタンの使用可否制御
                    '（Enabledフラグ変更に限る）
                    container.Enabled = PI_ChildEnabled

                ' The two colored panels are recognized by Name and passed to ChangeEnabled_Panel
                ' instead of being recursed into, so their child controls keep their own Enabled
                ' flags while the panel's state governs them.
                Case "Panel", "GroupBox"
                    Select Case container.Name
                        '　パネル色制御を含むものの処理
                        Case Me.KakouFlPanel.Name    'パネル色制御を含む
                            Call ChangeEnabled_Panel(CType(container, System.Windows.Forms.Panel), PI_ChildEnabled)
                        Case Me.InventoryTypePanel.Name    'パネル色制御を含む
                            Call ChangeEnabled_Panel(CType(container, System.Windows.Forms.Panel), PI_ChildEnabled)
                        Case Else
                            ' Other panels and group boxes never get their own Enabled flag
                            ' changed; only their contents are, and one without children is
                            ' skipped entirely.
                            If container.HasChildren = True Then
                                '再帰的呼び出し
                                Call SetChildCtrlEnabled(container, PI_ChildEnabled)
                            End If
                    End Select
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Enables or locks a panel as a whole and sets its back color to match: transparent when
    ''' enabled, CtlDef.lockedBackColor when locked.
    ''' </summary>
    Private Sub ChangeEnabled_Panel(ByRef PI_Panel As System.Windows.Forms.Panel, ByVal PI_Enabled As Boolean)

        With PI_Panel
            If PI_Enabled = True Then
                .Enabled = True
                .BackColor = Color.Transparent
            Else
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If

            '特別色処理
            If PI_Panel Is Me.KakouFlPanel AndAlso m_GamenKyoka.KakouFl_Henko = False Then
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

#End Region
End Class
