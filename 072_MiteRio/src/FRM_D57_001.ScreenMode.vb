Option Strict Off
Option Explicit On

Imports FK_DLL.FK01
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_D57_001
	Inherits FRM_COM01_001

    Private m_SpdInfo As SpdComm2.gtypSpdInfo
    Private m_SeibiUriOld As CLS_D57_SeibiUri.gtypSeibiUriHd

    '/// <summary>
    '/// 項目指示(項目のソート、補助項目)している場合の設定を取得する関数
    '/// </summary>
    '/// <param name="PO_ErrMsg">エラーメッセージ</param>
    '/// <returns>True:正常,False:異常</returns>
    '/// <remarks></remarks>
    Private Function SkipSetting_By_C11_KOUMOKU(ByRef PO_ErrMsg As String) As Integer
        ' The result stays -255 on a read failure or an exception. Only success or Inv reach
        ' Return 0.
        SkipSetting_By_C11_KOUMOKU = -255
        Dim com01Error As Com01Def.Com01Err
        Dim strKoumokuName As String
        Dim Mstquery As String
        Dim MstDs As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            '===========================================================================
            '受注残一覧用の項目スキップテーブルを読み込む
            '===========================================================================
            'SQL文の編集
            Mstquery = ""
            Mstquery = Mstquery & "SELECT"
            Mstquery = Mstquery & " A.* "
            Mstquery = Mstquery & "FROM"
            Mstquery = Mstquery & " C11_KOUMOKU AS A "

            'WHERE句(項目別)
            Mstquery = Mstquery & "WHERE"
            Mstquery = Mstquery & " A.DEN_BNR_CD = 'E' AND"
            Mstquery = Mstquery & " A.CHECK_FL = 1 AND"
            Mstquery = Mstquery & " A.SIYO_KBN = 1 AND"
            ' Single quotes are doubled so the company code cannot end the SQL literal early.
            Mstquery = Mstquery & " A.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            'DataSet取得
            MstDs = New DataSet
            com01Error = FK01.gcnnMain.ExecuteAdapter(Mstquery, MstDs, "")

            'if Not(項目スキップテーブルの取得が成功 or データなし) Then
            If com01Error <> Com01Def.Com01Err.Ok Then
                ' Inv is treated like success. The function returns 0 and no field is changed.
                If com01Error = Com01Def.Com01Err.Inv Then
                    Return 0
                End If
                '失敗ならエラーMsg作成
                PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            For i As Integer = 0 To MstDs.Tables(0).Rows.Count - 1
                ' CStr on a DBNull KOUMOKU throws. The exception is caught and the function
                ' returns -255 with a message. Names are matched case-sensitively after trimming,
                ' and unknown names are ignored.
                strKoumokuName = Trim(CStr(MstDs.Tables(0).Rows(i)("KOUMOKU")))
                Select Case strKoumokuName
                    Case "URI_YMD"
                        ' Skipping only removes the field from the Tab order. The control stays
                        ' visible and enabled.
                        Me.txtUriYmd.TabStop = False
                    Case "SOUKO_CD"
                        Me.txtSoukoCd.TabStop = False
                    Case "KENSYU_YMD"
                        Me.txtKensyuYmd.TabStop = False
                    Case "LEASE_END_YMD"
                        Me.txtLeaseEndYmd.TabStop = False
                    Case "HENK_YMD"
                        Me.txtHenkYmd.TabStop = False
                    Case "TAN_CD"
                        Me.txtTanCd.TabStop = False
                    Case "MEMO"
                        Me.btnMemo.TabStop = False
                        ' 2013/12/09  20131206改修（整備手入力対応）  Start
                    Case "SIRSK_RM"
                        'スプレッドの仕切名称をスキップ
                        m_SpdInfo.Fld(8).IsSkip = True
                    Case "BIKOU"
                        '摘要入力をスキップ
                        m_SpdInfo.Fld(7).IsSkip = True
                        ' 2013/12/09  20131206改修（整備手入力対応）  End
                End Select
            Next

            'データ取得成功

            'データ取得があっても、無くても、SUCCESSなのでここで復帰
            Return 0

            '======================================================================
            'Catch(例外が発生した時)
            '======================================================================
        Catch ex As Exception

            ' Frame 0 is this method, so the message ends with this class and method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name

            '======================================================================
            'Finally(成功/失敗に係らず、必ず実行する処理)
            '======================================================================
        Finally

            ' Errors while disposing are swallowed so they cannot replace the result or message
            ' already set.
            Try
                'DataSetの廃棄
                If (MstDs IsNot Nothing) Then

                    MstDs.Dispose()
                    MstDs = Nothing

                End If
            Catch ex2 As Exception
            End Try

        End Try

    End Function

    ''' <summary>
    ''' ヘッダ区画サイズを余白分縮小して、表示データの GroupBox を整形し、位置を移動する
    ''' </summary>
    ''' <returns>0:正常, -255:異常</returns>
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer
        '##### 変数宣言 ####################################################################################################
        Dim funcReturn As Integer = -255 '関数戻り値
        Dim pan As New Control
        Dim c As New Control '各入力項目
        Dim HasVisibleChildItem As Boolean  'パネル内の入力項目を表示するか
        Dim PanelBottomMost As Integer = 0  '表示しているパネル内の最下段の表示位置

        '##### 処理 ########################################################################################################
        Try
            '##### 初期処理 ################################################################################################
            PO_ErrMsg = ""

            '----------------------------------------------------------------------------------------------------------------
            ' パネル下にアイテムが配置されていないパネルは非表示にする
            '----------------------------------------------------------------------------------------------------------------
            For Each pan In Me.pnlHd.Controls 'パネル内
                ' The match is on the exact type name "Panel", so subclasses of Panel are neither
                ' hidden nor measured. Non-panel controls placed directly in pnlHd are ignored
                ' too.
                If pan.GetType.Name = "Panel" Then
                    HasVisibleChildItem = False
                    'パネル内のアイテムのうち、表示しているものが1件でもあればTrue
                    For Each c In pan.Controls '各パネル内の入力項目
                        ' Control.Visible reads false whenever any parent is hidden, so this check
                        ' only works while grpHd is shown. Run it while grpHd is hidden and every
                        ' panel gets hidden.
                        If c.Visible Then
                            HasVisibleChildItem = True
                            Exit For
                        End If
                    Next
                    '非表示設定
                    If HasVisibleChildItem = False Then
                        ' A panel with no child controls at all is also hidden.
                        pan.Visible = False
                    Else
                        pan.Visible = True
                    End If
                End If
            Next

            '----------------------------------------------------------------------------------------------------------------
            ' 表示しているパネルのうち一番下にあるパネルの下端がPanelBottomMostとなる
            '----------------------------------------------------------------------------------------------------------------
            For Each pan In Me.pnlHd.Controls 'パネル内
                If pan.GetType.Name = "Panel" And pan.Visible = True Then
                    With pan
                        ' Bottom edges are in pnlHd coordinates. A lowest visible panel at Top 120
                        ' with Height 30 gives 150, so grpHd becomes 187 tall. With no visible
                        ' panel the value stays 0 and the height becomes 37.
                        If (.Top + .Height) > PanelBottomMost Then PanelBottomMost = .Top + .Height
                    End With
                End If
            Next

            '----------------------------------------------------------------------------------------------------------------
            ' 表示すべきアイテムを持つパネルが一番下にある場合そのパネルの下端に合わせて区画サイズを縮小
            ' 座標系が最下行だけ加算分足りないのを補完しておく 20110128
            '----------------------------------------------------------------------------------------------------------------
            Me.grpHd.Height = PanelBottomMost + 37


            funcReturn = 0

            '======================================================================
            'Catch(例外が発生した時)
            '======================================================================
        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name

        Finally
        End Try

        Return funcReturn

    End Function

    ''' <summary>
    ''' スプレッド初期表示
    ''' </summary>
    ''' <returns>0:正常, -255:異常</returns>
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer
        '##### 変数宣言 ####################################################################################################
        Dim retFunction As Integer = -255 '関数戻り値
        Dim RowPos As Integer                'スプレッド行
        Dim i As Integer
        Dim bolShowItem() As Boolean

        '##### 初期処理 ####################################################################################################
        Try
            PO_ErrMsg = ""

            With spd1
                .TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
                .Dock = System.Windows.Forms.DockStyle.Fill 'スプレッドサイズ
                SpdComm.SetFocusIndicator(spd1) 'カーソル枠

                '規制キーの設定
                SpdComm.ChangeInputmap(spd1, New Keys() {})

                '選択モード-セルポイント単位
                .SelectionBlockOptions = SelectionBlockOptions.None
            End With

            With spd1_Main
                '参照様式
                .ReferenceStyle = ReferenceStyle.R1C1

                '選択ポリシー -選択の開始終点は１つとする
                .SelectionPolicy = SelectionPolicy.Single

                '選択単位 -セル単位
                .SelectionUnit = SelectionUnit.Cell

                '操作モード-行挿入不可・行削除不可
                .OperationMode = OperationMode.Normal
                '行の高さと余白
                .Rows.Default.Height = 20
                'シートヘッダー行の変更禁止
                .Rows(-1).Resizable = False
                ' Index -1 addresses all rows, so no row or header row can be resized.
                .ColumnHeader.Rows(-1).Resizable = False
                '項目数
                .ColumnCount = m_SpdInfo.ColCnt_All

                ' ②グリッドの表示処理を行う前にスプレッドの初期化(※②～⑦のセルのクリア処理)を行う。 
                '   追加条件時などに前の値等を初期化するため。
                '   ※処理概要：
                '   　【SpreadComm.vb内【SpreadClear】】
                '   　Spread上の値を初期化します(初期化項目はSpreadコメントレイアウトテーブルにより異なります)
                '   補足.spread上で非表示項目の場合、初期化対象外（のため必ず行う）
                '   　【SpreadComm.vb内【SpreadInit】】
                '   　初期起動時に行う（のため、必ず行う）
                '   非表示項目は初期化対象外とした
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False

                ReDim bolShowItem(0 To m_SpdInfo.ColCnt_Dsp - 1)
                For i = 0 To bolShowItem.Length - 1
                    bolShowItem(i) = False
                Next

                ' Only fields 0 to 8 are inspected, and only IsDisp counts here, not IsSkip.
                For RowPos = 0 To 8
                    With m_SpdInfo.Fld(RowPos)
                        If .IsDisp = True Then
                            ' Every column a displayed field spans is marked. Retu 3 with ColSpan
                            ' 2 marks columns 3 and 4. A span reaching ColCnt_Dsp or beyond
                            ' throws, and the function returns -255.
                            For i = .Retu To .Retu + .ColSpan - 1
                                bolShowItem(i) = True
                            Next i
                        End If
                    End With
                Next

                For i = 0 To bolShowItem.Length - 1
                    ' A column inside the displayed range is hidden when no displayed field covers
                    ' it.
                    If Not bolShowItem(i) Then
                        spd1_Main.Columns(i).Visible = False
                    End If
                Next

            End With

            retFunction = 0

            '======================================================================
            'Catch(例外が発生した時)
            '======================================================================
        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name

        Finally
        End Try

        Return retFunction

    End Function

    ''' <summary>
    ''' コントロールの使用可否及び色を一括変更を行う
    ''' </summary>
    ''' <param name="PI_Mode">モード（列挙）</param>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim MsgErr As String = ""
        '二重起動チェックは完全不可。

        Try
            '各Mode毎の処理
            Select Case PI_Mode
                ' Initialization failed, so every group is hidden and F5 to F11 are all unusable.
                Case MyMode.InitErr '初期化異常

                    'メニュー関連
                    FK01_SetMenuItemEnable(Me.titleMenu, "得意先債権情報を表示(&U)", False)

                    'コントロール関連
                    Me.grpKey.Enabled = False
                    Me.grpKey.Visible = False
                    Me.grpHd.Enabled = False
                    Me.grpHd.Visible = False
                    Me.grpBd.Enabled = False
                    Me.grpBd.Visible = False
                    SetChildCtrlEnabled(Me.pnlSokuden, False)

                    'ボタン処理
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Add_1 '追加（キー入力）

                    '初期
                    '新規(キー入力)

                    'メニュー関連
                    FK01_SetMenuItemEnable(Me.titleMenu, "得意先債権情報を表示(&U)", False)

                    'コントロール関連
                    Me.grpKey.Enabled = True
                    Me.grpKey.Visible = True

                    SetChildCtrlEnabled(Me.pnlKey, True) '入力キー操作可アイテム可

                    ' With input numbering the user types the slip number. Otherwise the number is
                    ' read-only and titled as provisional.
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        Me.lblSeibiUriNo_Title.Text = "伝票No"
                        Me.txtSeibiUriNo.ReadOnly = False
                    Else
                        Me.lblSeibiUriNo_Title.Text = "仮伝票No"
                        Me.txtSeibiUriNo.ReadOnly = True
                    End If
                    ' The key number is editable only when adding. Edit and delete set it
                    ' read-only.
                    Me.txtKensyuNo.ReadOnly = False
                    Me.grpHd.Enabled = False
                    Me.grpHd.Visible = False
                    If m_grpHdHeight <> 0 Then Me.grpHd.Height = m_grpHdHeight
                    Me.grpBd.Enabled = False
                    Me.grpBd.Visible = False

                    SetChildCtrlEnabled(Me.pnlSokuden, False)

                    'ボタン処理
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)
                    ' Under Option Strict Off, True converts to -1. Multiplying by -1 therefore
                    ' passes 1 when the right is granted and 0 when it is not.
                    SyoriBtnChg(SyoriBtnIdxCom.F8, (m_Kengen.Edit Or m_Kengen.Syokai) * -1)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, m_Kengen.Delete * -1)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Edit_1, MyMode.Delete_1 '修正or削除（キー入力）

                    '初期
                    '修正or削除(キー入力)

                    '伝票の操作で「新規」である場合、メニュー関連に触らないため、どちらの状況にも対応するよう何もセット無しにしておく

                    'コントロール関連
                    Me.grpKey.Enabled = True
                    Me.grpKey.Visible = True
                    SetChildCtrlEnabled(Me.pnlKey, True) '入力キー操作可アイテム可

                    Me.lblSeibiUriNo_Title.Text = "伝票No"
                    Me.txtSeibiUriNo.ReadOnly = False
                    Me.txtKensyuNo.ReadOnly = True
                    Me.grpHd.Enabled = False
                    Me.grpHd.Visible = False
                    If m_grpHdHeight <> 0 Then Me.grpHd.Height = m_grpHdHeight
                    Me.grpBd.Enabled = False
                    Me.grpBd.Visible = False

                    SetChildCtrlEnabled(Me.pnlSokuden, False)

                    'ボタン処理
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, m_Kengen.Add * -1)
                    If PI_Mode = MyMode.Edit_1 Then
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.InUse)
                        SyoriBtnChg(SyoriBtnIdxCom.F9, m_Kengen.Delete * -1)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F8, (m_Kengen.Edit Or m_Kengen.Syokai) * -1)
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    'ファンクションキー(F11)は"未使用"にする
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)


                Case MyMode.Add_2, MyMode.Edit_2, MyMode.Delete_2 '追加or修正or削除(データ入力)

                    '初期
                    '新規(データ入力)

                    Me.grpKey.Enabled = True
                    Me.grpKey.Visible = True

                    ' Key inputs are locked while slip data is being entered, so the key cannot
                    ' change under loaded data.
                    SetChildCtrlEnabled(Me.pnlKey, False) '入力キー操作不可アイテムでも可にする

                    ' This must come after the pnlKey children are disabled above. Only with input
                    ' numbering in Add_2 is the slip number reopened for typing.
                    If PI_Mode = MyMode.Add_2 And m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        Me.txtSeibiUriNo.Enabled = True
                        Me.txtSeibiUriNo.ReadOnly = False
                    End If

                    Me.grpHd.Enabled = True
                    Me.grpHd.Visible = True
                    ' The height is captured here in data mode. The key-entry modes restore it
                    ' when it is nonzero. 0 means it was never captured, and the height is then
                    ' left as is.
                    m_grpHdHeight = Me.grpHd.Height

                    ' Without edit permission the header stays visible but its inputs are
                    ' disabled.
                    If Not (m_GamenKyoka.EditValue) Then
                        SetChildCtrlEnabled(Me.pnlHd, False)
                    End If

                    Me.grpBd.Enabled = True
                    Me.grpBd.Visible = True

                    SetChildCtrlEnabled(Me.pnlSokuden, True) '外税

                    ' Edit_2 starts with F5 unusable. ChangeKosinBtnStateToCanUse enables it
                    ' later.
                    If PI_Mode = MyMode.Edit_2 Then
                        '修正は画面表示時点で[更新]キーが無効(二重起動対応)
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, m_GamenKyoka.DbKousin * -1)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, PI_Mode = MyMode.Add_2)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, PI_Mode = MyMode.Edit_2)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, PI_Mode = MyMode.Delete_2)


                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    'ファンクションキー(F11)は"未使用"にする
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)


                Case Else
                    ' An unknown mode only builds a message. The mode label and m_Mode below are
                    ' still set, and the box is shown in Finally.
                    MsgErr = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CInt(PI_Mode) & "  SubChangeModeプロシージャ"

            End Select

            '----モードの設定
            With Me.lblMode
                Select Case PI_Mode
                    Case MyMode.Add_1, MyMode.Add_2
                        .Text = "新規伝票"
                        .BackColor = gcolorModeNew
                    Case MyMode.Edit_1, MyMode.Edit_2
                        .Text = "伝票修正"
                        .BackColor = gcolorModeEdt
                    Case MyMode.Delete_1, MyMode.Delete_2
                        .Text = "伝票削除"
                        .BackColor = gcolorModeDel
                    Case Else
                        .Text = ""
                        .BackColor = Color.Transparent
                End Select
            End With
            Select Case PI_Mode
                Case MyMode.Edit_2, MyMode.Delete_2
                    ' m_SeibiUriOld must already hold the loaded slip before switching to Edit_2
                    ' or Delete_2. Otherwise whatever it holds is shown.
                    Me.lblDenpyoInfo.Text = "更新日時：" & m_SeibiUriOld.CHG_YMD & vbCrLf & "入力担当者：" & m_SeibiUriOld.INPMAN_RM
                Case Else
                    Me.lblDenpyoInfo.Text = ""
            End Select

            '現在のモードを保持
            Me.m_Mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            MsgErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name

        Finally
            'if(エラーが発生している) then
            If MsgErr <> "" Then
                'エラーMsgBox表示
                MessageBox.Show(MsgErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '概要: 自ペインの子コントロールのEnabled属性を一括設定します。子コントロールは再帰的探索により検証します。
    '変更書 : "生鮮備考手入力"：子コントロールはCtl_Com02_002ユーザコントロールで追加したGcCdBoxコントロールが対象
    'Modify_Date: 2014/1/7
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)
        ' Recursion goes only through Panel and GroupBox. Other containers keep their children's
        ' state, and the container itself is never disabled.
        For Each c As Control In PI_Container.Controls
            '※ Select 文はシーケンシャルに判定を行います。スピードに拘る場合は Case 文より If 文のほうが有利です

            Select Case True
                Case TypeOf c Is Ctl_GcColorText, TypeOf c Is Ctl_GcColorNum, TypeOf c Is Ctl_GcColorDate, TypeOf c Is Ctl_GcColorDate_NoFormat, TypeOf c Is Ctl_GcColorCombo, TypeOf c Is Ctl_GcCdBox, TypeOf c Is Ctl_ColorCheck, TypeOf c Is Ctl_ColorRadio, TypeOf c Is Button
                    c.Enabled = PI_ChildEnabled
                Case TypeOf c Is Panel, TypeOf c Is GroupBox
                    Dim str As String = c.Name  'デバック用フック
                    If c.HasChildren Then
                        SetChildCtrlEnabled(c, PI_ChildEnabled)
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' パネル内の入力項目をEnabledまたはDisabledにし、見た目を整える
    ''' </summary>
    ''' <param name="PI_Panel">対象のパネル(ByRef)</param>
    ''' <param name="PI_Enabled">True:Enabled にする, False:Disabled にする</param>
    Private Sub ChangeEnabled_Panel(ByRef PI_Panel As Panel, ByVal PI_Enabled As Boolean)
        ' Disabling the panel itself also disables every child. The locked back color marks this
        ' on screen.
        With PI_Panel
            If PI_Enabled Then
                .Enabled = True
                .BackColor = Color.Transparent
            Else
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

    '概要: Modifyプロパティを初期化します。また、コンテナ内にGroupBoxおよびPanelが有る場合探索し、初期化します。
    '変更書 : "生鮮備考手入力"：GcCdBoxコントロール対応
    'Modify_Date: 2014/1/7
    Private Sub InitChildCtrlModified(ByVal ParamArray PI_Container() As Control)
        ' ParamArray lets several containers be reset in one call. Buttons, check boxes and radio
        ' buttons have no Modified flag reset here.
        For i As Integer = 0 To PI_Container.Length - 1
            For Each c As Control In PI_Container(i).Controls
                Select Case True
                    Case TypeOf c Is Ctl_GcColorText
                        CType(c, Ctl_GcColorText).Modified = False
                    Case TypeOf c Is Ctl_GcColorNum
                        CType(c, Ctl_GcColorNum).Modified = False
                    Case TypeOf c Is Ctl_GcColorDate
                        CType(c, Ctl_GcColorDate).Modified = False
                    Case TypeOf c Is Ctl_GcColorDate_NoFormat
                        CType(c, Ctl_GcColorDate_NoFormat).Modified = False
                    Case TypeOf c Is Ctl_GcColorCombo
                        CType(c, Ctl_GcColorCombo).Modified = False
                    Case TypeOf c Is Ctl_GcCdBox
                        CType(c, Ctl_GcCdBox).Modified = False
                    Case TypeOf c Is Panel, TypeOf c Is GroupBox
                        If c.HasChildren Then
                            InitChildCtrlModified(c)
                        End If
                End Select
            Next
        Next
    End Sub

    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        For i As Integer = 0 To PI_Container.Length - 1
            For Each c As Control In PI_Container(i).Controls
                Select Case True
                    Case TypeOf c Is Ctl_GcColorText
                        ' The Count check keeps SideButtons(0) from failing on a box without side
                        ' buttons. Only boxes whose first side button is shown get AllowDrop.
                        If (CType(c, Ctl_GcColorText).SideButtons.Count > 0) Then
                            If (CType(c, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown) Then
                                CType(c, Ctl_GcColorText).DropDown.AllowDrop = True
                            End If
                        End If
                    Case TypeOf c Is Panel, TypeOf c Is GroupBox
                        If c.HasChildren Then
                            InitChildCtrlAllowDrop(c)
                        End If
                End Select
            Next
        Next
    End Sub

    Private Sub ChangeKosinBtnStateToCanUse()
        ' F5 is enabled only while still in Edit_2, with update and edit rights, and only while F5
        ' is still disabled. Later calls change nothing.
        If Me.m_Mode = MyMode.Edit_2 AndAlso Me.m_GamenKyoka.DbKousin AndAlso Me.btnF5.Enabled = False AndAlso Me.m_Kengen.Edit Then
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End If
    End Sub
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, Optional ByVal PI_EditorFocus As Boolean = True, Optional ByVal PI_AutoSansyo As Boolean = False)
        Dim MsgErr As String = ""

        Try
            '==============================================================================
            ' スプレッドの選択セルのポインタとしてメンバ変数curRow,curColを更新する 
            ' また、スプレッドの選択セルの編集コントロールをメンバ変数curEditorに代入する
            '==============================================================================
            m_curCol = PI_Col
            m_curRow = PI_Row
            ' The editor is cleared first, so a cell without an editor never shows the previous
            ' one.
            m_curEditor = Nothing

            ' The description text is refreshed only when the editor is to take focus.
            If PI_EditorFocus Then
                ShowSetumei("", PI_Row, PI_Col)
            End If

            ' A negative row or column skips activating the cell, but SetEditor still runs.
            If m_curRow >= 0 AndAlso m_curCol >= 0 Then
                With spd1
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                End With
            End If
            SetEditor()

            If m_curEditor Is Nothing Then
                Exit Try
            End If

            '==============================================================================
            ' エディタのサイズをセルにあわせる 
            ' EditorUpdateFromCellで即時書式反映をするとエディタの幅を狭めた時点で文字が削られる。
            ' このため、位置に関わらずエディタのサイズを先に変更しておく。 
            '==============================================================================
            EditorUpdateFromCell()
            ResizeEditor()

            m_curEditor.Show()
            m_curEditor.BringToFront()
            If PI_EditorFocus Then m_curEditor.Focus()


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            MsgErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name

        Finally
            If MsgErr <> "" Then
                Call MessageBox.Show(MsgErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub
End Class
