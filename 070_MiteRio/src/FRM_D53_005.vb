' Runs a modal dialog for editing detail lines: name, quantity, unit price, cost unit price,
' remark and supplier. The caller fills m_SeibiInfo first; Load turns its saved lines, or the
' category's master price rows, into gtypHyoji rows, and SetSpdFromList writes them into the spd1
' grid. Input goes through one floating editor at a time: EnterCell shows it over the cell,
' EditorUpdateFromCell loads it, and CellUpdateFromEditor writes it back and recomputes which
' cells of the row are editable. FncItiranKeyDown and ProcessDialogKey move between cells from the
' keyboard. SubOkSyori reads the grid back into m_SeibiInfo and closes with DialogResult.OK.
Imports MiteRio.CLS_M71_SeibiTnk
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Public Class FRM_D53_005
    '''============================================================================
    ''' <summary>
    ''' 　フォーム定数定義
    ''' </summary>
    ''' <remarks></remarks>
    '''============================================================================
    Const C_GAMEN_NAME As String = "検収入力－整備詳細画面"
    ''' <summary>
    ''' Named cell styles that SpdMakeNamedStyle registers on spd1. SetSpdInfo refers to them by
    ''' these strings through each field's CellStyleNm and through BlankCellStyleNm, so a renamed
    ''' constant must stay in step with both places or a field will point at a style that does not
    ''' exist.
    ''' </summary>
    Const C_STYLENAME_CHK As String = "styChk"
    Const C_STYLENAME_TEXT As String = "styText"
    Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Const C_STYLENAME_YMD As String = "styYmd"
    Const C_STYLENAME_KIN As String = "styKin"
    Const C_STYLENAME_INTEGER As String = "styNum"
    Const C_STYLENAME_SUR = "stySur"
    Const C_STYLENAME_JUR = "styJur"
    Const C_STYLENAME_TANKA = "styTanka"


    ''' <summary>
    ''' Visible fields come first, in display order, and Count_Dsp is their count (6). SIRSK_CD
    ''' shares value 6 with Count_Dsp, so the hidden supplier code is field 6 and Count_All is 7.
    ''' Editor Tags and Case labels use these numbers directly (Tag 1 to 5), so the order
    ''' must not change.
    ''' </summary>
    Private Enum fldId As Integer
        SEIBI_NM
        SUR
        TANKA
        GENTANKA
        BIKOU
        SIRSK_RM
        Count_Dsp
        SIRSK_CD = Count_Dsp
        Count_All
    End Enum

    ''' <summary>
    ''' Grid layout used by every cell routine. SetSpdInfo fills it once in the constructor with
    ''' DanSuu (rows per record, 1 here), the column counts, and one Fld entry per fldId value
    ''' holding its column (Retu), its row within the record (Dan), its style and its edit flags.
    ''' Every cell read or write below addresses a field as record start row + Fld(x).Dan, column
    ''' Fld(x).Retu.
    ''' </summary>
    Private m_SpdInfo As SpdComm2.gtypSpdInfo

    ''' <summary>
    ''' m_curRow and m_curCol hold the cell the floating editor belongs to, and -1 means no cell, in
    ''' which case SetEditor picks no editor. ShowEditor sets them; the key handlers and
    ''' CellUpdateFromEditor derive the record's first row from m_curRow.
    ''' </summary>
    Private m_curRow As Integer = -1                  ' 編集中の行Idx
    Private m_curCol As Integer = -1                  ' 編集中の列Idx
    ''' <summary>
    ''' The editor control currently laid over the grid. It is Nothing when the current cell is not
    ''' editable or after HideEditor, and CellUpdateFromEditor, ResizeEditor and HideEditor all do
    ''' nothing while it is Nothing.
    ''' </summary>
    Private m_curEditor As Control = Nothing              ' 編集中のエディタ
    ''' <summary>
    ''' Set by MouseDown and cleared by Enter, EnterCell and LeaveCell, so spd1_Enter can tell entry
    ''' by a mouse press from entry by the keyboard and only hand focus back to the editor in the
    ''' keyboard case.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False          ' スプレッド上でマウスが押されたか
    ''' <summary>
    ''' Raised by the constructor when its setup fails; Load checks it before anything else and
    ''' aborts instead of running the remaining setup on a half-built form.
    ''' </summary>
    Private m_InitFailed As Boolean = False               ' コンストラクタでの初期化失敗


    ''' <summary>
    ''' Data exchanged with the calling screen. The caller fills the header fields, lstSeibi and
    ''' blnEditValue before the form loads, and SubOkSyori rebuilds lstSeibi and SumSeibiSur from
    ''' the grid when OK succeeds. With blnEditValue True, SetSpdFromList adds a blank input record
    ''' at the bottom; with False, it locks every visible cell.
    ''' </summary>
    Public Structure gtypSeibiInfo             '画面間で引き渡す整備詳細情報
        Public HinCd As String
        Public HinNm As String
        Public Kikaku As String
        Public SeibiBnrCd As String
        Public SeibiBnrNm As String

        Public blnEditValue As Boolean

        ''' <summary>
        ''' Saved lines. When SeibiBnrCd is not blank and this list is empty, Load fills the grid
        ''' from the master price rows of that category instead.
        ''' </summary>
        Public lstSeibi As List(Of CLS_D53_Kensyu.gtypKensyuBd_Seibi)   '整備リスト
        ''' <summary>
        ''' Sum of SUR over the lines kept in lstSeibi. Only SubOkSyori sets it, and it starts from
        ''' 0 on every OK attempt.
        ''' </summary>
        Public SumSeibiSur As Decimal                                   '整備数量計
        Public Sub Initialize()
            Me.HinCd = ""
            Me.HinNm = ""
            Me.Kikaku = ""
            Me.SeibiBnrCd = ""
            Me.SeibiBnrNm = ""

            ' A freshly initialised value is editable, so the grid opens with a trailing blank
            ' record for new input.
            Me.blnEditValue = True

            Me.lstSeibi = New List(Of CLS_D53_Kensyu.gtypKensyuBd_Seibi)
            Me.lstSeibi.Clear()
            Me.SumSeibiSur = 0

        End Sub
    End Structure

    ''' <summary>
    ''' Public so the caller can set it before the form is shown and read it after DialogResult.OK.
    ''' Because it is a Structure, assigning it to or from another variable copies its fields, while
    ''' lstSeibi inside still refers to the same List object.
    ''' </summary>
    Public m_SeibiInfo As gtypSeibiInfo         '画面間で引き渡す整備詳細情報

    ''' <summary>
    ''' Supplier for the current record. The search and Ctrl+F fill it, Delete/Back clears it, and
    ''' CellUpdateFromEditor writes its code and name into the row. EditorUpdateFromCell resets it
    ''' each time an editor is loaded, so a supplier chosen on one record is not carried to the
    ''' next.
    ''' </summary>
    Private m_MeisaiInput_Sirsk As FK02.gtypSirsk_Rec       ' 仕入先マスタ入力値(ALL)

    '''=========================================================================
    ''' <summary>
    ''' 画面表示リスト
    ''' </summary>
    ''' <remarks></remarks>
    '''=========================================================================
    Public Structure gtypHyoji
        ''' <summary>
        ''' One grid record, in the order SetSpdFromList writes it. Load builds these from either
        ''' the saved lines or the master rows, so both sources share one filling path into the
        ''' grid.
        ''' </summary>
        Public SeibiNm As String
        Public Sur As Decimal
        Public Tanka As Decimal
        Public Gentanka As Decimal
        Public Bikou As String
        Public SirskCd As String
        Public SirskRm As String        '検収入力にて仕入先コードは検収から表示するため
        Public Sub Initialize()
            Me.SeibiNm = ""
            Me.Sur = 0
            Me.Tanka = 0
            Me.Gentanka = 0
            Me.Bikou = ""
            Me.SirskCd = ""
            Me.SirskRm = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Built in Load and passed to SetSpdFromList. After that the grid, not this list, holds the
    ''' values, and SubOkSyori reads them from the grid.
    ''' </summary>
    Private m_lstHyoji As New List(Of gtypHyoji)
    ''' <summary>
    ''' Created in the constructor on the main connection. Load sets its m_Joken range to the
    ''' category code, with the same value as from and to, before GetSeibiTnk fills m_lstSeibiTnk.
    ''' </summary>
    Private m_clsSeibiTnk As CLS_M71_SeibiTnk                    '手入力整備単価マスタクラス
    Private m_lstSeibiTnk As New List(Of gtypSeibiTnk)           '手入力整備単価マスタ

    ''' <summary>
    ''' Holds what KickMstExe_NoWait launched, its task type and program id, for the background
    ''' worker bgwKick_NoWait that the method starts.
    ''' </summary>
    Private m_BgKick_NoWait As typBgKickInfo

    ''' <summary>
    ''' Kinds of task recorded in typBgKickInfo.TaskType; Empty is what Initialize leaves.
    ''' </summary>
    Private Enum bgKickType As Integer
        Empty
        Mst_NoWait
        Sokuden
    End Enum

    ''' <summary>
    ''' Initialize sets IsEntryOk, IsKickOk and ErrMsg to False and empty; KickMstExe_NoWait itself
    ''' sets only TaskType and TargetPgId.
    ''' </summary>
    Private Structure typBgKickInfo
        Public TaskType As bgKickType
        Public TargetPgId As String
        Public ExeFullPath As String
        Public ExeCmdLine As String

        Public IsEntryOk As Boolean
        Public IsKickOk As Boolean
        Public ErrMsg As String
        Public Sub Initialize()
            Me.TaskType = bgKickType.Empty
            Me.TargetPgId = ""
            Me.ExeFullPath = ""
            Me.ExeCmdLine = ""
            Me.IsEntryOk = False
            Me.IsKickOk = False
            Me.ErrMsg = ""
        End Sub
    End Structure

#Region "Initialize処理"
    ''' <summary>
    ''' Runs the setup that does not depend on m_SeibiInfo: header controls, named styles, the field
    ''' layout and the price master class. Each step returns non-zero with a message on failure;
    ''' Exit Sub inside Try still runs Finally, which shows the message, sets DialogResult.Abort and
    ''' raises m_InitFailed for Load.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' An empty message when Finally runs means every step passed; any failing step or
        ' exception leaves text here.
        Dim strErrMsg As String = ""
        Try
            '非貼付コントロールの定義
            Call SetNrmCtlProperty()

            '名前定義されたセルスタイルの作成
            If SpdMakeNamedStyle(strErrMsg) <> 0 Then Exit Sub

            '明細内項目情報の初期化
            If SetSpdInfo(strErrMsg) <> 0 Then Exit Sub

            lblKikaku_Title.Text = FK01.gstrKIKAKU_TITLE

            m_clsSeibiTnk = New CLS_M71_SeibiTnk(FK01.gcnnMain)

        Catch ex As Exception
            ' The message adds the class and method taken from the current stack frame to the
            ' exception text; every handler of this form builds its error message the same way.
            Dim objTrace = New StackTrace(New StackFrame(0))
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            '-----------------------------------------------------------------------
            'エラーメッセージがあれば表示して閉じる
            '-----------------------------------------------------------------------
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort lets the caller tell a form that failed to open apart from one closed with
                ' OK or Cancel.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                m_InitFailed = True
            End If
        End Try
    End Sub

    '初期処理
    Private Sub FRM_D53_005_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load reads m_SeibiInfo for the header and the rows, so the caller must have set it
        ' before showing the form. Any early exit leaves flgLoadOk False, and Finally then blanks
        ' the form.
        Dim strErrMsg As String = ""
        Dim ctlNextFocused As Control = Nothing
        Dim flgLoadOk As Boolean = False

        ' Setup already failed in the constructor. Nothing else runs, and this path never reaches
        ' the Show calls in Finally.
        If m_InitFailed Then
            Me.DialogResult = Windows.Forms.DialogResult.Abort
            Exit Sub
        End If

        Try

            '----------------------------------------------------------------------------------------
            'フォームのショートカットキーの設定
            '----------------------------------------------------------------------------------------
            If SetShortcutsAll(strErrMsg) <> 0 Then Exit Sub

            'スプレッドの初期化処理
            If SpdInitialize(strErrMsg) <> 0 Then Exit Sub

            '画面の位置を設定
            Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Center, Com09.Com09_PosV.Center)

            With m_SeibiInfo
                txtHinCd.Text = .HinCd
                txtHinNm.Text = .HinNm
                txtKikaku.Text = .Kikaku
                txtSeibiBnrCd.Text = .SeibiBnrCd
                txtSeibiBnrNm.Text = .SeibiBnrNm

                ' Both working lists are emptied so a repeated load does not append to rows from
                ' an earlier one.
                m_lstHyoji.Clear()
                m_lstSeibiTnk.Clear()

                ' Fills the name combo with the category's entries. CellUpdateFromEditor later
                ' looks the chosen name up in this combo's DataTable to copy prices and supplier
                ' into the row.
                Call FK04.FK04_SetCombo_SeibiBnrNm(.SeibiBnrCd, cboEditor_SeibiTnkM, Nothing)

                ' Three cases. With no category code, the saved lines are shown as they are. With
                ' a category and no saved lines, every master row of the category is offered with
                ' quantity 0 and an empty remark. With a category and saved lines, those lines are
                ' shown. For example, if the master holds 5 entries and the user gives 2 of them a
                ' quantity, OK keeps 2 lines, and reopening shows those 2 rather than all 5.
                If Trim(txtSeibiBnrCd.Text) = "" Then
                    If .lstSeibi.Count > 0 Then
                        For ii As Integer = 0 To .lstSeibi.Count - 1
                            Dim Hyoji As New gtypHyoji
                            Hyoji.SeibiNm = .lstSeibi(ii).HIN_NM
                            Hyoji.Sur = .lstSeibi(ii).SUR
                            Hyoji.Tanka = .lstSeibi(ii).TANKA
                            Hyoji.Gentanka = .lstSeibi(ii).GENTANKA
                            Hyoji.Bikou = .lstSeibi(ii).BIKOU
                            Hyoji.SirskCd = .lstSeibi(ii).SIRSK_CD
                            Hyoji.SirskRm = .lstSeibi(ii).Sirsk_SIRSK_RM
                            m_lstHyoji.Add(Hyoji)
                        Next
                    End If

                Else
                    If .lstSeibi.Count <= 0 Then
                        Call m_clsSeibiTnk.m_Joken.Initialize()
                        m_clsSeibiTnk.m_Joken.SeibiBnrCdFr = Trim(txtSeibiBnrCd.Text)
                        m_clsSeibiTnk.m_Joken.SeibiBnrCdTo = Trim(txtSeibiBnrCd.Text)
                        ' A negative result leaves with its message, and Finally then hides the
                        ' group and disables OK. Finding no master rows is not an error; it simply
                        ' gives an empty list.
                        If m_clsSeibiTnk.GetSeibiTnk(m_lstSeibiTnk, strErrMsg) < 0 Then
                            Exit Sub
                        End If

                        If m_lstSeibiTnk.Count > 0 Then
                            For ii As Integer = 0 To m_lstSeibiTnk.Count - 1
                                Dim Hyoji As New gtypHyoji
                                Hyoji.SeibiNm = m_lstSeibiTnk(ii).SEIBI_NM
                                ' Master rows start at quantity 0, so SpdSetCellState_OneLine
                                ' keeps their prices, remark and supplier locked until a quantity
                                ' is entered.
                                Hyoji.Sur = 0
                                Hyoji.Tanka = m_lstSeibiTnk(ii).TANKA
                                Hyoji.Gentanka = m_lstSeibiTnk(ii).GENTANKA
                                Hyoji.Bikou = ""
                                Hyoji.SirskCd = m_lstSeibiTnk(ii).SIRSK_CD
                                Hyoji.SirskRm = m_lstSeibiTnk(ii).SIRSK_RM
                                m_lstHyoji.Add(Hyoji)
                            Next
                        End If
                    Else
                        For ii As Integer = 0 To .lstSeibi.Count - 1
                            Dim Hyoji As New gtypHyoji
                            Hyoji.SeibiNm = .lstSeibi(ii).HIN_NM
                            Hyoji.Sur = .lstSeibi(ii).SUR
                            Hyoji.Tanka = .lstSeibi(ii).TANKA
                            Hyoji.Gentanka = .lstSeibi(ii).GENTANKA
                            Hyoji.Bikou = .lstSeibi(ii).BIKOU
                            Hyoji.SirskCd = .lstSeibi(ii).SIRSK_CD
                            Hyoji.SirskRm = .lstSeibi(ii).Sirsk_SIRSK_RM
                            m_lstHyoji.Add(Hyoji)
                        Next
                    End If
                End If
            End With
            If SetSpdFromList(m_lstHyoji, strErrMsg) <> 0 Then Exit Sub

            ' Reached only when every step succeeded. Finally uses it to hide grp1 and disable OK
            ' after any earlier exit or exception, which leaves Cancel or Escape as the way out.
            flgLoadOk = True

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            '-----------------------------------------------------------------------
            'LOADエラーの場合は、画面を何も表示しないようにしておいて閉じる。
            '-----------------------------------------------------------------------
            If flgLoadOk = False Then
                With Me.grp1
                    .Enabled = False
                    .Visible = False
                End With
                Me.btnOk.Enabled = False
            End If

            '-----------------------------------------------------------------------
            '画面を表示
            '-----------------------------------------------------------------------
            Try
                Me.Show()                       '画面を開く
                If ctlNextFocused IsNot Nothing Then
                    If ctlNextFocused.Enabled = True Then
                        ctlNextFocused.Focus()
                    End If
                End If
                ctlNextFocused = Nothing
            Catch ex As Exception
            End Try

            '-----------------------------------------------------------------------
            'エラーメッセージがあれば表示する。
            '-----------------------------------------------------------------------
            If strErrMsg <> "" Then
                ' The form is shown first so the message box appears over it.
                Me.Show()
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Form-level shortcuts: Escape acts as Cancel and F5 as OK. Both are ignored while a custom
    ''' control's dropdown is open, or while the form is disabled, as it is during SubOkSyori, so a
    ''' repeated F5 cannot start a second run. Focus moves to the button first, so the key behaves
    ''' like a click on it.
    ''' </summary>
    Private Sub FRM_D53_005_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim blnFocus As Boolean

        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False AndAlso
               Me.Enabled = True Then
            Select Case e.KeyCode
                Case Keys.Escape                    'キャンセルボタン
                    If btnCancel.Enabled = True Then
                        e.Handled = True
                        blnFocus = btnCancel.Focus
                        ' Closes without setting DialogResult; when the form was opened with
                        ' ShowDialog, WinForms then reports Cancel to the caller.
                        Close()
                    End If
                Case Keys.F5                        'OKボタン
                    If btnOk.Enabled = True Then
                        e.Handled = True
                        blnFocus = btnOk.Focus
                        Call SubOkSyori()
                    End If
            End Select
        End If
    End Sub

    '===================================================================
    ' Form Closing Event 
    '===================================================================
    Private Sub FRM_D53_005_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '-----------------------------------------------------------------------------------------------------------------------
        '画面の位置を保存
        '-----------------------------------------------------------------------------------------------------------------------
        Try
            ' Window state and bounds go into the program's ini file under a section named after
            ' the form. Any failure is swallowed, so saving can never stop the form from closing.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))     '最後に閉じた時の状態を保存
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The header fields only show the item and category taken from m_SeibiInfo. They are read-only
    ''' and disabled, so the grid is the only input area.
    ''' </summary>
    Private Sub SetNrmCtlProperty()
        With txtHinCd
            .MaxLength = 14
            .ReadOnly = True
            .Enabled = False
        End With
        With txtHinNm
            .MaxLength = 40
            .ReadOnly = True
            .Enabled = False
        End With
        With txtKikaku
            .MaxLength = 20
            .ReadOnly = True
            .Enabled = False
        End With
        With txtSeibiBnrCd
            .MaxLength = 4
            .ReadOnly = True
            .Enabled = False
        End With
        With txtSeibiBnrNm
            .MaxLength = 40
            .ReadOnly = True
            .Enabled = False
        End With

        ' Applies the dropdown AllowDrop setting to every qualifying control under grp1; see
        ' InitChildCtrlAllowDrop for which controls qualify.
        Call InitChildCtrlAllowDrop(grp1)

    End Sub

    '''=====================================================================================
    ''' <summary>
    ''' 　スプレッド項目の名前定義されたセルスタイルを作成し、スプレッドに設定する
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーの場合は、エラーメッセージが返る</param>
    ''' <returns>0=Success,</returns>
    ''' <remarks></remarks>
    '''=====================================================================================
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer
        ' Returns -255 unless every style is created. The first failing call leaves through Exit
        ' Try with its message in PO_ErrMsg, and later styles are not created.
        Dim RtnSts As Integer = -255
        Try
            PO_ErrMsg = ""

            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg,
                                               False,
                                               CellHorizontalAlignment.Center,
                                               CellVerticalAlignment.Center) <> 0 Then Exit Try

            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255,
                                           True,
                                           CellHorizontalAlignment.Left,
                                           CellVerticalAlignment.Center, "") _
               <> 0 Then Exit Try

            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255,
                                           True,
                                           CellHorizontalAlignment.Center,
                                           CellVerticalAlignment.Center, "") _
               <> 0 Then Exit Try

            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255,
                                           True,
                                           CellHorizontalAlignment.Right,
                                           CellVerticalAlignment.Center, "") _
               <> 0 Then Exit Try

            If SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg,
                                               CellType.DateTimeFormat.JapPermissive,
                                               True,
                                               CellHorizontalAlignment.Center,
                                               CellVerticalAlignment.Center) _
               <> 0 Then Exit Try

            ' The third argument is 0 for styKin and styNum and a shared FK01 setting for stySur,
            ' styJur and styTanka. SetEditor configures the numeric editor from the same FK01
            ' settings, and the SUR bounds of ±9,999,999 and TANKA bounds of ±999,999,999 match
            ' the orgMinValue and orgMaxValue it sets for those fields.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0, -99999999999, 99999999999,
                                               True, PO_ErrMsg, True, True, True,
                                               CellHorizontalAlignment.Right,
                                               CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try

            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, -999999999, 999999999,
                                               False, PO_ErrMsg, True, True, True,
                                               CellHorizontalAlignment.Right,
                                               CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try
            'SUR数量 桁数に合わせる
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999,
                                               True, PO_ErrMsg, True, True, True,
                                               CellHorizontalAlignment.Right,
                                               CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try
            'JUR数量 桁数に合わせる
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999, 9999999,
                                               True, PO_ErrMsg, True, True, True,
                                              CellHorizontalAlignment.Right,
                                              CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try
            'TANKA 桁数に合わせる
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999,
                                               True, PO_ErrMsg, True, True, True,
                                              CellHorizontalAlignment.Right,
                                              CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try

            RtnSts = 0

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
        End Try

        Return RtnSts

    End Function

    '''=====================================================================================
    ''' <summary>
    ''' 　スプレッド項目情報の設定
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーの場合は、エラーメッセージが返る</param>
    ''' <returns>0=Success,</returns>
    ''' <remarks></remarks>
    '''=====================================================================================
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer
        ' Builds m_SpdInfo from fldId: one row per record, with FldCnt_Dsp 6 and FldCnt_All 7
        ' matching Count_Dsp and Count_All. Visible fields get fixed columns 0 to 5 in row 0, and
        ' hidden fields are placed after the last visible column. It returns -255 with a message
        ' if fldId holds a value these Select Cases do not cover.
        Dim RtnSts As Integer = -255

        Try
            PO_ErrMsg = ""

            With m_SpdInfo
                .DanSuu = 1
                .ColCnt_Dsp = 0
                .ColCnt_All = 0
                .FldCnt_Dsp = 6
                .FldCnt_All = 7

                '品名情報の初期化
                ReDim .Fld(.FldCnt_All - 1)
                .BlankCellStyleNm = C_STYLENAME_TEXT                '全項目共通の空行スタイル名
                .BlankCellValue = ""                '全項目共通の空行値
            End With

            ''~~~~~~~~~~~~~~~~~~~~
            '表示項目
            ''~~~~~~~~~~~~~~~~~~~~

            '表示項目の定義
            For ii As Integer = 0 To fldId.Count_Dsp - 1
                With m_SpdInfo.Fld(ii)
                    .Initialize()
                    ' Each field is named after its enum member; for example, field 1 gets Nm
                    ' "SUR".
                    .Nm = CType(ii, fldId).ToString

                    '初期設定 --> 表示あり、スキップしない、空行編集不可
                    .IsDisp = True
                    .IsSkip = False
                    ' Only SEIBI_NM turns CanEditAsNewRow on below, so in a freshly added record
                    ' just the name can be typed. This matches the empty-name rule in
                    ' SpdSetCellState_OneLine.
                    .CanEditAsNewRow = False

                    Select Case ii
                        Case fldId.SEIBI_NM
                            .Retu = 0
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True        'OK

                        Case fldId.SUR
                            .Retu = 1
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D

                        Case fldId.TANKA
                            .Retu = 2
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D

                        Case fldId.GENTANKA
                            .Retu = 3
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D

                        Case fldId.BIKOU
                            .Retu = 4
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.SIRSK_RM
                            .Retu = 5
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        ' Reached only if a visible fldId member is added without a Case here.
                        ' RtnSts stays -255, and the constructor then aborts the form.
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf &
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Try
                    End Select

                    ' Tracks the right edge of the visible fields. For example, with ColSpan 1 on
                    ' each field, SIRSK_RM at Retu 5 ends at column 6, so ColCnt_Dsp and
                    ' ColCnt_All both reach 6 before the hidden fields are placed.
                    If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                        m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                    End If
                End With
            Next

            ''~~~~~~~~~~~~~~~~~~~~
            '非表示項目
            ''~~~~~~~~~~~~~~~~~~~~
            Dim hiddenColIdx As Integer = m_SpdInfo.ColCnt_Dsp
            ' hiddenDanIdx counts rows within a record. Because it is reset and the column
            ' advanced as soon as it passes 0, each hidden field gets its own column. With
            ' ColCnt_Dsp 6, SIRSK_CD lands at Retu 6, Dan 0, and ColCnt_All becomes 7.
            Dim hiddenDanIdx As Integer = -1

            '非表示項目の定義
            For ii As Integer = fldId.Count_Dsp To fldId.Count_All - 1
                hiddenDanIdx += 1
                If hiddenDanIdx > 0 Then
                    hiddenDanIdx = 0
                    hiddenColIdx += 1
                End If

                With m_SpdInfo.Fld(ii)
                    .Initialize()
                    .Nm = CType(ii, fldId).ToString
                    .Retu = hiddenColIdx
                    .Dan = hiddenDanIdx
                    .IsDisp = False
                    .IsSkip = True
                    .CanEditAsNewRow = False

                    Select Case ii
                        Case fldId.SIRSK_CD
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf &
                            "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Try
                    End Select

                    If .Retu + 1 > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = .Retu + 1
                    End If
                End With
            Next
            RtnSts = 0

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        End Try

        Return RtnSts
    End Function

    'スプレッドの初期化処理
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer
        ' Applies m_SpdInfo to the sheet: one column per layout column, the hidden ones from
        ' ColCnt_Dsp onward hidden, and any visible-range column that no displayed field covers
        ' hidden too. It depends on SetSpdInfo having run, which the constructor does before Load
        ' calls this; before that the column counts are 0.
        Dim RtnSts As Integer = -255
        Dim ii As Integer

        Try
            PO_ErrMsg = ""

            spd1.TabStripPolicy = TabStripPolicy.Always

            '-----------------------------------------------------------------------
            'スプレッド初期化
            '-----------------------------------------------------------------------
            'スプレッドの大きさを設定(ヘッダー固定のため)
            spd1.Dock = System.Windows.Forms.DockStyle.Fill

            'スプレッドのフォーカス枠表示の変更
            Call SpdComm.SetFocusIndicator(spd1)

            '↑↓キー、Tabキーを開放(Trueが指定され、キーが開放された場合)
            Call SpdComm.ChangeInputmap(spd1, New Keys() {})

            'セル範囲指定の設定(Noneにすることで、複数セル範囲指定の操作を出来ないようにする(影響するのは矩形範囲の指定のみ。表全体選択は除く))
            spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            'シートの初期設定
            With spd1_Main
                'セルの選択範囲を制御する方法
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1         'セル番地の参照形式を指定。

                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single     'セルの選択範囲を制御する方法を指定
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                .OperationMode = OperationMode.Normal                                  '標準操作モードの動作を指定

                ' Disable column resizing
                .Columns(-1).Resizable = False              ' reset default

                ' Disable row resizing
                .RowHeader.Columns(-1).Resizable = False    ' reset default

                .Rows.Default.Height = 20.0F                         ' 行の高さを指定 
                .Rows(-1).Resizable = False                 ' Disable row resizing
                .ColumnHeader.Rows(-1).Resizable = False

                ' ColCnt_All includes the hidden SIRSK_CD column, so the supplier code travels
                ' with each row without being seen.
                .ColumnCount = m_SpdInfo.ColCnt_All
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False
                ' canVIsible covers the visible range only. A column stays shown when at least one
                ' field with IsDisp spans it, from Retu to Retu + ColSpan - 1.
                Dim canVIsible(m_SpdInfo.ColCnt_Dsp - 1) As Boolean
                For ii = 0 To canVIsible.Length - 1
                    canVIsible(ii) = False
                Next

                For tgtFldNo As Integer = 0 To fldId.Count_Dsp - 1
                    With m_SpdInfo.Fld(tgtFldNo)

                        If .IsDisp = True Then
                            For ii = .Retu To .Retu + .ColSpan - 1
                                canVIsible(ii) = True
                            Next
                        End If
                    End With
                Next

                For ii = 0 To canVIsible.Length - 1
                    If Not canVIsible(ii) Then
                        spd1_Main.Columns(ii).Visible = False
                    End If
                Next
            End With
            RtnSts = 0
        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name

        Finally
        End Try

        Return RtnSts

    End Function

    '配下のすべてのコントロールに対して、テキストボックス等が
    'フォーカスを受け取っている時にＧｏ！ボタンを押しても、
    'フォームのボタンアクションが実行されてしまわないように、
    'すべてのコントロールでAllowDrop = Trueとする。
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        ' Walks the given containers, recursing into Panel and GroupBox children. For each
        ' Ctl_GcColorText whose first side button is not set to Never, it turns on AllowDrop for
        ' that control's dropdown; other control types are left unchanged.
        Dim ii As Integer
        For ii = 0 To PI_Container.Length - 1
            For Each ojb As Control In PI_Container(ii).Controls
                Select Case True
                    Case TypeOf ojb Is Ctl_GcColorText
                        If CType(ojb, Ctl_GcColorText).SideButtons.Count > 0 Then
                            If CType(ojb, Ctl_GcColorText).SideButtons.Item(0).Visible <> ButtonVisibility.Never Then
                                CType(ojb, Ctl_GcColorText).DropDown.AllowDrop = True
                            End If
                        End If
                    Case TypeOf ojb Is Panel,
                         TypeOf ojb Is GroupBox
                        If ojb.HasChildren = True Then
                            ' Recursion reaches nested panels and group boxes at any depth.
                            Call InitChildCtrlAllowDrop(ojb)
                        End If
                End Select

            Next
        Next
    End Sub
#End Region

#Region "エディット関連処理"
    ''' <summary>
    ''' The editor's own dropdown is cancelled, and the event is turned into a synthetic F4 KeyDown
    ''' on that editor's handler. Opening through the side button or a double click then runs the
    ''' same path as pressing F4, such as the supplier search when the name editor sits on SIRSK_RM.
    ''' </summary>
    Private Sub txtEditor_DropDownOpen(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtEditorStr_Cd.DropDownOpening,
                   txtEditorStr_Nm.DropDownOpening, txtEditorNum.DropDownOpening
        'コード／名称入力欄がダブルクリックされた際の処理
        e.Cancel = True
        Dim ky As KeyEventArgs = New KeyEventArgs(Keys.F4)
        Select Case CType(sender, Control).Name
            Case txtEditorStr_Cd.Name
                Call txtEditorStr_Cd_KeyDown(sender, ky)
            Case txtEditorStr_Nm.Name
                Call txtEditorStr_Nm_KeyDown(sender, ky)
            Case txtEditorNum.Name
                Call txtEditorNum_KeyDown(sender, ky)
        End Select
    End Sub

    ''' <summary>
    ''' For a date editor holding a value, the selection is put on characters 4 and 5 of its text
    ''' (SelectionStart 4, length 2); other editor types are left unchanged.
    ''' </summary>
    Private Sub txtEditor_GotFocus(sender As Object, e As EventArgs) Handles txtEditorStr_Cd.GotFocus,
                   txtEditorStr_Nm.GotFocus, txtEditorNum.GotFocus, cboEditor_SeibiTnkM.GotFocus
        '日付入力欄にフォーカスが来た時、年を選択された状態にする
        If TypeOf sender Is Ctl_GcColorDate Then
            Dim ctlEditor As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)
            If Not IsNothing(ctlEditor.Value) Then
                ctlEditor.SelectionStart = 4
                ctlEditor.SelectionLength = 2
            End If

            ctlEditor = Nothing
        End If
    End Sub

    ''' <summary>
    ''' KeyDown of the name combo. While its list is closed and no other handler has taken the key,
    ''' the key goes to FncItiranKeyDown for cell movement.
    ''' </summary>
    Private Sub txtEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles cboEditor_SeibiTnkM.KeyDown
        'コンボボックスエディタのキーダウン処理

        Dim isFncKey As Boolean = False
        If Not GetCustomControlIsDroppedDown(sender) Then
            If e.Handled = True Then Exit Sub                               'いずれかのコントロールで既に処理済み
            isFncKey = FncItiranKeyDown(sender, e)
        End If

    End Sub

    Private Sub txtEditorStr_Cd_DoubleClick(sender As Object, e As EventArgs) Handles txtEditorStr_Cd.DoubleClick
        Dim editorTag As Integer = CType(txtEditorStr_Cd.Tag, Integer)
    End Sub

    Private Sub txtEditorStr_Cd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Cd.KeyDown
        Dim ErrMsg As String = ""
        Dim txtSei As String

        txtSei = txtEditorStr_Cd.Text
        Dim editorTag As Integer

        Dim EditCell_Editable As Boolean = False

        Try
            ' Start row of the current record; with DanSuu 1 it equals m_curRow (for row 3: 3 - 3
            ' Mod 1 = 3). Keys left unhandled are then passed to FncItiranKeyDown for movement.
            editorTag = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            EditCell_Editable = SpdComm.GetCellState_Editable(spd1_Main, editorTag + m_SpdInfo.Fld(CType(txtEditorStr_Cd.Tag, Integer)).Dan, m_SpdInfo.Fld(CType(txtEditorStr_Cd.Tag, Integer)).Retu)

            Select Case e.KeyCode
                Case Keys.F3                                                            '前処理
                    editorTag = CType(txtEditorStr_Cd.Tag, Integer)
                Case Keys.Space, Keys.F4
                    editorTag = CType(txtEditorStr_Cd.Tag, Integer)
                Case Keys.Enter
                    If EditCell_Editable Then
                        editorTag = CType(txtEditorStr_Cd.Tag, Integer)
                    End If
            End Select

            If Not e.Handled Then Call FncItiranKeyDown(sender, e)

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub txtEditorStr_Cd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress
        ' A full-width space typed through the IME counts as the Space key: the character is
        ' swallowed, and the KeyDown handler runs with Keys.Space.
        If CType(e.KeyChar, String) = "　" Then
            e.Handled = True
            Dim xe As KeyEventArgs = New KeyEventArgs(Keys.Space)
            Call txtEditorStr_Cd_KeyDown(sender, xe)
        End If
    End Sub

    Private Sub txtEditorStr_Nm_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Nm.KeyDown
        Dim ErrMsg As String = ""
        Dim editorTag As Integer
        Dim txtSei As String = ""

        Try
            ' Start row of the current record; every cell read in the branches below adds
            ' Fld(x).Dan to this row.
            editorTag = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            Dim EditCell_Editable As Boolean = SpdComm.GetCellState_Editable(spd1_Main, editorTag + m_SpdInfo.Fld(CType(txtEditorStr_Nm.Tag, Integer)).Dan, m_SpdInfo.Fld(CType(txtEditorStr_Nm.Tag, Integer)).Retu)

            Select Case e.KeyCode
                Case Keys.F3                                                            '前処理
                    editorTag = CType(txtEditorStr_Nm.Tag, Integer)
                Case Keys.Space, Keys.F4
                    ' Tag 5 is SIRSK_RM, as set by SetEditor. The search starts from the record's
                    ' hidden supplier code, and a result of 0 means a supplier was picked. The
                    ' picked record is copied and its name shown, and Modified is raised so
                    ' CellUpdateFromEditor writes both code and name. Modified is then cleared so
                    ' the commit when the cell is left does not write again.
                    Select Case CType(txtEditorStr_Nm.Tag, Integer)
                        Case 5

                            e.Handled = True
                            '非表示列よりデータを抽出
                            Dim SirskCode As String = SpdComm.GetCellValue_String(spd1_Main, editorTag + m_SpdInfo.Fld(fldId.SIRSK_CD).Dan, m_SpdInfo.Fld(fldId.SIRSK_CD).Retu)

                            If FK02.FK02_Search_Sirsk(SirskCode, True, FK02.FK02Siyokbn.SiyoOn, FK01.gstrInpJigyou) = 0 Then
                                m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk
                                With txtEditorStr_Nm
                                    .Text = m_MeisaiInput_Sirsk.SIRSK_RM
                                    .Modified = True
                                End With
                                Call CellUpdateFromEditor()
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select
                Case Keys.Enter
                    editorTag = CType(txtEditorStr_Nm.Tag, Integer)
                ' Delete or Back on a filled supplier cell clears it: the emptied
                ' m_MeisaiInput_Sirsk is committed, so the hidden code and the shown name both
                ' become empty. On an already empty cell the key is not handled here and goes on
                ' to FncItiranKeyDown.
                Case Keys.Delete, Keys.Back
                    Select Case CType(txtEditorStr_Nm.Tag, Integer)
                        Case 5
                            If txtEditorStr_Nm.Text <> "" Then
                                e.Handled = True
                                m_MeisaiInput_Sirsk.Initialize()
                                With txtEditorStr_Nm
                                    .Text = ""
                                    .Modified = True
                                End With
                                Call CellUpdateFromEditor()
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                ' Ctrl+F copies from the record above, so it is ignored on the first record
                ' (editorTag < DanSuu). For example, on row 2 the values come from row 1: the
                ' remark for Tag 4, or the hidden code and the name for Tag 5. They are then
                ' committed as if typed.
                Case Keys.F
                    If e.Control = True AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If editorTag >= m_SpdInfo.DanSuu Then
                            Select Case CType(txtEditorStr_Nm.Tag, Integer)
                                Case 4
                                    e.Handled = True
                                    txtSei = SpdComm.GetCellValue_String(spd1_Main, editorTag - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.BIKOU).Dan, m_SpdInfo.Fld(fldId.BIKOU).Retu)
                                    With txtEditorStr_Nm
                                        .Text = txtSei
                                        .Modified = True
                                    End With
                                    Call CellUpdateFromEditor()
                                    txtEditorStr_Nm.Modified = False
                                Case 5
                                    e.Handled = True
                                    m_MeisaiInput_Sirsk.Initialize()
                                    m_MeisaiInput_Sirsk.SIRSK_CD = SpdComm.GetCellValue_String(spd1_Main, editorTag - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.SIRSK_CD).Dan, m_SpdInfo.Fld(fldId.SIRSK_CD).Retu)
                                    m_MeisaiInput_Sirsk.SIRSK_RM = SpdComm.GetCellValue_String(spd1_Main, editorTag - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.SIRSK_RM).Dan, m_SpdInfo.Fld(fldId.SIRSK_RM).Retu)
                                    With txtEditorStr_Nm
                                        .Text = m_MeisaiInput_Sirsk.SIRSK_RM
                                        .Modified = True
                                    End With
                                    Call CellUpdateFromEditor()
                                    txtEditorStr_Nm.Modified = False
                            End Select
                        End If
                    End If
            End Select

            ' Keys the branches above left unhandled, including Enter, are passed on for cell
            ' movement.
            If Not e.Handled Then Call FncItiranKeyDown(sender, e)

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    Private Sub txtEditorNum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow
        Dim ErrMsg As String = ""
        Dim editorTag As Integer

        Try
            editorTag = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            Select Case e.KeyCode
                Case Keys.Delete, Keys.Back
                    With txtEditorNum
                        ' When the whole text is selected and about to be deleted in SUR, TANKA or
                        ' GENTANKA (Tags 1 to 3), the Plus or Minus sign mode that
                        ' EditorUpdateFromCell set from the old value is switched to
                        ' ValueSignControl.Text before the deletion goes ahead.
                        If .SelectedText = .Text Then
                            Select Case CType(txtEditorNum.Tag, Integer)
                                Case 1, 2, 3
                                    If .ValueSign <> ValueSignControl.Text Then
                                        .ValueSign = ValueSignControl.Text
                                    End If
                            End Select
                        End If
                    End With
                Case Keys.Space, Keys.F4
                    Select Case CType(txtEditorNum.Tag, Integer)
                    End Select
                Case Keys.F3
                    Select Case CType(txtEditorNum.Tag, Integer)
                    End Select
            End Select

            If Not e.Handled Then Call FncItiranKeyDown(sender, e)

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' A full-width space toggles the combo's list open or closed instead of being typed as text.
    ''' </summary>
    Private Sub cboEditableType_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboEditor_SeibiTnkM.KeyPress
        If CType(e.KeyChar, String) = "　" Then
            e.Handled = True
            With CType(sender, Ctl_GcColorCombo)
                .DroppedDown = Not .DroppedDown
            End With
        End If
    End Sub

#End Region

#Region "スプレッド関連処理"

    Private Sub spd1_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spd1.ButtonClicked
        Dim danIdx As Integer
        Dim fldIdx As Integer

        Call SpdComm2.GetSpdFldIdx(m_SpdInfo, e.Row, e.Column, danIdx, fldIdx)

    End Sub

    Private Sub spd1_CellClick(sender As Object, e As CellClickEventArgs) Handles spd1.CellClick
        Dim ErrMsg As String = ""
        Try


        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub spd1_EnabledChanged(sender As Object, e As EventArgs) Handles spd1.EnabledChanged
        'ポップアップ画面が開かれた時に発生するので結局なにもしない
    End Sub

    Private Sub spd1_Enter(sender As Object, e As EventArgs) Handles spd1.Enter

        ' Only for entry that did not come from a mouse press. With a click, the resulting
        ' EnterCell shows the editor for the clicked cell, so focus is not pulled back to the
        ' previous editor here.
        If m_SpdMouseDownFlg = False Then
            ' リターンキーで下段へ移動した場合
            ' TextBoxにフォーカスが残る場合あり
            If Not m_curEditor Is Nothing Then
                If m_curEditor.Visible AndAlso m_curEditor.Enabled Then
                    m_curEditor.Focus()
                End If
            End If
        End If

        ' Cleared on every entry so the next keyboard entry is not mistaken for a mouse one.
        m_SpdMouseDownFlg = False
    End Sub

    Private Sub spd1_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spd1.EnterCell
        m_SpdMouseDownFlg = False

        ' Each cell change shows the editor that matches the new cell. LeaveCell writes back and
        ' hides the previous one.
        ShowEditor(e.Row, e.Column)
    End Sub

    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        ' Keys reaching the grid itself, when a non-editable cell has no editor, still move the
        ' cursor through the same routine the editors use.
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spd1_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spd1.LeaveCell
        m_SpdMouseDownFlg = False

        Call HideEditor(True)
    End Sub

    Private Sub spd1_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles spd1.LeftChange
        ' Scrolling moves the cell under the editor, so the editor is repositioned. Cells in
        ' frozen columns here, and frozen rows in TopChange, do not scroll and are skipped.
        If Not m_curEditor Is Nothing AndAlso m_curCol >= spd1_Main.FrozenColumnCount Then
            Call ResizeEditor()
        End If
    End Sub

    Private Sub spd1_MouseDown(sender As Object, e As MouseEventArgs) Handles spd1.MouseDown
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spd1_TopChange(sender As Object, e As TopChangeEventArgs) Handles spd1.TopChange
        If Not m_curEditor Is Nothing AndAlso m_curRow >= spd1_Main.FrozenRowCount Then
            Call ResizeEditor()
        End If
    End Sub

#End Region

#Region "フォーカス関連処理"
    Private Sub pnlBd_Spd_Enter(sender As Object, e As EventArgs) Handles pnlBd_Spd.Enter

    End Sub

    Private Sub pnlBd_Spd_Leave(sender As Object, e As EventArgs) Handles pnlBd_Spd.Leave
        ' Commits the editor when focus leaves the grid panel, for example to the OK button, so
        ' SubOkSyori reads the typed value from the cell rather than the old one.
        Call CellUpdateFromEditor(Me.ActiveControl)
    End Sub

#End Region

#Region "セルエディタ制御"
    Private Sub ShowEditor(PI_Row As Integer, PI_Col As Integer,
                           Optional PI_EditorFocus As Boolean = True, Optional ByVal PI_AutoSansyo As Boolean = False)
        Dim ErrMsg As String = ""
        Try
            ' The target cell is recorded first. SetEditor, EditorUpdateFromCell and ResizeEditor
            ' all read m_curRow and m_curCol rather than parameters, so the order of the calls
            ' below matters.
            m_curCol = PI_Col
            m_curRow = PI_Row
            m_curEditor = Nothing

            If m_curRow >= 0 AndAlso m_curCol >= 0 Then
                With spd1
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)       '下段へ移動、フィードバック時にコントロールが隠れないよう改善
                End With
            End If

            Call SetEditor()
            ' A non-editable cell gets no editor; the grid keeps focus, and its KeyDown drives
            ' movement.
            If m_curEditor Is Nothing Then Exit Sub

            ' The cell's value is loaded before the editor is sized and shown, so it appears with
            ' this cell's content and Modified cleared.
            Call EditorUpdateFromCell()
            Call ResizeEditor()

            m_curEditor.Show()
            m_curEditor.BringToFront()
            ' SetSpdFromList passes False during Load, when the form is not shown yet and cannot
            ' take focus.
            If PI_EditorFocus Then m_curEditor.Focus()

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' セルエディタセット
    ''' </summary>
    ''' 
    ''' <remarks></remarks>
    '''=========================================================================
    Private Sub SetEditor()
        Dim ErrMsg As String = ""
        Dim danIdx As Integer
        Dim fldIdx As Integer
        Dim blnEdit As Boolean = False

        Try
            ' Starts as Nothing, so a non-editable or unmatched cell leaves no editor and
            ' ShowEditor skips showing one.
            m_curEditor = Nothing
            If m_curRow < 0 OrElse m_curCol < 0 Then Exit Sub

            'セル位置から表示項目を取得
            Call SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, danIdx, fldIdx)

            'セル情報から編集可能かどうか取得
            blnEdit = SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol)

            '該当セルの状態にあったエディタに変更する
            Select Case danIdx
                ' The Case labels follow fldId numbering. 0 (SEIBI_NM) uses the combo. 1 to 3
                ' (SUR, TANKA, GENTANKA) share txtEditorNum with different ranges. 4 (BIKOU) and 5
                ' (SIRSK_RM) share txtEditorStr_Nm with different settings. The same value is
                ' stored in the editor's Tag at the end.
                Case 0
                    With cboEditor_SeibiTnkM
                        .MaxLength = 40
                        .ContentAlignment = ContentAlignment.MiddleLeft
                        .Format = ""
                        .AllowSpace = AllowSpace.Enable
                        .ImeMode = ImeMode.Hiragana
                        .SideButtons(0).Visible = ButtonVisibility.Always
                        .ReadOnly = False
                    End With
                    ' The combo is configured even for a locked cell, but it only becomes the
                    ' current editor when the cell is editable.
                    If blnEdit Then
                        m_curEditor = cboEditor_SeibiTnkM
                    End If
                Case 1
                    If blnEdit Then
                        With txtEditorNum

                            ' The 7 passed to SetInputFields matches the seven nines of the
                            ' ±9,999,999 range, which is also the stySur bound. The decimal
                            ' setting comes from the same FK01 value as the style.
                            .orgMinValue = -9999999
                            .orgMaxValue = 9999999

                            '桁数に合わせる
                            .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")
                            .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")

                            .SideButtons(0).Visible = ButtonVisibility.Never
                            .ReadOnly = False
                        End With
                        '数値スプレッドを開く時は、数値エディタをシングル表示する。
                        m_curEditor = txtEditorNum
                    End If
                Case 2
                    If blnEdit Then
                        With txtEditorNum
                            ' TANKA passes 9 for the ±999,999,999 range it shares with styTanka.
                            ' GENTANKA below is set up identically.
                            .orgMinValue = -999999999               '-999,999,999
                            .orgMaxValue = 999999999                '999,999,999

                            '桁数に合わせる
                            .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")

                            .SideButtons(0).Visible = ButtonVisibility.Never
                            .ReadOnly = False
                        End With
                        '数値スプレッドを開く時は、数値エディタをシングル表示する。
                        m_curEditor = txtEditorNum
                    End If

                Case 3
                    If blnEdit Then
                        With txtEditorNum
                            .orgMinValue = -999999999               '-999,999,999
                            .orgMaxValue = 999999999                '999,999,999

                            '桁数に合わせる
                            .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.Never
                            .ReadOnly = False
                        End With
                        '数値スプレッドを開く時は、数値エディタをシングル表示する。
                        m_curEditor = txtEditorNum
                    End If
                ' SIRSK_RM: the text is read-only and the side button stays available, so a
                ' supplier can only be chosen by the search (Space, F4 or the side button), copied
                ' with Ctrl+F, or cleared with Delete/Back. All of these are handled in
                ' txtEditorStr_Nm_KeyDown.
                Case 5
                    If blnEdit Then
                        With txtEditorStr_Nm
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.Enable
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = ButtonVisibility.Always
                            .ReadOnly = True
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                ' BIKOU reuses the same control as free text of up to 40 characters with no side
                ' button. Because both uses share txtEditorStr_Nm, every property that differs
                ' between them has to be set in both cases, or settings left from the other field
                ' carry over.
                Case 4
                    If blnEdit Then
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.Enable
                            .SideButtons(0).Visible = ButtonVisibility.Never
                            .ImeMode = ImeMode.Hiragana
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
            End Select
            ' Text editors with a visible side button get AllowDrop on their dropdown, the same
            ' setting InitChildCtrlAllowDrop gives the form's other controls.
            If m_curEditor Is txtEditorStr_Cd Or m_curEditor Is txtEditorStr_Nm Then
                With CType(m_curEditor, Ctl_GcColorText)
                    If .SideButtons.Count > 0 Then
                        If .SideButtons.Item(0).Visible <> ButtonVisibility.Never Then
                            .DropDown.AllowDrop = True
                        End If
                    End If
                End With
            End If
            If m_curEditor IsNot Nothing Then
                ' The Tag tells the shared editors and CellUpdateFromEditor which field is being
                ' edited; without it, CellUpdateFromEditor reports an error and writes nothing.
                m_curEditor.Tag = danIdx
            End If

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    '''=========================================================================
    ''' <summary>
    ''' セルエディタの初期内容（スプレッドから取込）処理
    ''' </summary>
    ''' 
    ''' <remarks></remarks>
    '''=========================================================================
    Private Sub EditorUpdateFromCell()
        Dim ErrMsg As String = ""
        Dim danIdx As Integer
        Dim fldIdx As Integer
        Dim editorVal As Decimal
        Dim editorSign As GrapeCity.Win.Editors.ValueSignControl = 0
        Dim cellValue_Num As Decimal        'セルの内容が数値の場合

        Try
            ' Runs right after SetEditor; without an editor there is nothing to load.
            If m_curEditor Is Nothing Then Exit Sub

            'セル位置から表示項目データを取得
            Call SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, danIdx, fldIdx)

            Select Case True
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    With CType(m_curEditor, Ctl_GcColorText)
                        .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                        ' Modified is cleared after loading, so CellUpdateFromEditor writes back
                        ' only values the user changed.
                        .Modified = False
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    cellValue_Num = SpdComm.GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)

                    Select Case fldIdx
                        Case 1, 2, 3
                            ' The sign mode follows the cell: 0 and above choose Plus, and only
                            ' negatives reach the ElseIf and choose Minus. For example, a TANKA of
                            ' -150 opens with Minus.
                            If cellValue_Num >= 0 Then
                                editorSign = ValueSignControl.Plus
                            ElseIf cellValue_Num <= 0 Then
                                editorSign = ValueSignControl.Minus
                            End If
                    End Select

                    With CType(m_curEditor, Ctl_GcColorNum)
                        .ValueSign = editorSign
                        .Value = cellValue_Num
                        .Modified = False
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    With CType(m_curEditor, Ctl_GcColorDate)
                        .Text = SpdComm.GetCellValue_Date(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorDate_NoFormat
                    With CType(m_curEditor, Ctl_GcColorDate_NoFormat)
                        .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorCombo
                    If fldIdx = 0 Then
                        With CType(m_curEditor, Ctl_GcColorCombo)
                            .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                            .Modified = False
                        End With
                    End If

            End Select

            ' Cleared on every load, so CellUpdateFromEditor does not write a supplier chosen on
            ' another record into this one.
            m_MeisaiInput_Sirsk.Initialize()

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    '''=========================================================================
    ''' <summary>
    ''' セルエディターの再配置
    ''' </summary>
    ''' 
    ''' <remarks></remarks>
    '''=========================================================================
    Private Sub ResizeEditor()
        Dim r As Rectangle : r = New Rectangle

        If Not m_curEditor Is Nothing Then
            ' Cell rectangle in spd1's coordinates. Non-button editors are inset by 2 pixels on
            ' each side; for example, a 100 x 20 cell at (10, 40) gives a 96 x 16 editor at (12,
            ' 42).
            r = SpdComm.GetCellRectangle(spd1, spd1_Main, m_curRow, m_curCol)

            If TypeOf m_curEditor Is Button Then
                ' ボタンは表示項目だから周囲に隙間を開けてもいい
                With m_curEditor
                    .Width = r.Width
                    .Height = r.Height
                    .Left = r.Left
                    .Top = r.Top
                End With
            Else
                ' スプレッドの抜け色が透けて見えないように、エディタ（ボタン以外）は周囲に隙間を開けない
                ' Leave時にここからの処理で確実に隠すこと
                With m_curEditor
                    .Width = r.Width - 4
                    .Height = r.Height - 4
                    .Left = r.Left + 2
                    .Top = r.Top + 2
                End With
            End If
        End If
    End Sub


    '''=========================================================================
    ''' <summary>
    ''' エディタを非表示にする
    ''' </summary>
    ''' 
    ''' <remarks></remarks>
    '''=========================================================================
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim ErrMsg As String = ""
        Try
            If m_curEditor Is Nothing Then Exit Sub

            ' The value is written back before hiding and before m_curEditor is cleared, because
            ' CellUpdateFromEditor does nothing once m_curEditor is Nothing.
            Call CellUpdateFromEditor()
            m_curEditor.Hide()
            If PI_SpdFocus Then
                ' Returns focus to the grid so its keys and cell events keep working after the
                ' editor disappears.
                spd1.Focus()
            End If

            m_curEditor = Nothing


        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' セルへの更新後処理
    ''' </summary>
    ''' <param name="PI_NewFocusCtl">遷移先のフォーカスコントロール</param>
    ''' 
    ''' <remarks></remarks>
    '''=========================================================================
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Control = Nothing)
        Dim ErrMsg As String = ""
        Dim editorDanIdx As Integer = -1                'Editor.Tagに保持した段を示すインデックス
        Dim danStartRow As Integer                      '編集中の先頭行インデックス
        Dim modFlg As Boolean = False
        Dim editorStr As String = ""
        Dim editorVal As Decimal = 0
        Dim CheckBoxCkhd As Boolean = False
        Dim blnEdit As Boolean = False

        Dim blnResizeCol_Title As Boolean = False

        Try
            ' Writes the editor's value into its cell only when Modified is set, then applies the
            ' field's knock-on effects: price lookup and blank-row upkeep for the name, and code
            ' plus name for the supplier. It runs from HideEditor, Enter in FncItiranKeyDown,
            ' panel leave and the supplier key actions. The supplier actions clear Modified after
            ' their call so a later commit does not repeat the write.
            If m_curEditor Is Nothing Then Exit Sub

            '編集中の段先頭行インデックスの取得
            danStartRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            'エディタTagから段Idxを取得
            If IsNumeric(m_curEditor.Tag) Then editorDanIdx = m_curEditor.Tag
            ' SetEditor sets the Tag. An editor without a numeric Tag cannot be mapped to a field,
            ' so nothing is written and the message is shown by Finally.
            If editorDanIdx = -1 Then
                ErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf &
                         "m_curEditor.Tag = " & m_curEditor.Tag
                Exit Sub
            End If

            '変更のあるなしを識別してからセルの内容を変更したいので。
            Select Case True
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    With CType(m_curEditor, Ctl_GcColorText)
                        modFlg = .Modified
                        editorStr = Trim(.Text)
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    With CType(m_curEditor, Ctl_GcColorNum)
                        modFlg = .Modified
                        editorVal = .Value
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    With CType(m_curEditor, Ctl_GcColorDate)
                        modFlg = .Modified
                        Dim editorDate As Nullable(Of DateTime) = .Value
                        If editorDate.HasValue Then
                            editorStr = Trim(.Text)
                        End If
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorDate_NoFormat
                    With CType(m_curEditor, Ctl_GcColorDate_NoFormat)
                        modFlg = .Modified
                        Dim editorDate As Nullable(Of DateTime) = .Value
                        If editorDate.HasValue Then
                            editorStr = Trim(.Text)
                        End If
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorCombo
                    With CType(m_curEditor, Ctl_GcColorCombo)
                        modFlg = .Modified
                        Dim sIndex As Integer
                        Dim sValue As String
                        Dim sText As String
                        ' For a DropDownList combo, the selection is read. For other styles, the
                        ' trimmed typed text becomes the value that the SEIBI_NM case writes and
                        ' looks up.
                        If .DropDownStyle = ComboBoxStyle.DropDownList Then
                            sIndex = .SelectedIndex
                            sValue = .SelectedItem.Tag
                            sText = .SelectedItem.Text
                        Else
                            editorStr = Trim(.Text)
                        End If
                    End With
            End Select

            'エディタVisible中にポップアップが開かれ、キーを押すことで閉じられた場合などに発生する。
            'CellUpdateFromEditorはスプレッドのEnterイベントで発生することがある。
            'その時キーハンドルやエディタなどがポップアップ中と関係ない動きをすることがある。
            If modFlg = False Then Exit Sub

            ' blnResizeCol_Title is passed ByRef to the SetCellValue calls, and the follow-up work
            ' below runs only when it comes back True.
            Select Case editorDanIdx
                Case 0
                    Dim pFld As gtypSpdFldInfo = m_SpdInfo.Fld(fldId.SEIBI_NM)
                    SpdComm.SetCellValue_String(spd1_Main, danStartRow + pFld.Dan, pFld.Retu, editorStr, blnResizeCol_Title)

                    Dim drTarget As System.Data.DataRow = Nothing

                    ' The combo's DataTable is searched by the typed name through Rows.Find, which
                    ' needs a primary key on that table. A match copies TANKA, GENTANKA, SIRSK_CD
                    ' and SIRSK_RM into the row; a name not in the list keeps the row's current
                    ' prices and supplier.
                    If cboEditor_SeibiTnkM.DataSource IsNot Nothing Then
                        drTarget = CType(cboEditor_SeibiTnkM.DataSource, DataTable).Rows.Find(editorStr)
                    End If

                    If drTarget IsNot Nothing Then
                        SpdComm.SetCellValue_Decimal(spd1_Main, danStartRow + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu, CDec(drTarget("TANKA")))
                        SpdComm.SetCellValue_Decimal(spd1_Main, danStartRow + m_SpdInfo.Fld(fldId.GENTANKA).Dan, m_SpdInfo.Fld(fldId.GENTANKA).Retu, CDec(drTarget("GENTANKA")))
                        SpdComm.SetCellValue_String(spd1_Main, danStartRow + m_SpdInfo.Fld(fldId.SIRSK_CD).Dan, m_SpdInfo.Fld(fldId.SIRSK_CD).Retu, CStr(drTarget("SIRSK_CD")).Trim)
                        SpdComm.SetCellValue_String(spd1_Main, danStartRow + m_SpdInfo.Fld(fldId.SIRSK_RM).Dan, m_SpdInfo.Fld(fldId.SIRSK_RM).Retu, CStr(drTarget("SIRSK_RM")).Trim)
                    End If

                    ' A filled name on the last record appends a new blank record. An emptied name
                    ' resets the record's quantity and prices to 0 and its remark and supplier to
                    ' empty.
                    If blnResizeCol_Title = True Then
                        If editorStr.Trim <> "" Then
                            Call SpdInput_On_SeibiNm_Input(danStartRow)
                        Else
                            Call SpdInput_On_SeibiNm_Clear(danStartRow)
                        End If
                    End If

                Case 1
                    Dim pFld As gtypSpdFldInfo = m_SpdInfo.Fld(fldId.SUR)

                    SpdComm.SetCellValue_Decimal(spd1_Main, danStartRow + pFld.Dan, pFld.Retu, editorVal, blnResizeCol_Title)

                Case 3
                    Dim pFld As gtypSpdFldInfo = m_SpdInfo.Fld(fldId.GENTANKA)

                    SpdComm.SetCellValue_Decimal(spd1_Main, danStartRow + pFld.Dan, pFld.Retu, editorVal, blnResizeCol_Title)

                Case 2
                    Dim pFld As gtypSpdFldInfo = m_SpdInfo.Fld(fldId.TANKA)

                    SpdComm.SetCellValue_Decimal(spd1_Main, danStartRow + pFld.Dan, pFld.Retu, editorVal, blnResizeCol_Title)

                Case 4
                    Dim pFld As gtypSpdFldInfo = m_SpdInfo.Fld(fldId.BIKOU)

                    SpdComm.SetCellValue_String(spd1_Main, danStartRow + pFld.Dan, pFld.Retu, editorStr, blnResizeCol_Title)

                ' The supplier editor is read-only, so the values reaching here come only from
                ' m_MeisaiInput_Sirsk: filled by the search or Ctrl+F, or cleared by Delete/Back.
                ' The hidden code SIRSK_CD is written first, and the visible name is written only
                ' when that write sets the flag.
                Case 5
                    Dim pFld As gtypSpdFldInfo = m_SpdInfo.Fld(fldId.SIRSK_CD)


                    '仕入先CD
                    SpdComm.SetCellValue_String(spd1_Main, danStartRow + pFld.Dan, pFld.Retu, m_MeisaiInput_Sirsk.SIRSK_CD, blnResizeCol_Title)

                    '仕入先名
                    If blnResizeCol_Title = True Then
                        pFld = m_SpdInfo.Fld(fldId.SIRSK_RM)
                        SpdComm.SetCellValue_String(spd1_Main, danStartRow + pFld.Dan, pFld.Retu, m_MeisaiInput_Sirsk.SIRSK_RM, False)
                    End If

                Case Else
                    ErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf &
                             "m_curEditor.Tag = " & m_curEditor.Tag
                    Exit Sub
            End Select

            ' After a write that raised the flag, the record's editable cells are recomputed; for
            ' example, entering a quantity of 2 unlocks the prices, remark and supplier.
            If blnResizeCol_Title Then
                Call SpdSetCellState_OneLine(danStartRow)
            End If

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "スプレッドセル内容制御"
    '''=========================================================================
    ''' <summary>
    ''' 明細行追加処理
    ''' </summary>
    ''' <param name="PI_RowPos">(IN)挿入する行位置 0='先頭行へ挿入,>0='指定した段の下に1行追加</param>
    ''' 
    ''' <returns></returns>'''
    ''' <remarks></remarks>
    '''=========================================================================
    Private Sub SpdAddNewRow(ByVal PI_RowPos As Integer)
        Dim ErrMsg As String = ""

        Try
            ' Inserts one record of DanSuu rows at PI_RowPos with the new-row values and edit
            ' flags from the field layout. SpdReNumber then rewrites every row header, so the
            ' numbers stay consecutive even after an insert in the middle.
            SpdComm2.AddNewRow(m_SpdInfo, spd1_Main, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "*")
            Call SpdReNumber()      '行番号 再採番

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '''=========================================================================
    ''' <summary>
    ''' 明細行ロック状態設定（１行（しかない項目あり）／２行単位）
    ''' </summary>
    ''' <param name="PI_FirstRow">(IN)段の先頭行インデックス</param>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)
        Dim ErrMsg As String = ""

        Try
            Dim tgtFld As gtypSpdFldInfo
            Dim txtSeibiNm As String
            Dim decSetSuu As Decimal

            ' Decides which cells of one record can be edited from its current name and quantity.
            ' With no name, only the name is editable; with a name and quantity 0, the name and
            ' quantity are; with a non-zero quantity, every visible field is. For example, a
            ' master row loaded with quantity 0 keeps its prices locked until a quantity such as 2
            ' is entered. The hidden SIRSK_CD is not touched.
            With m_SpdInfo

                tgtFld = .Fld(fldId.SEIBI_NM)        '整備名
                txtSeibiNm = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu)

                tgtFld = .Fld(fldId.SUR)        'セット数
                decSetSuu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu)

                '空は編集可能
                tgtFld = .Fld(fldId.SEIBI_NM)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, True)

                ' Empty name: everything after the name is locked, so a record cannot take values
                ' before it has a name.
                If txtSeibiNm = "" Then

                    'セット数
                    tgtFld = .Fld(fldId.SUR)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, False)

                    '単価
                    tgtFld = .Fld(fldId.TANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, False)

                    '原単価
                    tgtFld = .Fld(fldId.GENTANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, False)

                    '備考
                    tgtFld = .Fld(fldId.BIKOU)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, False)

                    '仕入先
                    tgtFld = .Fld(fldId.SIRSK_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, False)
                Else
                    'セット数
                    tgtFld = .Fld(fldId.SUR)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, True)

                    ' Quantity 0, the state of every master row on load: only the name and the
                    ' quantity stay open.
                    If decSetSuu = 0 Then
                        '単価
                        tgtFld = .Fld(fldId.TANKA)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, False)

                        '原単価
                        tgtFld = .Fld(fldId.GENTANKA)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, False)

                        '備考
                        tgtFld = .Fld(fldId.BIKOU)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, False)

                        '仕入先
                        tgtFld = .Fld(fldId.SIRSK_RM)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, False)
                    Else
                        '単価
                        tgtFld = .Fld(fldId.TANKA)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, True)

                        '原単価
                        tgtFld = .Fld(fldId.GENTANKA)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, True)

                        '備考
                        tgtFld = .Fld(fldId.BIKOU)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, True)

                        '仕入先
                        tgtFld = .Fld(fldId.SIRSK_RM)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + tgtFld.Dan, tgtFld.Retu, True)
                    End If
                End If
            End With

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' 行番号の再採番
    ''' </summary>
    ''' <remarks>段&1行ではなく空行も含めて採番する</remarks>
    '''=========================================================================
    Private Sub SpdReNumber()
        Dim ErrMsg As String = ""

        Dim intRowNo As Integer = 0
        Dim tgtFld As gtypSpdFldInfo
        Dim retuRowNo As Integer

        Try
            With m_SpdInfo

                ' Visits the first row of each record; with DanSuu 1 that is every row, so 3 rows
                ' get headers 1, 2 and 3. The bound RowCount - DanSuu keeps the last start row
                ' inside the sheet, and blank records are numbered too.
                For ii As Integer = 0 To (spd1_Main.RowCount - 1) - .DanSuu + 1 Step .DanSuu
                    tgtFld = .Fld(fldId.SEIBI_NM)
                    intRowNo += 1
                    spd1_Main.RowHeader.Cells(ii, 0).Value = intRowNo
                Next

            End With

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "OK&キャンセルボタン押下処理"
    ''' <summary>
    ''' Runs before the focused control sees Tab and Enter, which a form otherwise uses for focus
    ''' change and the default button. Inside a cell editor, Tab leaves the grid for the control
    ''' after spd1 in tab order. Enter is passed to that editor's KeyDown handler and then swallowed
    ''' by returning True, so it only moves between cells.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        Dim ky As KeyEventArgs = New KeyEventArgs(keyData)

        If TypeOf Me.ActiveControl Is Button Then
            If CType(Me.ActiveControl, Button).Name = "btnEditor" Then
                If FncItiranKeyDown(Me.ActiveControl, ky) Then Return True
                If keyData = Keys.Tab Then
                    Me.SelectNextControl(spd1, True, True, True, True)
                    Return True
                End If
                Return MyBase.ProcessDialogKey(keyData)
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            ' Editors are recognised by name: characters 4 to 9 of "txtEditorNum" or
            ' "cboEditor_SeibiTnkM" read "Editor". An editor renamed without that pattern loses
            ' this Tab and Enter handling.
            If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
                If keyData = Keys.Tab Then
                    Me.SelectNextControl(spd1, True, True, True, True)
                    Return True
                ElseIf keyData = Keys.Enter Then
                    Select Case Me.ActiveControl.Name
                        Case "cboEditor_SeibiTnkM"
                            Call txtEditor_KeyDown(Me.ActiveControl, ky)
                        Case "txtEditorNum"
                            Call txtEditorNum_KeyDown(Me.ActiveControl, ky)
                        Case "txtEditorStr_Nm"
                            Call txtEditorStr_Nm_KeyDown(Me.ActiveControl, ky)
                    End Select
                    Return True
                Else
                    Return MyBase.ProcessDialogKey(keyData)
                End If
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        End If

    End Function
#End Region

#Region "一覧表操作処理"

    ''' <summary>
    ''' Moves the cursor for Enter and the four arrow keys pressed without modifiers, and returns
    ''' e.Handled to say whether it moved. Every move runs in the same order: find the target with
    ''' SearchNextCell, stop if it is the current cell, hide the current editor (which commits it),
    ''' set the active cell, then show the target's editor. Nothing happens while a dropdown is
    ''' open, so the keys still work inside the list.
    ''' </summary>
    Private Function FncItiranKeyDown(sender As Object, e As KeyEventArgs) As Boolean
        Dim ErrMsg As String = ""
        Dim tgtRow As Integer
        Dim tgtCol As Integer
        Dim blnRtn As Boolean = False

        Try
            ' テキスト等ドロップダウンを下している時には反応しない
            If GetCustomControlIsDroppedDown(sender) = True Then Exit Try

            Select Case e.KeyCode
                Case Keys.Enter                                          '行移動
                    If (e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False) Then

                        ' The value is committed before the search, because the write can unlock
                        ' cells of the record through SpdSetCellState_OneLine and the search
                        ' should see that state. For example, after a name is typed, Enter can
                        ' reach the quantity that has just become editable.
                        Call CellUpdateFromEditor()

                        Call SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, tgtRow, tgtCol)

                        ' No other cell found: the key stays unhandled and the editor remains
                        ' where it is.
                        If tgtRow = m_curRow AndAlso tgtCol = m_curCol Then
                            Exit Try
                        End If

                        e.Handled = True

                        Call HideEditor()
                        spd1_Main.SetActiveCell(tgtRow, tgtCol)
                        Call ShowEditor(tgtRow, tgtCol, True, True)

                    End If

                Case Keys.Up
                    If (e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False) Then
                        ' Up on row 0, and Down on the last row below, end early without
                        ' searching.
                        If m_curRow = 0 Then Exit Try       '既に先頭行だったら何もしない
                        Call SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, tgtRow, tgtCol)

                        If tgtRow = m_curRow AndAlso tgtCol = m_curCol Then
                            Exit Try
                        End If

                        e.Handled = True

                        Call HideEditor()
                        spd1_Main.SetActiveCell(tgtRow, tgtCol)
                        Call ShowEditor(tgtRow, tgtCol, True, )
                    End If

                Case Keys.Down

                    If (e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False) Then
                        If m_curRow = spd1_Main.RowCount - 1 Then Exit Try       '既に最終行だったら何もしない
                        Call SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, tgtRow, tgtCol)

                        If tgtRow = m_curRow AndAlso tgtCol = m_curCol Then
                            Exit Try
                        End If

                        e.Handled = True

                        Call HideEditor()
                        spd1_Main.SetActiveCell(tgtRow, tgtCol)
                        Call ShowEditor(tgtRow, tgtCol, True, )
                    End If

                Case Keys.Left
                    If (e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False) Then
                        If m_curCol = 0 Then Exit Try

                        ' In a text or numeric editor, Left leaves the cell only when the editor
                        ' is read-only or the caret is at the very start with nothing selected;
                        ' otherwise the key moves the caret within the text. A sender of another
                        ' type, such as the grid, moves at once.
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .ReadOnly = True OrElse
                                   (.SelectionStart = 0 And .SelectionLength = 0) Then
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                If .ReadOnly = True OrElse
                                   (.SelectionStart = 0 And .SelectionLength = 0) Then
                                Else
                                    Exit Try
                                End If
                            End With
                        End If

                        Call SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, tgtRow, tgtCol)

                        If tgtRow = m_curRow AndAlso tgtCol = m_curCol Then
                            Exit Try
                        End If

                        e.Handled = True

                        Call HideEditor()
                        spd1_Main.SetActiveCell(tgtRow, tgtCol)
                        Call ShowEditor(tgtRow, tgtCol, True, )

                    End If


                Case Keys.Right
                    If (e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False) Then

                        ' Right stops at the last visible column (ColCnt_Dsp - 1), so the hidden
                        ' supplier code column cannot be entered.
                        If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then Exit Try

                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                ' Right moves on only when the caret sits after the last character
                                ' with no selection; in "abc", for example, the caret must be at
                                ' position 3.
                                If .ReadOnly = True OrElse
                                   (.SelectionStart = .Text.Length And .SelectionLength = 0) Then
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                If .ReadOnly = True OrElse
                                   (.SelectionStart = .Text.Length And .SelectionLength = 0) Then
                                Else
                                    Exit Try
                                End If
                            End With
                        End If

                        Call SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, tgtRow, tgtCol)

                        If tgtRow = m_curRow AndAlso tgtCol = m_curCol Then
                            Exit Try
                        End If

                        e.Handled = True

                        Call HideEditor()
                        spd1_Main.SetActiveCell(tgtRow, tgtCol)
                        Call ShowEditor(tgtRow, tgtCol, True, )
                    End If

            End Select

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return e.Handled
    End Function


#End Region

#Region "スプレッドの行追加・削除"

    '''=========================================================================
    ''' <summary>
    ''' 表示リストよりスプレッドの行追加
    ''' </summary>
    ''' <param name="PI_Bd">(IN)表示明細</param>
    ''' <returns></returns>'''
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function SetSpdFromList(ByVal PI_Bd As List(Of gtypHyoji), ByRef PO_ErrMsg As String) As Integer
        Dim RtnSts As Integer = -255
        Dim ii As Integer
        Dim FirstDan As Integer

        Try
            PO_ErrMsg = ""
            ' Rebuilds the grid from scratch: any earlier rows are dropped, then one record is
            ' appended for each list entry and its cells are written from that entry.
            spd1_Main.RowCount = 0

            With m_SpdInfo
                '先頭行のidxを求めた後、SpdAddNewRowを行う
                For ii = 0 To PI_Bd.Count - 1
                    Call SpdAddNewRow(spd1_Main.RowCount)

                    Call SpdReNumber()      '行番号 再採番

                    ' Start row of record ii; with DanSuu 1, entry 2 lands in row 2.
                    FirstDan = ii * .DanSuu

                    Call SpdComm.SetCellValue_String(spd1_Main, FirstDan + .Fld(fldId.SEIBI_NM).Dan, .Fld(fldId.SEIBI_NM).Retu, PI_Bd(ii).SeibiNm)    '品名
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, FirstDan + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, PI_Bd(ii).Sur)         '数量
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, FirstDan + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, PI_Bd(ii).Tanka)      '単価
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, FirstDan + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, PI_Bd(ii).Gentanka)   '原単価
                    Call SpdComm.SetCellValue_String(spd1_Main, FirstDan + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, PI_Bd(ii).Bikou)       '備考
                    Call SpdComm.SetCellValue_String(spd1_Main, FirstDan + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, PI_Bd(ii).SirskCd)     '仕入先コード(非表示)
                    Call SpdComm.SetCellValue_String(spd1_Main, FirstDan + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, PI_Bd(ii).SirskRm)     '仕入先名

                    ' Each loaded record gets its editable cells set from its name and quantity;
                    ' see SpdSetCellState_OneLine.
                    SpdSetCellState_OneLine(FirstDan)

                Next

                ' With blnEditValue True, one blank record is added at the end for new input, and
                ' SpdInput_On_SeibiNm_Input adds another whenever that record gets a name. With
                ' False, the grid becomes view-only: every visible cell is locked and given the
                ' not-editable, skipped state.
                If m_SeibiInfo.blnEditValue Then
                    SpdAddNewRow(spd1_Main.RowCount)
                Else

                    If spd1_Main.RowCount > 0 Then
                        spd1_Main.Cells(0, 0, spd1_Main.RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                        Call SpdComm.SetCellState(spd1_Main, 0, 0, spd1_Main.RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, SpdComm.genmCellState.UnEditable_Skip)          '背景色
                    End If

                End If

            End With

            If spd1_Main.RowCount > 0 Then
                Dim spd As FpSpread = spd1

                Dim rowIdx As Integer = 0
                Dim colIdx As Integer = 0

                With spd.ActiveSheet
                    ' The active cell starts after any frozen rows and columns.
                    If .FrozenRowCount > 0 Then
                        rowIdx = .FrozenRowCount
                    End If
                    If .FrozenColumnCount > 0 Then
                        colIdx = .FrozenColumnCount
                    End If
                    .SetActiveCell(rowIdx, colIdx)
                End With
                spd.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

                '最初の入力項目にフォーカスを当てる
                With spd1
                    ' The editor opens on the first record's name without taking focus, because
                    ' this runs during Load before the form is shown.
                    With m_SpdInfo.Fld(fldId.SEIBI_NM)
                        m_curRow = 0 + .Dan
                        m_curCol = .Retu
                    End With

                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

                    Call ShowEditor(m_curRow, m_curCol, False)
                End With
            End If

            RtnSts = 0
        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        End Try

        Return RtnSts
    End Function
    ''' <summary>
    ''' Called when a name is written to a record. If that record is the last one, meaning its first
    ''' row equals RowCount - DanSuu, a new blank record is appended, so a blank input record keeps
    ''' following the last filled one. For example, with 4 rows, naming row 3 adds row 4.
    ''' </summary>
    Private Sub SpdInput_On_SeibiNm_Input(ByVal PI_FirstRow As Integer)
        Dim ErrMsg As String = ""

        Try
            If PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
                Call SpdAddNewRow(spd1_Main.RowCount)
                Call SpdReNumber()      '行番号 再採番
            End If
        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Called when a record's name is emptied. It resets quantity and prices to 0 and the remark
    ''' and the supplier code and name to empty, then appends a blank record if this was the last
    ''' one. CellUpdateFromEditor then runs SpdSetCellState_OneLine, which locks these cleared cells
    ''' again.
    ''' </summary>
    Private Sub SpdInput_On_SeibiNm_Clear(ByVal PI_FirstRow As Integer)
        Dim ErrMsg As String = ""

        Try
            With m_SpdInfo
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, 0)    'セット数
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, 0)    '単価
                Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, 0)    '原単価
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, "")    '備考
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, "")    '仕入先コード(非表示)
                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, "")    '仕入先

                If PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
                    Call SpdAddNewRow(spd1_Main.RowCount)
                    Call SpdReNumber()      '行番号 再採番
                End If

            End With

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "OK&キャンセルボタン押下処理"
    ''' <summary>
    ''' When the button sits outside pnlBd_Spd, clicking it moves focus out of that panel first, so
    ''' pnlBd_Spd_Leave commits the editor before SubOkSyori reads the cells.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Call SubOkSyori()
    End Sub

    ''' <summary>
    ''' Closes without touching m_SeibiInfo, so the caller keeps the lines it passed in.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region "ショートカット設定"

    ''' <summary>
    ''' Registers the form's shortcuts on GcShortcut1 through CtlDef.SetShortcuts, passing an empty
    ''' list of controls. It returns 0 on success and -255 with a message on an exception.
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        Dim RtnSts As Integer = -255
        Dim myOption As List(Of String) = New List(Of String)        '状態フラグにより、表示を制御するコントロール一覧を作成

        Try
            PO_ErrMsg = ""
            myOption.Clear()
            Call CtlDef.SetShortcuts(Me, Me.GcShortcut1, myOption.ToArray, False)
            RtnSts = 0
        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        End Try

        Return RtnSts
    End Function

#End Region

#Region "OK処理"
    '''=========================================================================
    ''' <summary>
    ''' OK処理
    ''' </summary>
    ''' 
    ''' <remarks></remarks>
    '''=========================================================================
    Private Sub SubOkSyori()
        Dim ErrMsg As String = ""
        Dim CloseFrm As Boolean = False
        Dim drwDANIN As System.Data.DataRow = Nothing
        Dim WW_HinInfo As String = ""
        Dim ctlNextFocused As Control = Nothing
        Dim WW_SeibiInfo As CLS_D53_Kensyu.gtypKensyuBd_Seibi = Nothing

        Try

            ' The form is disabled for the whole run so keys and clicks cannot start a second one;
            ' Finally enables it again on every path.
            Me.Enabled = False

            Dim WW_Num As Integer = 0

            ' The result is rebuilt from the grid on each attempt and replaces the lines that were
            ' passed in.
            m_SeibiInfo.lstSeibi.Clear()
            m_SeibiInfo.SumSeibiSur = 0

            With m_SpdInfo
                ' One pass per record; with DanSuu 1, a grid of 4 rows visits rows 0 to 3.
                For JJ As Integer = 0 To (spd1_Main.RowCount - 1) - .DanSuu + 1 Step .DanSuu

                    WW_SeibiInfo.Initialize()

                    WW_SeibiInfo.HIN_NM = SpdComm.GetCellValue_String(spd1_Main, JJ + .Fld(fldId.SEIBI_NM).Dan, .Fld(fldId.SEIBI_NM).Retu)                '品名
                    WW_SeibiInfo.SUR = SpdComm.GetCellValue_Decimal(spd1_Main, JJ + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu)          '数量
                    WW_SeibiInfo.TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, JJ + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu)                '単価
                    WW_SeibiInfo.GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, JJ + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu)          '原単価
                    WW_SeibiInfo.BIKOU = SpdComm.GetCellValue_String(spd1_Main, JJ + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu)                '備考
                    WW_SeibiInfo.SIRSK_CD = SpdComm.GetCellValue_String(spd1_Main, JJ + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu)              '仕入先コード
                    WW_SeibiInfo.Sirsk_SIRSK_RM = SpdComm.GetCellValue_String(spd1_Main, JJ + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu)              '仕入先名

                    ' Only records with a non-zero quantity are returned. Named records left at 0,
                    ' such as untouched master rows, and the trailing blank record are dropped. A
                    ' quantity without a name stops the run with a message.
                    If WW_SeibiInfo.SUR <> 0 Then
                        '品名空白チェック
                        If WW_SeibiInfo.HIN_NM = "" Then
                            ErrMsg = "整備名を入力して下さい。"
                            ' Exit Sub inside Try still runs Finally, which shows ErrMsg; CloseFrm
                            ' is still False, so the form stays open for correction.
                            Exit Sub
                        End If

                        WW_Num += 1             'm_SeibiInfo.lstSeibi.Countだと個数が合わなかったため 
                        WW_SeibiInfo.KENSYU_LINE_NO = WW_Num

                        m_SeibiInfo.lstSeibi.Add(WW_SeibiInfo)

                        m_SeibiInfo.SumSeibiSur = m_SeibiInfo.SumSeibiSur + WW_SeibiInfo.SUR
                    End If

                Next

            End With

            CloseFrm = True

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            Me.Enabled = True
            Try
                If ctlNextFocused IsNot Nothing Then
                    If ctlNextFocused.Enabled = True Then
                        ctlNextFocused.Focus()
                    End If
                End If
                ctlNextFocused = Nothing
            Catch ex As Exception
            End Try
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Success closes with DialogResult.OK, the signal for the caller to read m_SeibiInfo.
            If CloseFrm = True Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        End Try

    End Sub

#End Region

#Region "汎用関数(画面チェック、画面起動、表示中チェック)"

    '''=========================================================================
    ''' <summary>
    ''' 関連表示PG起動前共通チェック処理
    ''' </summary>
    ''' <param name="PI_TargetPgId">(IN)起動しようとするPGID</param>
    ''' <param name="PI_TargetPgNm">(IN)起動しようとするPG名</param>
    ''' <param name="PI_SyoriNm">(IN)現在行っている処理を表す名称</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーの場合は、エラーメッセージが返る</param>
    ''' <returns>0=Success</returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String,
                                  ByVal PI_TargetPgNm As String, ByVal PI_SyoriNm As String,
                                  ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 only once the target program is reported as not shown. While
        ' FK01_FncCheckHyojiPG returns 15, that program's window is brought forward and the user
        ' is asked to close it and press OK, and the check then runs again. Cancel, or any other
        ' status, leaves with -255.
        Dim RtnSts As Integer = -255
        Dim sts As Integer
        Dim ProcHandle As IntPtr

        Try
            PO_ErrMsg = ""

            Do
                sts = FK01.FK01_FncCheckHyojiPG(PI_TargetPgId, ProcHandle, PO_ErrMsg)
                If sts = 0 Then   'CASE-A
                    Exit Do
                ElseIf sts = 15 Then    'CASE-B
                    If FK01.FK01_FncToTopGamen(ProcHandle, PO_ErrMsg) < 0 Then
                        Exit Try
                    End If
                Else
                    Exit Try
                End If

                If MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf &
                   PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください",
                   C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Cancel Then
                    Exit Try
                End If
            Loop

            RtnSts = 0
        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        End Try

        Return RtnSts
    End Function


    ''' <summary>
    ''' Starts another program without waiting for it. The steps run in this order: record the task,
    ''' disable the form, build the exe path and command line, check the program is not already
    ''' shown, bring this form forward, register the program id as started, start the process, and
    ''' hand over to bgwKick_NoWait. A failure at any step leaves through Finally.
    ''' </summary>
    Private Sub KickMstExe_NoWait(ByVal PI_MstPgName As String, ByVal PI_MstPgId As String, ByVal PI_MstExeName As String,
                                  ByVal PI_Cd As String)
        Dim strMsg As String = ""
        Dim sts As Integer
        Dim WW_ITM_Cd As String = ""
        Dim WW_CmdLine As String = ""
        Dim WW_Termid As String = ""
        Dim WW_EntryPgNm As String = ""
        Dim blnEntried As Boolean = False
        Dim blnKick As Boolean = False
        Dim blnSetKickInfo As Boolean = False
        Dim procHandle As IntPtr

        Try
            With m_BgKick_NoWait
                .Initialize()
                .TaskType = bgKickType.Mst_NoWait
                .TargetPgId = PI_MstPgId
            End With

            Me.Enabled = False

            '同じマスタが開かれていないかチェック
            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, PI_MstExeName, WW_ITM_Cd)
            ' The command line joins FK01.gstrKaiCd, gstrInpMan, gstrTanmatu and gstrTanmatuName,
            ' a literal 0, and the trimmed PI_Cd with single spaces; for example, a PI_Cd of " A1
            ' " ends the line with "A1".
            WW_CmdLine = FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " &
                         FK01.gstrTanmatu & " " & FK01.gstrTanmatuName & " " &
                         CStr(0) & " " &
                         PI_Cd.Trim
            If CheckHyojiPG(PI_MstPgId, PI_MstPgName, "", strMsg) <> 0 Then
                Exit Sub
            End If

            If FK01.FK01_FncToTopGamen(Me.Handle, strMsg) < 0 Then
                Exit Sub
            End If

            '起動エントリー済みマーク
            sts = FK01.FK01_FncEntry_PGID(PI_MstPgId, WW_Termid, WW_EntryPgNm, strMsg, False)
            ' A positive status means the program is entered for another terminal, and the message
            ' names the program returned in WW_EntryPgNm. A negative status keeps the message
            ' FK01_FncEntry_PGID returned.
            If sts <> 0 Then
                If sts > 0 Then
                    strMsg = "他の端末で 『" & WW_EntryPgNm & "』 が起動されているため、" & vbCrLf &
                             "この端末で 『" & PI_MstPgName & "』 を起動することはできません。"
                End If
                Exit Sub
            End If
            blnEntried = True

            Dim prcMst As System.Diagnostics.Process = Process.Start(WW_ITM_Cd, WW_CmdLine)
            If prcMst Is Nothing Then
                strMsg = "『" & PI_MstPgName & "』の起動に失敗しました。"
                Exit Sub
            End If
            ' Only the Process object is released; the started program keeps running.
            prcMst.Dispose()
            blnKick = True

            bgwKick_NoWait.RunWorkerAsync()
            blnSetKickInfo = True

        Catch ex As Exception
            Dim objTrace = New StackTrace(New StackFrame(0))
            strMsg = ex.Message & vbCrLf & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objTrace.GetFrame(0).GetMethod.Name
        Finally
            ' After the worker has started, the form stays disabled and the registration stays in
            ' place here. This block only restores the form and shows a message on paths that
            ' stopped before that point.
            If blnSetKickInfo = False Then
                Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                Me.Enabled = True
                If strMsg <> "" Then
                    MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                ' The registration was made but the process did not start, so it is removed again;
                ' otherwise the program id would stay marked as started.
                If blnEntried = True AndAlso blnKick = False Then

                    sts = FK01.FK01_FncClear_PGID(PI_MstPgId, strMsg)
                    If sts <> 0 Then
                        MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                End If
            End If

        End Try

    End Sub

#End Region

End Class
