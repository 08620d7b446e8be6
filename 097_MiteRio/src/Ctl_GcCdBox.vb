' Implements a code entry box that checks a typed code against one of many master tables and shows
' the matching names in labels the form supplies. The master chosen through orgTargetMaster sets
' the length and format rules in SubChangeCdBoxMstType, and it picks the branch taken by CdCheck
' and by ShowSansyo. CdCheck runs from Validating, but only when Text differs from the value
' checked last time. It copies the FK02 global record for that master into the matching usr*
' field, then fills m_Rm, m_Nm1, m_Nm2 and the linked labels. ShowSansyo runs from a space key or
' the drop-down button and runs the same FK02 search with its second argument True. A result of 0
' applies the record and raises SansyoSelected. Focus, leave and read-only changes switch between
' three color pairs taken from CtlDef.
Imports System.ComponentModel
Imports FK01
Imports FK02
Imports GrapeCity.Win.Editors

''' <summary>
''' Every lookup reads results from FK02 globals right after calling the FK02 search, so each branch
''' depends on that search having filled its global record before the copy into the usr* field.
''' </summary>
Public Class Ctl_GcCdBox
    Inherits GrapeCity.Win.Editors.GcTextBox

    ''' <summary>
    ''' The six color fields are copied from CtlDef once in initializeCollections. After that only
    ''' Enter, Leave and ReadOnlyChanged apply them, so a derived class can override the defaults by
    ''' setting these after construction.
    ''' </summary>
    Protected m_focusForeColor As Color
    Protected m_focusBackColor As Color
    Protected m_unfocusForeColor As Color
    Protected m_unfocusBackColor As Color
    Protected m_lockedForeColor As Color
    Protected m_lockedBackColor As Color
    ''' <summary>
    ''' Holds Text exactly as it stood when CdCheck began, before the looked-up code may replace it,
    ''' so a caller can still see what the user typed after validation rewrote the box.
    ''' </summary>
    Public m_PreCheckCd As String

    ''' <summary>
    ''' The designer-style constructor empties SideButtons before initializeCollections adds one
    ''' DropDownButton, so the box ends up with just that button.
    ''' </summary>
    Public Sub New()
        ' With this flag False, the lookup for the Toksk and Sirsk masters searches their own
        ' tables rather than the Seqsk or Sihsk tables.
        m_SeqSansyoGamen = False
        Me.SideButtons.Clear()

        '初期値設定
        initializeCollections()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this overload does not clear SideButtons before
    ''' initializeCollections adds the DropDownButton.
    ''' </summary>
    Public Sub New(ByVal container As IContainer)
        m_SeqSansyoGamen = False
        '初期値設定
        initializeCollections()
    End Sub

    ''' <summary>
    ''' Sets every default in one place so both constructors agree. The master is set through
    ''' SubChangeCdBoxMstType rather than the orgTargetMaster setter, so m_PreVal is left as Nothing
    ''' here.
    ''' </summary>
    Private Sub initializeCollections()
        ' Color defaults are copied by value from CtlDef, so later changes to CtlDef do not reach
        ' controls that already exist.
        m_focusForeColor = CtlDef.focusForeColor
        m_focusBackColor = CtlDef.focusBackColor
        m_unfocusForeColor = CtlDef.unfocusForeColor
        m_unfocusBackColor = CtlDef.unfocusBackColor
        m_lockedForeColor = CtlDef.lockedForeColor
        m_lockedBackColor = CtlDef.lockedBackColor

        ' Toksk is the default master. Because m_PreVal stays Nothing and VB string equality
        ' treats Nothing like "", leaving a fresh, untouched empty box matches m_PreVal in
        ' Validating, so no lookup runs.
        m_TargetMaster = CdBoxMstType.Toksk
        ' This applies the MaxLength, Format and ImeMode for the default master. Skipping the call
        ' would leave the base control's own limits in force until orgTargetMaster is set.
        SubChangeCdBoxMstType()
        Me.Height = 19
        Me.HighlightText = True
        Me.ContentAlignment = ContentAlignment.MiddleLeft
        Me.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        ' MaxLength is counted in bytes from here on, so the limits set per master in
        ' SubChangeCdBoxMstType, such as 14 or 4, are byte counts, not character counts.
        Me.MaxLengthUnit = LengthUnit.Byte
        Me.Ellipsis = EllipsisMode.EllipsisEnd
        ' Line breaks are cut from input, so a pasted multi-line value becomes a single line code
        ' before any lookup sees it.
        Me.AcceptsCrLf = CrLfMode.Cut
        ' This button's DropDownOpening is intercepted below and redirected to ShowSansyo, so it
        ' never opens a drop-down list of its own.
        Me.SideButtons.Add(New DropDownButton)
        Me.FlatStyle = FlatStyleEx.Popup
        ' By default Validating runs CdCheck, CdCheck may replace an unmatched code with the
        ' record's code, and a space key opens the lookup.
        m_NeedValidCheck = True
        m_InvalidCdClear = True
        m_NeedKeyDownSansyo = True
        ' The usage filter starts at SiyoAll and is passed to every FK02 search here that takes
        ' such an argument.
        m_SiyoFlg = FK02Siyokbn.SiyoAll
        m_ZaikoYou = False
        ' -1 is passed straight through to FK02_Search_Hin by CdCheck. ShowSansyo passes its own
        ' -1 and ignores this field.
        m_KouseihinFl = -1
    End Sub

    ''' <summary>
    ''' Raised only by ShowSansyo after a record has been applied, with the box itself as sender and
    ''' the chosen code as Cd. CdCheck does not raise it.
    ''' </summary>
    Public Event SansyoSelected(ByRef sender As Object, Cd As String)

    ''' <summary>
    ''' Public so other code can raise SansyoSelected for this box with a code of its choosing. It
    ''' passes Me as the sender.
    ''' </summary>
    Public Sub RaiseEvent_SansyoSelected(ByVal PI_Cd As String)

        RaiseEvent SansyoSelected(Me, PI_Cd)

    End Sub
    ''----------------------------------------------------
    ''プロパティ
    ''----------------------------------------------------

    Public Enum CdBoxMstType
        Toksk               '得意先
        Seqsk               '請求先
        Sirsk               '仕入先
        Sihsk               '支払先
        Nounyu              '納入先
        Chokuso             '直送先
        Unsou               '運送会社
        Soufu               '送付区分
        Hin                 '品
        Tekiyou             '摘要
        Koza                '口座
        Tanto               '担当
        Buka                '部課
        Jigyou              '事業部
        Souko               '倉庫
        Tiku                '地区
        TokskBnr            '得意先分類
        SirskBnr            '仕入先分類
        HinBnr1             '品分類１
        HinBnr2             '品分類２
        HinBnr3             '品分類３
        HinBnr4             '品分類４
        HinBnr5             '品分類５
        HinBnr6             '品分類６
        SoukoBnr            '倉庫分類
        Kaisyu              '回収区分
    End Enum
    ''' <summary>
    ''' The three label references are optional. Each lookup writes to a label only when it is not
    ''' Nothing, so a form can link any subset of the three.
    ''' </summary>
    Protected m_RmLbl As Label
    Public Property orgLabelRm() As Label
        Get
            Return Me.m_RmLbl
        End Get
        Set(ByVal Value As Label)
            Me.m_RmLbl = Value
        End Set
    End Property
    Protected m_Nm1Lbl As Label
    Public Property orgLabelNm1() As Label
        Get
            Return Me.m_Nm1Lbl
        End Get
        Set(ByVal Value As Label)
            Me.m_Nm1Lbl = Value
        End Set
    End Property
    Protected m_Nm2Lbl As Label
    Public Property orgLabelNm2() As Label
        Get
            Return Me.m_Nm2Lbl
        End Get
        Set(ByVal Value As Label)
            Me.m_Nm2Lbl = Value
        End Set
    End Property
    Protected m_KrmLbl As Label

    ''' <summary>
    ''' This one value selects the branch in SubChangeCdBoxMstType, CdCheck and ShowSansyo. All
    ''' three cover every member of CdBoxMstType.
    ''' </summary>
    Protected m_TargetMaster As CdBoxMstType
    Public Property orgTargetMaster() As CdBoxMstType
        Get
            Return Me.m_TargetMaster
        End Get
        Set(ByVal Value As CdBoxMstType)
            ' The new master is stored before SubChangeCdBoxMstType runs because that method reads
            ' m_TargetMaster to pick its limits.
            Me.m_TargetMaster = Value
            ' A run of apostrophes is stored as the last checked value. The TextChanging handler
            ' cancels any edit that contains an apostrophe, so typed text cannot equal it, and the
            ' next Validating runs CdCheck against the new master.
            m_PreVal = "''''''''''''''''''''"
            SubChangeCdBoxMstType()
        End Set
    End Property
    ''' <summary>
    ''' Sets input limits per master. Each of the 26 members of CdBoxMstType has a case. Masters
    ''' whose lookups use the shared FK01 character set take Format and ImeMode from
    ''' gusrEditerCharSet_MstCd, and the rest get a fixed Format with the IME disabled.
    ''' </summary>
    Protected Sub SubChangeCdBoxMstType()
        Select Case m_TargetMaster
            Case CdBoxMstType.Toksk, CdBoxMstType.Seqsk             '得意先
                ' Both Toksk and Seqsk allow 14 bytes and use the shared FK01 master-code
                ' character set.
                Me.MaxLength = 14
                Me.Format = FK01.gusrEditerCharSet_MstCd.Format
                Me.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
            Case CdBoxMstType.Sirsk, CdBoxMstType.Sihsk             '仕入先
                Me.MaxLength = 14
                Me.Format = FK01.gusrEditerCharSet_MstCd.Format
                Me.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
            Case CdBoxMstType.Nounyu             '納入先
                Me.MaxLength = 14
                Me.Format = FK01.gusrEditerCharSet_MstCd.Format
                Me.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
            Case CdBoxMstType.Chokuso             '直送先
                Me.MaxLength = 14
                Me.Format = FK01.gusrEditerCharSet_MstCd.Format
                Me.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
            ' Unsou and Soufu keep the 14-byte length of the party masters but use the fixed "Aa9"
            ' format with the IME disabled.
            Case CdBoxMstType.Unsou             '運送会社
                Me.MaxLength = 14
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9"
            Case CdBoxMstType.Soufu             '送付区分
                Me.MaxLength = 14
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9"
            Case CdBoxMstType.Hin             '品
                ' Hin is the longest code at 20 bytes, and it still uses the FK01 master-code
                ' character set.
                Me.MaxLength = 20
                Me.Format = FK01.gusrEditerCharSet_MstCd.Format
                Me.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
            Case CdBoxMstType.Tekiyou             '摘要
                ' Tekiyou and Koza use "Aa9" like Unsou, but with shorter limits of 7 and 4 bytes.
                Me.MaxLength = 7
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9"
            Case CdBoxMstType.Koza             '口座
                Me.MaxLength = 4
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9"
            ' From Tanto onward the masters use "Aa9#" with IME disabled. All of them are 4 bytes
            ' except Jigyou.
            Case CdBoxMstType.Tanto             '担当
                Me.MaxLength = 4
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9#"
            Case CdBoxMstType.Buka             '部課
                Me.MaxLength = 4
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9#"
            Case CdBoxMstType.Jigyou             '事業
                ' Jigyou is the only master limited to 2 bytes.
                Me.MaxLength = 2
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9#"
            Case CdBoxMstType.Souko             '倉庫
                Me.MaxLength = 4
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9#"
            Case CdBoxMstType.Tiku             '地区
                Me.MaxLength = 4
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9#"
            Case CdBoxMstType.TokskBnr             '得意先分類
                Me.MaxLength = 4
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9#"
            Case CdBoxMstType.SirskBnr             '仕入先分類
                Me.MaxLength = 4
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9#"
            ' All six Hin classification masters share one limit here. They are told apart only
            ' when CdCheck and ShowSansyo pick the digit passed to FK02_Search_HinBnr.
            Case CdBoxMstType.HinBnr1, CdBoxMstType.HinBnr2, CdBoxMstType.HinBnr3, CdBoxMstType.HinBnr4, CdBoxMstType.HinBnr5, CdBoxMstType.HinBnr6             '品分類
                Me.MaxLength = 4
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9#"
            Case CdBoxMstType.SoukoBnr             '倉庫分類
                Me.MaxLength = 4
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9#"
            Case CdBoxMstType.Kaisyu             '回収区分
                Me.MaxLength = 4
                Me.ImeMode = ImeMode.Disable
                Me.Format = "Aa9#"
        End Select
    End Sub

    ''' <summary>
    ''' When False, Validating returns at once, so neither CdCheck nor the m_PreVal update runs.
    ''' Labels then change only through ShowSansyo or a direct CdCheck call.
    ''' </summary>
    Protected m_NeedValidCheck As Boolean
    Public Property orgNeedValidCheck() As Boolean
        Get
            Return Me.m_NeedValidCheck
        End Get
        Set(ByVal Value As Boolean)
            Me.m_NeedValidCheck = Value
        End Set
    End Property
    ''' <summary>
    ''' Used in CdCheck together with the search result. When True, the box text is replaced by the
    ''' record's code even when the search returns 15. When False, a result of 15 leaves the typed
    ''' text in place.
    ''' </summary>
    Protected m_InvalidCdClear As Boolean
    Public Property orgInvalidCdClear() As Boolean
        Get
            Return Me.m_InvalidCdClear
        End Get
        Set(ByVal Value As Boolean)
            Me.m_InvalidCdClear = Value
        End Set
    End Property
    ''' <summary>
    ''' Gates only the space-key path in KeyPress. The drop-down button still opens the lookup when
    ''' this is False.
    ''' </summary>
    Protected m_NeedKeyDownSansyo As Boolean
    Public Property orgNeedKeyDownSansyo() As Boolean
        Get
            Return Me.m_NeedKeyDownSansyo
        End Get
        Set(ByVal Value As Boolean)
            Me.m_NeedKeyDownSansyo = Value
        End Set
    End Property
    ''' <summary>
    ''' Forwarded to the Toksk, Seqsk, Sirsk, Sihsk, Nounyu, Chokuso, Unsou, Soufu, Hin, Koza, Tanto
    ''' and Souko searches. The other masters' searches take no such argument.
    ''' </summary>
    Protected m_SiyoFlg As FK02Siyokbn
    Public Property orgSiyoFlg() As FK02Siyokbn
        Get
            Return Me.m_SiyoFlg
        End Get
        Set(ByVal Value As FK02Siyokbn)
            Me.m_SiyoFlg = Value
        End Set
    End Property
    ''' <summary>
    ''' Used only for the Hin master. CdCheck turns it into 1 or 0 for FK02_Search_Hin, and
    ''' ShowSansyo picks between two calls that differ in that argument.
    ''' </summary>
    Protected m_ZaikoYou As Boolean
    Public Property orgNeedZaikoYou() As Boolean
        Get
            Return Me.m_ZaikoYou
        End Get
        Set(ByVal Value As Boolean)
            Me.m_ZaikoYou = Value
        End Set
    End Property
    ''' <summary>
    ''' Passed as-is to FK02_Search_Hin by CdCheck only.
    ''' </summary>
    Protected m_KouseihinFl As Integer
    Public Property orgNeedHinKouseihinFl() As Integer
        Get
            Return Me.m_KouseihinFl
        End Get
        Set(ByVal Value As Integer)
            Me.m_KouseihinFl = Value
        End Set
    End Property

    ''' <summary>
    ''' These fields hold the name texts of the last applied record. CdCheck stores them trimmed and
    ''' ShowSansyo stores them as returned. Some branches leave one or more of them untouched, so a
    ''' value can remain from an earlier lookup.
    ''' </summary>
    Public m_Rm As String
    Public m_Nm1 As String
    Public m_Nm2 As String
    Public m_JigyouCd As String

    ''' <summary>
    ''' Holds the text as it stood right after the last CdCheck run from Validating. Validating
    ''' compares against it so that leaving an unchanged box does not search again.
    ''' </summary>
    Protected m_PreVal As String

    Protected m_SansyoSelected As Boolean
    ''' <summary>
    ''' Public switch read only in ShowSansyo. When True, the Toksk lookup searches Seqsk and the
    ''' Sirsk lookup searches Sihsk.
    ''' </summary>
    Public m_SeqSansyoGamen As Boolean
    ''-----------------------------------------------------
    '' ｲﾍﾞﾝﾄ処理
    ''-----------------------------------------------------
    Private Sub Ctl_CdBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' Editable boxes take the focus colors. Read-only boxes keep their locked colors, and
        ' instead the name fields are emptied.
        If Me.ReadOnly = False Then

            Me.ForeColor = m_focusForeColor
            Me.BackColor = m_focusBackColor

        Else

            ' Entering a read-only box blanks m_Rm, m_Nm1 and m_Nm2 but leaves the linked labels
            ' and Text as they are.
            m_Rm = ""
            m_Nm1 = ""
            m_Nm2 = ""

        End If
    End Sub
    ''' <summary>
    ''' Turns a typed space into a lookup request, because spaces are not allowed in the code
    ''' anyway.
    ''' </summary>
    Private Sub Ctl_CdBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If Me.ReadOnly = True Then
            Exit Sub
        End If
        '参照イベント発生
        If (Me.orgNeedKeyDownSansyo = True) Then
            ' Both the half-width space and the full-width ideographic space U+3000 open the
            ' lookup, so the key works the same with the IME on or off. A KeyEventArgs for
            ' Keys.Space is built because ShowSansyo acts only on F4 or Space.
            If CStr(e.KeyChar) = " " Or CStr(e.KeyChar) = ChrW(&H3000) Then
                Dim key1 As KeyEventArgs = New KeyEventArgs(Keys.Space)
                ShowSansyo(key1)
                ' Marking the key handled keeps the space character out of the text.
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Read-only boxes keep their locked colors on leave. Only editable ones go back to the
    ''' unfocused pair.
    ''' </summary>
    Private Sub Ctl_CdBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        If Me.ReadOnly = False Then

            Me.ForeColor = m_unfocusForeColor
            Me.BackColor = m_unfocusBackColor

        End If
    End Sub
    ''' <summary>
    ''' Keeps the side buttons and colors in step with ReadOnly. Every side button is disabled while
    ''' locked and enabled again when unlocked.
    ''' </summary>
    Private Sub Ctl_CdBox_ReadOnlyChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ReadOnlyChanged
        If Me.ReadOnly = True Then
            Dim i As Integer
            For i = 0 To Me.SideButtons.Count - 1 Step 1
                Me.SideButtons(i).Enabled = False
            Next i

            Me.ForeColor = m_lockedForeColor
            Me.BackColor = m_lockedBackColor
        Else
            Dim i As Integer
            For i = 0 To Me.SideButtons.Count - 1 Step 1
                Me.SideButtons(i).Enabled = True
            Next i

            ' When unlocked while it holds focus, the box must show focus colors at once, because
            ' no Enter event follows to apply them.
            If Me.Focused = True Then

                Me.ForeColor = m_focusForeColor
                Me.BackColor = m_focusBackColor

            Else

                Me.ForeColor = m_unfocusForeColor
                Me.BackColor = m_unfocusBackColor

            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the master check when an editable box loses focus, unless the text matches what was
    ''' last checked.
    ''' </summary>
    Private Sub Ctl_CdBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        If Me.ReadOnly = True Then
            Exit Sub
        End If
        ' Example: the user types a code, CdCheck rewrites it to the record's trimmed code, and
        ' m_PreVal stores that rewritten text. Tabbing through the box again without editing then
        ' matches and skips the search.
        If Me.m_NeedValidCheck = True Then
            'コード検索
            If Me.Text = m_PreVal Then Exit Sub

            ' CdCheck runs before m_PreVal is updated because it may rewrite Text. Saving the text
            ' after the call records the value actually left in the box.
            CdCheck()
            m_PreVal = Me.Text
        End If
    End Sub

    ''' <summary>
    ''' Searches the current master for Text without the lookup flag, copies the FK02 global record
    ''' into the matching usr* field, and may replace Text with the record's code. It then fills the
    ''' labels and name fields with trimmed values, whatever the search returned.
    ''' </summary>
    Public Sub CdCheck()
        ' Saved before any branch can overwrite Text, so the original input stays available after
        ' a replacement.
        Me.m_PreCheckCd = Me.Text
        Dim ret As Integer
        Select Case m_TargetMaster
            Case CdBoxMstType.Toksk             '得意先
                ' The second argument False is what separates this check from the ShowSansyo call.
                ' The last argument is an empty string here, while ShowSansyo passes JigyouCd in
                ' that position.
                ret = FK02.FK02_Search_Toksk(Me.Text, False, Me.m_SiyoFlg, "")
                ' The global record is copied right after the search, so the branch works on what
                ' that search left behind.
                Me.usrToksk = FK02.gusrFK02_Toksk
                With Me.usrToksk
                    ' The text is replaced unless the search returned 15 and clearing is off. For
                    ' example, ret 15 with m_InvalidCdClear False keeps the typed text, ret 15
                    ' with it True writes the record's code, and ret 0 writes the code if it
                    ' differs.
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        ' Both sides are trimmed, so trailing spaces alone never count as a
                        ' change. Modified is set only when the code really differs, before Text
                        ' is assigned.
                        If Me.Text.Trim <> .TOKSK_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.TOKSK_CD)
                        End If
                    End If
                    ' The labels are filled even when Text was kept as typed, so they show
                    ' whatever record the search left in the global.
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.TOKSK_RM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.TOKSK_NM1)
                    If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.TOKSK_NM2)
                    ' The name fields mirror the labels but are filled even when no label is
                    ' linked, so callers can read names without a label.
                    Me.m_Rm = Trim(.TOKSK_RM)
                    Me.m_Nm1 = Trim(.TOKSK_NM1)
                    Me.m_Nm2 = Trim(.TOKSK_NM2)
                End With
            Case CdBoxMstType.Seqsk             '請求先
                ' Seqsk follows the Toksk pattern exactly, using the Seqsk search and fields.
                ret = FK02.FK02_Search_Seqsk(Me.Text, False, Me.m_SiyoFlg, "")
                Me.usrSeqsk = FK02.gusrFK02_Seqsk
                With Me.usrSeqsk
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .SEQSK_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.SEQSK_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.SEQSK_RM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.SEQSK_NM1)
                    If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.SEQSK_NM2)
                    Me.m_Rm = Trim(.SEQSK_RM)
                    Me.m_Nm1 = Trim(.SEQSK_NM1)
                    Me.m_Nm2 = Trim(.SEQSK_NM2)
                End With
            Case CdBoxMstType.Sirsk             '仕入先
                ' Sirsk and Sihsk repeat the same pattern with their own searches and fields.
                ret = FK02.FK02_Search_Sirsk(Me.Text, False, Me.m_SiyoFlg, "")
                Me.usrSirsk = FK02.gusrFK02_Sirsk
                With Me.usrSirsk
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .SIRSK_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.SIRSK_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.SIRSK_RM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.SIRSK_NM1)
                    If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.SIRSK_NM2)
                    Me.m_Rm = Trim(.SIRSK_RM)
                    Me.m_Nm1 = Trim(.SIRSK_NM1)
                    Me.m_Nm2 = Trim(.SIRSK_NM2)
                End With
            Case CdBoxMstType.Sihsk             '支払先
                ret = FK02.FK02_Search_Sihsk(Me.Text, False, Me.m_SiyoFlg, "")
                Me.usrSihsk = FK02.gusrFK02_Sihsk
                With Me.usrSihsk
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .SIHSK_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.SIHSK_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.SIHSK_RM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.SIHSK_NM1)
                    If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.SIHSK_NM2)
                    Me.m_Rm = Trim(.SIHSK_RM)
                    Me.m_Nm1 = Trim(.SIHSK_NM1)
                    Me.m_Nm2 = Trim(.SIHSK_NM2)
                End With
            Case CdBoxMstType.Nounyu             '納入先
                ' The Nounyu and Chokuso searches take an extra leading argument, which is passed
                ' as an empty string here and in ShowSansyo.
                ret = FK02.FK02_Search_Nounyusaki("", Me.Text, False, Me.m_SiyoFlg, "")
                Me.usrNounyu = FK02.gusrFK02_Nounyu
                With Me.usrNounyu
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .NOUNYU_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.NOUNYU_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.NOUNYU_RM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.NOUNYU_NM1)
                    If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.NOUNYU_NM2)
                    Me.m_Rm = Trim(.NOUNYU_RM)
                    Me.m_Nm1 = Trim(.NOUNYU_NM1)
                    Me.m_Nm2 = Trim(.NOUNYU_NM2)
                End With
            Case CdBoxMstType.Chokuso             '直送先
                ret = FK02.FK02_Search_Chokuso("", Me.Text, False, Me.m_SiyoFlg, "")
                Me.usrChokuso = FK02.gusrFK02_Chokuso
                With Me.usrChokuso
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .CHOKUSO_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.CHOKUSO_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.CHOKUSO_RM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.CHOKUSO_NM1)
                    If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.CHOKUSO_NM2)
                    Me.m_Rm = Trim(.CHOKUSO_RM)
                    Me.m_Nm1 = Trim(.CHOKUSO_NM1)
                    Me.m_Nm2 = Trim(.CHOKUSO_NM2)
                End With
            Case CdBoxMstType.Unsou             '運送会社
                ' The Unsou search takes no fourth argument. This branch fills only the first name
                ' label and m_Nm1, leaving m_Rm and m_Nm2 as they were.
                ret = FK02.FK02_Search_Unsou(Me.Text, False, Me.m_SiyoFlg)
                Me.usrUnsou = FK02.gusrFK02_Unsou
                With Me.usrUnsou
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .UNSOU_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.UNSOU_CD)
                        End If
                    End If
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.UNSOU_NM)
                    Me.m_Nm1 = Trim(.UNSOU_NM)
                End With
            Case CdBoxMstType.Soufu             '送付区分
                ' Soufu fills all three labels and name fields, like the party masters.
                ret = FK02.FK02_Search_Soufu(Me.Text, False, Me.m_SiyoFlg)
                Me.usrSoufu = FK02.gusrFK02_Soufu
                With Me.usrSoufu
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .SOUFU_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.SOUFU_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.SOUFU_RM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.SOUFU_NM1)
                    If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.SOUFU_NM2)
                    Me.m_Rm = Trim(.SOUFU_RM)
                    Me.m_Nm1 = Trim(.SOUFU_NM1)
                    Me.m_Nm2 = Trim(.SOUFU_NM2)
                End With
            Case CdBoxMstType.Hin             '品
                ' The Boolean option becomes the integer 1 or 0 that FK02_Search_Hin expects.
                Dim iZaikoYou As Integer
                If m_ZaikoYou Then
                    iZaikoYou = 1
                Else
                    iZaikoYou = 0
                End If
                ' Only this call passes m_KouseihinFl. The three empty strings and the two
                ' trailing zeros are fixed in this call.
                ret = FK02.FK02_Search_Hin(Me.Text, False, Me.m_SiyoFlg, "", "", "", iZaikoYou, m_KouseihinFl, 0, 0)
                Me.usrHin = FK02.gusrFK02_Hin
                With Me.usrHin
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .HIN_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.HIN_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.HIN_RM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.HIN_NM)
                    If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.HIN_NM2)
                    Me.m_Rm = Trim(.HIN_RM)
                    Me.m_Nm1 = Trim(.HIN_NM)
                    Me.m_Nm2 = Trim(.HIN_NM2)
                End With
            Case CdBoxMstType.Tekiyou             '摘要
                ' The Tekiyou search takes only the code and the flag, with no usage filter.
                ret = FK02.FK02_Search_Tekiyou(Me.Text, False)
                Me.usrTekiyou = FK02.gusrFK02_Tekiyou
                With Me.usrTekiyou
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .TEKI_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.TEKI_CD)
                        End If
                    End If
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.TEKI_NM1)
                    If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.TEKI_NM2)
                    ' Tekiyou has no short-name field, so m_Rm is blanked here to keep an earlier
                    ' lookup's value from lingering. Its label is not touched.
                    Me.m_Rm = ""
                    Me.m_Nm1 = Trim(.TEKI_NM1)
                    Me.m_Nm2 = Trim(.TEKI_NM2)
                End With
            Case CdBoxMstType.Koza             '口座
                ' Koza has a single name, which goes into both the short-name and first-name
                ' slots. m_Nm2 is blanked.
                ret = FK02.FK02_Search_Koza(Me.Text, False, Me.m_SiyoFlg)
                Me.usrKoza = FK02.gusrFK02_Koza
                With Me.usrKoza
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .KOZA_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.KOZA_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.KOZA_NM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.KOZA_NM)
                    Me.m_Rm = Trim(.KOZA_NM)
                    Me.m_Nm1 = Trim(.KOZA_NM)
                    Me.m_Nm2 = ""
                End With
            Case CdBoxMstType.Tanto             '担当
                ' Tanto passes two empty trailing arguments in both CdCheck and ShowSansyo, and no
                ' JigyouCd.
                ret = FK02.FK02_Search_Tanto(Me.Text, False, Me.m_SiyoFlg, "", "")
                Me.usrTanto = FK02.gusrFK02_Tanto
                With Me.usrTanto
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .TAN_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.TAN_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.TAN_RM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.TAN_NM)
                    Me.m_Rm = Trim(.TAN_RM)
                    Me.m_Nm1 = Trim(.TAN_NM)
                    Me.m_Nm2 = ""
                End With
            Case CdBoxMstType.Buka             '部課
                ' Buka takes no usage filter, and its last argument is an empty string.
                ret = FK02.FK02_Search_Buka(Me.Text, False, "")
                Me.usrBuka = FK02.gusrFK02_Buka
                With Me.usrBuka
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .BUKA_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.BUKA_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BUKA_RM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.BUKA_NM)
                    Me.m_Rm = Trim(.BUKA_RM)
                    Me.m_Nm1 = Trim(.BUKA_NM)
                    Me.m_Nm2 = ""
                End With
            Case CdBoxMstType.Jigyou             '事業
                ' From Jigyou on, masters fill m_Rm and m_Nm1 and blank m_Nm2. The second name
                ' label is never written for them.
                ret = FK02.FK02_Search_Jigyou(Me.Text, False)
                Me.usrJigyou = FK02.gusrFK02_Jigyou
                With Me.usrJigyou
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .JIGYOU_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.JIGYOU_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.JIGYOU_RM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.JIGYOU_NM)
                    Me.m_Rm = Trim(.JIGYOU_RM)
                    Me.m_Nm1 = Trim(.JIGYOU_NM)
                    Me.m_Nm2 = ""
                End With
            Case CdBoxMstType.Souko             '倉庫
                ' Souko passes the usage filter and an empty last argument. ShowSansyo passes
                ' JigyouCd in that position.
                ret = FK02.FK02_Search_Souko(Me.Text, False, Me.m_SiyoFlg, "")
                Me.usrSouko = FK02.gusrFK02_Souko
                With Me.usrSouko
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .SOUKO_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.SOUKO_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.SOUKO_RM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.SOUKO_NM)
                    Me.m_Rm = Trim(.SOUKO_RM)
                    Me.m_Nm1 = Trim(.SOUKO_NM)
                    Me.m_Nm2 = ""
                End With
            Case CdBoxMstType.Tiku             '地区
                ' Tiku and every classification master below use the shared BNR_CD and BNR_NM
                ' fields, and one name fills both the short-name and first-name slots.
                ret = FK02.FK02_Search_Tiku(Me.Text, False)
                Me.usrTiku = FK02.gusrFK02_Tiku
                With Me.usrTiku
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .BNR_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.BNR_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BNR_NM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.BNR_NM)
                    Me.m_Rm = Trim(.BNR_NM)
                    Me.m_Nm1 = Trim(.BNR_NM)
                    Me.m_Nm2 = ""
                End With
            Case CdBoxMstType.TokskBnr             '得意先分類
                ' TokskBnr follows the Tiku pattern with its own search and record field.
                ret = FK02.FK02_Search_TokskBnr(Me.Text, False)
                Me.usrTokskBnr = FK02.gusrFK02_TokskBnr
                With Me.usrTokskBnr
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .BNR_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.BNR_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BNR_NM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.BNR_NM)
                    Me.m_Rm = Trim(.BNR_NM)
                    Me.m_Nm1 = Trim(.BNR_NM)
                    Me.m_Nm2 = ""
                End With
            Case CdBoxMstType.SirskBnr             '仕入先分類
                ' SirskBnr repeats the same classification pattern.
                ret = FK02.FK02_Search_SirskBnr(Me.Text, False)
                Me.usrSirskBnr = FK02.gusrFK02_SirskBnr
                With Me.usrSirskBnr
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .BNR_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.BNR_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BNR_NM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.BNR_NM)
                    Me.m_Rm = Trim(.BNR_NM)
                    Me.m_Nm1 = Trim(.BNR_NM)
                    Me.m_Nm2 = ""
                End With
            Case CdBoxMstType.HinBnr1, CdBoxMstType.HinBnr2, CdBoxMstType.HinBnr3, CdBoxMstType.HinBnr4, CdBoxMstType.HinBnr5, CdBoxMstType.HinBnr6             '品分類１～６
                ' Exactly one of these six conditions is true inside this case, so ret is set
                ' once, with the digit "1" to "6" matching the HinBnr member.
                If m_TargetMaster = CdBoxMstType.HinBnr1 Then ret = FK02.FK02_Search_HinBnr("1", Me.Text, False)
                If m_TargetMaster = CdBoxMstType.HinBnr2 Then ret = FK02.FK02_Search_HinBnr("2", Me.Text, False)
                If m_TargetMaster = CdBoxMstType.HinBnr3 Then ret = FK02.FK02_Search_HinBnr("3", Me.Text, False)
                If m_TargetMaster = CdBoxMstType.HinBnr4 Then ret = FK02.FK02_Search_HinBnr("4", Me.Text, False)
                If m_TargetMaster = CdBoxMstType.HinBnr5 Then ret = FK02.FK02_Search_HinBnr("5", Me.Text, False)
                If m_TargetMaster = CdBoxMstType.HinBnr6 Then ret = FK02.FK02_Search_HinBnr("6", Me.Text, False)
                ' All six classification levels copy into the one usrHinBnr field, so it holds
                ' only the level most recently checked.
                Me.usrHinBnr = FK02.gusrFK02_HinBnr
                With Me.usrHinBnr
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .BNR_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.BNR_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BNR_NM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.BNR_NM)
                    Me.m_Rm = Trim(.BNR_NM)
                    Me.m_Nm1 = Trim(.BNR_NM)
                    Me.m_Nm2 = ""
                End With
            Case CdBoxMstType.SoukoBnr             '倉庫分類
                ' SoukoBnr and Kaisyu repeat the classification pattern with their own searches.
                ret = FK02.FK02_Search_SoukoBnr(Me.Text, False)
                Me.usrSoukoBnr = FK02.gusrFK02_SoukoBnr
                With Me.usrSoukoBnr
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .BNR_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.BNR_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BNR_NM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.BNR_NM)
                    Me.m_Rm = Trim(.BNR_NM)
                    Me.m_Nm1 = Trim(.BNR_NM)
                    Me.m_Nm2 = ""
                End With
            Case CdBoxMstType.Kaisyu             '回収区分
                ret = FK02.FK02_Search_Kaisyu(Me.Text, False)
                Me.usrKaisyu = FK02.gusrFK02_Kaisyu
                With Me.usrKaisyu
                    If ret <> 15 Or m_InvalidCdClear = True Then
                        If Me.Text.Trim <> .BNR_CD.Trim Then
                            Me.Modified = True
                            Me.Text = Trim(.BNR_CD)
                        End If
                    End If
                    If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BNR_NM)
                    If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.BNR_NM)
                    Me.m_Rm = Trim(.BNR_NM)
                    Me.m_Nm1 = Trim(.BNR_NM)
                    Me.m_Nm2 = ""
                End With
        End Select

    End Sub
    ''' <summary>
    ''' Runs the search for the current master with its second argument True when the key is F4 or
    ''' Space. On a result of 0 it writes the record's code and names, restores Modified, selects
    ''' all text and raises SansyoSelected. Any other key does nothing.
    ''' </summary>
    Public Sub ShowSansyo(ByVal e As KeyEventArgs)

        Dim ret As Integer
        Dim JigyouCd As String
        Dim SelectFlg As Boolean = False
        ' Modified is captured first so it can be restored after Text is assigned. It becomes True
        ' only when the chosen code differs from what was in the box.
        Dim PreMod As Boolean = Me.Modified

        ' KeyPress passes Space and DropDownOpening passes F4. Both reach the same branch.
        Select Case e.KeyCode
            Case Keys.F4, Keys.Space
                ' A nonzero gunyKNSK_INIT_JIGYOU makes the searches that take a JigyouCd argument
                ' narrow by gstrInpJigyou. Otherwise an empty string is passed.
                If (Not gunyKNSK_INIT_JIGYOU = 0) Then
                    JigyouCd = gstrInpJigyou
                Else
                    JigyouCd = ""
                End If
                Select Case m_TargetMaster
                    Case CdBoxMstType.Toksk             '得意先
                        ' With m_SeqSansyoGamen True, the Toksk box searches the Seqsk table
                        ' instead.
                        If m_SeqSansyoGamen = False Then
                            ret = FK02.FK02_Search_Toksk(Me.Text, True, Me.m_SiyoFlg, JigyouCd)
                        Else
                            ret = FK02.FK02_Search_Seqsk(Me.Text, True, Me.m_SiyoFlg, JigyouCd)
                            If ret = 0 Then
                                ' The Seqsk result is copied into the Toksk global because both
                                ' are gtypToksk_Rec, so the shared code below can read TOKSK_*
                                ' fields whichever table was searched.
                                FK02.gusrFK02_Toksk = FK02.gusrFK02_Seqsk
                            End If
                        End If
                        ' A return of 0 is the only result that applies a record. Any other value
                        ' leaves Text, the names and the labels unchanged and raises no event.
                        If ret = 0 Then
                            SelectFlg = True
                            usrToksk = FK02.gusrFK02_Toksk
                            With usrToksk
                                ' The comparison is untrimmed, so a code that differs only in
                                ' trailing spaces still marks the box modified.
                                If Me.Text <> .TOKSK_CD Then
                                    PreMod = True
                                End If
                                ' Text and the name fields receive the record values untrimmed,
                                ' unlike CdCheck. Only the label texts are trimmed.
                                Me.Text = .TOKSK_CD
                                Me.m_Rm = .TOKSK_RM
                                Me.m_Nm1 = .TOKSK_NM1
                                Me.m_Nm2 = .TOKSK_NM2
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.TOKSK_RM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.TOKSK_NM1)
                                If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.TOKSK_NM2)
                                ' Example: Modified is False and the user picks the same code
                                ' already shown, so PreMod stays False and Modified goes back to
                                ' False. Picking a different code leaves it True.
                                Me.Modified = PreMod
                                ' Selecting everything lets the next keystroke replace the chosen
                                ' code.
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Seqsk             '請求先
                        ' Seqsk has no alternate table and searches its own.
                        ret = FK02.FK02_Search_Seqsk(Me.Text, True, Me.m_SiyoFlg, JigyouCd)
                        If ret = 0 Then
                            SelectFlg = True
                            usrSeqsk = FK02.gusrFK02_Seqsk
                            With usrSeqsk
                                If Me.Text <> .SEQSK_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .SEQSK_CD
                                Me.m_Rm = .SEQSK_RM
                                Me.m_Nm1 = .SEQSK_NM1
                                Me.m_Nm2 = .SEQSK_NM2
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.SEQSK_RM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.SEQSK_NM1)
                                If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.SEQSK_NM2)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Sirsk             '仕入先
                        ' Mirrors the Toksk case. With m_SeqSansyoGamen True, Sihsk is searched
                        ' and its global is copied into the Sirsk global, which shares
                        ' gtypSirsk_Rec.
                        If m_SeqSansyoGamen = False Then
                            ret = FK02.FK02_Search_Sirsk(Me.Text, True, Me.m_SiyoFlg, JigyouCd)
                            If ret = 0 Then
                                ' On the direct Sirsk path usrSirsk is copied here and then again
                                ' below, so both paths reach the field-copy code with the same
                                ' record.
                                usrSirsk = FK02.gusrFK02_Sirsk
                            End If
                        Else
                            ret = FK02.FK02_Search_Sihsk(Me.Text, True, Me.m_SiyoFlg, JigyouCd)
                            If ret = 0 Then
                                FK02.gusrFK02_Sirsk = FK02.gusrFK02_Sihsk
                            End If
                        End If
                        If ret = 0 Then
                            SelectFlg = True
                            usrSirsk = FK02.gusrFK02_Sirsk
                            With usrSirsk
                                If Me.Text <> .SIRSK_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .SIRSK_CD
                                Me.m_Rm = .SIRSK_RM
                                Me.m_Nm1 = .SIRSK_NM1
                                Me.m_Nm2 = .SIRSK_NM2
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.SIRSK_RM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.SIRSK_NM1)
                                If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.SIRSK_NM2)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Sihsk             '支払先
                        ret = FK02.FK02_Search_Sihsk(Me.Text, True, Me.m_SiyoFlg, JigyouCd)
                        If ret = 0 Then
                            SelectFlg = True
                            usrSihsk = FK02.gusrFK02_Sihsk
                            With usrSihsk
                                If Me.Text <> .SIHSK_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .SIHSK_CD
                                Me.m_Rm = .SIHSK_RM
                                Me.m_Nm1 = .SIHSK_NM1
                                Me.m_Nm2 = .SIHSK_NM2
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.SIHSK_RM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.SIHSK_NM1)
                                If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.SIHSK_NM2)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Nounyu             '納入先
                        ' The Nounyu and Chokuso lookups pass JigyouCd, while CdCheck passes an
                        ' empty string there.
                        ret = FK02.FK02_Search_Nounyusaki("", Me.Text, True, Me.m_SiyoFlg, JigyouCd)
                        If ret = 0 Then
                            SelectFlg = True
                            usrNounyu = FK02.gusrFK02_Nounyu
                            With usrNounyu
                                If Me.Text <> .NOUNYU_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .NOUNYU_CD
                                Me.m_Rm = .NOUNYU_RM
                                Me.m_Nm1 = .NOUNYU_NM1
                                Me.m_Nm2 = .NOUNYU_NM2
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.NOUNYU_RM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.NOUNYU_NM1)
                                If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.NOUNYU_NM2)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Chokuso             '直送先
                        ret = FK02.FK02_Search_Chokuso("", Me.Text, True, Me.m_SiyoFlg, JigyouCd)
                        If ret = 0 Then
                            SelectFlg = True
                            usrChokuso = FK02.gusrFK02_Chokuso
                            With usrChokuso
                                If Me.Text <> .CHOKUSO_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .CHOKUSO_CD
                                Me.m_Rm = .CHOKUSO_RM
                                Me.m_Nm1 = .CHOKUSO_NM1
                                Me.m_Nm2 = .CHOKUSO_NM2
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.CHOKUSO_RM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.CHOKUSO_NM1)
                                If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.CHOKUSO_NM2)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Unsou             '運送会社
                        ' Here Unsou writes its single name to m_Rm and the short-name label as
                        ' well as to the first-name slot, which CdCheck does not do. m_Nm2 is
                        ' untouched.
                        ret = FK02.FK02_Search_Unsou(Me.Text, True, Me.m_SiyoFlg)
                        If ret = 0 Then
                            SelectFlg = True
                            usrUnsou = FK02.gusrFK02_Unsou
                            With usrUnsou
                                If Me.Text <> .UNSOU_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .UNSOU_CD
                                Me.m_Rm = .UNSOU_NM
                                Me.m_Nm1 = .UNSOU_NM
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.UNSOU_NM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.UNSOU_NM)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Soufu             '送付区分
                        ret = FK02.FK02_Search_Soufu(Me.Text, True, Me.m_SiyoFlg)
                        If ret = 0 Then
                            SelectFlg = True
                            usrSoufu = FK02.gusrFK02_Soufu
                            With usrSoufu
                                If Me.Text <> .SOUFU_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .SOUFU_CD
                                Me.m_Rm = .SOUFU_RM
                                Me.m_Nm1 = .SOUFU_NM1
                                Me.m_Nm2 = .SOUFU_NM2
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.SOUFU_RM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.SOUFU_NM1)
                                If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.SOUFU_NM2)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Hin             '品
                        ' The two calls differ only in the 1 or 0 argument chosen by m_ZaikoYou.
                        ' Both pass JigyouCd and a fixed -1 where CdCheck passes m_KouseihinFl.
                        If m_ZaikoYou Then
                            '品送り一覧表用  2013.05.06
                            ret = FK02.FK02_Search_Hin(Me.Text, True, Me.m_SiyoFlg, "", "", JigyouCd, 1, -1, 0, 0)
                        Else
                            '品送り一覧表用以外 2013.05.06
                            ret = FK02.FK02_Search_Hin(Me.Text, True, Me.m_SiyoFlg, "", "", JigyouCd, 0, -1, 0, 0)
                        End If
                        ' Hin fills all three name slots and labels, so a record's second name can
                        ' be used with no extra lookup.
                        If ret = 0 Then
                            SelectFlg = True
                            usrHin = FK02.gusrFK02_Hin
                            With usrHin
                                If Me.Text <> .HIN_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .HIN_CD
                                Me.m_Rm = .HIN_RM
                                Me.m_Nm1 = .HIN_NM
                                Me.m_Nm2 = .HIN_NM2
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.HIN_RM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.HIN_NM)
                                If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.HIN_NM2)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Tekiyou             '摘要
                        ' Tekiyou fills only the first and second name slots here. It leaves m_Rm
                        ' alone, where CdCheck blanks it.
                        ret = FK02.FK02_Search_Tekiyou(Me.Text, True)
                        If ret = 0 Then
                            SelectFlg = True
                            usrTekiyou = FK02.gusrFK02_Tekiyou
                            With usrTekiyou
                                If Me.Text <> .TEKI_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .TEKI_CD
                                Me.m_Nm1 = .TEKI_NM1
                                Me.m_Nm2 = .TEKI_NM2
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.TEKI_NM1)
                                If Me.m_Nm2Lbl IsNot Nothing Then Me.m_Nm2Lbl.Text = Trim(.TEKI_NM2)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Koza             '口座
                        ' Koza writes KOZA_NM to both slots but does not blank m_Nm2, so an
                        ' earlier value can remain.
                        ret = FK02.FK02_Search_Koza(Me.Text, True, Me.m_SiyoFlg)
                        If ret = 0 Then
                            SelectFlg = True
                            usrKoza = FK02.gusrFK02_Koza
                            With usrKoza
                                If Me.Text <> .KOZA_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .KOZA_CD
                                Me.m_Rm = .KOZA_NM
                                Me.m_Nm1 = .KOZA_NM
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.KOZA_NM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.KOZA_NM)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Tanto             '担当
                        ' Tanto does not pass JigyouCd, so the lookup is not narrowed by it.
                        ret = FK02.FK02_Search_Tanto(Me.Text, True, Me.m_SiyoFlg, "", "")
                        If ret = 0 Then
                            SelectFlg = True
                            usrTanto = FK02.gusrFK02_Tanto
                            With usrTanto
                                If Me.Text <> .TAN_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .TAN_CD
                                Me.m_Rm = .TAN_RM
                                Me.m_Nm1 = .TAN_NM
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.TAN_RM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.TAN_NM)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Buka             '部課
                        ' Buka passes an empty string where other searches take JigyouCd, so it is
                        ' not narrowed either.
                        ret = FK02.FK02_Search_Buka(Me.Text, True, "")
                        If ret = 0 Then
                            SelectFlg = True
                            usrBuka = FK02.gusrFK02_Buka
                            With usrBuka
                                If Me.Text <> .BUKA_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .BUKA_CD
                                Me.m_Rm = .BUKA_RM
                                Me.m_Nm1 = .BUKA_NM
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BUKA_RM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.BUKA_NM)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Jigyou             '事業
                        ' The Jigyou search takes no filter arguments.
                        ret = FK02.FK02_Search_Jigyou(Me.Text, True)
                        If ret = 0 Then
                            SelectFlg = True
                            usrJigyou = FK02.gusrFK02_Jigyou
                            With usrJigyou
                                If Me.Text <> .JIGYOU_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .JIGYOU_CD
                                Me.m_Rm = .JIGYOU_RM
                                Me.m_Nm1 = .JIGYOU_NM
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.JIGYOU_RM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.JIGYOU_NM)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Souko             '倉庫
                        ' Souko is the only 4-byte master here whose lookup is narrowed by
                        ' JigyouCd.
                        ret = FK02.FK02_Search_Souko(Me.Text, True, Me.m_SiyoFlg, JigyouCd)
                        If ret = 0 Then
                            SelectFlg = True
                            usrSouko = FK02.gusrFK02_Souko
                            With usrSouko
                                If Me.Text <> .SOUKO_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .SOUKO_CD
                                Me.m_Rm = .SOUKO_RM
                                Me.m_Nm1 = .SOUKO_NM
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.SOUKO_RM)
                                If Me.m_Nm1Lbl IsNot Nothing Then Me.m_Nm1Lbl.Text = Trim(.SOUKO_NM)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Tiku             '地区
                        ' Tiku and the classification masters below fill only m_Rm and the
                        ' short-name label here. CdCheck also fills the first-name slot and label.
                        ret = FK02.FK02_Search_Tiku(Me.Text, True)
                        If ret = 0 Then
                            SelectFlg = True
                            usrTiku = FK02.gusrFK02_Tiku
                            With usrTiku
                                If Me.Text <> .BNR_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .BNR_CD
                                Me.m_Rm = .BNR_NM
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BNR_NM)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.TokskBnr             '得意先分類
                        ret = FK02.FK02_Search_TokskBnr(Me.Text, True)
                        If ret = 0 Then
                            SelectFlg = True
                            usrTokskBnr = FK02.gusrFK02_TokskBnr
                            With usrTokskBnr
                                If Me.Text <> .BNR_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .BNR_CD
                                Me.m_Rm = .BNR_NM
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BNR_NM)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.SirskBnr             '仕入先分類
                        ret = FK02.FK02_Search_SirskBnr(Me.Text, True)
                        If ret = 0 Then
                            SelectFlg = True
                            usrSirskBnr = FK02.gusrFK02_SirskBnr
                            With usrSirskBnr
                                If Me.Text <> .BNR_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .BNR_CD
                                Me.m_Rm = .BNR_NM
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BNR_NM)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.HinBnr1, CdBoxMstType.HinBnr2, CdBoxMstType.HinBnr3, CdBoxMstType.HinBnr4, CdBoxMstType.HinBnr5, CdBoxMstType.HinBnr6             '品分類１～６
                        ' The same six-way digit choice as in CdCheck, now with the lookup flag
                        ' True.
                        If m_TargetMaster = CdBoxMstType.HinBnr1 Then ret = FK02.FK02_Search_HinBnr("1", Me.Text, True)
                        If m_TargetMaster = CdBoxMstType.HinBnr2 Then ret = FK02.FK02_Search_HinBnr("2", Me.Text, True)
                        If m_TargetMaster = CdBoxMstType.HinBnr3 Then ret = FK02.FK02_Search_HinBnr("3", Me.Text, True)
                        If m_TargetMaster = CdBoxMstType.HinBnr4 Then ret = FK02.FK02_Search_HinBnr("4", Me.Text, True)
                        If m_TargetMaster = CdBoxMstType.HinBnr5 Then ret = FK02.FK02_Search_HinBnr("5", Me.Text, True)
                        If m_TargetMaster = CdBoxMstType.HinBnr6 Then ret = FK02.FK02_Search_HinBnr("6", Me.Text, True)
                        If ret = 0 Then
                            SelectFlg = True
                            usrHinBnr = FK02.gusrFK02_HinBnr
                            With usrHinBnr
                                If Me.Text <> .BNR_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .BNR_CD
                                Me.m_Rm = .BNR_NM
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BNR_NM)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.SoukoBnr             '倉庫分類
                        ret = FK02.FK02_Search_SoukoBnr(Me.Text, True)
                        If ret = 0 Then
                            SelectFlg = True
                            usrSoukoBnr = FK02.gusrFK02_SoukoBnr
                            With usrSoukoBnr
                                If Me.Text <> .BNR_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .BNR_CD
                                Me.m_Rm = .BNR_NM
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BNR_NM)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                    Case CdBoxMstType.Kaisyu             '回収区分
                        ret = FK02.FK02_Search_Kaisyu(Me.Text, True)
                        If ret = 0 Then
                            SelectFlg = True
                            usrKaisyu = FK02.gusrFK02_Kaisyu
                            With usrKaisyu
                                If Me.Text <> .BNR_CD Then
                                    PreMod = True
                                End If
                                Me.Text = .BNR_CD
                                Me.m_Rm = .BNR_NM
                                If Me.m_RmLbl IsNot Nothing Then Me.m_RmLbl.Text = Trim(.BNR_NM)
                                Me.Modified = PreMod
                                Me.SelectAll()
                            End With
                        End If
                End Select
                ' The event fires once, after the record is applied, carrying the possibly
                ' untrimmed code now in Text. m_PreVal is not updated here, so the next Validating
                ' runs CdCheck on the chosen code unless it equals m_PreVal.
                If SelectFlg Then RaiseEvent_SansyoSelected(Me.Text)
        End Select
    End Sub

    ''' <summary>
    ''' Uses the side button only as a trigger for the lookup. The drop-down itself is cancelled in
    ''' both branches, so no list opens, and a read-only box does nothing more.
    ''' </summary>
    Private Sub Ctl_CdBox_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles Me.DropDownOpening
        If Me.ReadOnly = False Then
            Dim e1 As New KeyEventArgs(Keys.F4)
            Call ShowSansyo(e1)
            ' Cancelling after ShowSansyo returns keeps the button from opening an empty drop-down
            ' over the box.
            e.Cancel = True
        Else
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Blocks the half-width apostrophe in any edit, typed or pasted. The message tells the user it
    ''' cannot be entered and suggests another character such as the full-width one.
    ''' </summary>
    Private Sub Ctl_CdBox_TextChanging(sender As Object, e As TextChangingEventArgs) Handles Me.TextChanging
        ' Result is the text as it would be after the change, so an apostrophe anywhere in the
        ' outcome is caught, not just in the inserted part.
        If e.Result.IndexOf("'") <> -1 Then
            MessageBox.Show("半角のシングルクォーテーション[']は入力できません" & vbNewLine &
                                  "別の文字（全角のシングルクォーテーション[’]など）を使用してください", "入力禁止文字",
                                  MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Cancelling leaves the previous text in place. This also keeps Text from ever
            ' matching the apostrophe string the orgTargetMaster setter stores in m_PreVal.
            e.Cancel = True
        End If
    End Sub

#Region "データ電送情報"

    ''' <summary>
    ''' These fields keep copies of the last FK02 record applied for each master. They are public so
    ''' a form can read fields beyond the names shown in labels.
    ''' </summary>
    Public usrToksk As gtypToksk_Rec                    '取得した得意先レコード
    ''' <summary>
    ''' usrSeqsk uses the Toksk record type, which is what lets ShowSansyo copy a Seqsk result into
    ''' the Toksk global.
    ''' </summary>
    Public usrSeqsk As gtypToksk_Rec                    '取得した請求先レコード
    Public usrSirsk As gtypSirsk_Rec                    '取得した仕入先レコード
    ''' <summary>
    ''' usrSihsk shares gtypSirsk_Rec with usrSirsk for the same reason.
    ''' </summary>
    Public usrSihsk As gtypSirsk_Rec                    '取得した支払先レコード
    Public usrNounyu As gtypNounyu_Rec                  '取得した納入先レコード
    Public usrChokuso As gtypChokuso_Rec                '取得した直送先レコード
    Public usrUnsou As gtypUnsou_Rec                    '取得した運送会社レコード
    Public usrSoufu As gtypSoufu_Rec                    '取得した送付区分レコード
    Public usrHin As gtypHin_Rec                        '取得した品レコード
    Public usrTekiyou As gtypTekiyou_Rec                '取得した摘要レコード
    Public usrKoza As gtypKoza_Rec                      '取得した口座レコード
    Public usrTanto As gtypTanto_Rec                    '取得した担当レコード
    Public usrBuka As gtypBuka_Rec                      '取得した部課レコード
    Public usrSouko As gtypSouko_Rec                    '取得した倉庫レコード
    Public usrJigyou As gtypJigyou_Rec                  '取得した事業部レコード
    ''' <summary>
    ''' Tiku and the classification masters share gtypBnr_Rec, so their branches read the same
    ''' BNR_CD and BNR_NM fields.
    ''' </summary>
    Public usrTiku As gtypBnr_Rec                       '取得した地区レコード
    Public usrTokskBnr As gtypBnr_Rec                   '取得した得意先分類レコード
    Public usrSirskBnr As gtypBnr_Rec                   '取得した仕入先分類レコード
    Public usrHinBnr As gtypBnr_Rec                     '取得した品分類レコード
    Public usrSoukoBnr As gtypBnr_Rec                   '取得した倉庫分類レコード
    Public usrKaisyu As gtypBnr_Rec                     '取得した回収区分レコード

#End Region

End Class
