Imports FarPoint.Win.Spread

''' <summary>
''' 倉庫登録（M50）のメイン画面。上段で倉庫を１件ずつ追加・修正・削除し、下段に倉庫の一覧を表示する。
''' 倉庫コードを入力して Enter（空欄なら参照画面）、または一覧の行をダブルクリックすると、
''' 登録済なら修正、未登録なら新規として入力欄が開く。F7 で在庫設定（WarehouseStockForm）を開く。
''' </summary>
Public Class FRM_M50_001
    Inherits FRM_COM01_001

    '***********************************************************************
    '
    '　機能：倉庫登録
    '
    '***********************************************************************

    ''' <summary>
    ''' 一覧の列
    ''' </summary>
    Private Enum enmCol As Integer
        ''' <summary>
        ''' Column indexes in the list sheet. Each member is one more than the one before, so
        ''' SoukoCd is 0 and MntYmd is 9. FncShowItiran writes cells by these values, and
        ''' spdItiran_CellDoubleClick reads the code from column SoukoCd. Address2 and the kana name
        ''' are not listed.
        ''' </summary>
        SoukoCd = 0
        SoukoNm
        SoukoRm
        PostNo
        Adr1
        TelNo
        FaxNo
        SoukoKbn
        SiyoKbn
        MntYmd
    End Enum

    ''' <summary>
    ''' Init は倉庫コード入力待ち、Add は新規、Edit は修正の表示直後、Changed は新規・修正の入力後（F5 可）。
    ''' </summary>
    Private Enum MyMode
        ''' <summary>
        ''' Values run from InitErr = 0 to Changed = 4. InitErr is also the default value of m_mode
        ''' before SubChangeMode is first called.
        ''' </summary>
        InitErr = 0
        Init
        Add
        Edit
        Changed
    End Enum

    ''' <summary>
    ''' Changed only through SubChangeMode. The key, reference, double-click and change handlers
    ''' read it to decide whether to act.
    ''' </summary>
    Private m_mode As MyMode
    Private m_isNew As Boolean                                      '表示中の倉庫が新規か
    Private m_soukoData As CLS_M50_Souko.gtypSouko                  '表示中の倉庫（修正時は読み込んだ値）
    Private m_soukoList As New List(Of CLS_M50_Souko.gtypSouko)     '一覧の倉庫

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        '------------------------------------------------------------
        Try
            ' The window caption follows the title label.
            Me.Text = lblFrmTitle.Text

            '権限
            m_kengenHyj = FK01_Kengen_CanSyokai(-1)
            ' These flags drive SubChangeMode. Add and Edit lock the entry fields when the
            ' matching flag is False, F9 needs the delete flag, and F7 needs the view or the
            ' execute flag.
            m_kengenAdd = FK01_Kengen_CanAdd(-1)
            m_kengenEdt = FK01_Kengen_CanEdit(-1)
            m_kengenDel = FK01_Kengen_CanDelete(-1)
            m_kengenUpd = FK01_Kengen_CanExecute(-1)
            m_kengenPrn = FK01_Kengen_CanPrint(-1)

            ' WinForms lays out docked controls from the back of the z-order forward. After these
            ' three calls pnlTitle is furthest back, then pnlFoot, then pnl1. The two outer panels
            ' are placed first, and pnl1, set to Fill, takes only the space they leave.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            pnl1.Dock = DockStyle.Fill

            ' One data object on the shared connection serves every lookup, the list and every
            ' write on this screen.
            m_clsSouko = New CLS_M50_Souko(gcnnMain)

            '選択リスト
            MakeSentakuList()
            ' The combo items are added in the same order as the lists. SetKobetu, FncShowItiran
            ' and SubF5Syori rely on this, because they convert between a combo index and a list
            ' entry in both directions.
            For Each M_Val As MstDef.gtypValList In m_listSoukoKbn
                cboSoukoKbn.AddList(M_Val.nm, M_Val.value)
            Next
            For Each M_Val As MstDef.gtypValList In m_listSiyoKbn
                cboSiyoKbn.AddList(M_Val.nm, M_Val.value)
            Next

            ' In RowMode a click selects a whole row. The sheet stays empty until FncShowItiran
            ' fills it on Load.
            With spdItiran.ActiveSheet
                .OperationMode = OperationMode.RowMode
                .RowCount = 0
            End With

        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' A constructor cannot return a status, so Abort on DialogResult is the only way
                ' to mark that construction failed.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 倉庫区分・使用区分の選択リスト（値は M50_SOUKO.SOUKO_KBN・SIYO_KBN）
    ''' </summary>
    Private Sub MakeSentakuList()
        ' The fields are set without New. This works only because gtypValList is a value type, so
        ' each Add stores its own copy, and reusing the variable does not alter earlier entries.
        Dim type As MstDef.gtypValList

        With m_listSoukoKbn
            .Clear()
            ' Each value is the enum's integer written as text, the same form that SetKobetu and
            ' FncShowItiran build from a stored record before looking it up.
            type.value = CStr(CInt(FKDef.genmSoukoKbn.Jisya)) : type.nm = "自社" : .Add(type)
            type.value = CStr(CInt(FKDef.genmSoukoKbn.Azuke)) : type.nm = "預け" : .Add(type)
            type.value = CStr(CInt(FKDef.genmSoukoKbn.ZaikoNotNeed)) : type.nm = "直送等在庫管理不要" : .Add(type)
        End With
        With m_listSiyoKbn
            .Clear()
            type.value = CStr(CInt(FKDef.genmSiyoKbn.SiyoOn)) : type.nm = "使用する" : .Add(type)
            type.value = CStr(CInt(FKDef.genmSiyoKbn.SiyoOff)) : type.nm = "使用しない" : .Add(type)
        End With
    End Sub

    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    Private Sub FRM_M50_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim M_ERRMSG As String = ""
        Dim M_TmpMsg As String = ""
        Try
            ' Exit Sub inside Try still runs Finally, so the message is shown. SubChangeMode is
            ' never called here, so m_mode keeps its default InitErr and Enter in the code field
            ' does nothing.
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, M_ERRMSG) < 0 Then
                Exit Sub
            End If

            Call SetShortcuts(Me, GcShortcut1, New String() {"txtSoukoCd"}, True)

            ' The state saved at closing chooses the path. A saved maximized state restores
            ' maximized. A saved minimized state leaves the designer size. Any other state
            ' restores the saved width, height, top and left, each only when it was read
            ' successfully and is not empty.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", M_TmpMsg) = 0 And M_TmpMsg <> "" Then
                If M_TmpMsg = Windows.Forms.FormWindowState.Maximized Then
                    Me.WindowState = Windows.Forms.FormWindowState.Maximized
                ElseIf M_TmpMsg = Windows.Forms.FormWindowState.Minimized Then
                    'do nothing
                Else
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", M_TmpMsg) = 0 And M_TmpMsg <> "" Then
                        Me.Width = M_TmpMsg
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", M_TmpMsg) = 0 And M_TmpMsg <> "" Then
                        Me.Height = M_TmpMsg
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", M_TmpMsg) = 0 And M_TmpMsg <> "" Then
                        Me.Top = M_TmpMsg
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", M_TmpMsg) = 0 And M_TmpMsg <> "" Then
                        Me.Left = M_TmpMsg
                    End If
                End If
            End If

            ' Init clears the fields and focuses the code box before the list is read. If reading
            ' the list fails, InitErr then hides the panel and disables F5 to F11.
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
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームクローズ時処理
    ''' </summary>
    Private Sub FRM_M50_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' F5 is enabled only in Changed mode with the right permission, so an enabled F5 means
        ' there is input not yet saved. Answering No cancels the close and also skips saving the
        ' window settings below.
        If btnF5.Enabled = True Then
            If MessageBox.Show("終了してよろしいですか？", "倉庫登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' The settings are saved on every completed close, including while minimized. In that case
        ' the next Load keeps the designer size instead of restoring the saved values.
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

    End Sub

    ''' <summary>
    ''' モード別の入力制御
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim M_ERRMSG As String = ""

        Try
            Select Case PI_Mode

                ' Only F5 to F11 are switched off. Any other function key keeps its state, so the
                ' screen can still be left.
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
                    ' The mode is set before the fields are cleared, so the change handler does not
                    ' take the clearing for an edit.
                    m_mode = MyMode.Init
                    pnl1.Visible = True

                    m_isNew = False
                    ' Clearing the record and then showing it empties every entry field. Because
                    ' m_mode is already Init, the TextChanged events this causes are ignored.
                    m_soukoData.Initialize()
                    Call SetKobetu(m_soukoData)
                    txtSoukoCd.Text = ""
                    txtSoukoCd.ReadOnly = False
                    Call SetKobetuLock(True)

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    ' F7 opens the stock screen with either view or execute permission,
                    ' independent of the add, edit and delete flags.
                    If m_kengenHyj = True Or m_kengenUpd = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = txtSoukoCd

                ' F6 and F7 keep the state set in Init. FncShowKobetu enters Add only when add
                ' permission is held, so in practice the fields are unlocked here.
                Case MyMode.Add
                    txtSoukoCd.ReadOnly = True
                    Call SetKobetuLock(Not m_kengenAdd)

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = txtSoukoNm

                ' F9 becomes available only in this mode, so deletion always targets a record read
                ' from the database.
                Case MyMode.Edit
                    txtSoukoCd.ReadOnly = True
                    Call SetKobetuLock(Not m_kengenEdt)

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    If m_kengenDel = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    End If

                    Me.ActiveControl = txtSoukoNm

                ' Example: after changing a field of an existing warehouse (m_isNew False), F5 is
                ' enabled only if edit permission is held. A new one needs add permission. Locks
                ' and F9 keep what Add or Edit set.
                Case MyMode.Changed
                    If (m_isNew And m_kengenAdd) Or (Not m_isNew And m_kengenEdt) Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If

                ' The message is shown by Finally. m_mode is still assigned below, because nothing
                ' exits the Try before that line.
                Case Else
                    M_ERRMSG = "入力パラメータが不正です。PI_Mode = " & PI_Mode

            End Select

            ' Assigned after the Select. Events raised while Add or Edit is being set up therefore
            ' still see the previous mode.
            Me.m_mode = PI_Mode
        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 入力欄のロック
    ''' </summary>
    Private Sub SetKobetuLock(ByVal PI_Lock As Boolean)
        ' True locks every entry field except txtSoukoCd, which the callers set separately. Combos
        ' are disabled instead of made read-only.
        txtSoukoNm.ReadOnly = PI_Lock
        txtSoukoKm.ReadOnly = PI_Lock
        txtSoukoRm.ReadOnly = PI_Lock
        txtPostNo.ReadOnly = PI_Lock
        txtAdr1.ReadOnly = PI_Lock
        txtAdr2.ReadOnly = PI_Lock
        txtTelNo.ReadOnly = PI_Lock
        txtFaxNo.ReadOnly = PI_Lock
        cboSoukoKbn.Enabled = Not PI_Lock
        cboSiyoKbn.Enabled = Not PI_Lock
    End Sub

    ''' <summary>
    ''' 倉庫データを入力欄に表示する
    ''' </summary>
    Private Sub SetKobetu(ByRef PI_Data As CLS_M50_Souko.gtypSouko)
        txtSoukoNm.Text = Trim(PI_Data.Name)
        txtSoukoKm.Text = Trim(PI_Data.NameKana)
        txtSoukoRm.Text = Trim(PI_Data.Remark)
        txtPostNo.Text = Trim(PI_Data.POST_NO)
        txtAdr1.Text = Trim(PI_Data.Address1)
        txtAdr2.Text = Trim(PI_Data.Address2)
        txtTelNo.Text = Trim(PI_Data.TELNO)
        txtFaxNo.Text = Trim(PI_Data.Fax)
        ' GetValListIdx turns the stored code, as text, into the combo index, using the list that
        ' filled the combo.
        cboSoukoKbn.SelectedIndex = MstDef.GetValListIdx(m_listSoukoKbn, CStr(CInt(PI_Data.SOUKO_KBN)))
        cboSiyoKbn.SelectedIndex = MstDef.GetValListIdx(m_listSiyoKbn, CStr(CInt(PI_Data.Usage)))
        ' Both dates are shown as stored and are never entered by the user.
        lblTrkYmd.Text = PI_Data.RegisteredDate
        lblMntYmd.Text = PI_Data.UpdatedDate
    End Sub

    ''' <summary>
    ''' 指定した倉庫コードを入力欄に表示する（登録済なら修正、未登録なら新規）
    ''' </summary>
    Private Function FncShowKobetu(ByVal PI_Cd As String) As Integer
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        ' The result stays -255 unless a record is shown, in which case it becomes 0. Every
        ' message is shown here, so callers need only the code.
        Dim M_Ret As Integer = -255
        '------------------------------------------------------------
        Try
            ' Surrounding spaces are removed first, so a code of only spaces counts as blank and
            ' moves focus back to the code box.
            PI_Cd = Trim(PI_Cd)
            If PI_Cd = "" Then
                M_ERRMSG = "倉庫コードを入力してください"
                Me.ActiveControl = txtSoukoCd
                Exit Try
            End If

            ' Ok means found: the record is shown for editing. Inv means not found: a new record
            ' is opened when add permission is held. Example: an unknown code without add
            ' permission shows a message and stays in Init. Any other result stops, and the
            ' message comes from GetOneSouko.
            Select Case m_clsSouko.GetOneSouko(PI_Cd, m_soukoData, M_ERRMSG)
                Case Com01Def.Com01Err.Ok
                    m_isNew = False
                    txtSoukoCd.Text = Trim(m_soukoData.Code)
                    ' The fields are filled before SubChangeMode, while m_mode is still Init, so
                    ' the TextChanged events from filling them do not switch to Changed.
                    Call SetKobetu(m_soukoData)
                    SubChangeMode(MyMode.Edit)

                Case Com01Def.Com01Err.Inv
                    If m_kengenAdd = False Then
                        M_ERRMSG = "倉庫が登録されていません"
                        Me.ActiveControl = txtSoukoCd
                        Exit Try
                    End If
                    m_isNew = True
                    ' The record is reset so that no value left from an earlier record or lookup
                    ' is shown or later saved with the new code.
                    m_soukoData.Initialize()
                    m_soukoData.Code = PI_Cd
                    txtSoukoCd.Text = PI_Cd
                    Call SetKobetu(m_soukoData)
                    SubChangeMode(MyMode.Add)

                Case Else
                    Exit Try
            End Select

            M_Ret = 0
        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return M_Ret
    End Function

    ''' <summary>
    ''' 倉庫一覧を表示する
    ''' </summary>
    Private Function FncShowItiran(ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 on success or -255 on failure, with the text in PO_ErrMsg. The caller decides
        ' whether to show it.
        Dim M_Ret As Integer = -255
        Try
            PO_ErrMsg = ""
            ' GetOneSouko overwrites m_Joken, so the conditions are reset for a full list.
            m_clsSouko.m_Joken.Initialize()
            If m_clsSouko.GetSouko(m_soukoList, PO_ErrMsg) < 0 Then
                Exit Try
            End If

            With spdItiran.ActiveSheet
                ' Setting RowCount drops rows left from an earlier listing. An empty list leaves
                ' zero rows.
                .RowCount = m_soukoList.Count
                For iData As Integer = 0 To m_soukoList.Count - 1
                    With m_soukoList(iData)
                        spdItiran.ActiveSheet.Cells(iData, enmCol.SoukoCd).Text = Trim(.Code)
                        spdItiran.ActiveSheet.Cells(iData, enmCol.SoukoNm).Text = Trim(.Name)
                        spdItiran.ActiveSheet.Cells(iData, enmCol.SoukoRm).Text = Trim(.Remark)
                        spdItiran.ActiveSheet.Cells(iData, enmCol.PostNo).Text = Trim(.POST_NO)
                        spdItiran.ActiveSheet.Cells(iData, enmCol.Adr1).Text = Trim(.Address1)
                        spdItiran.ActiveSheet.Cells(iData, enmCol.TelNo).Text = Trim(.TELNO)
                        spdItiran.ActiveSheet.Cells(iData, enmCol.FaxNo).Text = Trim(.Fax)
                        ' Codes are shown as their names from the same lists that fill the combos.
                        spdItiran.ActiveSheet.Cells(iData, enmCol.SoukoKbn).Text = MstDef.GetValListNm(m_listSoukoKbn, CStr(CInt(.SOUKO_KBN)))
                        spdItiran.ActiveSheet.Cells(iData, enmCol.SiyoKbn).Text = MstDef.GetValListNm(m_listSiyoKbn, CStr(CInt(.Usage)))
                        spdItiran.ActiveSheet.Cells(iData, enmCol.MntYmd).Text = .UpdatedDate
                    End With
                Next iData
            End With

            M_Ret = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try
        Return M_Ret
    End Function

    ''' <summary>
    ''' 倉庫コード：Enter で表示（空欄なら参照画面）
    ''' </summary>
    Private Sub txtSoukoCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSoukoCd.KeyDown
        ' Enter is handled only in Init, so in other modes the code box, being read-only, ignores
        ' it. An empty box opens the reference screen as F4 would, and a selection there comes
        ' back through SansyoSelected.
        If e.KeyCode = Keys.Enter AndAlso m_mode = MyMode.Init Then
            e.Handled = True
            If txtSoukoCd.Text <> "" Then
                Call FncShowKobetu(txtSoukoCd.Text)
            Else
                Call txtSoukoCd.ShowSansyo(New KeyEventArgs(System.Windows.Forms.Keys.F4))
            End If
        End If
    End Sub

    ''' <summary>
    ''' 倉庫コード：参照画面で選択されたら表示
    ''' </summary>
    Private Sub txtSoukoCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtSoukoCd.SansyoSelected
        ' A selection is ignored unless the screen is still waiting for a code.
        If m_mode = MyMode.Init Then
            Call FncShowKobetu(Cd)
        End If
    End Sub

    ''' <summary>
    ''' 一覧ダブルクリック：その倉庫を表示
    ''' </summary>
    Private Sub spdItiran_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spdItiran.CellDoubleClick
        ' Header clicks and rows outside the sheet are ignored.
        If e.ColumnHeader Or e.Row < 0 Or e.Row >= spdItiran.ActiveSheet.RowCount Then
            Exit Sub
        End If
        ' A record already open is dropped first. Confirmation is asked only when F5 shows unsaved
        ' input. Returning to Init means the refill by FncShowKobetu is not taken as an edit.
        If m_mode <> MyMode.Init Then
            If btnF5.Enabled = True Then
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "倉庫登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
            SubChangeMode(MyMode.Init)
        End If
        ' If the code cannot be shown, FncShowKobetu shows the message and the screen stays in
        ' Init.
        Call FncShowKobetu(spdItiran.ActiveSheet.Cells(e.Row, enmCol.SoukoCd).Text)
    End Sub

    ''' <summary>
    ''' 入力欄の変更で F5 を使用可にする
    ''' </summary>
    Private Sub txtKobetu_Changed(sender As Object, e As EventArgs) Handles txtSoukoNm.TextChanged, txtSoukoKm.TextChanged, txtSoukoRm.TextChanged,
            txtPostNo.TextChanged, txtAdr1.TextChanged, txtAdr2.TextChanged, txtTelNo.TextChanged, txtFaxNo.TextChanged,
            cboSoukoKbn.SelectedIndexChanged, cboSiyoKbn.SelectedIndexChanged
        ' Only the first change after loading switches the mode. In Changed further edits change
        ' nothing, and in Init clearing and loading are ignored.
        If m_mode = MyMode.Add Or m_mode = MyMode.Edit Then
            SubChangeMode(MyMode.Changed)
        End If
    End Sub

    ''' <summary>
    ''' F5登録ボタン押下時処理
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        Dim M_Data As CLS_M50_Souko.gtypSouko
        Dim M_Ret As Integer
        '------------------------------------------------------------
        Try
            '入力チェック
            If Trim(txtSoukoNm.Text) = "" Then
                M_ERRMSG = "倉庫名を入力してください"
                Me.ActiveControl = txtSoukoNm
                Exit Try
            End If
            ' An index of -1 means nothing is selected. These checks must come before the
            ' assignments below, which index the lists by SelectedIndex.
            If cboSoukoKbn.SelectedIndex < 0 Then
                M_ERRMSG = "倉庫区分を選択してください"
                Me.ActiveControl = cboSoukoKbn
                Exit Try
            End If
            If cboSiyoKbn.SelectedIndex < 0 Then
                M_ERRMSG = "使用区分を選択してください"
                Me.ActiveControl = cboSiyoKbn
                Exit Try
            End If

            ' The loaded record keeps the columns this screen does not show (category, office,
            ' sales staff and the counter checked by FncUpdate).
            M_Data = m_soukoData
            M_Data.Code = Trim(txtSoukoCd.Text)
            M_Data.Name = Trim(txtSoukoNm.Text)
            M_Data.NameKana = Trim(txtSoukoKm.Text)
            M_Data.Remark = Trim(txtSoukoRm.Text)
            M_Data.POST_NO = Trim(txtPostNo.Text)
            M_Data.Address1 = Trim(txtAdr1.Text)
            M_Data.Address2 = Trim(txtAdr2.Text)
            M_Data.TELNO = Trim(txtTelNo.Text)
            M_Data.Fax = Trim(txtFaxNo.Text)
            ' The selected combo index picks the list entry, and its text value is converted back
            ' to the integer code.
            M_Data.SOUKO_KBN = CInt(m_listSoukoKbn(cboSoukoKbn.SelectedIndex).value)
            M_Data.Usage = CInt(m_listSiyoKbn(cboSiyoKbn.SelectedIndex).value)
            ' The update date is cleared before every write. The registered date is cleared only
            ' for an insert, so an update keeps the one read.
            M_Data.UpdatedDate = ""
            M_Data.INPMAN = gstrInpMan

            ' m_isNew, set by FncShowKobetu, chooses insert or update. On a nonzero result the
            ' mode is unchanged, so the input stays on screen to be corrected and saved again.
            If m_isNew Then
                M_Data.RegisteredDate = ""
                M_Ret = m_clsSouko.FncInsert(M_Data, True, M_ERRMSG)
            Else
                M_Ret = m_clsSouko.FncUpdate(M_Data, True, M_ERRMSG)
            End If
            If M_Ret <> 0 Then
                Exit Try
            End If

            FK01_WriteOpeLog(If(m_isNew, "追加", "修正"), "倉庫" & ", 倉庫コード:" & M_Data.Code)

            ' The screen returns to Init before the list is reread. If rereading fails, the
            ' message is shown but the save already made stands.
            SubChangeMode(MyMode.Init)
            If FncShowItiran(M_ERRMSG) < 0 Then
                Exit Try
            End If

        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F6取消ボタン押下時処理
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        ' Unlike the other prompts, Yes is the default button here.
        If btnF5.Enabled = True Then
            If MessageBox.Show("入力内容を破棄してよろしいですか？", "倉庫登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If
        SubChangeMode(MyMode.Init)
    End Sub

    ''' <summary>
    ''' F7在庫設定ボタン押下時処理（表示中の倉庫を渡して在庫設定画面を開く）
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        ' Starts as Nothing so that Finally disposes the form only if it was constructed.
        Dim M_FRM As WarehouseStockForm = Nothing
        '------------------------------------------------------------
        Try
            M_FRM = New WarehouseStockForm
            ' Abort after construction means the stock screen failed to initialize. It is not
            ' shown, and Finally still disposes it and restores F7.
            If M_FRM.DialogResult = Windows.Forms.DialogResult.Abort Then
                Exit Try
            End If
            ' A code is passed only for a registered warehouse on screen. In Init or for a new
            ' code, the stock screen opens without one.
            If m_mode <> MyMode.Init AndAlso Not m_isNew Then
                M_FRM.txtSoukoCd.Text = Trim(txtSoukoCd.Text)
                M_FRM.txtSoukoCd.CdCheck()
            End If

            ' F7 is marked in use while the modal dialog is open and set back to usable in
            ' Finally.
            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)
            M_FRM.ShowDialog(Me)

        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_FRM IsNot Nothing Then
                M_FRM.Dispose()
            End If
            ' The stock screen registers its own window handle on load; the main window takes it back.
            Dim M_TmpMsg As String = ""
            FK01_UpdateActivePG(gstrPgID, Me.Handle, M_TmpMsg)
            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.CanUse)
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F9削除ボタン押下時処理
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        Dim M_Cd As String
        '------------------------------------------------------------
        Try
            ' F9 is usable only in Edit mode, where the code box is read-only and holds a code
            ' read from the database.
            M_Cd = Trim(txtSoukoCd.Text)
            ' No is the default button.
            If MessageBox.Show("倉庫コード[" & M_Cd & "]を削除してよろしいですか？", "倉庫登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Exit Try
            End If

            ' FncDelete refuses a warehouse still used by slips or offices (FncDeleteCheck) and
            ' removes its stock rows with it.
            If m_clsSouko.FncDelete(M_Cd, True, M_ERRMSG) <> 0 Then
                Exit Try
            End If

            FK01_WriteOpeLog("削除", "倉庫" & ", 倉庫コード:" & M_Cd)

            ' Init and the list refresh run only after the delete succeeded. On failure the record
            ' stays open in Edit mode.
            SubChangeMode(MyMode.Init)
            If FncShowItiran(M_ERRMSG) < 0 Then
                Exit Try
            End If

        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
