' Sets up the display of a read-only sales-slip lookup form and switches it between its screen
' modes. DispSetting_By_DenpyoKinou reads the FK01 feature flags to hide header labels and to mark
' grid fields as not displayed. SpdInitialize then hides every grid column that no displayed field
' covers, and ShrinkHeaderPanel collapses header panels whose children are all hidden and resizes
' grpHd to fit. SubChangeMode applies one MyMode's visibility, enabled state and F6 button state,
' then records the mode in m_Mode. SubModeKeyInp and SubModeRirekiDsp wrap that call with a data
' reset or data loading, and then place the focus.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class ReceiptEntryForm
    Inherits FRM_COM01_001

    '----------------------------------------------------------------------
    ' 機能      : 各種機能の利用設定に応じた画面項目の表示・非表示を行う
    '             （AppGlobalsに持つフラグを見て隠すか否かを決定する）
    '
    ' 返り      : 0 = 正常, 0以外 = 異常
    ' 機能説明  : 
    '
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        ' rtn stays at -255 unless every step completes, so any exception returns nonzero.
        ' PO_ErrMsg then holds the exception message, the declaring type and the method name taken
        ' from the current stack frame.
        Dim rtn As Integer = -255
        Try
            PO_ErrMsg = ""

            '企画名
            With m_SpdInfo.Fld(19)
                ' The header caption for field 19 comes from a configurable title rather than a
                ' fixed string.
                spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = FK01.gstrKIKAKU_TITLE
            End With

            '倉庫
            If FK01.gunyUSE_SOUKO <> FKDef.genmKyokaKbn.Ari Then
                ' Clearing IsDisp here is what lets SpdInitialize later hide this field's columns.
                ' This method must therefore run before SpdInitialize, or the field only loses its
                ' caption and its column stays on screen.
                With m_SpdInfo.Fld(20)
                    .IsYuko = False
                    .IsDisp = False
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            '件名
            If FK01.gunyUSE_KENMEI <> FKDef.genmKyokaKbn.Ari Then
                ' These labels are hidden only when the flag is not Ari. Nothing here makes them
                ' visible again, so the designer setting decides how they look when the feature is
                ' allowed.
                lblKenmei_Title.Visible = False
                lblKenmei.Enabled = False
                lblKenmei.Visible = False
            End If

            '受注情報
            lblJyuNo_Title.Visible = FK01.gkinoURI_USE_JYUNO
            ' From here on each label group takes its flag value directly, so the same assignment
            ' both hides and re-shows it. ShrinkHeaderPanel later relies on these Visible values
            ' to decide which panels collapse.
            lblJyuNo.Visible = FK01.gkinoURI_USE_JYUNO

            lblGotantou_Title.Visible = FK01.gkinoURI_USE_GOTANTOU
            lblGotantou.Enabled = FK01.gkinoURI_USE_GOTANTOU
            lblGotantou.Visible = FK01.gkinoURI_USE_GOTANTOU
            lblGotantou_Sama.Visible = FK01.gkinoURI_USE_GOTANTOU

            lblNounyu_Title.Visible = FK01.gkinoURI_USE_NOUNYUSAKI
            lblNounyuCd.Enabled = FK01.gkinoURI_USE_NOUNYUSAKI
            lblNounyuCd.Visible = FK01.gkinoURI_USE_NOUNYUSAKI
            lblNounyuNm1.Enabled = FK01.gkinoURI_USE_NOUNYUSAKI
            lblNounyuNm1.Visible = FK01.gkinoURI_USE_NOUNYUSAKI
            lblNounyuNm2.Enabled = FK01.gkinoURI_USE_NOUNYUSAKI
            lblNounyuNm2.Visible = FK01.gkinoURI_USE_NOUNYUSAKI

            lblAdr_Title.Visible = FK01.gkinoURI_USE_NOUNYUSAKIADR
            lblPostNo.Enabled = FK01.gkinoURI_USE_NOUNYUSAKIADR
            lblPostNo.Visible = FK01.gkinoURI_USE_NOUNYUSAKIADR
            lblAdr1.Enabled = FK01.gkinoURI_USE_NOUNYUSAKIADR
            lblAdr1.Visible = FK01.gkinoURI_USE_NOUNYUSAKIADR
            lblAdr2.Enabled = FK01.gkinoURI_USE_NOUNYUSAKIADR
            lblAdr2.Visible = FK01.gkinoURI_USE_NOUNYUSAKIADR
            lblTelNo_Title.Visible = FK01.gkinoURI_USE_NOUNYUSAKIADR
            lblTelNo.Enabled = FK01.gkinoURI_USE_NOUNYUSAKIADR
            lblTelNo.Visible = FK01.gkinoURI_USE_NOUNYUSAKIADR

            lblTiku_Title.Visible = FK01.gkinoURI_USE_TIKU
            lblTikuCd.Enabled = FK01.gkinoURI_USE_TIKU
            lblTikuCd.Visible = FK01.gkinoURI_USE_TIKU
            lblTikuNm.Visible = FK01.gkinoURI_USE_TIKU

            lblTokskTno_Title.Visible = FK01.gkinoURI_USE_TOKSKTNO
            lblTokskTno.Enabled = FK01.gkinoURI_USE_TOKSKTNO
            lblTokskTno.Visible = FK01.gkinoURI_USE_TOKSKTNO

            lblTekiyou_Title.Visible = FK01.gkinoURI_USE_TEKIYOU
            lblTekiCd.Enabled = FK01.gkinoURI_USE_TEKIYOU
            lblTekiCd.Visible = FK01.gkinoURI_USE_TEKIYOU
            lblTekiNm1.Enabled = FK01.gkinoURI_USE_TEKIYOU
            lblTekiNm1.Visible = FK01.gkinoURI_USE_TEKIYOU
            lblTekiNm2.Enabled = FK01.gkinoURI_USE_TEKIYOU
            lblTekiNm2.Visible = FK01.gkinoURI_USE_TEKIYOU
            btnMemo.Enabled = FK01.gkinoURI_USE_MEMO
            btnMemo.Visible = FK01.gkinoURI_USE_MEMO

            '受注明細情報
            If FK01.gkinoURI_USE_JYUNOMEISAI = False Then
                ' Fields 1 and 2 are marked IsSkip as well as not valid and not displayed, and
                ' their header captions are blanked.
                With m_SpdInfo.Fld(1)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
                With m_SpdInfo.Fld(2)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            '粗利額、粗利率は、設定に応じて表示する（OPTION的な項目）
            lblArariGak_Title.Visible = FK01.gkinoURI_DISP_ARARI
            ' Gross profit amount and rate share one flag. SubChangeMode applies it again because
            ' the consumption-tax view hides these labels.
            lblArariGak.Visible = FK01.gkinoURI_DISP_ARARI
            lblArariRitu_Title.Visible = FK01.gkinoURI_DISP_ARARI
            lblArariRitu.Visible = FK01.gkinoURI_DISP_ARARI

            rtn = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace() '現在のスタック・トレースを取得
            Dim stFrm As StackFrame = stTrace.GetFrame(0) '現在のスタック・フレームを取得
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString() & vbCrLf & stFrm.GetMethod().Name
        End Try

        Return rtn
    End Function

    '----------------------------------------------------------------------
    ' 機能      : 画面項目の表示・非表示によって、ヘッダパネルの縮小を行う
    '
    ' 返り      : 0 = 正常, 0以外 = 異常
    ' 機能説明  : 
    '
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim objContainer As Control = New Control
        Dim objChild As New Control
        Dim blnVisible As Boolean
        Dim intMaxBottom As Integer = 0

        Try
            PO_ErrMsg = ""

            '--------------------
            ' もしパネル内に表示してる子コントロールが一つもない（＝すべて隠す）場合、
            ' パネルごと全体を隠す
            '--------------------
            For Each objContainer In pnlHd.Controls
                ' Matching on the exact runtime type name means only plain Panel children of pnlHd
                ' are checked. Subclasses and other containers are neither collapsed nor counted
                ' for the bottom edge.
                If objContainer.GetType().Name = "Panel" Then
                    blnVisible = False
                    For Each objChild In objContainer.Controls
                        If objChild.Visible = True Then
                            blnVisible = True
                            Exit For
                        End If
                    Next
                    ' A panel collapses only if no direct child reports Visible. It is shrunk to
                    ' zero height but not moved, so panels below it keep their positions and the
                    ' gap it leaves stays.
                    If blnVisible = False Then
                        objContainer.Enabled = False
                        objContainer.Height = 0
                    End If
                End If
            Next

            '--------------------
            ' すべてのパネルを取得し、下端を調べる
            '--------------------
            For Each objContainer In pnlHd.Controls
                ' Collapsed panels now have zero height, so each one adds only its Top. Example:
                ' panels at Top 0/Height 30, Top 30/Height 0 and Top 60/Height 25 give a bottom
                ' edge of 85.
                If objContainer.GetType().Name = "Panel" Then
                    With objContainer
                        If .Top + .Height > intMaxBottom Then
                            intMaxBottom = .Top + .Height
                        End If
                    End With
                End If
            Next

            '--------------------
            ' パネルの下端がグループボックスの下端となるよう調整する
            '--------------------
            grpHd.Height = intMaxBottom + 37

            ' grpHd was just set to the lowest panel bottom plus a fixed 37 pixels, so the example
            ' above gives a height of 122.
            rtn = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace() '現在のスタック・トレースを取得
            Dim stFrm As StackFrame = stTrace.GetFrame(0) '現在のスタック・フレームを取得
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString() & vbCrLf & stFrm.GetMethod().Name
        End Try

        Return rtn
    End Function

    '----------------------------------------------------------------------
    ' 機能      : SPD初期化
    '
    ' 返り      : 0 = 正常, 0以外 = 異常
    ' 機能説明  : 
    '
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255

        Dim idx As Integer
        Dim blnUsed() As Boolean
        Dim retu As Integer

        Try
            PO_ErrMsg = ""

            '1-1. シート上の共通の初期処理
            spd1.TabStripPolicy = TabStripPolicy.Always
            ' These settings apply to the whole spread control; the sheet-level settings follow on
            ' spd1_Main.
            spd1.Dock = DockStyle.Fill
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)
            spd1.SelectionBlockOptions = SelectionBlockOptions.None

            '1-2. メインシートの設定
            With spd1_Main
                ' The sheet is read-only with single-cell selection, which fits a lookup screen
                ' where cells are only browsed.
                .ReferenceStyle = ReferenceStyle.R1C1
                .SelectionPolicy = SelectionPolicy.Single
                .SelectionUnit = SelectionUnit.Cell
                .OperationMode = OperationMode.ReadOnly

                '行列ヘッダ等の設定
                .Columns(-1).Resizable = False
                ' Index -1 addresses all columns or rows at once, so no column, row or header row
                ' can be resized by the user.
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                '列数
                .ColumnCount = m_SpdInfo.ColCnt_All
                ' Columns from ColCnt_Dsp up to ColCnt_All - 1 are spacer columns and are always
                ' hidden. Example: with ColCnt_Dsp 10 and ColCnt_All 12, columns 10 and 11 are
                ' hidden.
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False  'スペース用の列は隠す
            End With

            '1-3. 表示項目が一つも設定されていない列を隠す
            'ステップ１：現在、使っている列をすべて「使っている」としてチェック
            ReDim blnUsed(0 To m_SpdInfo.ColCnt_Dsp - 1)
            ' blnUsed covers only the displayable columns. Each displayed field's Retu through
            ' Retu + ColSpan - 1 must fall inside it, or the indexing below throws and the method
            ' returns the error code.
            For retu = 0 To blnUsed.Length - 1
                blnUsed(retu) = False
            Next
            ' Fields 0 to 37 are scanned, 38 in all. A displayed field at Retu 3 with ColSpan 2
            ' marks columns 3 and 4 as used.
            For idx = 0 To 37
                With m_SpdInfo.Fld(idx)
                    If .IsDisp = True Then
                        For retu = .Retu To .Retu + .ColSpan - 1
                            blnUsed(retu) = True
                        Next
                    End If
                End With
            Next
            'ステップ２：使ってない列は隠す
            For retu = 0 To blnUsed.Length - 1
                ' A column is hidden only when no displayed field covers any part of it. This step
                ' never makes a column visible again, so hiding here can only add to what is
                ' already hidden.
                If blnUsed(retu) = False Then
                    spd1_Main.Columns(retu).Visible = False
                End If
            Next

            rtn = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace() '現在のスタック・トレースを取得
            Dim stFrm As StackFrame = stTrace.GetFrame(0) '現在のスタック・フレームを取得
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString() & vbCrLf & stFrm.GetMethod().Name
        End Try

        Return rtn
    End Function

    '----------------------------------------------------------------------
    ' 機能      : 画面のモードに応じた表示を行う
    '
    ' 返り      : 
    ' 機能説明  : 
    '
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""
        Dim ctlCont As Control

        Try
            ' Each mode sets grpKey, grpHd, grpBd, pnlRireki, the maintenance labels and the F6
            ' button explicitly, so the result does not depend on the previous mode.
            Select Case PI_Mode
                ' In the initialisation-error mode every group is hidden and F6 is out of use,
                ' leaving only the other function buttons.
                Case MyMode.InitErr
                    With grpKey
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    With pnlRireki
                        .Enabled = False
                        .Visible = False
                    End With
                    lblMntPgId.Visible = False
                    lblMntPcNm.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                ' In key-input mode only the key group is shown, with its inputs enabled for
                ' entering a slip number.
                Case MyMode.KeyInp
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    ctlCont = pnlKey
                    SetChildCtrlEnabled(ctlCont, True)
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    With pnlRireki
                        .Enabled = False
                        .Visible = False
                    End With
                    lblMntPgId.Visible = False
                    lblMntPcNm.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                ' History display shows every group and the history panel but locks the key
                ' inputs. F6 becomes usable so the user can return to key input.
                Case MyMode.RirekiDsp
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    ctlCont = pnlKey
                    SetChildCtrlEnabled(ctlCont, False)
                    With grpHd
                        .Enabled = True
                        .Visible = True
                    End With
                    With grpBd
                        .Enabled = True
                        .Visible = True
                    End With
                    With pnlRireki
                        .Enabled = True
                        .Visible = True
                    End With

                    'ヘッドフッタ行のときは消費税額表示とする
                    If m_Rireki(m_nRirekiPos).DEN_NO = 999999999 Then
                        ' When the current history entry's DEN_NO is 999999999, field 32's caption
                        ' becomes the tax amount. The gross-profit, input-sum and tax-sum labels
                        ' are then hidden. Otherwise the caption reads sales amount, and gross
                        ' profit follows its setting again.
                        With m_SpdInfo.Fld(32)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "消費税額"
                        End With
                        lblArariGak_Title.Visible = False
                        lblArariGak.Visible = False
                        lblArariRitu_Title.Visible = False
                        lblArariRitu.Visible = False
                        lblInpKinSum_Title.Visible = False
                        lblInpKinSum.Visible = False
                        lblZeiSum_Title.Visible = False
                        lblZeiSum.Visible = False
                    Else
                        With m_SpdInfo.Fld(32)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "売上金額"
                        End With
                        lblArariGak_Title.Visible = FK01.gkinoURI_DISP_ARARI
                        lblArariGak.Visible = FK01.gkinoURI_DISP_ARARI
                        lblArariRitu_Title.Visible = FK01.gkinoURI_DISP_ARARI
                        lblArariRitu.Visible = FK01.gkinoURI_DISP_ARARI
                        lblInpKinSum_Title.Visible = True
                        lblInpKinSum.Visible = True
                    End If
                    lblMntPgId.Visible = True
                    lblMntPcNm.Visible = True

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)

                ' Quick display matches history display, except that the history panel stays
                ' hidden and F6 stays out of use.
                Case MyMode.QuickDsp
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    ctlCont = pnlKey
                    SetChildCtrlEnabled(ctlCont, False)
                    With grpHd
                        .Enabled = True
                        .Visible = True
                    End With
                    With grpBd
                        .Enabled = True
                        .Visible = True
                    End With
                    With pnlRireki
                        .Enabled = False
                        .Visible = False
                    End With

                    'ヘッドフッタ行のときは消費税額表示とする
                    If m_Rireki(m_nRirekiPos).DEN_NO = 999999999 Then
                        ' Uses the same DEN_NO test and label handling as history display, on the
                        ' entry at m_nRirekiPos.
                        With m_SpdInfo.Fld(32)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "消費税額"
                        End With
                        lblArariGak_Title.Visible = False
                        lblArariGak.Visible = False
                        lblArariRitu_Title.Visible = False
                        lblArariRitu.Visible = False
                        lblInpKinSum_Title.Visible = False
                        lblInpKinSum.Visible = False
                        lblZeiSum_Title.Visible = False
                        lblZeiSum.Visible = False
                    Else
                        With m_SpdInfo.Fld(32)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "売上金額"
                        End With
                        lblArariGak_Title.Visible = FK01.gkinoURI_DISP_ARARI
                        lblArariGak.Visible = FK01.gkinoURI_DISP_ARARI
                        lblArariRitu_Title.Visible = FK01.gkinoURI_DISP_ARARI
                        lblArariRitu.Visible = FK01.gkinoURI_DISP_ARARI
                        lblInpKinSum_Title.Visible = True
                        lblInpKinSum.Visible = True
                    End If
                    lblMntPgId.Visible = True
                    lblMntPcNm.Visible = True

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                ' Any other mode only builds a message here. The message is shown in Finally, and
                ' m_Mode is still assigned below.
                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & _
                                "  SubChangeModeプロシージャ"

            End Select

            ' m_Mode is set after the visibility changes, so an exception part-way through leaves
            ' the previous mode recorded.
            m_Mode = PI_Mode

        Catch ex As Exception
            Dim stTrace As New StackTrace() '現在のスタック・トレースを取得
            Dim stFrm As StackFrame = stTrace.GetFrame(0) '現在のスタック・フレームを取得
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString() & vbCrLf & stFrm.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------
    ' 機能      : 指定されたコンテナの直下の子コントロールの Enabled プロパティを
    '             一括で設定する
    '
    ' 返り      : 
    ' 機能説明  : 
    '
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)
        Dim objChild As Control

        For Each objChild In PI_Container.Controls
            ' Children are matched by type name string. Types not listed are left untouched,
            ' including labels and any control subclass whose name differs.
            Select Case TypeName(objChild)
                Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorCombo", _
                     "Ctl_GcCdBox", "Ctl_ColorCheck", "Ctl_ColorRadio", _
                     "Button"
                    '入出力項目やボタンについては、一律で設定
                    objChild.Enabled = PI_ChildEnabled
                Case "Panel", "GroupBox"
                    'パネルとかについては、再帰的に探す
                    If objChild.HasChildren Then
                        ' Panels and group boxes are not enabled or disabled themselves; only
                        ' their listed descendants are changed, at any nesting depth.
                        SetChildCtrlEnabled(objChild, PI_ChildEnabled)
                    End If
            End Select
        Next
    End Sub

    '----------------------------------------------------------------------
    ' 機能      : 説明ラベルのテキストを表示するコントロールを指定して、
    '             説明を表示する
    '
    ' 返り      : 
    ' 機能説明  : 
    '
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, _
                            Optional ByVal PI_Row As Integer = -1, _
                            Optional ByVal PI_Col As Integer = -1)
        ' The text is cleared first, so a control name with no matching case leaves the
        ' description empty.
        lblSetumei.Text = ""

        Select Case PI_CtrlName
            Case txtDenNo.Name  '伝票No
                lblSetumei.Text = "【伝票No】対象の伝票Noを入力します"

            Case btnMemo.Name
                lblSetumei.Text = "【メモ表示】メモ入力の内容を表示します"

            Case spd1.Name
                lblSetumei.Text = "【明細情報】明細の内容を表示しています。表示しきれていない列や行がある場合は、矢印キー等でスクロールします"

            Case btnMoveFirst.Name
                lblSetumei.Text = "【先頭に移動】最初の履歴データに移動します。ショートカットキーは Ctrl＋↑ です"

            Case btnMovePrevious.Name
                lblSetumei.Text = "【前に移動】一つ前の履歴データに移動します。ショートカットキーは Ctrl＋← です"

            Case btnMoveNext.Name
                lblSetumei.Text = "【次に移動】一つ後の履歴データに移動します。ショートカットキーは Ctrl＋→ です"

            Case btnMoveLast.Name
                lblSetumei.Text = "【最終に移動】最後の履歴データに移動します。ショートカットキーは Ctrl＋↓ です"

            ' F5 and F7 to F11 match but set no text, so their description stays blank.
            Case btnF5.Name

            Case btnF6.Name
                lblSetumei.Text = "【取消】伝票指定に戻ります"

            Case btnF7.Name, btnF8.Name, btnF9.Name, btnF10.Name, btnF11.Name

            Case btnF12.Name
                lblSetumei.Text = "【終了】この画面を終了します"
        End Select
    End Sub

    '----------------------------------------------------------------------
    ' 機能      : 「伝票指定モード」への切替処理
    '
    ' 返り      : 
    ' 機能説明  : 
    '
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Sub SubModeKeyInp()
        Dim strErrMsg As String = ""
        Dim ctlForCursor As Control = Nothing

        Try
            With txtDenNo
                .Text = ""
                .Modified = False
            End With
            ' Clears the selected data number, customer fields and m_Toksk so nothing from the
            ' previous slip carries into the next lookup.
            m_nDataNo = 0
            lblJyuNo.Text = ""
            lblTokskCd.Text = ""
            m_Toksk.Initialize(False)
            lblTokskNm1.Text = ""
            lblTokskNm2.Text = ""
            lblZeiKbn.Text = ""

            ctlForCursor = txtDenNo     'カーソルは指定No
            ' The mode switch comes after the reset, so the key inputs are re-enabled with empty
            ' values.
            SubChangeMode(MyMode.KeyInp)

        Catch ex As Exception
            Dim stTrace As New StackTrace() '現在のスタック・トレースを取得
            Dim stFrm As StackFrame = stTrace.GetFrame(0) '現在のスタック・フレームを取得
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString() & vbCrLf & stFrm.GetMethod().Name

        Finally
            Try
                Call MyBase.Show()
                ' The form is shown again before the focus is set. The target gets focus only if
                ' it exists and is enabled, because focusing a disabled control raises an error.
                If Not ctlForCursor Is Nothing AndAlso ctlForCursor.Enabled Then
                    ctlForCursor.Focus()  '最後にカーソルの設定
                Else    '未指定またはEnabledでない場合、Focus()するとエラー発生なので
                    ' The fallback selects the next tab-stop control after pnlKey. The surrounding
                    ' Try swallows any failure, so focus problems never reach the user as an
                    ' error.
                    Me.SelectNextControl(pnlKey, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                ctlForCursor = Nothing
            Catch ex As Exception
            End Try

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------
    ' 機能      : 「伝票参照モード」への切替処理
    '
    ' 返り      : 
    ' 機能説明  : 
    '
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Sub SubModeRirekiDsp()
        Dim strErrMsg As String = ""
        Dim ctlForCursor As Control = Nothing

        Try
            ' The form stays disabled while the data loads. Finally re-enables it even when an
            ' Exit Sub below leaves early.
            Me.Enabled = False

            ' The operation log records the slip number typed and the customer code as it is on
            ' screen at this moment, before it is refreshed below.
            FK01.FK01_WriteOpeLog("表示", "売上No: " & txtDenNo.Text & _
                                         ",  得意先コード: " & lblTokskCd.Text)

            '各種変数のクリア
            Call HensuuClear_On_DataInput()

            'エラーチェック
            If ErrCheck_1(ctlForCursor, strErrMsg) <> 0 Then Exit Sub

            '表示項目のセット
            lblTokskCd.Text = m_Rireki(m_nRirekiPos).TOKSK_CD
            ' These lines read the entry at m_nRirekiPos, so the error check above must leave
            ' m_Rireki holding an entry at that position. The count label shows how many history
            ' entries were loaded.
            lblRirekiCnt.Text = m_Rireki.Count
            lblNotice.Visible = False   '「初回」表示を消す

            '履歴を一覧表示
            If RefreshRireki(strErrMsg) <> 0 Then
                ' A nonzero result leaves through Finally, which shows strErrMsg, re-enables the
                ' form and sets the focus without switching the mode.
                Exit Sub
            End If

            '画面モードの切替
            SubChangeMode(MyMode.RirekiDsp)

            ' The cursor goes to the Previous button. If the error check above filled
            ' ctlForCursor, that control is focused instead when it is enabled.
            ctlForCursor = btnMovePrevious 'カーソルは「前に移動」ボタン

        Catch ex As Exception
            Dim stTrace As New StackTrace() '現在のスタック・トレースを取得
            Dim stFrm As StackFrame = stTrace.GetFrame(0) '現在のスタック・フレームを取得
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString() & vbCrLf & stFrm.GetMethod().Name

        Finally
            Me.Enabled = True
            Try
                If Not ctlForCursor Is Nothing AndAlso ctlForCursor.Enabled Then
                    ctlForCursor.Focus()  '最後にカーソルの設定
                Else    '未指定またはEnabledでない場合、Focus()するとエラー発生なので
                    ' The fallback starts the search after pnlHd rather than pnlKey, because the
                    ' key inputs are disabled in this mode.
                    Me.SelectNextControl(pnlHd, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                ctlForCursor = Nothing
            Catch ex As Exception
            End Try

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
