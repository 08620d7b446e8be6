' Configures the detail spread of the slip screen and switches the screen between its modes.
' SpdInitialize shapes the sheet from the field layout in m_SpdInfo and the three title settings
' in FK01. SubChangeMode shows, hides and enables the key bar, header and body groups and sets
' buttons F5 to F11 for the requested mode, with SetChildCtrlEnabled reaching into nested panels.
' Editing happens in one floating editor: ShowEditor records the target cell in m_curRow and
' m_curCol, lets SetEditor choose and configure m_curEditor, then fills, sizes and shows it.
' ChangeMenuEnabled moves that editor when the current record changes and sets the row insert and
' move menu items. Functions report failure as -255 with a message, while subs show any error in a
' message box instead of throwing.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.Linq
Imports RDB_CLS
Imports FarPoint.Win.Spread.CellType
Imports System.Drawing
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D55_001
    Inherits FRM_COM01_001
    '---------------------------------------------------------------------------
    '   機能：新規・修正・削除画面
    '---------------------------------------------------------------------------

    'スプレッドの情報
    'スプレッドの現在行
    'スプレッドの現在列
    '汎用的に扱えるコントロール編集コントロール

#Region "定数"
    '画面名
#End Region

#Region "変数"
    'モード項目
    'ユーザー権限
    '画面　きめ細かい権限（基本は変わらない。）
    '更新前内容
    'Add 2018/06/20 半角数字連番時の通番桁数変更
#End Region

#Region "コントロール"
#End Region

#Region "イベント：フォームイベント"

    '---------------------------------------------------------------------------
    '   機能：スプレッドの初期設定
    '   引数：PO_ErrMsg スプレッド定義に失敗した場合のエラーメッセージ
    '   戻値：0: 設定成功  0以外：設定失敗
    '   備考：spd1_main シート設定参照
    '---------------------------------------------------------------------------
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer
        ' Stays at -255 unless every step below succeeds; callers treat any nonzero result as
        ' failure and read PO_ErrMsg for the reason.
        Dim RtnVal As Integer = -255
        Try
            ' Cleared up front so a caller sees empty text when the setup succeeds.
            PO_ErrMsg = ""
            'スプレッド初期設定＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
            spd1.TabStripPolicy = TabStripPolicy.Always

            spd1.Dock = DockStyle.Fill
            'タブ移動をON(矢印キーで移動可）
            SpdComm.SetFocusIndicator(spd1) '他シートに移動できない
            SpdComm.ChangeInputmap(spd1)
            spd1.SelectionBlockOptions = SelectionBlockOptions.None
            With spd1_Main
                .ReferenceStyle = ReferenceStyle.R1C1
                .SelectionPolicy = SelectionPolicy.Single
                .SelectionUnit = SelectionUnit.Cell
                .OperationMode = OperationMode.Normal
                .Rows.Default.Height = 20
                ' Index -1 addresses all rows of the sheet, so no data row can be resized by the
                ' user; the next line does the same for the column header rows.
                .Rows(-1).Resizable = False         'ヘッダー行リサイズ
                .ColumnHeader.Rows(-1).Resizable = False
                ' The sheet holds ColCnt_All columns; those at index ColCnt_Dsp and beyond are
                ' always hidden, while the first ColCnt_Dsp are filtered by the field layout
                ' below.
                .ColumnCount = m_SpdInfo.ColCnt_All
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False     '非表示列

                'データのある列以外は非表示にする/////////////////////////////////////////////////////////
                Dim LW_Hyouzi(m_SpdInfo.ColCnt_Dsp - 1) As Boolean

                ' Every column in the displayed range starts as not needed; only columns covered
                ' by a displayed field are switched on.
                For LI_Loop As Integer = 0 To LW_Hyouzi.Length - 1
                    LW_Hyouzi(LI_Loop) = False
                Next LI_Loop

                ' Only field definitions 0 to 12 are checked. A field marked IsDisp covers ColSpan
                ' columns starting at Retu, e.g. Retu 3 with ColSpan 2 marks columns 3 and 4. A
                ' span reaching ColCnt_Dsp or beyond raises an index error, which the Catch turns
                ' into the -255 result.
                For LI_Loop As Integer = 0 To 12
                    With m_SpdInfo.Fld(LI_Loop)
                        If .IsDisp = True Then
                            For LI_ColIdx As Integer = .Retu To .Retu + .ColSpan - 1
                                LW_Hyouzi(LI_ColIdx) = True
                            Next LI_ColIdx
                        End If
                    End With
                Next LI_Loop

                ' Any column in the displayed range that no shown field covers is hidden.
                For LI_Loop As Integer = 0 To LW_Hyouzi.Length - 1
                    If LW_Hyouzi(LI_Loop) = False Then
                        spd1_Main.Columns(LI_Loop).Visible = False
                    End If
                Next LI_Loop

                '車内精算１をタイトルにより表示・非表示
                If FK01.gstrSYANAI_SEIBI1_TITLE = "" Then
                    ' An empty title hides only the column at the field's Retu, not its whole
                    ' ColSpan; fields 9 and 11 below follow the same rule with the second and
                    ' third titles.
                    spd1_Main.Columns(m_SpdInfo.Fld(7).Retu).Visible = False
                Else
                    With m_SpdInfo.Fld(7)
                        ' The header cell is addressed with the field's Dan as the header row and
                        ' Retu as the column, so the configured title replaces the fixed caption.
                        spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Text = FK01.gstrSYANAI_SEIBI1_TITLE
                    End With
                End If
                '車内精算２をタイトルにより表示・非表示
                If FK01.gstrSYANAI_SEIBI2_TITLE = "" Then
                    spd1_Main.Columns(m_SpdInfo.Fld(9).Retu).Visible = False
                Else
                    With m_SpdInfo.Fld(9)
                        spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Text = FK01.gstrSYANAI_SEIBI2_TITLE
                    End With
                End If
                '車内精算３をタイトルにより表示・非表示
                If FK01.gstrSYANAI_SEIBI3_TITLE = "" Then
                    spd1_Main.Columns(m_SpdInfo.Fld(11).Retu).Visible = False
                Else
                    With m_SpdInfo.Fld(11)
                        spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Text = FK01.gstrSYANAI_SEIBI3_TITLE
                    End With
                End If

            End With

            RtnVal = 0
        Catch ex As System.Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message carries its
            ' declaring type and name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            Dim LS_Msg As String = ex.Message & vbCrLf & vbCrLf & _
                    st.GetMethod().ReflectedType.ToString() & vbCrLf & _
                    st.GetMethod.Name
            PO_ErrMsg = LS_Msg
        End Try
        Return RtnVal
    End Function

    '---------------------------------------------------------------------------
    '   機能：メニュー状態の変更
    '   引数：PI_Row  カレント行(現在のスプレッド行位置)
    '   戻値：0: 設定成功  0以外：設定失敗
    '   備考：
    '---------------------------------------------------------------------------
    Private Function ChangeMenuEnabled(ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 on success; -255 with PO_ErrMsg filled if anything throws.
        Dim RtnVal As Integer = -255
        Try
            PO_ErrMsg = ""
            '編集モードの時は列挿入・削除を無効
            Dim LI_s_Row As Integer '面(単位)の先頭にカレント行を持ってきたときの行位置
            Dim LI_n_Row As Integer '面(単位)の先頭に指定行を持ってきたときの行位置
            Dim LI_RowE As Integer
            ' Rows are grouped in blocks of DanSuu sheet rows per record, and subtracting the
            ' remainder gives the block's first row: with DanSuu 2, row 5 gives 4 and row 8 gives
            ' 8.
            LI_s_Row = m_curRow - m_curRow Mod m_SpdInfo.DanSuu 'カレント行の面(単位)先頭行へ移動
            ' The editor keeps the same offset inside the new block: current row 5 with PI_Row 8
            ' gives 5 + (8 - 4) = 9, the same line of the next record. ShowEditor also updates
            ' m_curRow to that row.
            LI_n_Row = PI_Row - PI_Row Mod m_SpdInfo.DanSuu '指定行の面(単位)先頭行へ移動

            HideEditor(True)    '画面項目をスキャンした場合でもエディタが表示されることがあるので、いったんエディタを非表示

            'エディタ表示
            ShowEditor(m_curRow + (LI_n_Row - LI_s_Row), m_curCol, True) 'カーソル位置を維持しておく

            'ファンクションキー利用区分設定======================================================================================
            '開始日/時が入力のある段の最終段を求める
            LI_RowE = spd1_Main.RowCount - 1
            ' When rows can be added the final DanSuu rows form the blank block for a new record
            ' and are excluded from the last data row: RowCount 10 with DanSuu 2 gives LI_RowE 7.
            If m_GamenKyoka.RowAdd = True Then '新規時以外は改行して作成である。
                LI_RowE = LI_RowE - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo.Fld(1)
                Dim LS_Value As String = SpdComm.GetCellValue_String(spd1_Main, LI_n_Row + .Dan, .Retu)
            End With
            '行挿入し開始日/時が入力がある（新規入力中に行挿入するという行為は利用者にやって欲しくない）
            If m_GamenKyoka.EditValue = True AndAlso m_GamenKyoka.RowIns = True AndAlso PI_Row <= LI_RowE Then
                ' Insertion is offered only on a data row up to LI_RowE, and only when both value
                ' editing and row insertion are permitted.
                mnuRowIns.Enabled = True
            Else
                mnuRowIns.Enabled = False
            End If
            '行移動
            If m_GamenKyoka.EditValue = True AndAlso m_GamenKyoka.RowMov = True AndAlso m_SpdInfo.DanSuu - 1 < PI_Row AndAlso PI_Row <= LI_RowE Then
                ' Moving up needs a row past the first block (PI_Row greater than DanSuu - 1), so
                ' there is a record above it.
                mnuRowUp.Enabled = True
            Else
                mnuRowUp.Enabled = False
            End If
            If m_GamenKyoka.EditValue = True AndAlso m_GamenKyoka.RowMov = True AndAlso 0 <= PI_Row AndAlso PI_Row <= LI_RowE - m_SpdInfo.DanSuu Then
                ' Moving down needs a record below: with LI_RowE 7 and DanSuu 2, rows 0 to 5
                ' qualify and the last data block, rows 6 and 7, does not.
                mnuRowDown.Enabled = True
            Else
                mnuRowDown.Enabled = False
            End If

            RtnVal = 0
        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            Dim LS_Msg As String = ex.Message & vbCrLf & vbCrLf & _
                    st.GetMethod().ReflectedType.ToString() & vbCrLf & _
                    st.GetMethod.Name
            PO_ErrMsg = LS_Msg
        End Try
        Return RtnVal
    End Function

    '---------------------------------------------------------------------------
    '   機能：画面モードの変更
    '   引数：PI_Mode 変更するモード  フォーム固有
    '   戻値：なし
    '   備考：モード0は初期処理に失敗した場合のモード
    '---------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Either the invalid-mode text or an exception message is collected here and shown once in
        ' Finally, so the sub does not throw to its caller.
        Dim LS_Msg As String = ""
        Try
            'モード別にコントロール設定
            Select Case PI_Mode
                ' Initial-setup failure: all three areas are hidden and disabled and every button
                ' from F5 to F11 is put out of use.
                Case MyMode.InitErr
                    'キーバー全体不許可/////////////////////////////////////////////////////////////////////
                    With grpKey
                        .Enabled = False
                        .Visible = False
                    End With
                    'キーバー子コンテナ（パネル）にはEmabledが伝わりません/////////////////////////////////
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    'グリッドビュー全体不許可///////////////////////////////////////////////////////////////
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    '処理ボタン制御
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                ' Key stage of a new slip: only the key bar is usable, while header and body stay
                ' hidden; they are shown in the *_2 modes.
                Case MyMode.Add_1
                    'キーバー全体許可
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    'キーバー子コンテナ（パネル）にはEmabledが伝わりません
                    SetChildCtrlEnabled(pnlKey, True)
                    '伝票NO変更
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        ' With manual numbering (Nyuryoku) the user types the slip number;
                        ' otherwise the number shown is provisional and read-only.
                        lblDenNo_Title.Text = "伝票No"
                        txtDenNo.ReadOnly = False
                    Else
                        lblDenNo_Title.Text = "仮伝票No"
                        txtDenNo.ReadOnly = True
                    End If
                    txtKensyuNo.ReadOnly = False

                    'グリッドビュー全体不許可
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    '処理ボタン制御
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)
                    ' For a Boolean flag CInt(True) is -1, so multiplying by -1 maps a granted
                    ' permission to 1 and a denied one to 0, passed as the button state. F8
                    ' follows edit or view permission, F9 delete permission.
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CInt(m_Kengen.Edit Or m_Kengen.Syokai) * -1)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CInt(m_Kengen.Delete) * -1)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Key stage for editing or deleting an existing slip: the slip number is typed in
                ' while the other key field is locked.
                Case MyMode.Edit_1, MyMode.Delete_1
                    'キーバー全体許可
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    'キーバー子コンテナ（パネル）にはEmabledが伝わりません
                    SetChildCtrlEnabled(pnlKey, True)
                    '伝票番号も編集可能（キー情報の修正はあり、但し本体テーブル書き換えに注意）
                    lblDenNo_Title.Text = "伝票No"
                    txtDenNo.ReadOnly = False
                    txtKensyuNo.ReadOnly = True
                    'グリッドビュー全体不許可
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    '処理ボタン制御
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    ' F7 follows add permission; of F8 and F9, the button of the current mode is
                    ' InUse and the other is gated by its permission.
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CInt(m_Kengen.Add) * -1)
                    If PI_Mode = MyMode.Edit_1 Then
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.InUse)
                        SyoriBtnChg(SyoriBtnIdxCom.F9, CInt(m_Kengen.Delete) * -1)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F8, CInt(m_Kengen.Edit Or m_Kengen.Syokai) * -1)
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Body stage for all three modes: the key bar stays visible but its child controls
                ' are disabled, so the key cannot change while details are edited.
                Case MyMode.Add_2, MyMode.Edit_2, MyMode.Delete_2
                    'キーバー全体許可
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    'キーバー子コンテナ（パネル）にはEmabledが伝わりません
                    SetChildCtrlEnabled(pnlKey, False)
                    ' A new slip with manual numbering is the exception: its slip number box is
                    ' enabled and editable again after the key bar was locked.
                    If PI_Mode = MyMode.Add_2 And m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        With txtDenNo
                            .Enabled = True '制御しすぎると操作上苦しい場面が出てくる。
                            .ReadOnly = False
                        End With
                    End If

                    '全体許可
                    With grpHd
                        .Enabled = True
                        .Visible = True
                    End With
                    ' Without value-edit permission the header's child controls are disabled even
                    ' though the group itself is shown.
                    If m_GamenKyoka.EditValue = False Then
                        'ヘッダー見出し部も操作不許可（グリッドビュー固有の制御）
                        SetChildCtrlEnabled(pnlHd, False)
                    End If
                    '全体許可（内容は行レベルで制御）
                    With grpBd
                        .Enabled = True
                        .Visible = True
                    End With
                    ' In edit mode F5 starts out of use and is switched on later by
                    ' ChangeKosinBtnStateToCanUse; in add and delete it follows DbKousin through
                    ' the same 1/0 mapping.
                    If PI_Mode = MyMode.Edit_2 Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, CInt(m_GamenKyoka.DbKousin) * -1)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    ' These comparisons are not multiplied by -1, so the button for the current
                    ' mode gets CInt(True) = -1 and the other two get 0.
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CInt(PI_Mode = MyMode.Add_2))
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CInt(PI_Mode = MyMode.Edit_2))
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CInt(PI_Mode = MyMode.Delete_2))
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' An unknown mode only sets the message; the label and slip info below are still
                ' cleared and m_Mode is still set to PI_Mode.
                Case Else
                    LS_Msg = "入力パラメータが不正です。" & vbCrLf & _
                            "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"
            End Select

            ' InitErr and unknown modes fall to Case Else here and leave a blank, transparent
            ' label.
            With lblMode
                Select Case PI_Mode
                    Case MyMode.Add_1, MyMode.Add_2 '新規
                        .Text = "新規伝票"
                        .BackColor = FK01.gcolorModeNew
                    Case MyMode.Edit_1, MyMode.Edit_2  '編集
                        .Text = "伝票修正"
                        .BackColor = FK01.gcolorModeEdt
                    Case MyMode.Delete_1, MyMode.Delete_2 '削除
                        .Text = "伝票削除"
                        .BackColor = FK01.gcolorModeDel
                    Case Else '初期設定エラー
                        .Text = ""
                        .BackColor = Color.Transparent
                End Select
            End With

            '伝票情報の表示
            Select Case PI_Mode
                ' Only the body stage of edit and delete shows when the loaded slip was last
                ' changed and who entered it, both taken from m_SebOld.
                Case MyMode.Edit_2, MyMode.Delete_2
                    lblDenpyoInfo.Text = "更新日時：" & m_SebOld.CHG_YMD & vbCrLf & _
                                        "入力担当者：" & m_SebOld.INPMAN_RM
                Case Else
                    lblDenpyoInfo.Text = ""
            End Select

            ' m_Mode is written last, so an exception in any step above leaves the previous mode
            ' in place.
            m_Mode = PI_Mode

        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            LS_Msg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod().ReflectedType.ToString() & vbCrLf &
                    st.GetMethod.Name
        Finally
            If LS_Msg <> "" Then
                MessageBox.Show(LS_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '---------------------------------------------------------------------------
    '   機能：子コンロールのEnabled設定
    '   引数：PI_Container  コンロールコンテナ（パネル、グループボックス等）
    '         PI_ChildEnabled  子コンロール操作可能/不能
    '   戻値：
    '   備考：PI_Conによるコンテナ内の編集コントロールをPI_ChildEnabledで
    '         操作可能/不能にする。
    '---------------------------------------------------------------------------
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)
        ' Only direct children are visited here, with nested Panels and GroupBoxes handled by
        ' recursion to any depth. The container's own Enabled is not touched, and controls of
        ' other types, such as labels, keep their state.
        For Each LN_Control As Control In PI_Container.Controls
            Dim LW_CtrlType As Boolean = True
            ' Select Case True runs the first Case whose TypeOf test is True, which turns the list
            ' into a type switch.
            Select Case LW_CtrlType
                Case TypeOf LN_Control Is Ctl_GcColorText, TypeOf LN_Control Is Ctl_GcColorNum, _
                     TypeOf LN_Control Is Ctl_GcColorDate, TypeOf LN_Control Is Ctl_GcColorCombo, _
                     TypeOf LN_Control Is Ctl_GcCdBox, TypeOf LN_Control Is Ctl_ColorCheck, _
                     TypeOf LN_Control Is Ctl_ColorRadio, TypeOf LN_Control Is Button
                    LN_Control.Enabled = PI_ChildEnabled

                Case TypeOf LN_Control Is Panel, TypeOf LN_Control Is GroupBox
                    If LN_Control.HasChildren = True Then
                        SetChildCtrlEnabled(LN_Control, PI_ChildEnabled)
                    End If

            End Select
        Next
    End Sub
    '---------------------------------------------------------------------------
    '   機能：子コンロールのModified初期設定
    '   引数：コンロール（コンテナ含む）
    '   戻値：
    '   備考：PI_Conによるコンテナ内の編集コントロールをすべてModifyをFlseにする。
    '         ※Modify　＝　更新対象と認識する
    '---------------------------------------------------------------------------
    Private Sub InitChildCtrlModified(ParamArray PI_Container() As Control)
        ' Each container passed is walked in turn. Only the five custom input types have Modified
        ' reset, so check boxes, radio buttons and buttons are left as they are; nested containers
        ' are handled by recursion, and an empty argument list does nothing.
        For LI_Loop As Integer = 0 To PI_Container.Length - 1
            'このコンテナに属するコントロール
            For Each LN_Control As Control In PI_Container(LI_Loop).Controls
                Dim LW_CtrlType As Boolean = True
                Select Case LW_CtrlType
                    Case TypeOf LN_Control Is Ctl_GcColorText
                        CType(LN_Control, Ctl_GcColorText).Modified = False
                    Case TypeOf LN_Control Is Ctl_GcColorNum
                        CType(LN_Control, Ctl_GcColorNum).Modified = False
                    Case TypeOf LN_Control Is Ctl_GcColorDate
                        CType(LN_Control, Ctl_GcColorDate).Modified = False
                    Case TypeOf LN_Control Is Ctl_GcColorCombo
                        CType(LN_Control, Ctl_GcColorCombo).Modified = False
                    Case TypeOf LN_Control Is Ctl_GcCdBox
                        CType(LN_Control, Ctl_GcCdBox).Modified = False
                    Case TypeOf LN_Control Is Panel, TypeOf LN_Control Is GroupBox
                        If LN_Control.HasChildren = True Then
                            InitChildCtrlModified(LN_Control)
                        End If

                End Select
            Next
        Next LI_Loop
    End Sub
    '---------------------------------------------------------------------------
    '   機能：ドラッグアンドドロップする可能性がある場合はコンロールのAllowDropをTrueにする
    '   引数：PI_Container コンロールの入っているコンテナ配列
    '   戻値：
    '   備考：
    '---------------------------------------------------------------------------
    Private Sub InitChildCtrlAllowDrop(ParamArray PI_Container() As Control)
        ' Only Ctl_GcColorText controls with at least one side button are affected, and only when
        ' the first side button is not NotShown; Exit Select leaves the rest unchanged. Nested
        ' Panels and GroupBoxes are searched recursively.
        For LI_Loop As Integer = 0 To PI_Container.Length - 1
            'このコンテナに属するコントロール
            For Each LN_Control As Control In PI_Container(LI_Loop).Controls
                Dim LW_CtrlType As Boolean = True
                Select Case LW_CtrlType
                    Case TypeOf LN_Control Is Ctl_GcColorText

                        If DirectCast(LN_Control, Ctl_GcColorText).SideButtons.Count > 0 Then
                            If DirectCast(LN_Control, Ctl_GcColorText).SideButtons(0).Visible = ButtonVisibility.NotShown Then Exit Select
                            DirectCast(LN_Control, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If

                    Case TypeOf LN_Control Is System.Windows.Forms.Panel, TypeOf LN_Control Is System.Windows.Forms.GroupBox
                        If LN_Control.HasChildren = True Then
                            InitChildCtrlAllowDrop(LN_Control)
                        End If

                End Select
            Next
        Next LI_Loop
    End Sub

    '---------------------------------------------------------------------------
    '   機能：更新ボタン状態の変更
    '   引数：
    '   戻値：
    '   備考：
    '---------------------------------------------------------------------------
    Private Sub ChangeKosinBtnStateToCanUse()
        ' Turns F5 on only in the edit body stage, when this screen permits updates and the user
        ' has edit permission. The btnF5.Enabled = False test means calls after the first change
        ' nothing, and the button is never turned off here.
        If m_Mode = MyMode.Edit_2 AndAlso m_GamenKyoka.DbKousin AndAlso btnF5.Enabled = False AndAlso m_Kengen.Edit Then
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End If
    End Sub

#End Region

#Region "スプレッド・エディタ制御"

    '---------------------------------------------------------------------------
    '   機能：エディタ表示
    '   引数：PI_Row、PI_Col　エディタ表示セルの行、列
    '   戻値：なし
    '   備考：
    '---------------------------------------------------------------------------
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, Optional ByVal PI_EditorFocus As Boolean = True)
        Dim LS_Msg As String = ""
        Try
            ' The target cell is recorded first because SetEditor reads m_curRow and m_curCol;
            ' clearing m_curEditor means a cell that gets no editor leaves none active.
            m_curCol = PI_Col
            m_curRow = PI_Row
            m_curEditor = Nothing

            ' ShowSetumei is called for the new cell only when the editor is to take focus;
            ' otherwise it is not called.
            If PI_EditorFocus = True Then
                'セルに入力するデータ
                ShowSetumei("", PI_Row, PI_Col)
            End If

            'スプレッドの設定
            If m_curRow >= 0 AndAlso m_curCol >= 0 Then
                ' A negative row or column skips moving the active cell, and SetEditor then
                ' returns no editor for it.
                With Me.spd1
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    ' Nearest scrolls only as far as needed to bring the active cell into view.
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                End With
            End If

            'エディタ設定
            SetEditor()

            ' A cell that is not editable, or whose kind has no editor, ends here with no editor
            ' shown.
            If m_curEditor Is Nothing Then Exit Sub

            'エディタのデータをセット
            EditorUpdateFromCell()
            'エディタのリサイズ
            ResizeEditor()

            '表示する
            m_curEditor.Show()
            ' The cell value is copied into the editor before it is sized and shown; BringToFront
            ' keeps it above the spread it overlays, and focus moves only when PI_EditorFocus is
            ' True.
            m_curEditor.BringToFront()
            If PI_EditorFocus = True Then
                m_curEditor.Focus()
            End If

        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            LS_Msg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod().ReflectedType.ToString() & vbCrLf &
                    st.GetMethod.Name
        Finally
            If LS_Msg <> "" Then
                MessageBox.Show(LS_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '---------------------------------------------------------------------------
    '   機能：エディタ設定
    '   引数：なし
    '   戻値：なし
    '   備考：
    '---------------------------------------------------------------------------
    Private Sub SetEditor()
        Dim LS_Msg As String = ""
        Dim LB_ActEditable As Boolean = False
        Try
            ' GetSpdFldIdx turns the sheet cell into the field's row kind (LI_DanKbn) and the base
            ' row of its record (LI_GRow), to which a field's Dan is added.
            Dim LI_DanKbn As Integer
            Dim LI_GRow As Integer

            'カレントセル位置からスプレッド項目の段区分から行位置を取得
            SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, LI_DanKbn, LI_GRow)

            '============================================================================================
            '編集可否で処理分け
            LB_ActEditable = SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol)
            '時刻項目の値を取得
            With m_SpdInfo.Fld(1)
                Dim LS_Value As String = SpdComm.GetCellValue_String(spd1_Main, LI_GRow + .Dan, .Retu)
            End With
            '============================================================================================

            If m_curRow < 0 OrElse m_curCol < 0 OrElse _
                        SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol) = False Then
                '-------------------------------------------
                'カレントセルが不正 または、編集不可
                '-------------------------------------------
                m_curEditor = Nothing
            Else
                ' Past the editability check, the row kind decides the editor: kinds 5, 8, 10 and
                ' 12 share the numeric editor, kind 6 gets the kana text editor, and any other
                ' kind gets none.
                With m_SpdInfo
                    ' The row argument is the literal 0 here, so only LI_DanKbn is refreshed and
                    ' LI_GRow keeps the value from the first lookup.
                    SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, LI_DanKbn, 0)
                    Select Case LI_DanKbn
                        Case 5  '数値
                            If Not LB_ActEditable Then
                                '-------------------------------------------
                                'カレントセルは編集不可
                                '-------------------------------------------
                                Exit Select
                            End If
                            '-------------------------------------------
                            '数値エディタ
                            '-------------------------------------------
                            With Me.txtEditorNum
                                ' Values are limited to plus or minus 9,999,999 with 7 integer
                                ' digits; decimal digits for input and display both come from
                                ' FK01.gKetaSUR_SYOSU_DISP, and the display groups thousands with
                                ' commas.
                                .MinValue = -9999999
                                .MaxValue = 9999999
                                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")
                                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")

                                .SideButtons(0).Visible = 0
                                .ReadOnly = False

                            End With
                            m_curEditor = Me.txtEditorNum
                        Case 6  '文字列
                            If Not LB_ActEditable Then
                                '-------------------------------------------
                                'カレントセルは編集不可
                                '-------------------------------------------
                                Exit Select
                            End If
                            '-------------------------------------------
                            '文字列エディタ（かな）
                            '-------------------------------------------
                            With Me.txtEditorStr_Nm
                                ' Up to 20 characters, with leading and trailing spaces allowed;
                                ' the IME switches to hiragana when the editor is active, and text
                                ' is left aligned.
                                .MaxLength = 20
                                .Format = ""
                                .AllowSpace = AllowSpace.Both
                                .ImeMode = ImeMode.Hiragana
                                .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
                                .SideButtons(0).Visible = 0
                                .ReadOnly = False
                            End With
                            m_curEditor = Me.txtEditorStr_Nm
                        Case 8, 10, 12  '数値 2018/11/2 摘要欄対応
                            If Not LB_ActEditable Then
                                '-------------------------------------------
                                'カレントセルは編集不可
                                '-------------------------------------------
                                Exit Select
                            End If
                            '-------------------------------------------
                            '数値エディタ
                            '-------------------------------------------
                            With Me.txtEditorNum
                                ' Same numeric settings as kind 5, repeated for kinds 8, 10 and
                                ' 12.
                                .MinValue = -9999999
                                .MaxValue = 9999999
                                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")
                                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")

                                .SideButtons(0).Visible = 0
                                .ReadOnly = False

                            End With
                            m_curEditor = Me.txtEditorNum
                        Case Else
                            '-------------------------------------------
                            '未使用
                            '-------------------------------------------
                            m_curEditor = Nothing
                    End Select
                End With
            End If

            ' Only the two text editors can get drop support, and only when their first side
            ' button is shown.
            If m_curEditor Is Me.txtEditorStr_Cd Or m_curEditor Is Me.txtEditorStr_Nm Then
                Dim LctlTmp As Ctl_GcColorText = CType(m_curEditor, Ctl_GcColorText)
                If LctlTmp.SideButtons.Count > 0 Then
                    If Not LctlTmp.SideButtons(0).Visible = ButtonVisibility.NotShown Then
                        LctlTmp.DropDown.AllowDrop = True
                    End If
                End If
            End If
            '編集コントロールに段区分を設定
            If Not m_curEditor Is Nothing Then
                ' Because the numeric editor serves several kinds, its Tag records which kind it
                ' is currently editing.
                m_curEditor.Tag = LI_DanKbn
            End If

        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            LS_Msg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod().ReflectedType.ToString() & vbCrLf &
                    st.GetMethod.Name
        Finally
            If LS_Msg <> "" Then
                MessageBox.Show(LS_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region


End Class
