' Builds the choice lists behind the supplier screen's combo boxes and keeps the closing and
' collection fields consistent with the chosen closing type and with whether the record is a
' parent. The closing-type radio handler rebuilds the three closing-day combos and resets their
' paired collection codes. When a non-parent record gets a parent code, ReadOyaIzonKoumoku copies
' the parent's dependent fields onto the screen or into a spread row. SetStatusOyaIzonKoumoku
' locks or unlocks those fields from the parent flag, and the radio handler unlocks slots only
' while chkOyaFl is checked, so both must agree. InitContainerModified clears edit flags through
' nested panels.
Imports common
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

#Region " 画面 "
    ''' <summary>
    ''' Fills each m_list* list with value/name pairs in display order. Order matters because a
    ''' combo filled from a list shows entries by position, while the stored code is the value. The
    ''' two can differ, as in m_listTesuuryoFl ("1" first, then "0") and m_listSiyoKbn ("1", "2",
    ''' "0").
    ''' </summary>
    Private Sub MakeSentakuList()
        ' Fields are assigned without New, so gtypValList must be a structure. Each .Add therefore
        ' stores a copy, and one variable can be reused for every entry.
        Dim type As MstDef.gtypValList

        With m_listSirskSyubetu
            ' ReadOyaIzonKoumoku sets cboSirskSyubetu.SelectedIndex straight from SIRSK_SYUBETU.
            ' That works only while value "0" stays at index 0 and "1" at index 1, so keep this
            ' order.
            type.value = "0" : type.nm = "通常仕入先" : .Add(type)
            type.value = "1" : type.nm = "自社" : .Add(type)
        End With
        With m_listTaxProcFl
            type.value = "0" : type.nm = "支払時外税" : .Add(type)
            type.value = "1" : type.nm = "伝票毎外税" : .Add(type)
            type.value = "2" : type.nm = "伝票毎内税" : .Add(type)
            type.value = "9" : type.nm = "税計算なし" : .Add(type)
        End With
        With m_listGenkakeFl
            type.value = "1" : type.nm = "掛仕入" : .Add(type)
            type.value = "2" : type.nm = "現金仕入" : .Add(type)
        End With
        With m_listTaxHsuFl
            type.value = "0" : type.nm = "切り捨て" : .Add(type)
            type.value = "1" : type.nm = "切り上げ" : .Add(type)
            type.value = "2" : type.nm = "四捨五入" : .Add(type)
        End With
        With m_listKngHsuFL
            type.value = "0" : type.nm = "切り捨て" : .Add(type)
            type.value = "1" : type.nm = "切り上げ" : .Add(type)
            type.value = "2" : type.nm = "四捨五入" : .Add(type)
        End With
        With m_listTkaSyurui
            type.value = "0" : type.nm = "標準売上単価" : .Add(type)
            type.value = "1" : type.nm = "標準仕入単価" : .Add(type)
            type.value = "2" : type.nm = "標準原価単価" : .Add(type)
            type.value = "3" : type.nm = "最終仕入単価" : .Add(type)
        End With
        With m_listKakouPrnFl
            type.value = "0" : type.nm = "不要" : .Add(type)
            type.value = "1" : type.nm = "標準" : .Add(type)
        End With
        With m_listChuPrnFl
            type.value = "0" : type.nm = "不要" : .Add(type)
            type.value = "1" : type.nm = "標準" : .Add(type)
        End With
        With m_listSokudenFl
            type.value = "0" : type.nm = "伝票機能による" : .Add(type)
            type.value = "1" : type.nm = "即伝発行" : .Add(type)
        End With
        With m_listTesuuryoFl
            ' Here value and position differ: index 0 holds "1" and index 1 holds "0". Entries of
            ' this list must be matched by value, never by index.
            type.value = "1" : type.nm = "先方" : .Add(type)
            type.value = "0" : type.nm = "当方" : .Add(type)
        End With
        With m_listSihSiyoKbn
            ' From this list onward each list is cleared before filling, so refilling these lists
            ' does not duplicate their entries.
            .Clear()
            type.value = "1" : type.nm = "使用する" : .Add(type)
            type.value = "0" : type.nm = "使用しない" : .Add(type)
        End With
        With m_listSiyoKbn
            .Clear()
            type.value = "1" : type.nm = "使用する" : .Add(type)
            type.value = "2" : type.nm = "仕入停止" : .Add(type)
            type.value = "0" : type.nm = "使用しない" : .Add(type)
        End With
        With m_listFbFl
            .Clear()
            type.value = "0" : type.nm = "作成しない" : .Add(type)
            type.value = "1" : type.nm = "作成する" : .Add(type)
        End With
        With m_listFbKozaSyu
            .Clear()
            type.value = "1" : type.nm = "普通" : .Add(type)
            type.value = "2" : type.nm = "当座" : .Add(type)
        End With
        With m_listFbTakoFl
            .Clear()
            type.value = "0" : type.nm = "同行同店" : .Add(type)
            type.value = "1" : type.nm = "同行他店" : .Add(type)
            type.value = "2" : type.nm = "他行" : .Add(type)
        End With
        With m_listFbTesuryoFl
            .Clear()
            type.value = "0" : type.nm = "自動" : .Add(type)
            type.value = "1" : type.nm = "固定" : .Add(type)
        End With
        With m_listFbFuriHouFl
            .Clear()
            type.value = "0" : type.nm = "電信" : .Add(type)
            type.value = "1" : type.nm = "文書" : .Add(type)
        End With

    End Sub

    ''' <summary>
    ''' コンボボックスへのセット処理
    ''' </summary>
    ''' <param name="PI_List">リスト</param>
    ''' <param name="PO_Cbo">コンボボックス</param>
    Private Sub SetComboItem(ByRef PI_List As List(Of MstDef.gtypValList),
                             ByRef PO_Cbo As Ctl_GcColorCombo)

        ' Clearing first lets the same combo be refilled from another list without keeping old
        ' entries.
        PO_Cbo.Items.Clear()

        ' Entries are added in list order, so combo index i always corresponds to PI_List(i).
        For i As Integer = 0 To PI_List.Count - 1
            PO_Cbo.AddList(PI_List(i).nm, PI_List(i).value)
        Next
    End Sub

    ''' <summary>
    ''' 締区分変更時の処理
    ''' </summary>
    Private Sub radSimeTuki_CheckedChanged(sender As Object, e As EventArgs) _
                                        Handles radSimeTuki.CheckedChanged, radSimeSyu.CheckedChanged, radSimeTudo.CheckedChanged
        ' One handler serves all three closing-type radios. A switch raises CheckedChanged on both
        ' the button being unchecked and the one being checked.
        Dim i As Int32

        ' Only the newly checked button passes this test, so the rebuild runs once per switch and
        ' not for the button losing its check.
        If CType(sender, RadioButton).Checked Then

            '締区分
            If radSimeTuki.Checked Then
                ' Monthly closing. All three day slots are usable, and the separate collection
                ' code is hidden and cleared.
                lblKaisyuTudo.Visible = False
                With txtKaisyuCdTudo
                    .Text = ""
                    .Visible = False
                End With
                cboSimeYmd1.Items.Clear()
                cboSimeYmd2.Items.Clear()
                cboSimeYmd3.Items.Clear()
                ' Slot 1 gets days 1–27 plus "99", giving 28 items. Slots 2 and 3 get 0–27 plus
                ' "99", giving 29 items, where "0" means the slot is unused.
                For i = 1 To 27 : cboSimeYmd1.Items.Add(CStr(i)) : Next
                cboSimeYmd1.Items.Add("99")
                For i = 0 To 27
                    cboSimeYmd2.Items.Add(CStr(i))
                    cboSimeYmd3.Items.Add(CStr(i))
                Next
                cboSimeYmd2.Items.Add("99")
                cboSimeYmd3.Items.Add("99")

                With cboSimeYmd1
                    ' Slots are unlocked only for a parent record. Otherwise the ReadOnly and
                    ' TabStop set by SetStatusOyaIzonKoumoku stay, but the values below are still
                    ' reset.
                    If chkOyaFl.Checked Then
                        CType(cboSimeYmd1, EditBase).ReadOnly = False
                        .TabStop = True
                    End If
                    ' Selects the last item, so with 28 items index 27 selects "99" in slot 1,
                    ' while slots 2 and 3 select index 0, which is "0".
                    .SelectedIndex = .Items.Count - 1
                End With
                With txtKaisyuCd1
                    If chkOyaFl.Checked Then
                        CType(txtKaisyuCd1, EditBase).ReadOnly = False
                        .TabStop = True
                    End If
                    ' m_Rm holds the display name paired with the code, and ReadOyaIzonKoumoku
                    ' fills it from the KAISYU_NM fields. Both are cleared so no name is left over
                    ' from a different code.
                    .Text = "" : .m_Rm = ""
                End With
                With cboSimeYmd2
                    If chkOyaFl.Checked Then
                        CType(cboSimeYmd2, EditBase).ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd2
                    If chkOyaFl.Checked Then
                        CType(txtKaisyuCd2, EditBase).ReadOnly = False
                        .TabStop = True
                    End If
                    .Text = "" : .m_Rm = ""
                End With
                With cboSimeYmd3
                    If chkOyaFl.Checked Then
                        CType(cboSimeYmd3, EditBase).ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd3
                    If chkOyaFl.Checked Then
                        CType(txtKaisyuCd3, EditBase).ReadOnly = False
                        .TabStop = True
                    End If
                    .Text = "" : .m_Rm = ""
                End With
            ElseIf radSimeSyu.Checked Then
                lblKaisyuTudo.Visible = False
                With txtKaisyuCdTudo
                    .Text = ""
                    .Visible = False
                End With
                cboSimeYmd1.Items.Clear()
                cboSimeYmd2.Items.Clear()
                cboSimeYmd3.Items.Clear()
                ' Weekly closing uses only slot 1, with seven codes 91 through 97. Slots 2 and 3
                ' hold a single "0" and are locked below, even for a parent.
                For i = 91 To 97 : cboSimeYmd1.Items.Add(CStr(i)) : Next
                cboSimeYmd2.Items.Add("0") : cboSimeYmd3.Items.Add("0")
                With cboSimeYmd1
                    If chkOyaFl.Checked Then
                        CType(cboSimeYmd1, EditBase).ReadOnly = False
                        .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd1
                    If chkOyaFl.Checked Then
                        CType(txtKaisyuCd1, EditBase).ReadOnly = False
                        .TabStop = True
                    End If
                    .Text = "" : .m_Rm = ""
                End With
                ' Slot 2 is locked unconditionally, which is why SetStatusOyaIzonKoumoku unlocks
                ' slots 2 and 3 only for monthly closing.
                With cboSimeYmd2
                    CType(cboSimeYmd2, EditBase).ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd2
                    CType(txtKaisyuCd2, EditBase).ReadOnly = True
                    .TabStop = False
                    .Text = "" : .m_Rm = ""
                End With
                With cboSimeYmd3
                    CType(cboSimeYmd3, EditBase).ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd3
                    CType(txtKaisyuCd3, EditBase).ReadOnly = True
                    .TabStop = False
                    .Text = "" : .m_Rm = ""
                End With
            Else
                ' Any other closing type uses the separate collection code instead of day slots.
                ' That code is shown and unlocked for a parent but not cleared, and all three day
                ' combos are reduced to a locked "0".
                lblKaisyuTudo.Visible = True
                With txtKaisyuCdTudo
                    If chkOyaFl.Checked Then
                        CType(txtKaisyuCdTudo, EditBase).ReadOnly = False
                        .TabStop = True
                    End If
                    .Visible = True
                End With
                cboSimeYmd1.Items.Clear()
                cboSimeYmd2.Items.Clear()
                cboSimeYmd3.Items.Clear()
                cboSimeYmd1.Items.Add("0")
                cboSimeYmd2.Items.Add("0")
                cboSimeYmd3.Items.Add("0")
                With cboSimeYmd1
                    CType(cboSimeYmd1, EditBase).ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd1
                    CType(txtKaisyuCd1, EditBase).ReadOnly = True
                    .TabStop = False
                    .Text = "" : .m_Rm = ""
                End With
                With cboSimeYmd2
                    CType(cboSimeYmd2, EditBase).ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd2
                    CType(txtKaisyuCd2, EditBase).ReadOnly = True
                    .TabStop = False
                    .Text = "" : .m_Rm = ""
                End With
                With cboSimeYmd3
                    CType(cboSimeYmd3, EditBase).ReadOnly = True
                    .TabStop = False
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd3
                    CType(txtKaisyuCd3, EditBase).ReadOnly = True
                    .TabStop = False
                    .Text = "" : .m_Rm = ""
                End With
            End If

        End If
    End Sub

    Private Sub txtSihskCd_Validated(sender As Object, e As EventArgs) Handles txtSihskCd.Validated
        ' An empty ErrMsg means success. The Finally block decides from this string alone whether
        ' to report an error.
        Dim ErrMsg As String = ""

        Try
            ' A parent record takes none of its dependent fields from another supplier. Exit Try
            ' skips the lookup, and Finally then finds ErrMsg empty.
            If chkOyaFl.Checked Then Exit Try

            txtSihskCd.CdCheck()
            If txtSihskCd.Text <> "" Then
                ' Row -1 sends the parent's fields to the screen controls. The Integer result is
                ' not checked, and failure is seen only through ErrMsg.
                ReadOyaIzonKoumoku(txtSihskCd.Text, -1, ErrMsg)
            End If

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with this class and method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "仕入先登録", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                ' Besides showing the message, setting a non-None DialogResult closes the form
                ' when it is shown as a dialog.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 親の依存項目を読み込む
    ''' </summary>
    ''' <param name="PI_OyaCd">親コード</param>
    ''' <param name="PI_SpdRowNo">スプレッド行番号（-1：画面）</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    Private Function ReadOyaIzonKoumoku(ByVal PI_OyaCd As String, ByVal PI_SpdRowNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless the lookup and every copy succeed, so any early exit or exception
        ' returns -255.
        Dim RtnCode As Integer = -255

        Try
            ' The form is locked with a wait cursor during the database read. Finally restores
            ' both, even on Exit Try or an exception.
            Me.Enabled = False : Me.Cursor = Cursors.WaitCursor
            Dim clsSirsk As New CLS_M42_Sirsk(FK01.gcnnMain)
            ' A nonzero result skips all copying and leaves PO_ErrMsg as GetOneSirsk set it.
            If clsSirsk.GetOneSirsk(PI_OyaCd, PO_ErrMsg, MstDef.defFindSiyoKbn.All) <> 0 Then
                Exit Try
            End If

            ' -1 targets the screen controls. Any other value is used as a row index into the
            ' active sheet of spdMaster.
            If PI_SpdRowNo = -1 Then
                With clsSirsk.OyaData
                    ' Checking a radio fires radSimeTuki_CheckedChanged, which rebuilds the day
                    ' combos and clears the collection codes. The values must therefore be written
                    ' after this step, or they would be wiped. If the radio was already checked,
                    ' no event fires and the current combo items remain. Further down,
                    ' SIRSK_SYUBETU is used directly as a combo position, so value 1 selects index
                    ' 1.
                    If .SIME_TYPE = FKDef.genmSimeType.Tuki Then
                        radSimeTuki.Checked = True
                    ElseIf .SIME_TYPE = FKDef.genmSimeType.Syu Then
                        radSimeSyu.Checked = True
                    Else
                        radSimeTudo.Checked = True
                        txtKaisyuCdTudo.Text = .KAISYU_CD_TUDO
                        txtKaisyuCdTudo.m_Rm = .KAISYU_NM_TUDO
                    End If
                    ' Day values are written as text, so they must match items built by the radio
                    ' handler. For monthly closing "99" matches the last item of slot 1.
                    cboSimeYmd1.Text = .SIME_YMD1
                    txtKaisyuCd1.Text = .KAISYU_CD1 : txtKaisyuCd1.m_Rm = .KAISYU_NM1
                    cboSimeYmd2.Text = .SIME_YMD2
                    txtKaisyuCd2.Text = .KAISYU_CD2 : txtKaisyuCd2.m_Rm = .KAISYU_NM2
                    cboSimeYmd3.Text = .SIME_YMD3
                    txtKaisyuCd3.Text = .KAISYU_CD3 : txtKaisyuCd3.m_Rm = .KAISYU_NM3
                    '仕入先区分
                    cboSirskSyubetu.SelectedIndex = .SIRSK_SYUBETU
                End With
            Else
                Dim sheet As SheetView = spdMaster.ActiveSheet
                With clsSirsk.OyaData
                    ' Unlike the screen branch, cell values get the raw codes and separate cells
                    ' get display names. FB_KOZA_SYU is copied only here.
                    sheet.Cells(PI_SpdRowNo, enmCol.SimeType).Value = .SIME_TYPE
                    sheet.Cells(PI_SpdRowNo, enmCol.KaisyuCdTudo).Value = .KAISYU_CD_TUDO
                    sheet.Cells(PI_SpdRowNo, enmCol.KaisyuNmTudo).Text = .KAISYU_NM_TUDO
                    sheet.Cells(PI_SpdRowNo, enmCol.SimeYmd1).Value = .SIME_YMD1
                    sheet.Cells(PI_SpdRowNo, enmCol.KaisyuCd1).Text = .KAISYU_CD1
                    sheet.Cells(PI_SpdRowNo, enmCol.KaisyuNm1).Text = .KAISYU_NM1
                    sheet.Cells(PI_SpdRowNo, enmCol.SimeYmd2).Value = .SIME_YMD2
                    sheet.Cells(PI_SpdRowNo, enmCol.KaisyuCd2).Text = .KAISYU_CD2
                    sheet.Cells(PI_SpdRowNo, enmCol.KaisyuNm2).Text = .KAISYU_NM2
                    sheet.Cells(PI_SpdRowNo, enmCol.SimeYmd3).Value = .SIME_YMD3
                    sheet.Cells(PI_SpdRowNo, enmCol.KaisyuCd3).Text = .KAISYU_CD3
                    sheet.Cells(PI_SpdRowNo, enmCol.KaisyuNm3).Text = .KAISYU_NM3
                    '仕入先区分
                    sheet.Cells(PI_SpdRowNo, enmCol.SirskSyubetu).Value = .SIRSK_SYUBETU
                    ' The name comes from m_listSirskSyubetu, so MakeSentakuList must have filled
                    ' that list before this runs.
                    sheet.Cells(PI_SpdRowNo, enmCol.SirskSyubetuNm).Text = MstDef.GetValListNm(m_listSirskSyubetu, .SIRSK_SYUBETU)
                    '口座種類（FB情報タブ）
                    sheet.Cells(PI_SpdRowNo, enmCol.FbKozaSyu).Value = .FB_KOZA_SYU
                    sheet.Cells(PI_SpdRowNo, enmCol.FbKozaSyuNm).Text = MstDef.GetValListNm(m_listFbKozaSyu, .FB_KOZA_SYU)
                End With
            End If

            ' Reached only when every copy succeeded, making 0 the sole success value.
            RtnCode = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            Me.Enabled = True : Me.Cursor = Cursors.Default
        End Try

        Return RtnCode
    End Function

    ''' <summary>
    ''' 親以外の項目の状態を設定する
    ''' </summary>
    ''' <param name="PI_IsOya">親である</param>
    Private Sub SetStatusOyaIzonKoumoku(ByVal PI_IsOya As Boolean)
        ' The parent flag sets both flags for all fields below. For example, PI_IsOya = False
        ' gives ReadOnly True and TabStop False, so the fields are locked and skipped by Tab.
        Dim flgReadOnly As Boolean = Not PI_IsOya
        Dim flgTabStop As Boolean = PI_IsOya

        ' A parent points to itself: its parent code mirrors txtCd and cannot be edited.
        If PI_IsOya Then
            '親は操作不可
            CType(txtSihskCd, EditBase).ReadOnly = True
            txtSihskCd.Text = txtCd.Text
            txtSihskCd.TabStop = False

            '締区分・回収日
            radSimeTuki.Enabled = True
            radSimeSyu.Enabled = True
            radSimeTudo.Enabled = True
            pnlSime.BackColor = Color.Transparent

            '手形情報ＦＢ情報
            chkFbFl.Enabled = True

        Else
            ' A non-parent gets an empty, editable parent code. Entering one triggers
            ' txtSihskCd_Validated, which fills the locked fields from that parent. The closing
            ' radios and their panel are disabled and greyed, and the offset partner is cleared.
            CType(txtSihskCd, EditBase).ReadOnly = False
            txtSihskCd.Text = ""
            txtSihskCd.TabStop = True
            lblSihskRm.Text = ""

            '締区分・回収日
            radSimeTuki.Enabled = False
            radSimeSyu.Enabled = False
            radSimeTudo.Enabled = False
            pnlSime.BackColor = CtlDef.lockedBackColor

            '相殺取引先
            txtSousaiTokskCd.Text = ""
            lblSousaiTokskRm.Text = ""

            '手形情報-初期化
            'チェック
            chkFbFl.Enabled = False
            chkFbFl.Checked = False

            ' Clears the FB bank fields and resets the FB combos with the codes "2", "0" and "0".
            ' These match the 他行, 自動 and 電信 entries of m_listFbTakoFl, m_listFbTesuryoFl and
            ' m_listFbFuriHouFl.
            txtFbBankCd.Text = ""               '銀行コード
            txtFbBankNm.Text = ""               '銀行名(表示のみ)
            txtFbBankkn.Text = ""               '銀行カナ(表示のみ)
            txtFbSitenCd.Text = ""              '支店コード
            txtFbSitenNm.Text = ""              '支店名(表示のみ)
            txtFbSitenKn.Text = ""              '支店カナ(表示のみ)
            txtFbKozaNo.Text = ""               '口座番号
            txtFbKozaKn.Text = ""               '口座カナ

            '当行区分
            FK04.FK04_GetComboSelectIndex(CObj(cboFbTakoFl), "2", True, 0, 0)
            '手数料負担区分
            FK04.FK04_GetComboSelectIndex(CObj(cboFbTesuryoFl), "0", True, 0, 0)
            txtFbTesuryo.Value = 0

            '振込方法区分
            FK04.FK04_GetComboSelectIndex(CObj(cboFbFuriHouFl), "0", True, 0, 0)
            txtFbTesuryo.Value = 0
        End If

        ' The separate collection code follows the parent flag regardless of closing type. The
        ' radio handler controls whether it is visible.
        CType(txtKaisyuCdTudo, EditBase).ReadOnly = flgReadOnly
        txtKaisyuCdTudo.TabStop = flgTabStop

        ' Slot 1 follows the flag for monthly and weekly closing, and slots 2 and 3 only for
        ' monthly. Slots that the current type does not use keep the lock set by the radio
        ' handler, even for a parent.
        If radSimeTuki.Checked Or radSimeSyu.Checked Then
            CType(cboSimeYmd1, EditBase).ReadOnly = flgReadOnly
            cboSimeYmd1.TabStop = flgTabStop
            CType(txtKaisyuCd1, EditBase).ReadOnly = flgReadOnly
            txtKaisyuCd1.TabStop = flgTabStop
            If radSimeTuki.Checked Then
                CType(cboSimeYmd2, EditBase).ReadOnly = flgReadOnly
                cboSimeYmd2.TabStop = flgTabStop
                CType(txtKaisyuCd2, EditBase).ReadOnly = flgReadOnly
                txtKaisyuCd2.TabStop = flgTabStop
                CType(cboSimeYmd3, EditBase).ReadOnly = flgReadOnly
                cboSimeYmd3.TabStop = flgTabStop
                CType(txtKaisyuCd3, EditBase).ReadOnly = flgReadOnly
                txtKaisyuCd3.TabStop = flgTabStop
            End If
        End If

        ' From here the flag applies regardless of closing type, so every parent-dependent field
        ' is locked together for a non-parent.
        CType(txtYayoiHjo, EditBase).ReadOnly = flgReadOnly                   '弥生補助科目
        CType(txtBugyoTorisk, EditBase).ReadOnly = flgReadOnly
        CType(txtDaijinHjo, EditBase).ReadOnly = flgReadOnly

        '相殺取引先
        CType(txtSousaiTokskCd, EditBase).ReadOnly = flgReadOnly              '相殺取引先コード

        CType(cboSirskSyubetu, EditBase).ReadOnly = flgReadOnly               '仕入先区分
        cboSirskSyubetu.TabStop = flgTabStop

        'FB情報
        CType(txtFbBankCd, EditBase).ReadOnly = flgReadOnly                 '銀行コード
        CType(txtFbBankNm, EditBase).ReadOnly = flgReadOnly                 '銀行名
        CType(txtFbBankkn, EditBase).ReadOnly = flgReadOnly                 '銀行カナ
        CType(txtFbSitenCd, EditBase).ReadOnly = flgReadOnly                '支店コード
        CType(txtFbSitenNm, EditBase).ReadOnly = flgReadOnly                '支店名
        CType(txtFbSitenKn, EditBase).ReadOnly = flgReadOnly                '支店カナ
        CType(txtFbKozaNo, EditBase).ReadOnly = flgReadOnly                 '口座番号
        CType(cboFbKozaSyu, EditBase).ReadOnly = flgReadOnly                '口座種類
        CType(txtFbKozaKn, EditBase).ReadOnly = flgReadOnly                 '口座名義(カナ)
        CType(cboFbTakoFl, EditBase).ReadOnly = flgReadOnly                 '当行区分
        CType(cboFbTesuryoFl, EditBase).ReadOnly = flgReadOnly              '手数料負担区分
        CType(txtFbTesuryo, EditBase).ReadOnly = flgReadOnly                '振込手数料
        CType(cboFbFuriHouFl, EditBase).ReadOnly = flgReadOnly              '振込方法区分

    End Sub

    ''' <summary>
    ''' 子項目の変更を設定
    ''' </summary>
    Private Sub InitKobetuModified()
        ' Covers every control under pnlKobetuBody, including those inside nested Panel or
        ' GroupBox containers.
        Call InitContainerModified(pnlKobetuBody)
    End Sub

    ''' <summary>
    ''' コンテナコントロール内すべてのコントロールの変更を解除
    ''' </summary>
    ''' <param name="PI_Container">コントロール</param>
    Private Sub InitContainerModified(ByRef PI_Container As Control)

        Dim ctl As Control
        Dim errMsg As String = ""

        Try
            ' Select Case True takes the first Case that matches. Each supported editor has its
            ' Modified flag cleared, and other control types are left alone.
            For Each ctl In PI_Container.Controls
                Select Case True
                    Case TypeOf ctl Is GcTextBox
                        CType(ctl, GcTextBox).Modified = False
                    Case TypeOf ctl Is GcNumber
                        CType(ctl, GcNumber).Modified = False
                    Case TypeOf ctl Is GcDateTime
                        CType(ctl, GcDateTime).Modified = False
                    Case TypeOf ctl Is GcComboBox
                        CType(ctl, GcComboBox).Modified = False
                    ' Only Panel and GroupBox are descended into. Editors inside any other
                    ' container type keep their Modified flag.
                    Case TypeOf ctl Is Panel OrElse TypeOf ctl Is GroupBox
                        Call InitContainerModified(ctl)
                End Select
            Next
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' A failure in a nested call is shown by that call and does not stop the outer loop,
            ' so several message boxes can appear.
            If errMsg <> "" Then
                MessageBox.Show(errMsg, "仕入先登録", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class
