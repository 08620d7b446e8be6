Imports FarPoint.Win.Spread

''' <summary>
''' 期日変換登録（M80）のメイン画面。上段で期日変換（変換前の手形期日→変換後の期日）を１件ずつ追加・修正・削除し、
''' 下段に会社の期日変換の一覧を表示する。変換前期日を入力して Enter、または一覧の行をダブルクリックすると、
''' 登録済なら修正、未登録なら新規として変換後期日の入力欄が開く。F5 登録、F6 取消、F9 削除、F12 終了。
''' </summary>
Public Class FRM_M80_001
    Inherits FRM_COM01_001

    '***********************************************************************
    '
    '　機能：期日変換登録
    '
    '***********************************************************************

    ''' <summary>
    ''' 一覧の列
    ''' </summary>
    Private Enum enmCol As Integer
        ''' <summary>
        ''' These are the column indexes of spdItiran in display order, and FncShowItiran fills the
        ''' cells by them.
        ''' </summary>
        KijituMae = 0
        KijituAto
        TrkYmd
        MntYmd
    End Enum

    ''' <summary>
    ''' Init は変換前期日の入力待ち、Add は新規、Edit は修正。
    ''' </summary>
    Private Enum MyMode
        ''' <summary>
        ''' InitErr is used when loading fails: it hides pnl1 and disables F5 to F11 but leaves F12,
        ''' so the form can still be closed.
        ''' </summary>
        InitErr = 0
        Init
        Add
        Edit
    End Enum

    ''' <summary>
    ''' m_mode is assigned only in SubChangeMode. FncIsChanged, the Enter key handler and the list
    ''' double-click all branch on it.
    ''' </summary>
    Private m_mode As MyMode
    Private m_clsKijitu As DueDateConversion                                '期日変換マスタ（CLS_M80_001）
    Private m_kijituData As DueDateConversion.DueDateRecord                  '表示中の期日変換（修正時は読み込んだ値）
    ''' <summary>
    ''' Row i of spdItiran shows m_kijituList(i), so the double-click handler can use the clicked
    ''' row number as a list index.
    ''' </summary>
    Private m_kijituList As New List(Of DueDateConversion.DueDateRecord)    '一覧の期日変換

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        '------------------------------------------------------------
        Try
            Me.Text = lblFrmTitle.Text

            '権限
            m_kengenHyj = FK01_Kengen_CanSyokai(-1)
            ' These permission flags are read once and are then used by SubChangeMode and
            ' FncShowKobetu to decide which fields and keys are open.
            m_kengenAdd = FK01_Kengen_CanAdd(-1)
            m_kengenEdt = FK01_Kengen_CanEdit(-1)
            m_kengenDel = FK01_Kengen_CanDelete(-1)

            ' Docking works from the back of the z-order, so pnlTitle and pnlFoot take their edges
            ' first and pnl1 fills only the space that is left.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            pnl1.Dock = DockStyle.Fill

            m_clsKijitu = New DueDateConversion(gcnnMain)

            With spdItiran.ActiveSheet
                ' RowMode makes a click select a whole row of the list rather than a single cell.
                .OperationMode = OperationMode.RowMode
                .RowCount = 0
            End With

        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Setting Abort lets the code that created the form see that setup failed before
                ' it tries to show the form.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    Private Sub FRM_M80_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim M_ERRMSG As String = ""
        Try
            ' A negative result leaves the form without a mode or a list, and the message that the
            ' call put in M_ERRMSG is shown in Finally.
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, M_ERRMSG) < 0 Then
                Exit Sub
            End If

            ' Init clears the entry fields before the list loads, and a failed load then moves the
            ' form to InitErr.
            SubChangeMode(MyMode.Init)

            '一覧表示
            If FncShowItiran(M_ERRMSG) < 0 Then
                SubChangeMode(MyMode.InitErr)
            End If

        Catch ex As Exception
            SubChangeMode(MyMode.InitErr)
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームクローズ時処理
    ''' </summary>
    Private Sub FRM_M80_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' The form asks only while a changed after-date is pending, so it closes at once in Init
        ' and InitErr.
        If FncIsChanged() Then
            If MessageBox.Show("入力内容は登録されていません。終了してよろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' 新規・修正中に変換後期日が読み込んだ値（新規は空）から変わっているか
    ''' </summary>
    Private Function FncIsChanged() As Boolean
        ' Only Add and Edit have an after-date that could be lost.
        If m_mode <> MyMode.Add And m_mode <> MyMode.Edit Then
            Return False
        End If
        ' Both sides are compared as yyyyMMdd text. The stored value is trimmed, so trailing
        ' spaces alone do not count as a change, and a blank field compares as an empty string.
        Return GetYmd(txtKijituAto) <> Trim(m_kijituData.KIJITU_ATO)
    End Function

    ''' <summary>
    ''' 日付欄の値を yyyyMMdd で返す（未入力は空文字）
    ''' </summary>
    Private Function GetYmd(ByVal PI_Ctl As Ctl_GcColorDate) As String
        ' A blank date field has a Value of Nothing.
        If PI_Ctl.Value Is Nothing Then
            Return ""
        End If
        ' InvariantInfo keeps the year on the Gregorian calendar even when the user's culture uses
        ' another calendar, so the text matches the stored yyyyMMdd form.
        Return PI_Ctl.Value.Value.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
    End Function

    ''' <summary>
    ''' モード別の入力制御
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim M_ERRMSG As String = ""

        Try
            Select Case PI_Mode

                Case MyMode.InitErr
                    pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    ' The mode is set here as well as after the Select, so it is already Init
                    ' while the fields below are cleared.
                    m_mode = MyMode.Init
                    pnl1.Visible = True

                    ' The record and the after-date field are cleared together. SetKobetu does not
                    ' touch txtKijituMae, so the next line clears that field.
                    m_kijituData.Initialize()
                    Call SetKobetu(m_kijituData)
                    txtKijituMae.Value = Nothing
                    txtKijituMae.ReadOnly = False
                    txtKijituAto.ReadOnly = True

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    ' F6 stays usable in Init, where it has nothing to discard and simply clears
                    ' the entry fields again.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = txtKijituMae

                Case MyMode.Add
                    ' Add and Edit set only F5 and F9. They are reached only from Init, so the
                    ' other keys keep the states that Init gave them.
                    txtKijituMae.ReadOnly = True
                    ' FncShowKobetu does not enter Add without add permission, but the field
                    ' follows the flag anyway.
                    txtKijituAto.ReadOnly = Not m_kengenAdd

                    If m_kengenAdd = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = txtKijituAto

                Case MyMode.Edit
                    txtKijituMae.ReadOnly = True
                    ' Without edit permission the record can still be viewed, and it can still be
                    ' deleted with F9 if delete permission is granted.
                    txtKijituAto.ReadOnly = Not m_kengenEdt

                    If m_kengenEdt = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenDel = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    End If

                    Me.ActiveControl = txtKijituAto

                Case Else
                    M_ERRMSG = "入力パラメータが不正です。PI_Mode = " & PI_Mode

            End Select

            ' m_mode is stored for every value, including InitErr, whose branch above does not set
            ' it.
            Me.m_mode = PI_Mode
        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 期日変換データを入力欄に表示する（変換前期日は呼び出し側で表示）
    ''' </summary>
    Private Sub SetKobetu(ByRef PI_Data As DueDateConversion.DueDateRecord)
        ' A blank after-date is cleared through Value. Any other value is given as yyyyMMdd text,
        ' which the date control parses.
        If Trim(PI_Data.KIJITU_ATO) = "" Then
            txtKijituAto.Value = Nothing
        Else
            txtKijituAto.Text = Trim(PI_Data.KIJITU_ATO)
        End If
        lblTrkYmd.Text = PI_Data.TRK_YMD
        lblMntYmd.Text = PI_Data.MNT_YMD
    End Sub

    ''' <summary>
    ''' 指定した変換前期日（yyyyMMdd）を入力欄に表示する（登録済なら修正、未登録なら新規）
    ''' </summary>
    Private Function FncShowKobetu(ByVal PI_KijituMae As String) As Integer
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        ' The result is -255 until the end of the Try block, so every Exit Try returns failure.
        Dim M_Ret As Integer = -255
        '------------------------------------------------------------
        Try
            PI_KijituMae = Trim(PI_KijituMae)
            ' An empty before-date is refused with a message, and focus is put back on the
            ' before-date field.
            If PI_KijituMae = "" Then
                M_ERRMSG = "変換前期日を入力してください"
                Me.ActiveControl = txtKijituMae
                Exit Try
            End If

            ' 0 means a record was found and is edited, 15 means none exists and a new one is
            ' started, and any other result is a failure whose message comes back in M_ERRMSG.
            Select Case m_clsKijitu.GetOneKijitu(PI_KijituMae, m_kijituData, M_ERRMSG)
                Case 0
                    ' The field is redrawn from the loaded record, so it shows the stored value
                    ' even when the lookup started from a list row.
                    txtKijituMae.Text = Trim(m_kijituData.KIJITU_MAE)
                    Call SetKobetu(m_kijituData)
                    SubChangeMode(MyMode.Edit)

                Case 15
                    If m_kengenAdd = False Then
                        M_ERRMSG = "期日変換が登録されていません"
                        Me.ActiveControl = txtKijituMae
                        Exit Try
                    End If
                    ' The record is reset before the key is set, so nothing from a record shown
                    ' earlier carries into the new one, which F5 and FncIsChanged both use.
                    m_kijituData.Initialize()
                    m_kijituData.KIJITU_MAE = PI_KijituMae
                    txtKijituMae.Text = PI_KijituMae
                    Call SetKobetu(m_kijituData)
                    SubChangeMode(MyMode.Add)

                Case Else
                    ' Exit Try here leaves the form in Init.
                    Exit Try
            End Select

            M_Ret = 0
        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return M_Ret
    End Function

    ''' <summary>
    ''' 期日変換の一覧を表示する
    ''' </summary>
    Private Function FncShowItiran(ByRef PO_ErrMsg As String) As Integer
        Dim M_Ret As Integer = -255
        Try
            ' The message is cleared first, so an empty message after a successful call means no
            ' error.
            PO_ErrMsg = ""
            ' 15 (no rows) leaves the list empty.
            If m_clsKijitu.GetKijitu(m_kijituList, PO_ErrMsg) < 0 Then
                Exit Try
            End If

            With spdItiran.ActiveSheet
                ' Setting RowCount to the list size drops rows left from an earlier load, and an
                ' empty list leaves zero rows.
                .RowCount = m_kijituList.Count
                For iData As Integer = 0 To m_kijituList.Count - 1
                    With m_kijituList(iData)
                        ' Both date columns are trimmed and passed through Com06_DayFmt, while the
                        ' registration and maintenance dates are shown as stored.
                        spdItiran.ActiveSheet.Cells(iData, enmCol.KijituMae).Text = Com06_DayFmt(Trim(.KIJITU_MAE))
                        spdItiran.ActiveSheet.Cells(iData, enmCol.KijituAto).Text = Com06_DayFmt(Trim(.KIJITU_ATO))
                        spdItiran.ActiveSheet.Cells(iData, enmCol.TrkYmd).Text = .TRK_YMD
                        spdItiran.ActiveSheet.Cells(iData, enmCol.MntYmd).Text = .MNT_YMD
                    End With
                Next iData
            End With

            M_Ret = 0
        Catch ex As Exception
            ' No message box is shown here because each caller shows PO_ErrMsg itself.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try
        Return M_Ret
    End Function

    ''' <summary>
    ''' 変換前期日：Enter で表示
    ''' </summary>
    Private Sub txtKijituMae_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKijituMae.KeyDown
        ' Enter is acted on only in Init. In Add and Edit the before-date field is read-only, and
        ' the key stops here.
        If e.KeyCode = Keys.Enter AndAlso m_mode = MyMode.Init Then
            e.Handled = True
            ' A blank field gives an empty string, which FncShowKobetu rejects with a message.
            Call FncShowKobetu(GetYmd(txtKijituMae))
        End If
    End Sub

    ''' <summary>
    ''' 一覧ダブルクリック：その期日変換を表示
    ''' </summary>
    Private Sub spdItiran_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spdItiran.CellDoubleClick
        ' Clicks on the header and on rows beyond the list are ignored.
        If e.ColumnHeader Or e.Row < 0 Or e.Row >= m_kijituList.Count Then
            Exit Sub
        End If
        ' When leaving Add or Edit, the form asks only if the after-date changed. Returning to
        ' Init first clears the fields, so a failed lookup leaves a clean Init screen.
        If m_mode <> MyMode.Init Then
            If FncIsChanged() Then
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
            SubChangeMode(MyMode.Init)
        End If
        Call FncShowKobetu(m_kijituList(e.Row).KIJITU_MAE)
    End Sub

    ''' <summary>
    ''' F5登録ボタン押下時処理
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        Dim M_Data As DueDateConversion.DueDateRecord
        Dim M_Ret As Integer
        '------------------------------------------------------------
        Try
            '入力チェック
            If GetYmd(txtKijituAto) = "" Then
                M_ERRMSG = "変換後期日を入力してください"
                Me.ActiveControl = txtKijituAto
                Exit Try
            End If

            ' The loaded record keeps the counter that FncUpdate checks.
            M_Data = m_kijituData
            M_Data.KIJITU_ATO = GetYmd(txtKijituAto)
            M_Data.MNT_YMD = ""
            M_Data.INPMAN = gstrInpMan
            ' F5 is enabled only in Add and Edit, so any mode other than Add is treated as Modify.
            If m_mode = MyMode.Add Then
                M_Data.TRK_YMD = ""
                M_Data.KousinSiji = defKousin.Add
            Else
                M_Data.KousinSiji = defKousin.Modify
            End If

            Select Case M_Data.KousinSiji
                Case defKousin.Add
                    M_Ret = m_clsKijitu.FncInsert(M_Data, True, M_ERRMSG)
                Case Else
                    M_Ret = m_clsKijitu.FncUpdate(M_Data, True, M_ERRMSG)
            End Select
            ' On failure the form stays in Add or Edit with the input kept, and the message from
            ' the insert or update is shown in Finally.
            If M_Ret <> 0 Then
                Exit Try
            End If

            FK01_WriteOpeLog(If(M_Data.KousinSiji = defKousin.Add, "追加", "修正"), "期日変換" & ", 変換前期日:" & M_Data.KIJITU_MAE & ", 変換後期日:" & M_Data.KIJITU_ATO)

            ' Init is entered before the list reloads, so the entry is cleared and the saved row
            ' appears in the list.
            SubChangeMode(MyMode.Init)
            If FncShowItiran(M_ERRMSG) < 0 Then
                Exit Try
            End If

        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F6取消ボタン押下時処理
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        If FncIsChanged() Then
            ' Unlike the other prompts, this one defaults to Yes, so Enter discards the input.
            If MessageBox.Show("入力内容を破棄してよろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If
        SubChangeMode(MyMode.Init)
    End Sub

    ''' <summary>
    ''' F9削除ボタン押下時処理
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        Dim M_KijituMae As String
        '------------------------------------------------------------
        Try
            ' The key comes from the loaded record, not from the field. F9 is enabled only in Edit
            ' with delete permission.
            M_KijituMae = Trim(m_kijituData.KIJITU_MAE)
            If MessageBox.Show("変換前期日[" & Com06_DayFmt(M_KijituMae) & "]の期日変換を削除してよろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Exit Try
            End If

            If m_clsKijitu.FncDelete(M_KijituMae, True, M_ERRMSG) <> 0 Then
                Exit Try
            End If

            ' The delete is logged only after FncDelete returns 0.
            FK01_WriteOpeLog("削除", "期日変換" & ", 変換前期日:" & M_KijituMae)

            ' Reloading the list removes the deleted row, and Init clears the entry fields.
            SubChangeMode(MyMode.Init)
            If FncShowItiran(M_ERRMSG) < 0 Then
                Exit Try
            End If

        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
