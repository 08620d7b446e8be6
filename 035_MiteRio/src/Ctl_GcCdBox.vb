' Turns a GrapeCity text box into a code field for one of the master tables chosen by
' orgTargetMaster. SubChangeCdBoxMstType sets the length, format and IME for that master. CdCheck
' looks the typed code up when focus leaves, and ShowSansyo opens the reference search on Space,
' full-width space or the side button. Each lookup calls an FK02_Search_* function and then reads
' the matching global gusrFK02_* record, so the call has to come before the read. The result goes
' into the usr* field, the linked labels and the m_Rm, m_Nm1 and m_Nm2 strings, and a reference
' selection also raises SansyoSelected for the form.
Imports GrapeCity.Win.Editors

Public Class Ctl_GcCdBox
    Inherits GcTextBox
    ''' <summary>今のフォアカラー(フォーカスあり)</summary>
    Protected m_focusForeColor As Color
    ''' <summary>今のバックカラー(フォーカスあり)</summary>
    Protected m_focusBackColor As Color
    ''' <summary>今のフォアカラー(フォーカスなし)</summary>
    Protected m_unfocusForeColor As Color
    ''' <summary>今のバックカラー(フォーカスなし)</summary>
    Protected m_unfocusBackColor As Color
    ''' <summary>今のフォアカラー(ロック)</summary>
    Protected m_lockedForeColor As Color
    ''' <summary>今のバックカラー(ロック)</summary>
    Protected m_lockedBackColor As Color

    ''' <summary>コード確認時のコードの一時保存</summary>
    Public m_PreCheckCd As String

    ''' <summary>得意先情報</summary>
    Public usrToksk As gtypToksk_Rec
    ''' <summary>請求先情報</summary>
    Public usrSeqsk As gtypToksk_Rec
    ''' <summary>仕入先情報</summary>
    Public usrSirsk As gtypSirsk_Rec
    ''' <summary>支払先情報</summary>
    Public usrSihsk As gtypSirsk_Rec
    ''' <summary>納入先情報</summary>
    Public usrNounyu As gtypNounyu_Rec
    ''' <summary>直送先情報</summary>
    Public usrChokuso As gtypChokuso_Rec
    ''' <summary>運送便情報</summary>
    Public usrUnsou As gtypUnsou_Rec
    ''' <summary>送付先情報</summary>
    Public usrSoufu As gtypSoufu_Rec
    ''' <summary>品目情報</summary>
    Public usrHin As gtypHin_Rec
    ''' <summary>摘要情報</summary>
    Public usrTekiyou As gtypTekiyou_Rec
    ''' <summary>口座情報</summary>
    Public usrKoza As gtypKoza_Rec
    ''' <summary>担当情報</summary>
    Public usrTanto As gtypTanto_Rec
    ''' <summary>部課情報</summary>
    Public usrBuka As gtypBuka_Rec
    ''' <summary>倉庫情報</summary>
    Public usrSouko As gtypSouko_Rec
    ''' <summary>事業所情報</summary>
    Public usrJigyou As gtypJigyou_Rec
    ''' <summary>地区情報</summary>
    Public usrTiku As gtypBnr_Rec
    ''' <summary>得意先分類分析情報</summary>
    Public usrTokskBnr As gtypBnr_Rec
    ''' <summary>仕入先分類分析情報</summary>
    Public usrSirskBnr As gtypBnr_Rec
    ''' <summary>品目分類分析情報</summary>
    Public usrHinBnr As gtypBnr_Rec
    ''' <summary>倉庫分類分析情報</summary>
    Public usrSoukoBnr As gtypBnr_Rec
    ''' <summary>回収区分情報</summary>
    Public usrKaisyu As gtypBnr_Rec
    ''' <summary>工種情報</summary>
    Public usrKousyu As gtypKousyu_Rec
    ''' <summary>形状情報</summary>
    Public usrKeijou As gtypKeijou_Rec
    ''' <summary>得意先ランク情報</summary>
    Public usrTokskRank As gtypTokskRank_Rec
    ''' <summary>評価方法情報</summary>
    Public usrHyoumen As gtypHyoumen_Rec
    ''' <summary>加工種情報</summary>
    Public usrKakousyu As gtypBnr_Rec
    ''' <summary>現場情報</summary>
    Public usrGenba As gtypGenba_Rec

    ''' <summary>略称</summary>
    Public m_Rm As String
    ''' <summary>名称１</summary>
    Public m_Nm1 As String
    ''' <summary>名称２</summary>
    Public m_Nm2 As String
    ''' <summary>事業所コード</summary>
    Public m_JigyouCd As String

    ''' <summary>請求先選択時に請求先参照画面を開く場合にTrue</summary>
    Public m_SeqSansyoGamen As Boolean = False


    ''' <summary>対応するRm表示ラベル</summary>
    Protected m_RmLbl As Label
    ''' <summary>対応するNm１表示ラベル</summary>
    Protected m_Nm1Lbl As Label
    ''' <summary>対応するNm２表示ラベル</summary>
    Protected m_Nm2Lbl As Label

    ''' <summary>対応するKrm表示ラベル</summary>
    Protected m_KrmLbl As Label

    ''' <summary>マスタ種別</summary>
    Protected m_TargetMaster As CdBoxMstType
    ''' <summary>妥当性チェックを行うか</summary>
    Protected m_NeedValidCheck As Boolean
    ''' <summary>無効コード検出時クリアするか</summary>
    Protected m_InvalidCdClear As Boolean
    ''' <summary>空白キー押下時に参照画面を表示するか</summary>
    Protected m_NeedKeyDownSansyo As Boolean
    ''' <summary>使用区分</summary>
    Protected m_SiyoFlg As FK02.FK02Siyokbn
    ''' <summary>在庫要</summary>
    Protected m_ZaikoYou As Boolean
    ''' <summary>完成品区分での頁固定</summary>
    Protected m_KouseihinFl As FK02.FK02Hin_KanseihinParam
    ''' <summary>完成品区分での頁固定(LOCK制御あり)</summary>
    Protected m_KouseihinFLock As FK02.FK02Hin_KanseihinParam
    ''' <summary>ロット区分での頁固定</summary>
    Protected m_LotFl As FK02.FK02Hin_LotFlParam
    ''' <summary>ロット区分での頁固定(LOCK制御あり)</summary>
    Protected m_LotFlLock As FK02.FK02Hin_LotFlParam
    ''' <summary>選択中コード</summary>
    Protected m_PreVal As String

    ''' <summary>参照画面を呼び出した場合にTrue</summary>
    Protected m_SansyoSelected As Boolean

    ''' <summary>参照画面より選択された
    ''' </summary>
    Public Event SansyoSelected(ByRef sender As Object, ByVal Cd As String)

    ''' <summary>参照画面選択イベントを発生させる</summary>
    ''' <param name="PI_Cd">選択されたコード</param>
    Public Sub RaiseEvent_SansyoSelected(ByVal PI_Cd As String)
        ' Passes Me as sender and the code as given. ShowSansyo calls this only after a reference
        ' selection, with the chosen code already in Text. Because the method is Public, other
        ' code can also raise the same event and reach the same handlers.
        RaiseEvent SansyoSelected(Me, PI_Cd)
    End Sub

    ''' <summary>対応するRm表示ラベル</summary>
    Public Property orgLabelRm() As Label
        Set(Value As Label)
            ' A label given here receives the short name from each CdCheck and ShowSansyo result.
            ' Leaving it Nothing just skips that label, because every write to m_RmLbl in this
            ' class is guarded by a Nothing test.
            m_RmLbl = Value
        End Set
        Get
            Return m_RmLbl
        End Get
    End Property
    ''' <summary>対応するNm１表示ラベル</summary>
    Public Property orgLabelNm1() As Label
        Set(Value As Label)
            ' In CdCheck every master writes its name here, and the category-style masters write
            ' the same text as the Rm label. In ShowSansyo, Tiku, TokskBnr, SirskBnr, the HinBnr
            ' levels, SoukoBnr, Kaisyu, Kousyu, Keijou and TokskRank write only the Rm label, so
            ' this label keeps its older text after such a selection.
            m_Nm1Lbl = Value
        End Set
        Get
            Return m_Nm1Lbl
        End Get
    End Property
    ''' <summary>対応するNm２表示ラベル</summary>
    Public Property orgLabelNm2() As Label
        Set(Value As Label)
            ' In CdCheck only Toksk, Seqsk, Sirsk, Sihsk, Nounyu, Genba, Chokuso, Soufu, Hin and
            ' Tekiyou write a second name here. Hyoumen writes its METUKE value here instead.
            ' Every other master leaves this label as it was.
            m_Nm2Lbl = Value
        End Set
        Get
            Return m_Nm2Lbl
        End Get
    End Property

    ''' <summary>マスタ種別</summary>
    Public Property orgTargetMaster() As CdBoxMstType
        Set(Value As CdBoxMstType)
            ' Stored before SubChangeCdBoxMstType runs, because that method reads m_TargetMaster
            ' to pick MaxLength, Format and ImeMode.
            m_TargetMaster = Value
            ' TextChanging cancels any text that holds a half-width single quote, so Text can
            ' never equal this run of quotes. The next Validating therefore always finds Text
            ' different from m_PreVal and checks the code against the new master, even if the text
            ' itself did not change.
            m_PreVal = "''''''''''''''''''''" 'ありえない文字列
            ' Only the edit settings change here; codes already in the box are not checked again
            ' until the next Validating or an explicit CdCheck call.
            SubChangeCdBoxMstType()
        End Set
        Get
            Return m_TargetMaster
        End Get
    End Property

    ''' <summary>妥当性チェックを行うか</summary>
    Public Property orgNeedValidCheck() As Boolean
        Set(Value As Boolean)
            ' When False, Validating skips CdCheck entirely, so the labels and usr* records change
            ' only through ShowSansyo or a CdCheck call made by the form.
            m_NeedValidCheck = Value
        End Set
        Get
            Return m_NeedValidCheck
        End Get
    End Property

    ''' <summary>無効コード検出時クリアするか</summary>
    Public Property orgInvalidCdClear() As Boolean
        Set(Value As Boolean)
            ' Read only in CdCheck's replacement test. When False, a search result of 15 leaves
            ' the typed text as it is. When True, the text is replaced by the record's code
            ' whenever the two differ after trimming, whatever the result was.
            m_InvalidCdClear = Value
        End Set
        Get
            Return m_InvalidCdClear
        End Get
    End Property

    ''' <summary>空白キー押下時に参照画面を表示するか</summary>
    Public Property orgNeedKeyDownSansyo() As Boolean
        Set(Value As Boolean)
            ' Read only by the KeyPress handler. The side button still opens the reference screen
            ' when this is False, because DropDownOpening does not test it.
            m_NeedKeyDownSansyo = Value
        End Set
        Get
            Return m_NeedKeyDownSansyo
        End Get
    End Property

    ''' <summary>使用区分</summary>
    Public Property orgSiyoFlg() As FK02.FK02Siyokbn
        Set(Value As FK02.FK02Siyokbn)
            ' Passed unchanged to the Toksk, Seqsk, Sirsk, Sihsk, Nounyu, Genba, Chokuso, Unsou,
            ' Soufu, Hin, Koza, Tanto and Souko searches in both CdCheck and ShowSansyo. The
            ' remaining masters take no such argument, so for them this value has no effect.
            m_SiyoFlg = Value
        End Set
        Get
            Return m_SiyoFlg
        End Get
    End Property

    ''' <summary>在庫要</summary>
    Public Property orgNeedZaikoYou() As Boolean
        Set(ByVal Value As Boolean)
            ' Only the Hin searches read this. True sends 1 and False sends 0 in the seventh
            ' argument, in CdCheck through intKseihinFl and in ShowSansyo through two separate
            ' calls.
            m_ZaikoYou = Value
        End Set
        Get
            Return m_ZaikoYou
        End Get
    End Property

    ''' <summary>完成品区分での頁固定</summary>
    Public Property orgNeedHinKouseihinFl() As FK02.FK02Hin_KanseihinParam
        Set(ByVal Value As FK02.FK02Hin_KanseihinParam)
            ' Passed to both Hin searches. CdCheck passes this value alone and sends 0 in the
            ' three positions that ShowSansyo fills from m_KouseihinFLock, m_LotFl and
            ' m_LotFlLock.
            m_KouseihinFl = Value
        End Set
        Get
            Return m_KouseihinFl
        End Get
    End Property

    ''' <summary>完成品区分での頁固定(Lock指定有り)</summary>
    Public Property orgNeedHinKouseihinFlLock() As FK02.FK02Hin_KanseihinParam
        Set(ByVal Value As FK02.FK02Hin_KanseihinParam)
            ' Read only by ShowSansyo. The check on leaving the box sends 0 in this position, so
            ' it is not narrowed by this value.
            m_KouseihinFLock = Value
        End Set
        Get
            Return m_KouseihinFLock
        End Get
    End Property

    ''' <summary>ロット区分での頁固定</summary>
    Public Property orgNeedHinLotFl() As FK02.FK02Hin_LotFlParam
        Set(ByVal Value As FK02.FK02Hin_LotFlParam)
            ' Read only by ShowSansyo's Hin search. CdCheck sends 0 in this position.
            m_LotFl = Value
        End Set
        Get
            Return m_LotFl
        End Get
    End Property

    ''' <summary>ロット区分での頁固定(Lock指定有り)</summary>
    Public Property orgNeedHinLotLock() As FK02.FK02Hin_LotFlParam
        Set(ByVal Value As FK02.FK02Hin_LotFlParam)
            ' Read only by ShowSansyo's Hin search. CdCheck sends 0 here as well.
            m_LotFlLock = Value
        End Set
        Get
            Return m_LotFlLock
        End Get
    End Property

    ''' <summary>得意先コードの入力欄(現場を参照するときの得意先)</summary>
    Protected m_TokskCdText As Control
    ''' <summary>現場コードの入力欄</summary>
    Protected m_GenbaCdText As Control
    ''' <summary>商品分類１～３の入力欄(商品分類２・３を参照するときの上位分類)</summary>
    Protected m_HinBnrCd1Text As Control
    ''' <summary>
    ''' Read through GetCondText, so leaving it Nothing sends "" to the HinBnr3 searches as the
    ''' second parent condition instead of failing.
    ''' </summary>
    Protected m_HinBnrCd2Text As Control
    Protected m_HinBnrCd3Text As Control
    ''' <summary>単品フラグでの絞込み</summary>
    Protected m_NeedTanpinFl As FKDef.genmFindTapinFl
    ''' <summary>在庫不要の倉庫も取得するか</summary>
    Protected m_GetSoukoZaikoNotNeed As Boolean

    ''' <summary>得意先コードの入力欄</summary>
    Public Property orgTokskCdText() As Control
        Set(ByVal Value As Control)
            ' Its text is the customer code of the Genba lookup in CdCheck and ShowSansyo.
            m_TokskCdText = Value
        End Set
        Get
            Return m_TokskCdText
        End Get
    End Property

    ''' <summary>現場コードの入力欄</summary>
    Public Property orgGenbaCdText() As Control
        Set(ByVal Value As Control)
            ' Kept for the forms that set it; no lookup of this box takes a site code as a
            ' condition (every form sets Nothing).
            m_GenbaCdText = Value
        End Set
        Get
            Return m_GenbaCdText
        End Get
    End Property

    ''' <summary>商品分類１の入力欄</summary>
    Public Property orgHinBnrCd1Text() As Control
        Set(ByVal Value As Control)
            ' Its text limits the HinBnr2 and HinBnr3 lookups to the categories under it.
            m_HinBnrCd1Text = Value
        End Set
        Get
            Return m_HinBnrCd1Text
        End Get
    End Property

    ''' <summary>商品分類２の入力欄</summary>
    Public Property orgHinBnrCd2Text() As Control
        Set(ByVal Value As Control)
            ' Its text limits the HinBnr3 lookup to the categories under it.
            m_HinBnrCd2Text = Value
        End Set
        Get
            Return m_HinBnrCd2Text
        End Get
    End Property

    ''' <summary>商品分類３の入力欄</summary>
    Public Property orgHinBnrCd3Text() As Control
        Set(ByVal Value As Control)
            ' No category hangs under category 3 (M51_HIN_BNR keeps only HIN_BNR_CD1 and
            ' HIN_BNR_CD2 as parents), so no lookup reads it.
            m_HinBnrCd3Text = Value
        End Set
        Get
            Return m_HinBnrCd3Text
        End Get
    End Property

    ''' <summary>単品フラグでの絞込み</summary>
    Public Property orgNeedTanpinFl() As FKDef.genmFindTapinFl
        Set(ByVal Value As FKDef.genmFindTapinFl)
            ' Passed to the item search in CdCheck and ShowSansyo; All adds no condition.
            m_NeedTanpinFl = Value
        End Set
        Get
            Return m_NeedTanpinFl
        End Get
    End Property

    ''' <summary>在庫不要の倉庫も取得するか</summary>
    Public Property orgGetSoukoZaikoNotNeed() As Boolean
        Set(ByVal Value As Boolean)
            ' Every form sets True (all warehouses), which is what the warehouse search returns;
            ' it takes no stock condition.
            m_GetSoukoZaikoNotNeed = Value
        End Set
        Get
            Return m_GetSoukoZaikoNotNeed
        End Get
    End Property

    ''' <summary>条件の入力欄の文字列(入力欄の指定がなければ "")</summary>
    Private Function GetCondText(ByVal PI_Ctl As Control) As String
        ' A missing condition box yields "" rather than Nothing, so the searches always receive a
        ' string. The text is trimmed, so a box holding "  12 " sends "12".
        If PI_Ctl Is Nothing Then Return ""
        Return Trim(PI_Ctl.Text)
    End Function

    ''' <summary>コンストラクタ</summary>
    Public Sub New()
        ' Base construction runs first, so the SideButtons collection exists before it is cleared.
        MyBase.New()
        ' Empties the side buttons so that the single DropDownButton added by
        ' initializeCollections is the only one. The ReadOnlyChanged loops then enable and disable
        ' just that button.
        SideButtons.Clear()
        initializeCollections()
    End Sub

    ''' <summary>コンストラクタ</summary>
    ''' <param name="container">親コンテナ</param>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Runs the same initialisation as the parameterless constructor; the container argument is
        ' not stored.
        initializeCollections()
    End Sub

    ''' <summary>初期処理</summary>
    Private Sub initializeCollections()
        '基本情報の取得
        m_focusForeColor = CtlDef.focusForeColor()
        ' The six colours are read once here and kept in fields. The Enter, Leave and
        ' ReadOnlyChanged handlers then switch between these stored values without calling CtlDef
        ' again.
        m_focusBackColor = CtlDef.focusBackColor()
        m_unfocusForeColor = CtlDef.unfocusForeColor()
        m_unfocusBackColor = CtlDef.unfocusBackColor()
        m_lockedForeColor = CtlDef.lockedForeColor()
        m_lockedBackColor = CtlDef.lockedBackColor()

        'デフォルトは当然得意先コード
        m_TargetMaster = CdBoxMstType.Toksk
        ' Sets the field directly rather than through orgTargetMaster, so m_PreVal stays Nothing.
        ' VB string comparison treats Nothing as "", so an empty box that is left untouched passes
        ' Validating without a lookup, while any typed code differs and is checked.
        SubChangeCdBoxMstType()

        Me.Height = 19
        ' The whole code is selected when the box gets focus, which matches the SelectAll calls
        ' after a reference selection.
        HighlightText = True
        ContentAlignment = ContentAlignment.MiddleLeft

        ' Spaces cannot be part of a code. The KeyPress handler uses both the half-width and the
        ' full-width space as the key that opens the reference screen.
        AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        ' MaxLength counts characters, so the limits set in SubChangeCdBoxMstType are character
        ' counts (14 for a Toksk code, for example), not byte counts.
        MaxLengthUnit = LengthUnit.Char
        Ellipsis = EllipsisMode.EllipsisEnd
        ' CrLfMode.Cut keeps line breaks out of the single-line code.
        AcceptsCrLf = CrLfMode.Cut

        ' The one side button is a DropDownButton, so pressing it raises DropDownOpening, which
        ' this control turns into a ShowSansyo call.
        Dim bt As New DropDownButton
        SideButtons.Add(bt)
        FlatStyle = FlatStyleEx.Popup

        m_NeedValidCheck = True 'デフォルトは妥当性チェックあり
        m_InvalidCdClear = True ' デフォルトは無効コード検出時クリアすればいい
        m_NeedKeyDownSansyo = True 'デフォルトは空白キー押下されたら反応する

        ' Start values for the search options, where the enum options begin at SiyoAll or All.
        ' With m_ZaikoYou False the Hin searches send 0 in their stock position until a form
        ' changes it through orgNeedZaikoYou.
        m_SiyoFlg = FK02.FK02Siyokbn.SiyoAll
        m_ZaikoYou = False
        m_KouseihinFl = FK02.FK02Hin_KanseihinParam.All
        m_KouseihinFLock = FK02.FK02Hin_KanseihinParam.All
        m_LotFl = FK02.FK02Hin_LotFlParam.All
        m_LotFlLock = FK02.FK02Hin_LotFlParam.All
        m_NeedTanpinFl = FKDef.genmFindTapinFl.All
        m_GetSoukoZaikoNotNeed = True
    End Sub

    ''' <summary>フォーカス取得時の処理</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Ctl_CdBox_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
        ' An editable box only changes colour. A locked box keeps the locked colours set by
        ' ReadOnlyChanged and clears m_Rm, m_Nm1 and m_Nm2, so those strings stay empty until the
        ' next CdCheck or selection, while the labels keep their text.
        If [ReadOnly] = False Then
            ForeColor = m_focusForeColor
            BackColor = m_focusBackColor
        Else
            m_Rm = ""
            m_Nm1 = ""
            m_Nm2 = ""
        End If
    End Sub

    ''' <summary>キー入力時の処理</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Ctl_CdBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        'LOCK中なら処理されない
        If [ReadOnly] = False Then
            ' Uses the property, which returns m_NeedKeyDownSansyo, so a form can turn off the
            ' space-key trigger without affecting the side button.
            If orgNeedKeyDownSansyo = True Then
                '空白キー押下は参照画面呼び出し
                If e.KeyChar = " " Or e.KeyChar = "　" Then
                    'KeyEventArgsを空白キーとして再生成
                    Dim cKeyEvent As New System.Windows.Forms.KeyEventArgs(Keys.Space)
                    ' ShowSansyo branches on KeyCode, so the typed character is wrapped as a
                    ' Keys.Space KeyEventArgs. Both the half-width and the full-width space map to
                    ' the same key and take the same path.
                    ShowSansyo(cKeyEvent)
                    ' Marks the key as handled so the space character is not passed on into the
                    ' text.
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>フォーカスあり→なしの処理</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Ctl_CdBox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Leave
        ' Locked boxes are skipped so the locked colours set by ReadOnlyChanged stay when focus
        ' leaves.
        If [ReadOnly] = False Then
            ForeColor = m_unfocusForeColor
            BackColor = m_unfocusBackColor
        End If
    End Sub

    ''' <summary>ロック切り替え時の処理</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Ctl_CdBox_ReadOnlyChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.ReadOnlyChanged
        ' Locking disables every side button, so the reference button cannot be clicked.
        ' DropDownOpening also cancels while ReadOnly, so a drop-down raised by other means opens
        ' nothing either.
        If [ReadOnly] = True Then
            Dim lp As Integer
            For lp = 0 To SideButtons.Count - 1
                SideButtons(lp).Enabled = False
            Next
            ForeColor = m_lockedForeColor
            BackColor = m_lockedBackColor
        Else
            Dim lp As Integer
            For lp = 0 To SideButtons.Count - 1
                SideButtons(lp).Enabled = True
            Next

            ' On unlock the colours follow the current focus, because Enter and Leave did not
            ' change the colours while the box was locked.
            If Focused = True Then
                ForeColor = m_focusForeColor
                BackColor = m_focusBackColor
            Else
                ForeColor = m_unfocusForeColor
                BackColor = m_unfocusBackColor
            End If
        End If
    End Sub

    ''' <summary>フォーカス移動時の処理</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Ctl_CdBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        'LOCK中なら処理されない
        If [ReadOnly] = False Then
            ' With m_NeedValidCheck False the whole check is skipped. A Text unchanged since the
            ' last check also skips the search, so leaving the box again and again does not repeat
            ' the lookup.
            If m_NeedValidCheck = True Then
                If Text <> m_PreVal Then
                    'コード確認
                    CdCheck()
                    ' Stored after CdCheck, which may have replaced Text with the record's code.
                    ' Storing the corrected value means leaving again without edits does not
                    ' search again. ShowSansyo does not update m_PreVal, so a code picked from the
                    ' reference screen is still checked on the next leave.
                    m_PreVal = Text
                End If
            End If
        End If
    End Sub

    ''' <summary>参照ボタン押下時の処理</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Ctl_CdBox_DropDownOpening(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles Me.DropDownOpening
        'LOCK中なら処理されない
        If [ReadOnly] = False Then
            'EventArgs強制生成
            Dim cKeyEvent As New System.Windows.Forms.KeyEventArgs(Keys.F4)
            ' Keys.F4 makes ShowSansyo take the same reference branch as the space key.
            ShowSansyo(cKeyEvent)
            ' The drop-down is cancelled in both branches, so no list ever opens. The side button
            ' serves only to call ShowSansyo.
            e.Cancel = True
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>m_TargetMasterの値から
    ''' </summary>
    Protected Sub SubChangeCdBoxMstType()
        '定義情報設定
        Select Case m_TargetMaster
            ' Each case sets MaxLength and either the shared gusrEditerCharSet_MstCd Format and
            ' ImeMode or a fixed Format with the IME disabled. A master type with no case here
            ' keeps the previous settings. Example: switching from Hin to Jigyou changes MaxLength
            ' from 20 to 2 and the format from the shared one to "Aa9#".
            Case CdBoxMstType.Toksk
                MaxLength = 14
                Format = gusrEditerCharSet_MstCd.Format
                ImeMode = gusrEditerCharSet_MstCd.ImeMode
            Case CdBoxMstType.Seqsk
                MaxLength = 14
                Format = gusrEditerCharSet_MstCd.Format
                ImeMode = gusrEditerCharSet_MstCd.ImeMode
            Case CdBoxMstType.Sirsk
                MaxLength = 14
                Format = gusrEditerCharSet_MstCd.Format
                ImeMode = gusrEditerCharSet_MstCd.ImeMode
            Case CdBoxMstType.Sihsk
                MaxLength = 14
                Format = gusrEditerCharSet_MstCd.Format
                ImeMode = gusrEditerCharSet_MstCd.ImeMode
            Case CdBoxMstType.Nounyu
                MaxLength = 14
                Format = gusrEditerCharSet_MstCd.Format
                ImeMode = gusrEditerCharSet_MstCd.ImeMode
            Case CdBoxMstType.Genba
                ' M33_GENBA.GENBA_CD is 14 characters, the same as the delivery codes.
                MaxLength = 14
                Format = gusrEditerCharSet_MstCd.Format
                ImeMode = gusrEditerCharSet_MstCd.ImeMode
            Case CdBoxMstType.Chokuso
                MaxLength = 14
                Format = gusrEditerCharSet_MstCd.Format
                ImeMode = gusrEditerCharSet_MstCd.ImeMode
            ' Unsou and Soufu keep the 14-character length of the cases above but use the fixed
            ' "Aa9" format with the IME disabled instead of the shared settings.
            Case CdBoxMstType.Unsou
                MaxLength = 14
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9"
            Case CdBoxMstType.Soufu
                MaxLength = 14
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9"
            ' Hin codes are the longest in this control at 20 characters, and they use the shared
            ' settings.
            Case CdBoxMstType.Hin
                MaxLength = 20
                Format = gusrEditerCharSet_MstCd.Format
                ImeMode = gusrEditerCharSet_MstCd.ImeMode
            ' Tekiyou and Koza take 7 characters with the same "Aa9" format as Unsou.
            Case CdBoxMstType.Tekiyou
                MaxLength = 7
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9"
            Case CdBoxMstType.Koza
                MaxLength = 7
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9"
            ' The masters from here on use "Aa9#" with the IME disabled. Their lengths are 4,
            ' except Jigyou at 2 and Kousyu at 15.
            Case CdBoxMstType.Tanto
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            Case CdBoxMstType.Buka
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            Case CdBoxMstType.Jigyou
                MaxLength = 2
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            Case CdBoxMstType.Souko
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            Case CdBoxMstType.Tiku
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            Case CdBoxMstType.TokskBnr
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            Case CdBoxMstType.SirskBnr
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            ' All six category levels share one setting; the level matters only for the search in
            ' CdCheck and ShowSansyo.
            Case CdBoxMstType.HinBnr1, CdBoxMstType.HinBnr2, CdBoxMstType.HinBnr3, _
                 CdBoxMstType.HinBnr4, CdBoxMstType.HinBnr5, CdBoxMstType.HinBnr6
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            Case CdBoxMstType.SoukoBnr
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            Case CdBoxMstType.Kaisyu
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            ' Kousyu is the exception among these masters, at 15 characters.
            Case CdBoxMstType.Kousyu
                MaxLength = 15
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            Case CdBoxMstType.Keijou
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            Case CdBoxMstType.TokskRank
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            Case CdBoxMstType.Hyoumen
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
            Case CdBoxMstType.Kakousyu
                MaxLength = 4
                ImeMode = Windows.Forms.ImeMode.Disable
                Format = "Aa9#"
        End Select
    End Sub

    ''' <summary>コードをチェックする
    ''' </summary>
    Public Sub CdCheck()
        ' Keeps the text exactly as typed, before any replacement below, so callers can compare it
        ' with Text after the check to see whether the lookup changed the code.
        m_PreCheckCd = Me.Text
        'チェック

        Dim nRec As Integer
        ' Every case follows the same order. It searches with the Boolean False, puts the global
        ' gusrFK02_* record into the usr* field, replaces Text when the test allows, then fills
        ' the labels and the m_Rm, m_Nm1 and m_Nm2 strings with trimmed values. The usr* field is
        ' set right after its own search, so it holds that search's result.
        Select Case m_TargetMaster
            Case CdBoxMstType.Toksk
                ' CdCheck passes "" as the last argument, whereas ShowSansyo passes sirsk_kbn, so
                ' the check on leaving the box is not narrowed by gstrInpJigyou.
                nRec = FK02_Search_Toksk(Me.Text, False, m_SiyoFlg, "")
                usrToksk = gusrFK02_Toksk

                ' Replaces Text only when the result is not 15 or m_InvalidCdClear is True, and
                ' only when the trimmed codes differ. Example: result 15 with m_InvalidCdClear
                ' False keeps the typed text. Result 0 with typed "A1 " and record code "A1"
                ' compares equal after Trim, so Text is left alone and Modified is not set.
                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrToksk.TOKSK_CD.Trim) Then
                    ' Marks the box as changed because the lookup is about to alter the text the
                    ' user left.
                    Me.Modified = True
                    Me.Text = Trim(usrToksk.TOKSK_CD)
                End If
                ' The labels and name strings are filled whether or not Text was replaced, so they
                ' show the fields of the record the search returned, even when the typed text was
                ' kept.
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrToksk.TOKSK_RM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrToksk.TOKSK_NM1)
                If m_Nm2Lbl IsNot Nothing Then m_Nm2Lbl.Text = Trim(usrToksk.TOKSK_NM2)
                m_Rm = Trim(usrToksk.TOKSK_RM)
                m_Nm1 = Trim(usrToksk.TOKSK_NM1)
                m_Nm2 = Trim(usrToksk.TOKSK_NM2)
            Case CdBoxMstType.Seqsk
                ' Same steps as the Toksk case, reading the SEQSK_ fields through gusrFK02_Seqsk.
                nRec = FK02_Search_Seqsk(Me.Text, False, m_SiyoFlg, "")
                usrSeqsk = gusrFK02_Seqsk

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrSeqsk.SEQSK_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrSeqsk.SEQSK_CD)
                End If
                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(usrSeqsk.SEQSK_RM)
                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(usrSeqsk.SEQSK_NM1)
                If Not m_Nm2Lbl Is Nothing Then m_Nm2Lbl.Text = Trim(usrSeqsk.SEQSK_NM2)
                m_Rm = Trim(usrSeqsk.SEQSK_RM)
                m_Nm1 = Trim(usrSeqsk.SEQSK_NM1)
                m_Nm2 = Trim(usrSeqsk.SEQSK_NM2)
            Case CdBoxMstType.Sirsk
                ' Same steps, with the SIRSK_ fields of gusrFK02_Sirsk.
                nRec = FK02_Search_Sirsk(Me.Text, False, m_SiyoFlg, "")
                usrSirsk = gusrFK02_Sirsk

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrSirsk.SIRSK_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrSirsk.SIRSK_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrSirsk.SIRSK_RM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrSirsk.SIRSK_NM1)
                If m_Nm2Lbl IsNot Nothing Then m_Nm2Lbl.Text = Trim(usrSirsk.SIRSK_NM2)
                m_Rm = Trim(usrSirsk.SIRSK_RM)
                m_Nm1 = Trim(usrSirsk.SIRSK_NM1)
                m_Nm2 = Trim(usrSirsk.SIRSK_NM2)
            Case CdBoxMstType.Sihsk
                ' Same steps, with the SIHSK_ fields of gusrFK02_Sihsk; usrSihsk shares the
                ' gtypSirsk_Rec type with usrSirsk.
                nRec = FK02_Search_Sihsk(Me.Text, False, m_SiyoFlg, "")
                usrSihsk = gusrFK02_Sihsk

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrSihsk.SIHSK_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrSihsk.SIHSK_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrSihsk.SIHSK_RM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrSihsk.SIHSK_NM1)
                If m_Nm2Lbl IsNot Nothing Then m_Nm2Lbl.Text = Trim(usrSihsk.SIHSK_NM2)
                m_Rm = Trim(usrSihsk.SIHSK_RM)
                m_Nm1 = Trim(usrSihsk.SIHSK_NM1)
                m_Nm2 = Trim(usrSihsk.SIHSK_NM2)
            Case CdBoxMstType.Nounyu
                ' The first argument is "" here and in ShowSansyo, so the Nounyu search never
                ' receives a value in that position from this control.
                nRec = FK02_Search_Nounyusaki("", Me.Text, False, m_SiyoFlg, "")
                usrNounyu = gusrFK02_Nounyu

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrNounyu.NOUNYU_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrNounyu.NOUNYU_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrNounyu.NOUNYU_RM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrNounyu.NOUNYU_NM1)
                If m_Nm2Lbl IsNot Nothing Then m_Nm2Lbl.Text = Trim(usrNounyu.NOUNYU_NM2)
                m_Rm = Trim(usrNounyu.NOUNYU_RM)
                m_Nm1 = Trim(usrNounyu.NOUNYU_NM1)
                m_Nm2 = Trim(usrNounyu.NOUNYU_NM2)
            Case CdBoxMstType.Genba
                ' The customer code comes from orgTokskCdText.
                nRec = FK02_Search_Genba(GetCondText(m_TokskCdText), Me.Text, False, m_SiyoFlg)
                usrGenba = gusrFK02_Genba

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrGenba.GENBA_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrGenba.GENBA_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrGenba.GENBA_RM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrGenba.GENBA_NM1)
                If m_Nm2Lbl IsNot Nothing Then m_Nm2Lbl.Text = Trim(usrGenba.GENBA_NM2)
                m_Rm = Trim(usrGenba.GENBA_RM)
                m_Nm1 = Trim(usrGenba.GENBA_NM1)
                m_Nm2 = Trim(usrGenba.GENBA_NM2)
            Case CdBoxMstType.Chokuso
                ' Chokuso also gets "" as its first argument, like Nounyu.
                nRec = FK02_Search_Chokuso("", Me.Text, False, m_SiyoFlg, "")
                usrChokuso = gusrFK02_Chokuso

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrChokuso.CHOKUSO_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrChokuso.CHOKUSO_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrChokuso.CHOKUSO_RM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrChokuso.CHOKUSO_NM1)
                If m_Nm2Lbl IsNot Nothing Then m_Nm2Lbl.Text = Trim(usrChokuso.CHOKUSO_NM2)
                m_Rm = Trim(usrChokuso.CHOKUSO_RM)
                m_Nm1 = Trim(usrChokuso.CHOKUSO_NM1)
                m_Nm2 = Trim(usrChokuso.CHOKUSO_NM2)
            Case CdBoxMstType.Unsou
                ' Unsou has a single name, so only m_Nm1 and the Nm1 label are refreshed here;
                ' m_Rm and m_Nm2 keep the values they already held. ShowSansyo, by contrast, also
                ' sets m_Rm from UNSOU_NM.
                nRec = FK02_Search_Unsou(Me.Text, False, m_SiyoFlg)
                usrUnsou = gusrFK02_Unsou

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrUnsou.UNSOU_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrUnsou.UNSOU_CD)
                End If
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrUnsou.UNSOU_NM)
                m_Nm1 = Trim(usrUnsou.UNSOU_NM)
            Case CdBoxMstType.Soufu
                ' Soufu writes all three names, like the Toksk case, although it shares the "Aa9"
                ' edit format with Unsou.
                nRec = FK02_Search_Soufu(Me.Text, False, m_SiyoFlg)
                usrSoufu = gusrFK02_Soufu

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrSoufu.SOUFU_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrSoufu.SOUFU_CD)
                End If
                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(usrSoufu.SOUFU_RM)
                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(usrSoufu.SOUFU_NM1)
                If Not m_Nm2Lbl Is Nothing Then m_Nm2Lbl.Text = Trim(usrSoufu.SOUFU_NM2)
                m_Rm = Trim(usrSoufu.SOUFU_RM)
                m_Nm1 = Trim(usrSoufu.SOUFU_NM1)
                m_Nm2 = Trim(usrSoufu.SOUFU_NM2)
            Case CdBoxMstType.Hin
                Dim intKseihinFl As Integer

                '文字設定
                If m_ZaikoYou = True Then
                    ' intKseihinFl is the 0 or 1 form of m_ZaikoYou that the Hin search takes.
                    ' Example: orgNeedZaikoYou True gives 1.
                    intKseihinFl = 1
                Else
                    intKseihinFl = 0
                End If
                ' Argument order: code, False, use status, three "" strings, the stock flag, two
                ' zeros, m_KouseihinFl, three zeros and m_NeedTanpinFl. The last three zeros sit
                ' where ShowSansyo passes the lock and lot options.
                nRec = FK02_Search_Hin(Me.Text, False, m_SiyoFlg, "", "", "", intKseihinFl, 0, 0, m_KouseihinFl, 0, 0, 0, m_NeedTanpinFl)
                usrHin = gusrFK02_Hin

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrHin.HIN_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrHin.HIN_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrHin.HIN_RM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrHin.HIN_NM)
                If m_Nm2Lbl IsNot Nothing Then m_Nm2Lbl.Text = Trim(usrHin.HIN_NM2)
                m_Rm = Trim(usrHin.HIN_RM)
                m_Nm1 = Trim(usrHin.HIN_NM)
                m_Nm2 = Trim(usrHin.HIN_NM2)
            Case CdBoxMstType.Tekiyou
                ' Tekiyou takes neither a use-status filter nor a condition string.
                nRec = FK02_Search_Tekiyou(Me.Text, False)
                usrTekiyou = gusrFK02_Tekiyou

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrTekiyou.TEKI_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrTekiyou.TEKI_CD)
                End If
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrTekiyou.TEKI_NM1)
                If m_Nm2Lbl IsNot Nothing Then m_Nm2Lbl.Text = Trim(usrTekiyou.TEKI_NM2)
                ' The Tekiyou record is read for two names only, so m_Rm is cleared to "" and the
                ' Rm label is not written.
                m_Rm = ""
                m_Nm1 = Trim(usrTekiyou.TEKI_NM1)
                m_Nm2 = Trim(usrTekiyou.TEKI_NM2)
            Case CdBoxMstType.Koza
                ' Koza is checked with m_SiyoFlg, the same filter ShowSansyo passes for this master.
                nRec = FK02_Search_Koza(Me.Text, False, m_SiyoFlg)
                usrKoza = gusrFK02_Koza

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrKoza.KOZA_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrKoza.KOZA_CD)
                End If
                ' The Koza record gives one name, KOZA_NM, which goes to both the Rm and Nm1
                ' outputs; m_Nm2 is cleared.
                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(usrKoza.KOZA_NM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrKoza.KOZA_NM)
                m_Rm = Trim(usrKoza.KOZA_NM)
                m_Nm1 = Trim(usrKoza.KOZA_NM)
                m_Nm2 = ""
            Case CdBoxMstType.Tanto
                ' The two trailing "" arguments are passed in both CdCheck and ShowSansyo, so this
                ' control never narrows a Tanto search by them.
                nRec = FK02_Search_Tanto(Me.Text, False, m_SiyoFlg, "", "")
                usrTanto = gusrFK02_Tanto

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrTanto.TAN_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrTanto.TAN_CD)
                End If
                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(usrTanto.TAN_RM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrTanto.TAN_NM)
                m_Rm = Trim(usrTanto.TAN_RM)
                m_Nm1 = Trim(usrTanto.TAN_NM)
                m_Nm2 = ""
            Case CdBoxMstType.Buka
                ' Buka takes no use-status filter, only a "" condition, in both methods.
                nRec = FK02_Search_Buka(Me.Text, False, "")
                usrBuka = gusrFK02_Buka

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrBuka.BUKA_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrBuka.BUKA_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrBuka.BUKA_RM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrBuka.BUKA_NM)
                m_Rm = Trim(usrBuka.BUKA_RM)
                m_Nm1 = Trim(usrBuka.BUKA_NM)
                m_Nm2 = ""
            Case CdBoxMstType.Jigyou
                ' Jigyou takes only the code and the Boolean.
                nRec = FK02_Search_Jigyou(Me.Text, False)
                usrJigyou = gusrFK02_Jigyou

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrJigyou.JIGYOU_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrJigyou.JIGYOU_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrJigyou.JIGYOU_RM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrJigyou.JIGYOU_NM)
                m_Rm = Trim(usrJigyou.JIGYOU_RM)
                m_Nm1 = Trim(usrJigyou.JIGYOU_NM)
                m_Nm2 = ""
            Case CdBoxMstType.Souko
                ' Souko passes "" here but sirsk_kbn in ShowSansyo.
                nRec = FK02_Search_Souko(Me.Text, False, m_SiyoFlg, "")
                usrSouko = gusrFK02_Souko

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrSouko.SOUKO_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrSouko.SOUKO_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrSouko.SOUKO_RM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrSouko.SOUKO_NM)
                m_Rm = Trim(usrSouko.SOUKO_RM)
                m_Nm1 = Trim(usrSouko.SOUKO_NM)
                m_Nm2 = ""
            Case CdBoxMstType.Tiku
                ' Tiku and the category masters below use gtypBnr_Rec with BNR_CD and BNR_NM. The
                ' one name fills both the Rm and Nm1 outputs, and m_Nm2 is cleared.
                nRec = FK02_Search_Tiku(Me.Text, False)
                usrTiku = gusrFK02_Tiku

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrTiku.BNR_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrTiku.BNR_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrTiku.BNR_NM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrTiku.BNR_NM)
                m_Rm = Trim(usrTiku.BNR_NM)
                m_Nm1 = Trim(usrTiku.BNR_NM)
                m_Nm2 = ""
            Case CdBoxMstType.TokskBnr
                nRec = FK02_Search_TokskBnr(Me.Text, False)
                usrTokskBnr = gusrFK02_TokskBnr

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrTokskBnr.BNR_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrTokskBnr.BNR_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrTokskBnr.BNR_NM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrTokskBnr.BNR_NM)
                m_Rm = Trim(usrTokskBnr.BNR_NM)
                m_Nm1 = Trim(usrTokskBnr.BNR_NM)
                m_Nm2 = ""
            Case CdBoxMstType.SirskBnr
                nRec = FK02_Search_SirskBnr(Me.Text, False)
                usrSirskBnr = gusrFK02_SirskBnr

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrSirskBnr.BNR_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrSirskBnr.BNR_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrSirskBnr.BNR_NM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrSirskBnr.BNR_NM)
                m_Rm = Trim(usrSirskBnr.BNR_NM)
                m_Nm1 = Trim(usrSirskBnr.BNR_NM)
                m_Nm2 = ""
            Case CdBoxMstType.HinBnr1, CdBoxMstType.HinBnr2, CdBoxMstType.HinBnr3, _
                 CdBoxMstType.HinBnr4, CdBoxMstType.HinBnr5, CdBoxMstType.HinBnr6
                ' The level is sent as the text "1" to "6". Level 2 adds the category 1 box text,
                ' and level 3 adds both the category 1 and category 2 texts as conditions; levels
                ' 4 to 6 have no parent condition. The Else branch is reached only for HinBnr6,
                ' because the Case lets no other value in.
                If m_TargetMaster = CdBoxMstType.HinBnr1 Then
                    nRec = FK02_Search_HinBnr("1", Me.Text, False)
                ElseIf m_TargetMaster = CdBoxMstType.HinBnr2 Then
                    nRec = FK02_Search_HinBnr("2", Me.Text, False, GetCondText(m_HinBnrCd1Text))
                ElseIf m_TargetMaster = CdBoxMstType.HinBnr3 Then
                    nRec = FK02_Search_HinBnr("3", Me.Text, False, GetCondText(m_HinBnrCd1Text), GetCondText(m_HinBnrCd2Text))
                ElseIf m_TargetMaster = CdBoxMstType.HinBnr4 Then
                    nRec = FK02_Search_HinBnr("4", Me.Text, False)
                ElseIf m_TargetMaster = CdBoxMstType.HinBnr5 Then
                    nRec = FK02_Search_HinBnr("5", Me.Text, False)
                Else
                    nRec = FK02_Search_HinBnr("6", Me.Text, False)
                End If
                ' All six levels go into the one usrHinBnr field, so a box holds only the record
                ' of its own level.
                usrHinBnr = gusrFK02_HinBnr

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrHinBnr.BNR_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrHinBnr.BNR_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrHinBnr.BNR_NM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrHinBnr.BNR_NM)
                m_Rm = Trim(usrHinBnr.BNR_NM)
                m_Nm1 = Trim(usrHinBnr.BNR_NM)
                m_Nm2 = ""
            Case CdBoxMstType.SoukoBnr
                nRec = FK02_Search_SoukoBnr(Me.Text, False)
                usrSoukoBnr = gusrFK02_SoukoBnr

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrSoukoBnr.BNR_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrSoukoBnr.BNR_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrSoukoBnr.BNR_NM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrSoukoBnr.BNR_NM)
                m_Rm = Trim(usrSoukoBnr.BNR_NM)
                m_Nm1 = Trim(usrSoukoBnr.BNR_NM)
                m_Nm2 = ""
            Case CdBoxMstType.Kaisyu
                nRec = FK02_Search_Kaisyu(Me.Text, False)
                usrKaisyu = gusrFK02_Kaisyu

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrKaisyu.BNR_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrKaisyu.BNR_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrKaisyu.BNR_NM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrKaisyu.BNR_NM)
                m_Rm = Trim(usrKaisyu.BNR_NM)
                m_Nm1 = Trim(usrKaisyu.BNR_NM)
                m_Nm2 = ""
            Case CdBoxMstType.Kousyu
                nRec = FK02_Search_Kousyu(Me.Text, False)
                usrKousyu = gusrFK02_Kousyu

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrKousyu.KOUSYU_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrKousyu.KOUSYU_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrKousyu.KOUSYU_NM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrKousyu.KOUSYU_NM)
                m_Rm = Trim(usrKousyu.KOUSYU_NM)
                m_Nm1 = Trim(usrKousyu.KOUSYU_NM)
                m_Nm2 = ""
            Case CdBoxMstType.Keijou
                ' Keijou and TokskRank pass genmMitTekiDefSet.None as their extra option in both
                ' CdCheck and ShowSansyo.
                nRec = FK02_Search_Keijou(Me.Text, False, FKDef.genmMitTekiDefSet.None)
                usrKeijou = gusrFK02_Keijou

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrKeijou.KEIJOU_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrKeijou.KEIJOU_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrKeijou.KEIJOU_NM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrKeijou.KEIJOU_NM)
                m_Rm = Trim(usrKeijou.KEIJOU_NM)
                m_Nm1 = Trim(usrKeijou.KEIJOU_NM)
                m_Nm2 = ""
            Case CdBoxMstType.TokskRank
                nRec = FK02_Search_ToskRank(Me.Text, False, FKDef.genmMitTekiDefSet.None)
                usrTokskRank = gusrFK02_TokskRank

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrTokskRank.TOKSK_RANK_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrTokskRank.TOKSK_RANK_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrTokskRank.TOKSK_RANK_NM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrTokskRank.TOKSK_RANK_NM)
                m_Rm = Trim(usrTokskRank.TOKSK_RANK_NM)
                m_Nm1 = Trim(usrTokskRank.TOKSK_RANK_NM)
                m_Nm2 = ""
            Case CdBoxMstType.Hyoumen
                nRec = FK02_Search_Hyoumen(Me.Text, False)
                usrHyoumen = gusrFK02_Hyoumen

                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrHyoumen.HYOMEN_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrHyoumen.HYOMEN_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrHyoumen.HYOMEN_NM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrHyoumen.HYOMEN_NM)
                ' The Nm2 label shows METUKE rather than a name. A zero is written as the fixed
                ' text "0.000", and any other value is written through its default conversion to
                ' String.
                If m_Nm2Lbl IsNot Nothing Then
                    '桁数が少ないため0.000にしていたが、表示を変更でき
                    If usrHyoumen.METUKE = 0 Then
                        m_Nm2Lbl.Text = "0.000"
                    Else
                        m_Nm2Lbl.Text = usrHyoumen.METUKE
                    End If
                End If

                m_Rm = Trim(usrHyoumen.HYOMEN_NM)
                m_Nm1 = Trim(usrHyoumen.HYOMEN_NM)
                ' m_Nm2 follows the same rule as the label, so callers reading m_Nm2 see "0.000"
                ' for a zero METUKE.
                If usrHyoumen.METUKE = 0 Then
                    m_Nm2 = "0.000"
                Else
                    m_Nm2 = usrHyoumen.METUKE
                End If
            Case CdBoxMstType.Kakousyu
                nRec = FK02_Search_KakouSyu(Me.Text, False)
                usrKakousyu = gusrFK02_KakouSyu

                ' Kakousyu reads gtypBnr_Rec like the category masters and fills m_Rm and m_Nm1
                ' from BNR_NM.
                If (nRec <> 15 Or m_InvalidCdClear) AndAlso (Me.Text.Trim <> usrKakousyu.BNR_CD.Trim) Then
                    Me.Modified = True
                    Me.Text = Trim(usrKakousyu.BNR_CD)
                End If
                If m_RmLbl IsNot Nothing Then m_RmLbl.Text = Trim(usrKakousyu.BNR_NM)
                If m_Nm1Lbl IsNot Nothing Then m_Nm1Lbl.Text = Trim(usrKakousyu.BNR_NM)
                m_Rm = Trim(usrKakousyu.BNR_NM)
                m_Nm1 = Trim(usrKakousyu.BNR_NM)
        End Select
    End Sub

    ''' <summary>参照画面を表示する
    ''' </summary>
    ''' <param name="e">キーイベントデータ</param>
    Public Sub ShowSansyo(e As KeyEventArgs)
        Dim nRec As Integer
        Dim sirsk_kbn As String
        ' A local flag, separate from the m_SansyoSelected field, that decides whether
        ' SansyoSelected is raised at the end.
        Dim m_bolSansyoSelected As Boolean = False
        ' Starts from the current Modified state, so an edit made before the screen opened still
        ' counts after the selection writes Text.
        Dim bolChangeText As Boolean = Me.Modified
        'キー押下
        Select Case e.KeyCode
            ' Only F4 (from DropDownOpening) and Space (from KeyPress) open a reference screen.
            ' Any other KeyCode falls to Case Else, and nothing changes and no event is raised.
            Case Keys.F4, Keys.Space
                ' A zero gunyKNSK_INIT_JIGYOU sends "" as sirsk_kbn. Otherwise gstrInpJigyou is
                ' passed to the Toksk, Seqsk, Sirsk, Sihsk, Nounyu, Chokuso, Hin and Souko
                ' searches below.
                If gunyKNSK_INIT_JIGYOU = 0 Then
                    sirsk_kbn = ""
                Else
                    sirsk_kbn = gstrInpJigyou
                End If
                Select Case m_TargetMaster
                    Case CdBoxMstType.Toksk
                        ' With m_SeqSansyoGamen True, a Toksk box opens the Seqsk search instead.
                        ' On success the Seqsk global is assigned to gusrFK02_Toksk, so the shared
                        ' block below reads the chosen record through gusrFK02_Toksk, and any
                        ' other reader of that global sees it too.
                        If m_SeqSansyoGamen = False Then

                            nRec = FK02_Search_Toksk(Me.Text, True, m_SiyoFlg, sirsk_kbn)
                        Else
                            nRec = FK02_Search_Seqsk(Me.Text, True, m_SiyoFlg, sirsk_kbn)
                            ' Only a successful Seqsk search writes gusrFK02_Toksk. On any other
                            ' result the global is left as it was, and the nRec test below skips
                            ' the update.
                            If nRec = 0 Then
                                gusrFK02_Toksk = gusrFK02_Seqsk

                            End If

                        End If
                        ' A result of 0 is the only one treated as a selection. Any other value
                        ' leaves Text, the labels and the usr* fields as they were, and no event
                        ' is raised.
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrToksk = gusrFK02_Toksk
                            With usrToksk
                                ' Compares untrimmed values. bolChangeText becomes True when the
                                ' chosen code differs from the text; otherwise it keeps the
                                ' earlier Modified state.
                                If Me.Text <> .TOKSK_CD Then bolChangeText = True
                                ' Unlike CdCheck, ShowSansyo writes the code and the m_Rm, m_Nm1
                                ' and m_Nm2 strings without Trim; only the labels are trimmed.
                                Me.Text = .TOKSK_CD
                                m_Rm = .TOKSK_RM
                                m_Nm1 = .TOKSK_NM1
                                m_Nm2 = .TOKSK_NM2
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.TOKSK_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.TOKSK_NM1)
                                If Not m_Nm2Lbl Is Nothing Then m_Nm2Lbl.Text = Trim(.TOKSK_NM2)
                                ' Applies the combined flag again after Text was written. Example:
                                ' with Modified False and text "A1", choosing "A2" gives True,
                                ' while choosing "A1" again leaves it False.
                                Modified = bolChangeText
                                ' Selects the whole code so the next keystroke replaces it, as
                                ' HighlightText does on focus.
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Seqsk
                        ' Seqsk boxes always open the Seqsk search, whatever m_SeqSansyoGamen
                        ' holds.
                        nRec = FK02_Search_Seqsk(Me.Text, True, m_SiyoFlg, sirsk_kbn)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrSeqsk = gusrFK02_Seqsk
                            With usrSeqsk
                                If Me.Text <> .SEQSK_CD Then bolChangeText = True
                                Me.Text = .SEQSK_CD
                                m_Rm = .SEQSK_RM
                                m_Nm1 = .SEQSK_NM1
                                m_Nm2 = .SEQSK_NM2
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.SEQSK_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.SEQSK_NM1)
                                If Not m_Nm2Lbl Is Nothing Then m_Nm2Lbl.Text = Trim(.SEQSK_NM2)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Sirsk
                        ' The same switch works for Sirsk boxes: with m_SeqSansyoGamen True the
                        ' Sihsk search runs and its result is assigned to gusrFK02_Sirsk before
                        ' the shared block.
                        If m_SeqSansyoGamen = False Then

                            nRec = FK02_Search_Sirsk(Me.Text, True, m_SiyoFlg, sirsk_kbn)
                            If nRec = 0 Then
                                ' This early assignment is made again by the shared block below
                                ' whenever nRec is 0.
                                usrSirsk = gusrFK02_Sirsk
                            End If
                        Else
                            nRec = FK02_Search_Sihsk(Me.Text, True, m_SiyoFlg, sirsk_kbn)
                            If nRec = 0 Then

                                gusrFK02_Sirsk = gusrFK02_Sihsk

                            End If

                        End If

                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrSirsk = gusrFK02_Sirsk
                            With usrSirsk
                                If Me.Text <> .SIRSK_CD Then bolChangeText = True
                                Me.Text = .SIRSK_CD
                                m_Rm = .SIRSK_RM
                                m_Nm1 = .SIRSK_NM1
                                m_Nm2 = .SIRSK_NM2
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.SIRSK_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.SIRSK_NM1)
                                If Not m_Nm2Lbl Is Nothing Then m_Nm2Lbl.Text = Trim(.SIRSK_NM2)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Sihsk
                        ' A Sihsk box always opens the Sihsk search and fills usrSihsk, not
                        ' usrSirsk.
                        nRec = FK02_Search_Sihsk(Me.Text, True, m_SiyoFlg, sirsk_kbn)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrSihsk = gusrFK02_Sihsk
                            With usrSihsk
                                If Me.Text <> .SIHSK_CD Then bolChangeText = True
                                Me.Text = .SIHSK_CD
                                m_Rm = .SIHSK_RM
                                m_Nm1 = .SIHSK_NM1
                                m_Nm2 = .SIHSK_NM2
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.SIHSK_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.SIHSK_NM1)
                                If Not m_Nm2Lbl Is Nothing Then m_Nm2Lbl.Text = Trim(.SIHSK_NM2)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Nounyu
                        nRec = FK02_Search_Nounyusaki("", Me.Text, True, m_SiyoFlg, sirsk_kbn)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrNounyu = gusrFK02_Nounyu
                            With usrNounyu
                                If Me.Text <> .NOUNYU_CD Then bolChangeText = True
                                Me.Text = .NOUNYU_CD
                                m_Rm = .NOUNYU_RM
                                m_Nm1 = .NOUNYU_NM1
                                m_Nm2 = .NOUNYU_NM2
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.NOUNYU_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.NOUNYU_NM1)
                                If Not m_Nm2Lbl Is Nothing Then m_Nm2Lbl.Text = Trim(.NOUNYU_NM2)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Genba
                        ' Genba uses the text of the orgTokskCdText box but not sirsk_kbn.
                        nRec = FK02_Search_Genba(GetCondText(m_TokskCdText), Me.Text, True, m_SiyoFlg)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrGenba = gusrFK02_Genba
                            With usrGenba
                                If Me.Text <> .GENBA_CD Then bolChangeText = True
                                Me.Text = .GENBA_CD
                                m_Rm = .GENBA_RM
                                m_Nm1 = .GENBA_NM1
                                m_Nm2 = .GENBA_NM2
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.GENBA_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.GENBA_NM1)
                                If Not m_Nm2Lbl Is Nothing Then m_Nm2Lbl.Text = Trim(.GENBA_NM2)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Chokuso
                        nRec = FK02_Search_Chokuso("", Me.Text, True, m_SiyoFlg, sirsk_kbn)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrChokuso = gusrFK02_Chokuso
                            With usrChokuso
                                If Me.Text <> .CHOKUSO_CD Then bolChangeText = True
                                Me.Text = .CHOKUSO_CD
                                m_Rm = .CHOKUSO_RM
                                m_Nm1 = .CHOKUSO_NM1
                                m_Nm2 = .CHOKUSO_NM2
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.CHOKUSO_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.CHOKUSO_NM1)
                                If Not m_Nm2Lbl Is Nothing Then m_Nm2Lbl.Text = Trim(.CHOKUSO_NM2)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Unsou
                        ' Unsou sets both m_Rm and m_Nm1 from UNSOU_NM and writes both labels;
                        ' m_Nm2 is not assigned here.
                        nRec = FK02_Search_Unsou(Me.Text, True, m_SiyoFlg)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrUnsou = gusrFK02_Unsou
                            With usrUnsou
                                If Me.Text <> .UNSOU_CD Then bolChangeText = True
                                Me.Text = .UNSOU_CD
                                m_Rm = .UNSOU_NM
                                m_Nm1 = .UNSOU_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.UNSOU_NM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.UNSOU_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Soufu
                        nRec = FK02_Search_Soufu(Me.Text, True, m_SiyoFlg)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrSoufu = gusrFK02_Soufu
                            With usrSoufu
                                If Me.Text <> .SOUFU_CD Then bolChangeText = True
                                Me.Text = .SOUFU_CD
                                m_Rm = .SOUFU_RM
                                m_Nm1 = .SOUFU_NM1
                                m_Nm2 = .SOUFU_NM2
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.SOUFU_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.SOUFU_NM1)
                                If Not m_Nm2Lbl Is Nothing Then m_Nm2Lbl.Text = Trim(.SOUFU_NM2)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Hin
                        ' The two calls differ only in the stock flag, 1 or 0. Unlike CdCheck,
                        ' they pass sirsk_kbn and the lock and lot options.
                        If m_ZaikoYou = True Then
                            nRec = FK02_Search_Hin(Me.Text, True, m_SiyoFlg, "", "", sirsk_kbn, 1, 0, 0, m_KouseihinFl, m_KouseihinFLock, m_LotFl, m_LotFlLock, m_NeedTanpinFl)
                        Else
                            nRec = FK02_Search_Hin(Me.Text, True, m_SiyoFlg, "", "", sirsk_kbn, 0, 0, 0, m_KouseihinFl, m_KouseihinFLock, m_LotFl, m_LotFlLock, m_NeedTanpinFl)
                        End If
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrHin = gusrFK02_Hin
                            With usrHin
                                If Me.Text <> .HIN_CD Then bolChangeText = True
                                Me.Text = .HIN_CD
                                m_Rm = .HIN_RM
                                m_Nm1 = .HIN_NM
                                m_Nm2 = .HIN_NM2
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.HIN_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.HIN_NM)
                                If Not m_Nm2Lbl Is Nothing Then m_Nm2Lbl.Text = Trim(.HIN_NM2)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Tekiyou
                        ' Tekiyou fills only the two names and their labels; m_Rm and the Rm label
                        ' are not written.
                        nRec = FK02_Search_Tekiyou(Me.Text, True)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrTekiyou = gusrFK02_Tekiyou
                            With usrTekiyou
                                If Me.Text <> .TEKI_CD Then bolChangeText = True
                                Me.Text = .TEKI_CD
                                m_Nm1 = .TEKI_NM1
                                m_Nm2 = .TEKI_NM2
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.TEKI_NM1)
                                If Not m_Nm2Lbl Is Nothing Then m_Nm2Lbl.Text = Trim(.TEKI_NM2)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Koza
                        ' KOZA_NM fills both m_Rm and m_Nm1, as in CdCheck.
                        nRec = FK02_Search_Koza(Me.Text, True, m_SiyoFlg)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrKoza = gusrFK02_Koza
                            With usrKoza
                                If Me.Text <> .KOZA_CD Then bolChangeText = True
                                Me.Text = .KOZA_CD
                                m_Rm = .KOZA_NM
                                m_Nm1 = .KOZA_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.KOZA_NM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.KOZA_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Tanto
                        nRec = FK02_Search_Tanto(Me.Text, True, m_SiyoFlg, "", "")
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrTanto = gusrFK02_Tanto
                            With usrTanto
                                If Me.Text <> .TAN_CD Then bolChangeText = True
                                Me.Text = .TAN_CD
                                m_Rm = .TAN_RM
                                m_Nm1 = .TAN_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.TAN_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.TAN_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Buka
                        nRec = FK02_Search_Buka(Me.Text, True, "")
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrBuka = gusrFK02_Buka
                            With usrBuka
                                If Me.Text <> .BUKA_CD Then bolChangeText = True
                                Me.Text = .BUKA_CD
                                m_Rm = .BUKA_RM
                                m_Nm1 = .BUKA_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.BUKA_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.BUKA_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Jigyou
                        nRec = FK02_Search_Jigyou(Me.Text, True)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrJigyou = gusrFK02_Jigyou
                            With usrJigyou
                                If Me.Text <> .JIGYOU_CD Then bolChangeText = True
                                Me.Text = .JIGYOU_CD
                                m_Rm = .JIGYOU_RM
                                m_Nm1 = .JIGYOU_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.JIGYOU_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.JIGYOU_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Souko
                        ' Souko passes sirsk_kbn here, while CdCheck passes "".
                        nRec = FK02_Search_Souko(Me.Text, True, m_SiyoFlg, sirsk_kbn)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrSouko = gusrFK02_Souko
                            With usrSouko
                                If Me.Text <> .SOUKO_CD Then bolChangeText = True
                                Me.Text = .SOUKO_CD
                                m_Rm = .SOUKO_RM
                                m_Nm1 = .SOUKO_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.SOUKO_RM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.SOUKO_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Tiku
                        ' From here, the category-style masters write only m_Rm and the Rm label
                        ' from a selection. m_Nm1 and the Nm1 label keep their earlier values
                        ' until CdCheck fills them.
                        nRec = FK02_Search_Tiku(Me.Text, True)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrTiku = gusrFK02_Tiku
                            With usrTiku
                                If Me.Text <> .BNR_CD Then bolChangeText = True
                                Me.Text = .BNR_CD
                                m_Rm = .BNR_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.BNR_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.TokskBnr
                        nRec = FK02_Search_TokskBnr(Me.Text, True)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrTokskBnr = gusrFK02_TokskBnr
                            With usrTokskBnr
                                If Me.Text <> .BNR_CD Then bolChangeText = True
                                Me.Text = .BNR_CD
                                m_Rm = .BNR_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.BNR_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.SirskBnr
                        nRec = FK02_Search_SirskBnr(Me.Text, True)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrSirskBnr = gusrFK02_SirskBnr
                            With usrSirskBnr
                                If Me.Text <> .BNR_CD Then bolChangeText = True
                                Me.Text = .BNR_CD
                                m_Rm = .BNR_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.BNR_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.HinBnr1, CdBoxMstType.HinBnr2, CdBoxMstType.HinBnr3, _
                         CdBoxMstType.HinBnr4, CdBoxMstType.HinBnr5, CdBoxMstType.HinBnr6
                        ' The levels map the same way as in CdCheck: the category 1 and 2 boxes
                        ' narrow levels 2 and 3.
                        If m_TargetMaster = CdBoxMstType.HinBnr1 Then
                            nRec = FK02_Search_HinBnr("1", Me.Text, True)
                        ElseIf m_TargetMaster = CdBoxMstType.HinBnr2 Then
                            nRec = FK02_Search_HinBnr("2", Me.Text, True, GetCondText(m_HinBnrCd1Text))
                        ElseIf m_TargetMaster = CdBoxMstType.HinBnr3 Then
                            nRec = FK02_Search_HinBnr("3", Me.Text, True, GetCondText(m_HinBnrCd1Text), GetCondText(m_HinBnrCd2Text))
                        ElseIf m_TargetMaster = CdBoxMstType.HinBnr4 Then
                            nRec = FK02_Search_HinBnr("4", Me.Text, True)
                        ElseIf m_TargetMaster = CdBoxMstType.HinBnr5 Then
                            nRec = FK02_Search_HinBnr("5", Me.Text, True)
                        Else
                            nRec = FK02_Search_HinBnr("6", Me.Text, True)
                        End If
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrHinBnr = gusrFK02_HinBnr
                            With usrHinBnr
                                If Me.Text <> .BNR_CD Then bolChangeText = True
                                Me.Text = .BNR_CD
                                m_Rm = .BNR_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.BNR_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.SoukoBnr
                        nRec = FK02_Search_SoukoBnr(Me.Text, True)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrSoukoBnr = gusrFK02_SoukoBnr
                            With usrSoukoBnr
                                If Me.Text <> .BNR_CD Then bolChangeText = True
                                Me.Text = .BNR_CD
                                m_Rm = .BNR_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.BNR_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Kaisyu
                        nRec = FK02_Search_Kaisyu(Me.Text, True)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrKaisyu = gusrFK02_Kaisyu
                            With usrKaisyu
                                If Me.Text <> .BNR_CD Then bolChangeText = True
                                Me.Text = .BNR_CD
                                m_Rm = .BNR_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.BNR_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Kousyu
                        nRec = FK02_Search_Kousyu(Me.Text, True)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrKousyu = gusrFK02_Kousyu
                            With usrKousyu
                                If Me.Text <> .KOUSYU_CD Then bolChangeText = True
                                Me.Text = .KOUSYU_CD
                                m_Rm = .KOUSYU_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.KOUSYU_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Keijou
                        nRec = FK02_Search_Keijou(Me.Text, True, FKDef.genmMitTekiDefSet.None)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrKeijou = gusrFK02_Keijou
                            With usrKeijou
                                If Me.Text <> .KEIJOU_CD Then bolChangeText = True
                                Me.Text = .KEIJOU_CD
                                m_Rm = .KEIJOU_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.KEIJOU_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.TokskRank
                        nRec = FK02_Search_ToskRank(Me.Text, True, FKDef.genmMitTekiDefSet.None)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrTokskRank = gusrFK02_TokskRank
                            With usrTokskRank
                                If Me.Text <> .TOKSK_RANK_CD Then bolChangeText = True
                                Me.Text = .TOKSK_RANK_CD
                                m_Rm = .TOKSK_RANK_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.TOKSK_RANK_NM)
                                Modified = bolChangeText
                                SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Hyoumen
                        nRec = FK02_Search_Hyoumen(Me.Text, True)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrHyoumen = gusrFK02_Hyoumen
                            With usrHyoumen
                                If Me.Text <> .HYOMEN_CD Then bolChangeText = True
                                Me.Text = .HYOMEN_CD
                                ' m_Nm2 gets METUKE with the same zero rule as CdCheck, "0.000"
                                ' for zero.
                                m_Rm = .HYOMEN_NM
                                '桁数が少ないため0.000にしていたが、表示を変更でき
                                If usrHyoumen.METUKE = 0 Then
                                    m_Nm2 = "0.000"
                                Else
                                    m_Nm2 = usrHyoumen.METUKE
                                End If

                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.HYOMEN_NM)
                                Modified = bolChangeText
                                SelectAll()
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.HYOMEN_NM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.HYOMEN_NM)
                                If Not m_Nm2Lbl Is Nothing Then
                                    '桁数が少ないため0.000にしていたが、表示を変更でき
                                    If usrHyoumen.METUKE = 0 Then
                                        m_Nm2Lbl.Text = "0.000"
                                    Else
                                        m_Nm2Lbl.Text = usrHyoumen.METUKE
                                    End If
                                End If

                            End With
                        End If
                    Case CdBoxMstType.Kakousyu
                        nRec = FK02_Search_KakouSyu(Me.Text, True)
                        If nRec = 0 Then
                            m_bolSansyoSelected = True

                            usrKakousyu = gusrFK02_KakouSyu
                            With usrKakousyu
                                If Me.Text <> .BNR_CD Then bolChangeText = True
                                Me.Text = .BNR_CD
                                m_Rm = .BNR_NM
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.BNR_NM)
                                Modified = bolChangeText
                                SelectAll()
                                If Not m_RmLbl Is Nothing Then m_RmLbl.Text = Trim(.BNR_NM)
                                If Not m_Nm1Lbl Is Nothing Then m_Nm1Lbl.Text = Trim(.BNR_NM)
                            End With
                        End If

                End Select
            Case Else
        End Select
        '//参照画面より選択された場合、他でのフォーム処理のためイベントを発生
        If m_bolSansyoSelected = True Then RaiseEvent_SansyoSelected(Me.Text)

    End Sub
    ''' <summary>CdBox入力中に半角の単引用符'が入力されたらキャンセルするEvent</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Ctl_CdBox_TextChanging(sender As Object, e As GrapeCity.Win.Editors.TextChangingEventArgs) Handles Me.TextChanging
        ' e.Result is the text the change would produce, so a single quote anywhere in it, whether
        ' typed, pasted or set from code, cancels the whole change. This rule also keeps the
        ' quote-only m_PreVal value set by orgTargetMaster out of reach.
        If e.Result.IndexOf("'") <> -1 Then
            MessageBox.Show("半角のシングルクォーテーション[']は入力できません" & vbNewLine & _
                           "別の文字（全角のシングルクォーテーション[’]など）を使用してください", _
                           "入力禁止文字", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Cancelling after the message leaves the previous text in the box unchanged.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>マスタ種別</summary>
    Public Enum CdBoxMstType As Integer
        ''' <summary>
        ''' These fixed integers are what m_TargetMaster holds. SubChangeCdBoxMstType, CdCheck and
        ''' ShowSansyo each need a Case for a value: a value missing from one of them gets no edit
        ''' settings, no check or no reference screen in that method.
        ''' </summary>
        Toksk = 0
        Seqsk = 1
        Sirsk = 2
        Sihsk = 3
        Nounyu = 4
        Chokuso = 5
        Unsou = 6
        Soufu = 7
        Hin = 8
        Tekiyou = 9
        Koza = 10
        Tanto = 11
        Buka = 12
        Jigyou = 13
        Souko = 14
        Tiku = 15
        TokskBnr = 16
        SirskBnr = 17
        ''' <summary>
        ''' The six category levels are numbered 18 to 23 in a row, but CdCheck and ShowSansyo pick
        ''' the level by comparing against each member by name, not by arithmetic on these numbers.
        ''' </summary>
        HinBnr1 = 18
        HinBnr2 = 19
        HinBnr3 = 20
        HinBnr4 = 21
        HinBnr5 = 22
        HinBnr6 = 23
        SoukoBnr = 24
        Kaisyu = 25
        Kousyu = 26
        Keijou = 27
        TokskRank = 28
        Hyoumen = 29
        Kakousyu = 30
        ''' <summary>
        ''' 現場 (M33_GENBA): looked up with the customer code from orgTokskCdText.
        ''' </summary>
        Genba = 31
    End Enum

End Class
