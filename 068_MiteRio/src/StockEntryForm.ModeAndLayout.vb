' Switches the stock entry screen between its entry modes and lays out its header and item spread.
' SubChangeMode shows or hides the key, header and body group boxes, sets the function keys F5 to
' F11 and records the mode in m_Mode; it calls SetChildCtrlEnabled, which walks nested panels and
' group boxes to enable or disable input controls. ShrinkHeaderPanel hides header panels with no
' visible children and resizes the header group box to fit the rest. SpdInitialize sets up the
' spread and hides columns. ChangeMenuEnabled moves the editor and enables the row menus when the
' row changes. The Integer functions start at -255 and return 0 on success, with any error text
' passed back through PO_ErrMsg.
Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    'ここは共通

    '----------------------------------------------------------------------------------------
    'ヘッダーの高さを表示中のパネルに合わせる
    '----------------------------------------------------------------------------------------
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer
        '戻り値   0=OK, 1以上=想定内NG, -1=想定外エラー, -255=初期値

        Dim objControl As Control = New Control
        Dim objChild As Control = New Control
        Dim blnUse As Boolean
        Dim intBottom As Integer = 0

        ' The Catch block never assigns a return value, so after an exception the caller gets -255
        ' and PO_ErrMsg holds the message.
        ShrinkHeaderPanel = -255

        Try
            PO_ErrMsg = ""

            ' First pass: each direct child of HeaderPanel whose runtime type name is exactly
            ' "Panel" is shown only if at least one of its own children reports Visible. Controls
            ' of other types, including classes derived from Panel, are left unchanged.
            For Each objControl In HeaderPanel.Controls
                If objControl.GetType.Name = "Panel" Then
                    '子が1つでもVisibleならパネルもVisible
                    blnUse = False
                    ' One visible child is enough to keep the panel shown, so the loop stops at
                    ' the first one.
                    For Each objChild In objControl.Controls
                        If objChild.Visible Then
                            blnUse = True
                            Exit For
                        End If
                    Next
                    If blnUse = False Then
                        objControl.Visible = False
                    Else
                        objControl.Visible = True
                    End If
                End If
            Next

            ' Second pass: finds the lowest bottom edge among the panels left visible. For
            ' example, panels at Top 0 Height 30 and Top 30 Height 50 give intBottom 80.
            For Each objControl In Me.HeaderPanel.Controls
                If objControl.GetType.Name = "Panel" And objControl.Visible Then
                    With objControl
                        If .Top + .Height > intBottom Then
                            intBottom = .Top + .Height
                        End If
                    End With
                End If
            Next

            ' A fixed 37 is added to the lowest edge, so the example above gives a group box
            ' height of 117. If no panel is visible, intBottom stays 0 and the height becomes 37.
            HeaderGroupBox.Height = intBottom + 37

            ShrinkHeaderPanel = 0
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            ' StackFrame(0) is built inside this method, so the message ends with this class and
            ' method name. The same pattern is repeated in the other Catch blocks.
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetFrame(0).GetMethod().ReflectedType.ToString + vbNewLine + st.GetFrame(0).GetMethod().Name
        End Try
    End Function

    '----------------------------------------------------------------------------------------
    '非同期スプレッドの初期設定
    '----------------------------------------------------------------------------------------
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer
        '戻り値   0=OK, 1以上=想定内NG, -1=想定外エラー, -255=初期値

        Dim i As Integer
        Dim blnDspFld() As Boolean
        Dim k As Integer


        SpdInitialize = -255

        Try
            PO_ErrMsg = ""

            '明細スプレッド
            ItemSpread.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            ItemSpread.Dock = DockStyle.Fill
            SpdComm.SetFocusIndicator(ItemSpread)
            SpdComm.ChangeInputmap(ItemSpread)
            ItemSpread.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            ' Sheet-level options are set on spd1_Main: R1C1 references, single-cell selection and
            ' normal operation mode.
            With spd1_Main
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                .OperationMode = FarPoint.Win.Spread.OperationMode.Normal
                ' In Spread, index -1 addresses every row or column, so resizing is locked for all
                ' row-header columns, data rows and column-header rows.
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                ' The sheet holds ColCnt_All columns, and everything from ColCnt_Dsp onward is
                ' hidden. For example, with ColCnt_Dsp 30 and ColCnt_All 40, columns 30 to 39 hold
                ' values that are never shown.
                .ColumnCount = m_SpdInfo.ColCnt_All
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False


                '表示しない項目
                m_SpdInfo.Fld(18).IsDisp = False
                m_SpdInfo.Fld(19).IsDisp = False

                '明細列の表示制御
                ReDim blnDspFld(m_SpdInfo.ColCnt_Dsp - 1)
                For i = 0 To blnDspFld.Length - 1
                    blnDspFld(i) = False
                Next i
                ' Only fields 0 to 27 are checked. A displayed field marks columns Retu through
                ' Retu+ColSpan-1; for example, Retu 5 with ColSpan 2 marks columns 5 and 6. A span
                ' reaching ColCnt_Dsp or beyond throws, the Catch fills PO_ErrMsg, and the
                ' function returns -255.
                For k = 0 To 27
                    With m_SpdInfo.Fld(k)
                        If .IsDisp Then
                            For i = .Retu To .Retu + .ColSpan - 1
                                blnDspFld(i) = True
                            Next i
                        End If
                    End With
                Next k
                ' Unmarked columns are hidden, but marked ones are never set back to Visible, so
                ' they keep whatever visibility they already had.
                For i = 0 To blnDspFld.Length - 1
                    If blnDspFld(i) = False Then
                        spd1_Main.Columns(i).Visible = False
                    End If
                Next i


            End With


            SpdInitialize = 0
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetFrame(0).GetMethod().ReflectedType.ToString + vbNewLine + st.GetFrame(0).GetMethod().Name
        End Try
    End Function

    '----------------------------------------------------------------------------------------
    '倉庫構造体のセット
    '----------------------------------------------------------------------------------------
    Private Sub SetSoukoStruct(ByRef PI_FK02_Souko As FK02.gtypSouko_Rec, ByRef PO_Souko As typSouko)

        ' Only the code, RM and JIGYOU_CD members are written. Any other members of PO_Souko keep
        ' their previous values, and because the parameter is ByRef the caller's variable is
        ' updated.
        PO_Souko.SOUKO_CD = PI_FK02_Souko.SOUKO_CD
        PO_Souko.SOUKO_RM = PI_FK02_Souko.SOUKO_RM
        PO_Souko.JIGYOU_CD = PI_FK02_Souko.JIGYOU_CD

    End Sub

    '----------------------------------------------------------------------------------------
    '処理区分Indexの取得
    '----------------------------------------------------------------------------------------
    Private Function GetSyoriKbnIdx(ByVal PI_HdDenkuCd As String) As SyoriKbnIdx

        ' The match is exact string comparison, so an empty code or one with extra spaces such as
        ' "711 " maps to UnKnown.
        Select Case PI_HdDenkuCd
            Case "711" : Return SyoriKbnIdx.Nyuuko
            Case "712" : Return SyoriKbnIdx.Syukko
            Case "710" : Return SyoriKbnIdx.NyuSyukko
            Case "714" : Return SyoriKbnIdx.Kakoufuri
            Case "713" : Return SyoriKbnIdx.Tana
            Case Else : Return SyoriKbnIdx.UnKnown
        End Select
    End Function

    '----------------------------------------------------------------------------------------
    '倉庫コントロールの入力可非可、表示非表示の切り替え
    '----------------------------------------------------------------------------------------
    Private Sub ChangeSoukoVisible(ByVal PI_HdDenkuCd As String)

        ' Every branch sets all six controls (the receiving title, code box and name, and the
        ' issuing title, code box and name), so the result depends only on the code and not on the
        ' previous state. 711 shows receiving only, 712 and 713 show issuing only, 710 shows both,
        ' and 714 or any other code shows neither.
        Select Case PI_HdDenkuCd
            Case "711"  '入庫
                lblNyuSouko_Title.Visible = True
                With txtNyuSoukoCd
                    .Enabled = True
                    .Visible = True
                End With
                lblNyuSoukoRm.Visible = True

                lblSyuSouko_Title.Visible = False
                With txtSyuSoukoCd
                    .Enabled = False
                    .Visible = False
                End With
                lblSyuSoukoRm.Visible = False

            Case "712"  '出庫
                lblNyuSouko_Title.Visible = False
                With txtNyuSoukoCd
                    .Enabled = False
                    .Visible = False
                End With
                lblNyuSoukoRm.Visible = False

                lblSyuSouko_Title.Visible = True
                With txtSyuSoukoCd
                    .Enabled = True
                    .Visible = True
                End With
                lblSyuSoukoRm.Visible = True

            Case "710"  '移動
                lblNyuSouko_Title.Visible = True
                With txtNyuSoukoCd
                    .Enabled = True
                    .Visible = True
                End With
                lblNyuSoukoRm.Visible = True

                lblSyuSouko_Title.Visible = True
                With txtSyuSoukoCd
                    .Enabled = True
                    .Visible = True
                End With
                lblSyuSoukoRm.Visible = True

            Case "714"  '加工振
                lblNyuSouko_Title.Visible = False
                With txtNyuSoukoCd
                    .Enabled = False
                    .Visible = False
                End With
                lblNyuSoukoRm.Visible = False

                lblSyuSouko_Title.Visible = False
                With txtSyuSoukoCd
                    .Enabled = False
                    .Visible = False
                End With
                lblSyuSoukoRm.Visible = False

            Case "713"  '棚卸
                lblNyuSouko_Title.Visible = False
                With txtNyuSoukoCd
                    .Enabled = False
                    .Visible = False
                End With
                lblNyuSoukoRm.Visible = False

                lblSyuSouko_Title.Visible = True
                With txtSyuSoukoCd
                    .Enabled = True
                    .Visible = True
                End With
                lblSyuSoukoRm.Visible = True

            Case Else
                lblNyuSouko_Title.Visible = False
                With txtNyuSoukoCd
                    .Enabled = False
                    .Visible = False
                End With
                lblNyuSoukoRm.Visible = False

                lblSyuSouko_Title.Visible = False
                With txtSyuSoukoCd
                    .Enabled = False
                    .Visible = False
                End With
                lblSyuSoukoRm.Visible = False
        End Select

    End Sub

    '----------------------------------------------------------------------------------------
    '行切り替わり時のメニュー制御
    '----------------------------------------------------------------------------------------
    Private Function ChangeMenuEnabled(ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        '戻り値   0=OK, 1以上=想定内NG, -1=想定外エラー, -255=初期値

        Dim intCurRowReca As Integer    '変更前の行の行レコード
        Dim intChgRowReca As Integer    '変更先の行の行レコード
        Dim intLastUseRow As Integer    '--使われている最終行（追加行を含まない）--------
        Dim strNyuSoukoCd As String = ""   '--閲覧モード以外で使用----------------------

        ChangeMenuEnabled = -255

        Try
            PO_ErrMsg = ""

            ' Each record spans DanSuu spread rows, and subtracting the remainder gives the
            ' record's first row. For example, with DanSuu 2, m_curRow 5 gives 4 and PI_Row 8
            ' gives 8.
            intCurRowReca = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            intChgRowReca = PI_Row - (PI_Row Mod m_SpdInfo.DanSuu)
            HideEditor(True)
            ' The editor reopens at the same offset inside the target record and in the same
            ' column. In the example above it moves to row 5 + (8 - 4) = 9.
            ShowEditor(m_curRow + (intChgRowReca - intCurRowReca), m_curCol, True, False)

            ' When row adding is allowed, the last DanSuu rows form the blank append record and
            ' are excluded. For example, RowCount 10 with DanSuu 2 gives intLastUseRow 7.
            intLastUseRow = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then
                intLastUseRow = intLastUseRow - m_SpdInfo.DanSuu
            End If

            'zaiko
            With m_SpdInfo.Fld(4)
                ' The stock menu is enabled only when the field 4 cell of the target record is
                ' non-empty. That cell is at row intChgRowReca + Dan and column Retu.
                If SpdComm.GetCellValue_String(spd1_Main, intChgRowReca + .Dan, .Retu) <> "" Then
                    StockMenuItem.Enabled = True
                Else
                    StockMenuItem.Enabled = False
                End If
            End With

            '行挿入
            If m_GamenKyoka.EditValue Then
                If m_GamenKyoka.RowAdd Then
                    If PI_Row <= intLastUseRow Then
                        ' Insert needs both EditValue and RowAdd, and is allowed on any used row
                        ' but not on the trailing append record.
                        mnuRowIns.Enabled = True
                    Else
                        mnuRowIns.Enabled = False
                    End If
                Else
                    mnuRowIns.Enabled = False
                End If
            Else
                mnuRowIns.Enabled = False
            End If

            '行移動　上
            If m_GamenKyoka.EditValue Then
                If m_GamenKyoka.RowMov Then
                    ' Move-up needs a row past the first record (PI_Row > DanSuu - 1) and within
                    ' the used rows. With DanSuu 2, rows 0 and 1 are disabled.
                    If (m_SpdInfo.DanSuu - 1) < PI_Row And PI_Row <= intLastUseRow Then
                        mnuRowUp.Enabled = True
                    Else
                        mnuRowUp.Enabled = False
                    End If
                Else
                    mnuRowUp.Enabled = False
                End If
            Else
                mnuRowUp.Enabled = False
            End If

            '行移動　下
            If m_GamenKyoka.EditValue Then
                If m_GamenKyoka.RowMov Then
                    ' Move-down excludes the last used record. With intLastUseRow 7 and DanSuu 2,
                    ' rows 0 to 5 qualify, and rows 6 and 7, the last record, do not.
                    If 0 <= PI_Row And PI_Row <= (intLastUseRow - m_SpdInfo.DanSuu) Then
                        mnuRowDown.Enabled = True
                    Else
                        mnuRowDown.Enabled = False
                    End If
                Else
                    mnuRowDown.Enabled = False
                End If
            Else
                mnuRowDown.Enabled = False
            End If

            '前行取得
            If intChgRowReca <> 0 Then
                ' Field 31 is read from the record just above the target, at intChgRowReca -
                ' DanSuu + Dan. For the first record the value stays "".
                With m_SpdInfo.Fld(31)
                    '非同期SPDからデータ取得
                    strNyuSoukoCd = SpdComm.GetCellValue_String(spd1_Main, intChgRowReca - m_SpdInfo.DanSuu + .Dan, .Retu)
                End With
            End If

            '行コピー
            If m_GamenKyoka.EditValue Then
                If m_GamenKyoka.RowMov Then
                    ' Copy is gated by RowMov rather than RowAdd. It needs a record other than the
                    ' first, and the previous record's field 31 value must differ from "713".
                    If 0 < intChgRowReca And strNyuSoukoCd <> "713" Then
                        mnuRowCopy.Enabled = True
                    Else
                        mnuRowCopy.Enabled = False
                    End If
                Else
                    mnuRowCopy.Enabled = False
                End If
            Else
                mnuRowCopy.Enabled = False
            End If



            ChangeMenuEnabled = 0
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetFrame(0).GetMethod().ReflectedType.ToString + vbNewLine + st.GetFrame(0).GetMethod().Name
        End Try

    End Function

    '---------------------------------------------------------------------------
    '   モード切り変え 
    '---------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' Any non-empty strMsg, whether from an unknown mode or from an exception, is shown once
        ' in the Finally block.
        Dim strMsg As String = ""

        Try
            Select Case PI_Mode
                ' InitErr hides and disables all three group boxes and sets F5 to F11 OutOfUse,
                ' leaving the screen with no input.
                Case MyMode.InitErr '初期処理エラーなら何も使えなくする
                    With grpKey
                        .Enabled = False
                        .Visible = False
                    End With

                    With HeaderGroupBox
                        .Enabled = False
                        .Visible = False
                    End With

                    With BodyGroupBox
                        .Enabled = False
                        .Visible = False
                    End With

                    '機能キー
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' First stage of a new slip: only the key group is active, and the processing kind
                ' and both warehouse codes stay editable.
                Case MyMode.Add_1
                    'キー部
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(pnlKey, True)
                    ' The slip number can be typed only when the numbering method is Nyuryoku.
                    ' Otherwise it is titled as provisional and made read-only.
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        lblDenNo_Title.Text = "伝票No"
                        txtDenNo.ReadOnly = False
                    Else
                        lblDenNo_Title.Text = "仮伝票No"
                        txtDenNo.ReadOnly = True
                    End If
                    cboSyoriKbn.ReadOnly = False
                    txtNyuSoukoCd.ReadOnly = False
                    txtSyuSoukoCd.ReadOnly = False

                    'ヘッダー部
                    With HeaderGroupBox
                        .Enabled = False
                        .Visible = False
                    End With

                    'ボディー部
                    With BodyGroupBox
                        .Enabled = False
                        .Visible = False
                    End With

                    '機能キー
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, SyoriBtnState.InUse)
                    ' With Boolean operands, True * -1 gives 1 and False gives 0, so F8 receives
                    ' state value 1 when either permission holds and 0 otherwise.
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, (m_Kengen.Edit Or m_Kengen.Syokai) * -1)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, (m_Kengen.Delete) * -1)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Edit and delete first stage: the slip number is entered, while the processing
                ' kind and warehouse codes are locked because they come from the existing slip.
                Case MyMode.Edit_1, MyMode.Delete_1
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(pnlKey, True)

                    lblDenNo_Title.Text = "伝票No"
                    txtDenNo.ReadOnly = False
                    cboSyoriKbn.ReadOnly = True
                    txtNyuSoukoCd.ReadOnly = True
                    txtSyuSoukoCd.ReadOnly = True

                    With HeaderGroupBox
                        .Enabled = False
                        .Visible = False
                    End With

                    With BodyGroupBox
                        .Enabled = False
                        .Visible = False
                    End With

                    '機能キー
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, (m_Kengen.Add) * -1)
                    '< ヘルプ >-----------------------------------------------------------------
                    '    編集ボタンは伝票修正で使用可、伝票削除は使用不能
                    '    削除ボタンは伝票修正で使用不能、伝票削除は使用可
                    '-----------------------------------------------------------------------------
                    If PI_Mode = MyMode.Edit_1 Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, SyoriBtnState.InUse)
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, (m_Kengen.Delete) * -1)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, (m_Kengen.Edit Or m_Kengen.Syokai) * -1)
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
                    End If

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Second stage: key inputs are disabled, and the header and body are shown and
                ' enabled.
                Case MyMode.Add_2, MyMode.Edit_2, MyMode.Delete_2
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(pnlKey, False)
                    ' This runs after SetChildCtrlEnabled has disabled the key panel, which is
                    ' what lets a manually numbered new slip keep its number editable. Reversing
                    ' the order would lock the number again.
                    If PI_Mode = MyMode.Add_2 And m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        With Me.txtDenNo
                            .Enabled = True
                            .ReadOnly = False
                        End With
                    End If

                    With HeaderGroupBox
                        .Enabled = True
                        .Visible = True
                    End With
                    ' Without EditValue the header stays visible but its inputs are disabled.
                    If Not m_GamenKyoka.EditValue Then
                        SetChildCtrlEnabled(HeaderPanel, False)
                    End If

                    With BodyGroupBox
                        .Enabled = True
                        .Visible = True
                    End With

                    '機能キー
                    '権限としては＿Add_2-Edit_2-Delete_2-共通  Edit_2を新規モードだけど権限なしでもRDBを見れるようにする為
                    If PI_Mode = MyMode.Edit_2 Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Else
                        ' For Add_2 and Delete_2, F5 follows DbKousin using the same Boolean times
                        ' -1 conversion, giving 1 or 0.
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, (m_GamenKyoka.DbKousin) * -1)
                    End If
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    ' CInt of a VB True is -1, so the button for the current mode receives -1 and
                    ' the other two receive 0. This differs from the times -1 form used above.
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, CInt(PI_Mode = MyMode.Add_2))
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, CInt(PI_Mode = MyMode.Edit_2))
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, CInt(PI_Mode = MyMode.Delete_2))

                    If PI_Mode = MyMode.Edit_2 Then
                        ' F10 is offered only in Edit_2 and only with Add permission while the
                        ' processing-kind combo is not at index 5.
                        If m_Kengen.Add And cboSyoriKbn.SelectedIndex <> 5 Then
                            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                        Else
                            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                        End If
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    ' An unknown mode only sets the message. The code below still runs, clears the
                    ' mode label and stores PI_Mode in m_Mode.
                    strMsg = "入力パラメータが不正です。" + vbNewLine +
                            "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            With Me.lblMode
                ' The Add, Edit and Delete modes each share one label text and colour across
                ' stages one and two.
                Select Case PI_Mode
                    Case MyMode.Add_1, MyMode.Add_2
                        .Text = "新規伝票"
                        .BackColor = FK01.gcolorModeNew

                    Case MyMode.Edit_1, MyMode.Edit_2
                        .Text = "伝票修正"
                        .BackColor = FK01.gcolorModeEdt

                    Case MyMode.Delete_1, MyMode.Delete_2
                        .Text = "伝票削除"
                        .BackColor = FK01.gcolorModeDel

                    Case Else
                        .Text = ""
                        .BackColor = System.Drawing.Color.Transparent
                End Select
            End With

            Select Case PI_Mode
                Case MyMode.Add_2
                    lblDenpyoInfo.Text = ""
                Case MyMode.Edit_2, MyMode.Delete_2
                    ' Shows the update time and input person from m_NskOld, so the old slip must
                    ' be loaded before switching into Edit_2 or Delete_2.
                    lblDenpyoInfo.Text = "更新日時：" & m_NskOld.CHG_YMD & vbNewLine & "入力担当者：" & m_NskOld.INPMAN_RM
                Case Else
                    lblDenpyoInfo.Text = ""
            End Select
            ' m_Mode is stored only when nothing above threw. After an exception it keeps the
            ' previous mode.
            m_Mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            strMsg = ex.Message + vbNewLine + vbNewLine + st.GetFrame(0).GetMethod().ReflectedType.ToString + vbNewLine + st.GetFrame(0).GetMethod().Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    '------------------------------------------------------------
    '   Child含めてEnabled設定
    '------------------------------------------------------------
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)

        ' Controls are matched by exact TypeName. The listed input types and Button are enabled or
        ' disabled directly, Panel and GroupBox containers are recursed into without changing
        ' their own Enabled state, and every other type, such as labels, is left unchanged.
        For Each ctlObj As Control In PI_Container.Controls
            Select Case TypeName(ctlObj)
                Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorCombo", "Ctl_GcCdBox", _
                "Ctl_ColorCheck", "Ctl_ColorRadio", "Button"
                    ctlObj.Enabled = PI_ChildEnabled
                Case "Panel", "GroupBox"
                    If ctlObj.HasChildren Then
                        SetChildCtrlEnabled(ctlObj, PI_ChildEnabled)
                    End If
            End Select
        Next
    End Sub

End Class
