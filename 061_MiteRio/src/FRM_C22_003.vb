' Shows a grid of clickable labels, each naming one column of a slip type, and returns the column
' the user picks. The constructor places the window using values from the INI file and then calls
' SetLabelIdCd. That method reads MDL_C22_Main.m_taisyo and gives each label used by that slip
' type a column ID in Tag, a caption in Text and Visible = True. Because of this, m_taisyo has to
' be set before the form is created, and changing it later does not relabel a form that is already
' open. A click on any label copies its Tag and Text into m_koumokuID and m_koumokuNm and sets
' DialogResult to OK, which ends a ShowDialog call. Escape closes without a pick, and every close
' writes the window position back to the INI section named by Me.Name.
Option Strict Off

Option Explicit On


Public Class FRM_C22_003

    ''' <summary>
    ''' Column ID of the clicked label, taken from its Tag (for example "MIT_NO"). Only
    ''' lblKoumoku_Click writes it, so it stays Nothing until a label is clicked. The caller reads
    ''' it after the dialog returns OK.
    ''' </summary>
    Public m_koumokuID As String
    ''' <summary>
    ''' Caption of the same clicked label, taken from its Text (for example "見積No"). It is written
    ''' in the same click, right after m_koumokuID.
    ''' </summary>
    Public m_koumokuNm As String

    '    ********************************************************************************
    '        初期処理
    '    --------------------------------------------------------------------------------
    '       機能      : 
    '       返り値    : なし
    '       機能説明  : 
    '       備考      : 
    '    ********************************************************************************
    Public Sub New()
        ' InitializeComponent has to run before the code below, because the position code and
        ' SetLabelIdCd set properties on the designer-created labels.
        MyBase.New()

        InitializeComponent()

        ' An empty string means no error. The Finally block treats any non-empty value as a
        ' failure to report, whether it came from the Catch here or from SetLabelIdCd through its
        ' ByRef argument.
        Dim WK_ERR_MSG As String
        ' Receives the raw INI text and is reused for both the top and the left lookup.
        Dim WK_GAMEN_POSI As String
        WK_ERR_MSG = ""
        WK_GAMEN_POSI = ""

        ' Any exception from the position lookups or from SetLabelIdCd is caught here, and the
        ' form still finishes constructing.
        Try
            'INIファイルからフォーム位置取得（上）
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", WK_GAMEN_POSI) = 0) And (WK_GAMEN_POSI <> "") Then
                ' The form moves only when the call returns 0 and the value is not empty;
                ' otherwise the designer position stays. CInt turns "120" into 120, but
                ' non-numeric text throws InvalidCastException and goes to the Catch, so the
                ' message is shown and DialogResult is set to Abort.
                Me.Top = CInt(WK_GAMEN_POSI)
            End If

            'INIファイルからフォーム位置取得（左）
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", WK_GAMEN_POSI) = 0) And (WK_GAMEN_POSI <> "") Then
                ' The left edge follows the same rule and is checked on its own, so a failed top
                ' lookup does not skip this one.
                Me.Left = CInt(WK_GAMEN_POSI)
            End If

            ' The return code is not tested here. A failure shows up only through WK_ERR_MSG,
            ' which SetLabelIdCd fills by reference, so the Finally block still reports it.
            SetLabelIdCd(WK_ERR_MSG)

            ' Exit Sub inside a Try still runs the Finally block, and that block is where an error
            ' message from SetLabelIdCd is shown.
            Exit Sub
        Catch ex As Exception
            Dim ST As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            ' Builds the message, a blank line, the full class name and the method name, e.g.
            ' "<message>\r\n\r\nMiteRio.FRM_C22_003\r\n.ctor". StackTrace(0) frame 0 is the method
            ' running here.
            WK_ERR_MSG = ex.Message + vbCrLf + vbCrLf + ST.GetFrame(0).GetMethod().ReflectedType.ToString + vbCrLf + _
                         ST.GetFrame(0).GetMethod().Name
        Finally
            ' Runs on every path out of the constructor. On any error it shows the message and
            ' sets DialogResult to Abort before the form has ever been displayed.
            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes Top and Left under the same keys the constructor reads, so the next instance opens
    ''' where this one closed. It runs on every close: Escape, a label click that sets DialogResult,
    ''' or any other close. The return values of Com05_IniSet are not checked.
    ''' </summary>
    Private Sub FRM_C22_003_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '位置を記憶する
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

    End Sub

    ''' <summary>
    ''' Escape is the only key handled. It closes the form without touching m_koumokuID or
    ''' m_koumokuNm, so a modal caller gets DialogResult.Cancel and the fields keep whatever an
    ''' earlier pick on this instance left in them.
    ''' </summary>
    Private Sub FRM_C22_003_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Keys are ignored while the form is disabled, so Escape cannot close it in that state.
        If Me.Enabled = False Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Escape
                ' Marking the key as handled stops it from being processed further.
                e.Handled = True
                Me.Close()

        End Select

    End Sub

    ''' <summary>
    ''' One handler serves every label in both grids, including slots that some slip types leave
    ''' unset, such as lblHd1_7 in the estimate case. The sender is the clicked label itself, so
    ''' what the handler returns depends only on what SetLabelIdCd wrote into that label's Tag and
    ''' Text.
    ''' </summary>
    Private Sub lblKoumoku_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblHd5_7.Click, lblHd5_6.Click, lblHd5_5.Click, lblHd5_4.Click, lblHd5_3.Click, lblHd5_2.Click, _
            lblHd5_1.Click, lblHd4_7.Click, lblHd4_6.Click, lblHd4_5.Click, lblHd4_4.Click, _
            lblHd4_3.Click, lblHd4_2.Click, lblHd4_1.Click, lblHd3_7.Click, lblHd3_6.Click, lblHd3_5.Click, _
            lblHd3_4.Click, lblHd3_3.Click, lblHd3_2.Click, lblHd3_1.Click, lblHd2_7.Click, lblHd2_6.Click, _
            lblHd2_5.Click, lblHd2_4.Click, lblHd2_3.Click, lblHd1_7.Click, lblHd1_6.Click, _
            lblHd1_5.Click, lblHd1_3.Click, lblHd1_2.Click, lblHd1_1.Click, lblHd1_4.Click, _
            lblHd2_2.Click, lblHd2_1.Click, lblBd4_1.Click, lblBd3_4.Click, lblBd3_3.Click, lblBd3_2.Click, lblBd3_1.Click, lblBd2_4.Click, lblBd2_3.Click, lblBd2_2.Click, lblBd2_1.Click, lblBd1_4.Click, _
            lblBd1_3.Click, lblBd1_2.Click, lblBd1_1.Click, lblBd4_4.Click, lblBd4_3.Click, lblBd4_2.Click, _
            lblBd5_1.Click, lblBd5_4.Click, lblBd5_3.Click, lblBd5_2.Click, lblBd6_4.Click, lblBd6_3.Click, lblBd6_2.Click, lblBd6_1.Click, lblBd8_4.Click, lblBd8_3.Click, _
            lblBd8_2.Click, lblBd8_1.Click, lblBd7_4.Click, lblBd7_3.Click, lblBd7_2.Click, lblBd7_1.Click

        Dim WK_ERR_MSG As String
        WK_ERR_MSG = ""

        Try

            ' Under enmTaisyo.Mit, clicking lblHd1_2 gives m_koumokuID = "JYU_KAKUDO" and
            ' m_koumokuNm = "受注確度". Under Jyu, the same label gives "GENKAKE_FL" and "現掛区分". If a
            ' label's Tag is Nothing, ToString throws a NullReferenceException, and the Catch
            ' turns it into a message.
            m_koumokuID = CType(sender, Windows.Forms.Control).Tag.ToString()
            m_koumokuNm = CType(sender, Windows.Forms.Control).Text

            ' Exit Try leaves the block, runs Finally first, and then continues at the
            ' DialogResult assignment after End Try.
            Exit Try

        Catch ex As Exception
            Dim ST As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            ' Uses the same message layout as the constructor; here frame 0 names
            ' lblKoumoku_Click.
            WK_ERR_MSG = ex.Message + vbCrLf + vbCrLf + ST.GetFrame(0).GetMethod().ReflectedType.ToString + vbCrLf + _
                         ST.GetFrame(0).GetMethod().Name
        Finally
            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' This line is outside the Try, so it runs whether or not the reads above threw. On a form
        ' shown with ShowDialog, setting DialogResult closes it with OK, and FormClosing then
        ' saves the position.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    '    ********************************************************************************
    '    機能          伝票項目表示
    '    引数          PO_ErrMsg : エラーメッセージ
    '    戻り値        0 : 正常、-255 : 異常
    '    備考
    '    ********************************************************************************
    Private Function SetLabelIdCd(ByRef PO_ErrMsg As String) As Integer

        ' Starts at the failure code, so any exception below leaves -255; only reaching Return 0
        ' changes it.
        SetLabelIdCd = -255
        Try

            ' Each case sets Tag, Text and Visible on its own set of labels, and labels a case
            ' skips keep their designer state instead of being hidden. There is no Case Else, so
            ' an m_taisyo value matching none of the seven cases leaves every label as the
            ' designer made it and still returns 0.
            Select Case MDL_C22_Main.m_taisyo

                ' Header row 1 holds six labels, with JYU_KAKUDO in slot 2, a column no other case
                ' uses. lblHd2_5 and lblHd2_6 carry the two deadline columns. In the body,
                ' lblBd1_4, lblBd2_4, lblBd4_3, lblBd4_4 and lblBd6_4 are not set.
                Case MDL_C22_Main.enmTaisyo.Mit
                    '見積
                    lblHd1_1.Tag = "MIT_NO" : lblHd1_1.Text = "見積No" : lblHd1_1.Visible = True
                    lblHd1_2.Tag = "JYU_KAKUDO" : lblHd1_2.Text = "受注確度" : lblHd1_2.Visible = True
                    lblHd1_3.Tag = "GENKAKE_FL" : lblHd1_3.Text = "現掛区分" : lblHd1_3.Visible = True
                    lblHd1_4.Tag = "TAN_CD" : lblHd1_4.Text = "担当者コード" : lblHd1_4.Visible = True
                    lblHd1_5.Tag = "TOKSK_NM1" : lblHd1_5.Text = "得意先名１" : lblHd1_5.Visible = True
                    lblHd1_6.Tag = "TOKSK_NM2" : lblHd1_6.Text = "得意先名２" : lblHd1_6.Visible = True
                    lblHd2_1.Tag = "KENMEI" : lblHd2_1.Text = "件名" : lblHd2_1.Visible = True
                    lblHd2_2.Tag = "GOTANTOU" : lblHd2_2.Text = "ご担当者名" : lblHd2_2.Visible = True
                    lblHd2_3.Tag = "TIKU_CD" : lblHd2_3.Text = "地区コード" : lblHd2_3.Visible = True
                    lblHd2_4.Tag = "SHIHA_HOU" : lblHd2_4.Text = "支払条件" : lblHd2_4.Visible = True
                    lblHd2_5.Tag = "NOUNYU_KIGEN" : lblHd2_5.Text = "納入期限" : lblHd2_5.Visible = True
                    lblHd2_6.Tag = "YUKO_KIGEN" : lblHd2_6.Text = "有効期限" : lblHd2_6.Visible = True
                    lblHd3_1.Tag = "NOUNYU_CD" : lblHd3_1.Text = "納入先コード" : lblHd3_1.Visible = True
                    lblHd3_2.Tag = "NOUNYU_NM1" : lblHd3_2.Text = "ご納入先名１" : lblHd3_2.Visible = True
                    lblHd3_3.Tag = "NOUNYU_NM2" : lblHd3_3.Text = "納入先名２" : lblHd3_3.Visible = True
                    lblHd3_4.Tag = "POST_NO" : lblHd3_4.Text = "納入先郵便番号" : lblHd3_4.Visible = True
                    lblHd3_5.Tag = "ADR1" : lblHd3_5.Text = "納入先住所１" : lblHd3_5.Visible = True
                    lblHd3_6.Tag = "ADR2" : lblHd3_6.Text = "納入先住所２" : lblHd3_6.Visible = True
                    lblHd3_7.Tag = "TELNO" : lblHd3_7.Text = "納入先電話番号" : lblHd3_7.Visible = True
                    lblHd4_1.Tag = "TEKI_CD" : lblHd4_1.Text = "摘要コード" : lblHd4_1.Visible = True
                    lblHd4_2.Tag = "TEKI_NM1" : lblHd4_2.Text = "摘要１" : lblHd4_2.Visible = True
                    lblHd4_3.Tag = "TEKI_NM2" : lblHd4_3.Text = "摘要２" : lblHd4_3.Visible = True
                    lblHd4_4.Tag = "MEMO" : lblHd4_4.Text = "メモ" : lblHd4_4.Visible = True

                    ' Row 1 here has three labels. The order and sales cases put CHOKUSO_FL at
                    ' lblBd1_3 and move CUT_KBN to lblBd1_4, so the same label carries different
                    ' IDs from case to case.
                    lblBd1_1.Tag = "TANKA_KBN" : lblBd1_1.Text = "単価区分" : lblBd1_1.Visible = True
                    lblBd1_2.Tag = "G_TANKA_KBN" : lblBd1_2.Text = "原価単価区分" : lblBd1_2.Visible = True
                    lblBd1_3.Tag = "CUT_KBN" : lblBd1_3.Text = "切断区分" : lblBd1_3.Visible = True
                    lblBd2_1.Tag = "HIN_NM1" : lblBd2_1.Text = "品名" : lblBd2_1.Visible = True
                    lblBd2_2.Tag = "KIKAKU" : lblBd2_2.Text = "型番・規格" : lblBd2_2.Visible = True
                    lblBd2_3.Tag = "SUR_TANI_NM" : lblBd2_3.Text = "数量単位名称" : lblBd2_3.Visible = True

                    lblBd3_1.Tag = "SUNPOU_1" : lblBd3_1.Text = "寸法１" : lblBd3_1.Visible = True
                    lblBd3_2.Tag = "SUNPOU_2" : lblBd3_2.Text = "寸法２" : lblBd3_2.Visible = True
                    lblBd3_3.Tag = "SUNPOU_3" : lblBd3_3.Text = "寸法３" : lblBd3_3.Visible = True
                    ' SUNPOU_4 is captioned 長さ rather than 寸法４ in every case that sets it, so
                    ' callers should rely on the Tag, not the caption.
                    lblBd3_4.Tag = "SUNPOU_4" : lblBd3_4.Text = "長さ" : lblBd3_4.Visible = True
                    lblBd4_1.Tag = "TANI_JUR" : lblBd4_1.Text = "単位重量" : lblBd4_1.Visible = True
                    lblBd4_2.Tag = "JUR" : lblBd4_2.Text = "重量" : lblBd4_2.Visible = True
                    lblBd5_1.Tag = "KIN" : lblBd5_1.Text = "金額" : lblBd5_1.Visible = True
                    lblBd5_2.Tag = "GENKA" : lblBd5_2.Text = "原価" : lblBd5_2.Visible = True
                    lblBd5_3.Tag = "MEI_SIRSK_CD" : lblBd5_3.Text = "仕入先コード" : lblBd5_3.Visible = True
                    lblBd5_4.Tag = "KAZEI_CD" : lblBd5_4.Text = "課税区分コード" : lblBd5_4.Visible = True
                    lblBd6_1.Tag = "BIKOU" : lblBd6_1.Text = "備考" : lblBd6_1.Visible = True
                    lblBd6_2.Tag = "HIN_SYU_CD" : lblBd6_2.Text = "商品種別コード" : lblBd6_2.Visible = True
                    lblBd6_3.Tag = "CHECK_MK" : lblBd6_3.Text = "チェックマーク" : lblBd6_3.Visible = True

                    ' Rows 7 and 8 pair the tolerances: lblBd7_n is KOUSA_n_P (+) and lblBd8_n is
                    ' KOUSA_n_N (-) for n = 1 to 4. These are identical in all five cases that set
                    ' them.
                    lblBd7_1.Tag = "KOUSA_1_P" : lblBd7_1.Text = "公差１(+)" : lblBd7_1.Visible = True
                    lblBd7_2.Tag = "KOUSA_2_P" : lblBd7_2.Text = "公差２(+)" : lblBd7_2.Visible = True
                    lblBd7_3.Tag = "KOUSA_3_P" : lblBd7_3.Text = "公差３(+)" : lblBd7_3.Visible = True
                    lblBd7_4.Tag = "KOUSA_4_P" : lblBd7_4.Text = "公差４(+)" : lblBd7_4.Visible = True
                    lblBd8_1.Tag = "KOUSA_1_N" : lblBd8_1.Text = "公差１(-)" : lblBd8_1.Visible = True
                    lblBd8_2.Tag = "KOUSA_2_N" : lblBd8_2.Text = "公差２(-)" : lblBd8_2.Visible = True
                    lblBd8_3.Tag = "KOUSA_3_N" : lblBd8_3.Text = "公差３(-)" : lblBd8_3.Visible = True
                    lblBd8_4.Tag = "KOUSA_4_N" : lblBd8_4.Text = "公差４(-)" : lblBd8_4.Visible = True

                ' Differs from the estimate case in several slots. Header row 1 drops JYU_KAKUDO
                ' and has five labels, and lblHd2_4 becomes TOKSK_TNO while lblHd2_5 and lblHd2_6
                ' are not set. In the body, row 1 gains CHOKUSO_FL and lblBd2_4 gains
                ' MEI_NOUKI_YMD.
                Case MDL_C22_Main.enmTaisyo.Jyu
                    '受注
                    lblHd1_1.Tag = "JYU_NO" : lblHd1_1.Text = "受注No" : lblHd1_1.Visible = True
                    lblHd1_2.Tag = "GENKAKE_FL" : lblHd1_2.Text = "現掛区分" : lblHd1_2.Visible = True
                    lblHd1_3.Tag = "TAN_CD" : lblHd1_3.Text = "担当者コード" : lblHd1_3.Visible = True
                    lblHd1_4.Tag = "TOKSK_NM1" : lblHd1_4.Text = "得意先名１" : lblHd1_4.Visible = True
                    lblHd1_5.Tag = "TOKSK_NM2" : lblHd1_5.Text = "得意先名２" : lblHd1_5.Visible = True
                    lblHd2_1.Tag = "KENMEI" : lblHd2_1.Text = "件名" : lblHd2_1.Visible = True
                    lblHd2_2.Tag = "GOTANTOU" : lblHd2_2.Text = "ご担当者名" : lblHd2_2.Visible = True
                    lblHd2_3.Tag = "TIKU_CD" : lblHd2_3.Text = "地区コード" : lblHd2_3.Visible = True
                    lblHd2_4.Tag = "TOKSK_TNO" : lblHd2_4.Text = "先方注文No" : lblHd2_4.Visible = True
                    lblHd3_1.Tag = "NOUNYU_CD" : lblHd3_1.Text = "納入先コード" : lblHd3_1.Visible = True
                    lblHd3_2.Tag = "NOUNYU_NM1" : lblHd3_2.Text = "ご納入先名１" : lblHd3_2.Visible = True
                    lblHd3_3.Tag = "NOUNYU_NM2" : lblHd3_3.Text = "納入先名２" : lblHd3_3.Visible = True
                    lblHd3_4.Tag = "POST_NO" : lblHd3_4.Text = "納入先郵便番号" : lblHd3_4.Visible = True
                    lblHd3_5.Tag = "ADR1" : lblHd3_5.Text = "納入先住所１" : lblHd3_5.Visible = True
                    lblHd3_6.Tag = "ADR2" : lblHd3_6.Text = "納入先住所２" : lblHd3_6.Visible = True
                    lblHd3_7.Tag = "TELNO" : lblHd3_7.Text = "納入先電話番号" : lblHd3_7.Visible = True
                    lblHd4_1.Tag = "TEKI_CD" : lblHd4_1.Text = "摘要コード" : lblHd4_1.Visible = True
                    lblHd4_2.Tag = "TEKI_NM1" : lblHd4_2.Text = "摘要１" : lblHd4_2.Visible = True
                    lblHd4_3.Tag = "TEKI_NM2" : lblHd4_3.Text = "摘要２" : lblHd4_3.Visible = True
                    lblHd4_4.Tag = "MEMO" : lblHd4_4.Text = "メモ" : lblHd4_4.Visible = True

                    lblBd1_1.Tag = "TANKA_KBN" : lblBd1_1.Text = "単価区分" : lblBd1_1.Visible = True
                    lblBd1_2.Tag = "G_TANKA_KBN" : lblBd1_2.Text = "原価単価区分" : lblBd1_2.Visible = True
                    lblBd1_3.Tag = "CHOKUSO_FL" : lblBd1_3.Text = "直送区分" : lblBd1_3.Visible = True
                    lblBd1_4.Tag = "CUT_KBN" : lblBd1_4.Text = "切断区分" : lblBd1_4.Visible = True
                    lblBd2_1.Tag = "HIN_NM1" : lblBd2_1.Text = "品名" : lblBd2_1.Visible = True
                    lblBd2_2.Tag = "KIKAKU" : lblBd2_2.Text = "型番・規格" : lblBd2_2.Visible = True
                    lblBd2_3.Tag = "SUR_TANI_NM" : lblBd2_3.Text = "数量単位名称" : lblBd2_3.Visible = True
                    lblBd2_4.Tag = "MEI_NOUKI_YMD" : lblBd2_4.Text = "明細納期" : lblBd2_4.Visible = True
                    lblBd3_1.Tag = "SUNPOU_1" : lblBd3_1.Text = "寸法１" : lblBd3_1.Visible = True
                    lblBd3_2.Tag = "SUNPOU_2" : lblBd3_2.Text = "寸法２" : lblBd3_2.Visible = True
                    lblBd3_3.Tag = "SUNPOU_3" : lblBd3_3.Text = "寸法３" : lblBd3_3.Visible = True
                    lblBd3_4.Tag = "SUNPOU_4" : lblBd3_4.Text = "長さ" : lblBd3_4.Visible = True
                    lblBd4_1.Tag = "TANI_JUR" : lblBd4_1.Text = "単位重量" : lblBd4_1.Visible = True
                    lblBd4_2.Tag = "JUR" : lblBd4_2.Text = "重量" : lblBd4_2.Visible = True
                    lblBd5_1.Tag = "KIN" : lblBd5_1.Text = "金額" : lblBd5_1.Visible = True
                    lblBd5_2.Tag = "GENKA" : lblBd5_2.Text = "原価" : lblBd5_2.Visible = True
                    lblBd5_3.Tag = "MEI_SIRSK_CD" : lblBd5_3.Text = "仕入先コード" : lblBd5_3.Visible = True
                    lblBd5_4.Tag = "KAZEI_CD" : lblBd5_4.Text = "課税区分コード" : lblBd5_4.Visible = True
                    lblBd6_1.Tag = "BIKOU" : lblBd6_1.Text = "備考" : lblBd6_1.Visible = True
                    lblBd6_2.Tag = "HIN_SYU_CD" : lblBd6_2.Text = "商品種別コード" : lblBd6_2.Visible = True
                    lblBd6_3.Tag = "CHECK_MK" : lblBd6_3.Text = "チェックマーク" : lblBd6_3.Visible = True

                    lblBd7_1.Tag = "KOUSA_1_P" : lblBd7_1.Text = "公差１(+)" : lblBd7_1.Visible = True
                    lblBd7_2.Tag = "KOUSA_2_P" : lblBd7_2.Text = "公差２(+)" : lblBd7_2.Visible = True
                    lblBd7_3.Tag = "KOUSA_3_P" : lblBd7_3.Text = "公差３(+)" : lblBd7_3.Visible = True
                    lblBd7_4.Tag = "KOUSA_4_P" : lblBd7_4.Text = "公差４(+)" : lblBd7_4.Visible = True
                    lblBd8_1.Tag = "KOUSA_1_N" : lblBd8_1.Text = "公差１(-)" : lblBd8_1.Visible = True
                    lblBd8_2.Tag = "KOUSA_2_N" : lblBd8_2.Text = "公差２(-)" : lblBd8_2.Visible = True
                    lblBd8_3.Tag = "KOUSA_3_N" : lblBd8_3.Text = "公差３(-)" : lblBd8_3.Visible = True
                    lblBd8_4.Tag = "KOUSA_4_N" : lblBd8_4.Text = "公差４(-)" : lblBd8_4.Visible = True

                ' Fills all seven slots of header row 1, adding SIME_YMD and KEIJO_FL. Row 2
                ' shifts right by one, so HAIT_YMD takes lblHd2_1 and KENMEI moves to lblHd2_2.
                ' The body matches the order case except that lblBd2_4 is not set.
                Case MDL_C22_Main.enmTaisyo.Uri
                    '売上
                    lblHd1_1.Tag = "DEN_NO" : lblHd1_1.Text = "伝票番号" : lblHd1_1.Visible = True
                    lblHd1_2.Tag = "GENKAKE_FL" : lblHd1_2.Text = "現掛区分" : lblHd1_2.Visible = True
                    lblHd1_3.Tag = "TAN_CD" : lblHd1_3.Text = "担当者コード" : lblHd1_3.Visible = True
                    lblHd1_4.Tag = "TOKSK_NM1" : lblHd1_4.Text = "得意先名１" : lblHd1_4.Visible = True
                    lblHd1_5.Tag = "TOKSK_NM2" : lblHd1_5.Text = "得意先名２" : lblHd1_5.Visible = True
                    ' SIME_YMD is captioned 請求締切日 here and in the receipt case but 支払締切日 in the
                    ' purchase and payment cases; the ID is the same in all of them.
                    lblHd1_6.Tag = "SIME_YMD" : lblHd1_6.Text = "請求締切日" : lblHd1_6.Visible = True
                    lblHd1_7.Tag = "KEIJO_FL" : lblHd1_7.Text = "計上" : lblHd1_7.Visible = True
                    lblHd2_1.Tag = "HAIT_YMD" : lblHd2_1.Text = "出庫日・入荷日" : lblHd2_1.Visible = True
                    lblHd2_2.Tag = "KENMEI" : lblHd2_2.Text = "件名" : lblHd2_2.Visible = True
                    lblHd2_3.Tag = "GOTANTOU" : lblHd2_3.Text = "ご担当者名" : lblHd2_3.Visible = True
                    lblHd2_4.Tag = "TIKU_CD" : lblHd2_4.Text = "地区コード" : lblHd2_4.Visible = True
                    lblHd2_5.Tag = "TOKSK_TNO" : lblHd2_5.Text = "先方注文No" : lblHd2_5.Visible = True
                    lblHd3_1.Tag = "NOUNYU_CD" : lblHd3_1.Text = "納入先コード" : lblHd3_1.Visible = True
                    lblHd3_2.Tag = "NOUNYU_NM1" : lblHd3_2.Text = "ご納入先名１" : lblHd3_2.Visible = True
                    lblHd3_3.Tag = "NOUNYU_NM2" : lblHd3_3.Text = "納入先名２" : lblHd3_3.Visible = True
                    lblHd3_4.Tag = "POST_NO" : lblHd3_4.Text = "納入先郵便番号" : lblHd3_4.Visible = True
                    lblHd3_5.Tag = "ADR1" : lblHd3_5.Text = "納入先住所１" : lblHd3_5.Visible = True
                    lblHd3_6.Tag = "ADR2" : lblHd3_6.Text = "納入先住所２" : lblHd3_6.Visible = True
                    lblHd3_7.Tag = "TELNO" : lblHd3_7.Text = "納入先電話番号" : lblHd3_7.Visible = True
                    lblHd4_1.Tag = "TEKI_CD" : lblHd4_1.Text = "摘要コード" : lblHd4_1.Visible = True
                    lblHd4_2.Tag = "TEKI_NM1" : lblHd4_2.Text = "摘要１" : lblHd4_2.Visible = True
                    lblHd4_3.Tag = "TEKI_NM2" : lblHd4_3.Text = "摘要２" : lblHd4_3.Visible = True
                    lblHd4_4.Tag = "MEMO" : lblHd4_4.Text = "メモ" : lblHd4_4.Visible = True

                    lblBd1_1.Tag = "TANKA_KBN" : lblBd1_1.Text = "単価区分" : lblBd1_1.Visible = True
                    lblBd1_2.Tag = "G_TANKA_KBN" : lblBd1_2.Text = "原価単価区分" : lblBd1_2.Visible = True
                    lblBd1_3.Tag = "CHOKUSO_FL" : lblBd1_3.Text = "直送区分" : lblBd1_3.Visible = True
                    lblBd1_4.Tag = "CUT_KBN" : lblBd1_4.Text = "切断区分" : lblBd1_4.Visible = True
                    lblBd2_1.Tag = "HIN_NM1" : lblBd2_1.Text = "品名" : lblBd2_1.Visible = True
                    lblBd2_2.Tag = "KIKAKU" : lblBd2_2.Text = "型番・規格" : lblBd2_2.Visible = True
                    lblBd2_3.Tag = "SUR_TANI_NM" : lblBd2_3.Text = "数量単位名称" : lblBd2_3.Visible = True

                    lblBd3_1.Tag = "SUNPOU_1" : lblBd3_1.Text = "寸法１" : lblBd3_1.Visible = True
                    lblBd3_2.Tag = "SUNPOU_2" : lblBd3_2.Text = "寸法２" : lblBd3_2.Visible = True
                    lblBd3_3.Tag = "SUNPOU_3" : lblBd3_3.Text = "寸法３" : lblBd3_3.Visible = True
                    lblBd3_4.Tag = "SUNPOU_4" : lblBd3_4.Text = "長さ" : lblBd3_4.Visible = True
                    lblBd4_1.Tag = "TANI_JUR" : lblBd4_1.Text = "単位重量" : lblBd4_1.Visible = True
                    lblBd4_2.Tag = "JUR" : lblBd4_2.Text = "重量" : lblBd4_2.Visible = True
                    lblBd5_1.Tag = "KIN" : lblBd5_1.Text = "金額" : lblBd5_1.Visible = True
                    lblBd5_2.Tag = "GENKA" : lblBd5_2.Text = "原価" : lblBd5_2.Visible = True
                    lblBd5_3.Tag = "MEI_SIRSK_CD" : lblBd5_3.Text = "仕入先コード" : lblBd5_3.Visible = True
                    lblBd5_4.Tag = "KAZEI_CD" : lblBd5_4.Text = "課税区分コード" : lblBd5_4.Visible = True
                    lblBd6_1.Tag = "BIKOU" : lblBd6_1.Text = "備考" : lblBd6_1.Visible = True
                    lblBd6_2.Tag = "HIN_SYU_CD" : lblBd6_2.Text = "商品種別コード" : lblBd6_2.Visible = True
                    lblBd6_3.Tag = "CHECK_MK" : lblBd6_3.Text = "チェックマーク" : lblBd6_3.Visible = True

                    lblBd7_1.Tag = "KOUSA_1_P" : lblBd7_1.Text = "公差１(+)" : lblBd7_1.Visible = True
                    lblBd7_2.Tag = "KOUSA_2_P" : lblBd7_2.Text = "公差２(+)" : lblBd7_2.Visible = True
                    lblBd7_3.Tag = "KOUSA_3_P" : lblBd7_3.Text = "公差３(+)" : lblBd7_3.Visible = True
                    lblBd7_4.Tag = "KOUSA_4_P" : lblBd7_4.Text = "公差４(+)" : lblBd7_4.Visible = True
                    lblBd8_1.Tag = "KOUSA_1_N" : lblBd8_1.Text = "公差１(-)" : lblBd8_1.Visible = True
                    lblBd8_2.Tag = "KOUSA_2_N" : lblBd8_2.Text = "公差２(-)" : lblBd8_2.Visible = True
                    lblBd8_3.Tag = "KOUSA_3_N" : lblBd8_3.Text = "公差３(-)" : lblBd8_3.Visible = True
                    lblBd8_4.Tag = "KOUSA_4_N" : lblBd8_4.Text = "公差４(-)" : lblBd8_4.Visible = True

                ' Uses SIRSK_NM1/2 in header row 1 and the CHOKUSO fields in row 3, and header row
                ' 2 stops at slot 3. Body row 1 has only G_TANKA_KBN and CHOKUSO_FL, and row 5 has
                ' only KIN and KAZEI_CD, so GENKA and MEI_SIRSK_CD are not offered.
                Case MDL_C22_Main.enmTaisyo.Htu
                    '発注
                    lblHd1_1.Tag = "HTU_NO" : lblHd1_1.Text = "発注No" : lblHd1_1.Visible = True
                    lblHd1_2.Tag = "GENKAKE_FL" : lblHd1_2.Text = "現掛区分" : lblHd1_2.Visible = True
                    lblHd1_3.Tag = "TAN_CD" : lblHd1_3.Text = "担当者コード" : lblHd1_3.Visible = True
                    lblHd1_4.Tag = "SIRSK_NM1" : lblHd1_4.Text = "仕入先名１" : lblHd1_4.Visible = True
                    lblHd1_5.Tag = "SIRSK_NM2" : lblHd1_5.Text = "仕入先名２" : lblHd1_5.Visible = True
                    lblHd1_6.Tag = "KAKOU_FL" : lblHd1_6.Text = "加工伝票区分" : lblHd1_6.Visible = True
                    lblHd1_7.Tag = "HTU_STATE" : lblHd1_7.Text = "発注状況" : lblHd1_7.Visible = True
                    lblHd2_1.Tag = "KENMEI" : lblHd2_1.Text = "件名" : lblHd2_1.Visible = True
                    lblHd2_2.Tag = "GOTANTOU" : lblHd2_2.Text = "ご担当者名" : lblHd2_2.Visible = True
                    lblHd2_3.Tag = "TIKU_CD" : lblHd2_3.Text = "地区コード" : lblHd2_3.Visible = True
                    lblHd3_1.Tag = "CHOKUSO_CD" : lblHd3_1.Text = "直送先コード" : lblHd3_1.Visible = True
                    lblHd3_2.Tag = "CHOKUSO_NM1" : lblHd3_2.Text = "直送先名１" : lblHd3_2.Visible = True
                    lblHd3_3.Tag = "CHOKUSO_NM2" : lblHd3_3.Text = "直送先名２" : lblHd3_3.Visible = True
                    ' POST_NO, ADR1, ADR2 and TELNO keep the same tags as in the estimate, order
                    ' and sales cases; only the captions change from 納入先 to 直送先, so the caller
                    ' receives the same ID either way.
                    lblHd3_4.Tag = "POST_NO" : lblHd3_4.Text = "直送先郵便番号" : lblHd3_4.Visible = True
                    lblHd3_5.Tag = "ADR1" : lblHd3_5.Text = "直送先住所１" : lblHd3_5.Visible = True
                    lblHd3_6.Tag = "ADR2" : lblHd3_6.Text = "直送先住所２" : lblHd3_6.Visible = True
                    lblHd3_7.Tag = "TELNO" : lblHd3_7.Text = "直送先電話番号" : lblHd3_7.Visible = True
                    lblHd4_1.Tag = "TEKI_CD" : lblHd4_1.Text = "摘要コード" : lblHd4_1.Visible = True
                    lblHd4_2.Tag = "TEKI_NM1" : lblHd4_2.Text = "摘要１" : lblHd4_2.Visible = True
                    lblHd4_3.Tag = "TEKI_NM2" : lblHd4_3.Text = "摘要２" : lblHd4_3.Visible = True
                    lblHd4_4.Tag = "MEMO" : lblHd4_4.Text = "メモ" : lblHd4_4.Visible = True

                    lblBd1_1.Tag = "G_TANKA_KBN" : lblBd1_1.Text = "原価単価区分" : lblBd1_1.Visible = True

                    lblBd1_2.Tag = "CHOKUSO_FL" : lblBd1_2.Text = "直送区分" : lblBd1_2.Visible = True
                    lblBd2_1.Tag = "HIN_NM1" : lblBd2_1.Text = "品名" : lblBd2_1.Visible = True
                    lblBd2_2.Tag = "KIKAKU" : lblBd2_2.Text = "型番・規格" : lblBd2_2.Visible = True
                    lblBd2_3.Tag = "SUR_TANI_NM" : lblBd2_3.Text = "数量単位名称" : lblBd2_3.Visible = True
                    lblBd2_4.Tag = "MEI_NOUKI_YMD" : lblBd2_4.Text = "明細納期" : lblBd2_4.Visible = True

                    lblBd3_1.Tag = "SUNPOU_1" : lblBd3_1.Text = "寸法１" : lblBd3_1.Visible = True
                    lblBd3_2.Tag = "SUNPOU_2" : lblBd3_2.Text = "寸法２" : lblBd3_2.Visible = True
                    lblBd3_3.Tag = "SUNPOU_3" : lblBd3_3.Text = "寸法３" : lblBd3_3.Visible = True
                    lblBd3_4.Tag = "SUNPOU_4" : lblBd3_4.Text = "長さ" : lblBd3_4.Visible = True
                    lblBd4_1.Tag = "TANI_JUR" : lblBd4_1.Text = "単位重量" : lblBd4_1.Visible = True
                    lblBd4_2.Tag = "JUR" : lblBd4_2.Text = "重量" : lblBd4_2.Visible = True

                    lblBd5_1.Tag = "KIN" : lblBd5_1.Text = "金額" : lblBd5_1.Visible = True
                    lblBd5_2.Tag = "KAZEI_CD" : lblBd5_2.Text = "課税区分コード" : lblBd5_2.Visible = True
                    lblBd6_1.Tag = "BIKOU" : lblBd6_1.Text = "備考" : lblBd6_1.Visible = True
                    lblBd6_2.Tag = "HIN_SYU_CD" : lblBd6_2.Text = "商品種別コード" : lblBd6_2.Visible = True
                    lblBd6_3.Tag = "CHECK_MK" : lblBd6_3.Text = "チェックマーク" : lblBd6_3.Visible = True

                    lblBd7_1.Tag = "KOUSA_1_P" : lblBd7_1.Text = "公差１(+)" : lblBd7_1.Visible = True
                    lblBd7_2.Tag = "KOUSA_2_P" : lblBd7_2.Text = "公差２(+)" : lblBd7_2.Visible = True
                    lblBd7_3.Tag = "KOUSA_3_P" : lblBd7_3.Text = "公差３(+)" : lblBd7_3.Visible = True
                    lblBd7_4.Tag = "KOUSA_4_P" : lblBd7_4.Text = "公差４(+)" : lblBd7_4.Visible = True
                    lblBd8_1.Tag = "KOUSA_1_N" : lblBd8_1.Text = "公差１(-)" : lblBd8_1.Visible = True
                    lblBd8_2.Tag = "KOUSA_2_N" : lblBd8_2.Text = "公差２(-)" : lblBd8_2.Visible = True
                    lblBd8_3.Tag = "KOUSA_3_N" : lblBd8_3.Text = "公差３(-)" : lblBd8_3.Visible = True
                    lblBd8_4.Tag = "KOUSA_4_N" : lblBd8_4.Text = "公差４(-)" : lblBd8_4.Visible = True

                ' Follows the sales header layout with supplier names, 入庫日 in the HAIT_YMD
                ' caption, and KAKOU_FL at lblHd2_5 where sales has TOKSK_TNO. The body follows
                ' the purchase-order case without MEI_NOUKI_YMD, plus MILL_NO at lblBd6_4, the
                ' only case that sets that label.
                Case MDL_C22_Main.enmTaisyo.Sir
                    '仕入
                    lblHd1_1.Tag = "DEN_NO" : lblHd1_1.Text = "伝票番号" : lblHd1_1.Visible = True
                    lblHd1_2.Tag = "GENKAKE_FL" : lblHd1_2.Text = "現掛区分" : lblHd1_2.Visible = True
                    lblHd1_3.Tag = "TAN_CD" : lblHd1_3.Text = "担当者コード" : lblHd1_3.Visible = True
                    lblHd1_4.Tag = "SIRSK_NM1" : lblHd1_4.Text = "仕入先名１" : lblHd1_4.Visible = True
                    lblHd1_5.Tag = "SIRSK_NM2" : lblHd1_5.Text = "仕入先名２" : lblHd1_5.Visible = True
                    lblHd1_6.Tag = "SIME_YMD" : lblHd1_6.Text = "支払締切日" : lblHd1_6.Visible = True
                    lblHd1_7.Tag = "KEIJO_FL" : lblHd1_7.Text = "計上" : lblHd1_7.Visible = True
                    lblHd2_1.Tag = "HAIT_YMD" : lblHd2_1.Text = "入庫日・入荷日" : lblHd2_1.Visible = True
                    lblHd2_2.Tag = "KENMEI" : lblHd2_2.Text = "件名" : lblHd2_2.Visible = True
                    lblHd2_3.Tag = "GOTANTOU" : lblHd2_3.Text = "ご担当者名" : lblHd2_3.Visible = True
                    lblHd2_4.Tag = "TIKU_CD" : lblHd2_4.Text = "地区コード" : lblHd2_4.Visible = True
                    lblHd2_5.Tag = "KAKOU_FL" : lblHd2_5.Text = "加工伝票区分" : lblHd2_5.Visible = True
                    lblHd3_1.Tag = "CHOKUSO_CD" : lblHd3_1.Text = "直送先コード" : lblHd3_1.Visible = True
                    lblHd3_2.Tag = "CHOKUSO_NM1" : lblHd3_2.Text = "直送先名１" : lblHd3_2.Visible = True
                    lblHd3_3.Tag = "CHOKUSO_NM2" : lblHd3_3.Text = "直送先名２" : lblHd3_3.Visible = True
                    lblHd3_4.Tag = "POST_NO" : lblHd3_4.Text = "直送先郵便番号" : lblHd3_4.Visible = True
                    lblHd3_5.Tag = "ADR1" : lblHd3_5.Text = "直送先住所１" : lblHd3_5.Visible = True
                    lblHd3_6.Tag = "ADR2" : lblHd3_6.Text = "直送先住所２" : lblHd3_6.Visible = True
                    lblHd3_7.Tag = "TELNO" : lblHd3_7.Text = "直送先電話番号" : lblHd3_7.Visible = True
                    lblHd4_1.Tag = "TEKI_CD" : lblHd4_1.Text = "摘要コード" : lblHd4_1.Visible = True
                    lblHd4_2.Tag = "TEKI_NM1" : lblHd4_2.Text = "摘要１" : lblHd4_2.Visible = True
                    lblHd4_3.Tag = "TEKI_NM2" : lblHd4_3.Text = "摘要２" : lblHd4_3.Visible = True
                    lblHd4_4.Tag = "MEMO" : lblHd4_4.Text = "メモ" : lblHd4_4.Visible = True

                    lblBd1_1.Tag = "G_TANKA_KBN" : lblBd1_1.Text = "原価単価区分" : lblBd1_1.Visible = True
                    lblBd1_2.Tag = "CHOKUSO_FL" : lblBd1_2.Text = "直送区分" : lblBd1_2.Visible = True
                    lblBd2_1.Tag = "HIN_NM1" : lblBd2_1.Text = "品名" : lblBd2_1.Visible = True
                    lblBd2_2.Tag = "KIKAKU" : lblBd2_2.Text = "型番・規格" : lblBd2_2.Visible = True
                    lblBd2_3.Tag = "SUR_TANI_NM" : lblBd2_3.Text = "数量単位名称" : lblBd2_3.Visible = True

                    lblBd3_1.Tag = "SUNPOU_1" : lblBd3_1.Text = "寸法１" : lblBd3_1.Visible = True
                    lblBd3_2.Tag = "SUNPOU_2" : lblBd3_2.Text = "寸法２" : lblBd3_2.Visible = True
                    lblBd3_3.Tag = "SUNPOU_3" : lblBd3_3.Text = "寸法３" : lblBd3_3.Visible = True
                    lblBd3_4.Tag = "SUNPOU_4" : lblBd3_4.Text = "長さ" : lblBd3_4.Visible = True
                    lblBd4_1.Tag = "TANI_JUR" : lblBd4_1.Text = "単位重量" : lblBd4_1.Visible = True
                    lblBd4_2.Tag = "JUR" : lblBd4_2.Text = "重量" : lblBd4_2.Visible = True
                    lblBd5_1.Tag = "KIN" : lblBd5_1.Text = "金額" : lblBd5_1.Visible = True
                    lblBd5_2.Tag = "KAZEI_CD" : lblBd5_2.Text = "課税区分コード" : lblBd5_2.Visible = True
                    lblBd6_1.Tag = "BIKOU" : lblBd6_1.Text = "備考" : lblBd6_1.Visible = True
                    lblBd6_2.Tag = "HIN_SYU_CD" : lblBd6_2.Text = "商品種別コード" : lblBd6_2.Visible = True
                    lblBd6_3.Tag = "CHECK_MK" : lblBd6_3.Text = "チェックマーク" : lblBd6_3.Visible = True
                    lblBd6_4.Tag = "MILL_NO" : lblBd6_4.Text = "ﾐﾙｼｰﾄNo" : lblBd6_4.Visible = True


                    lblBd7_1.Tag = "KOUSA_1_P" : lblBd7_1.Text = "公差１(+)" : lblBd7_1.Visible = True
                    lblBd7_2.Tag = "KOUSA_2_P" : lblBd7_2.Text = "公差２(+)" : lblBd7_2.Visible = True
                    lblBd7_3.Tag = "KOUSA_3_P" : lblBd7_3.Text = "公差３(+)" : lblBd7_3.Visible = True
                    lblBd7_4.Tag = "KOUSA_4_P" : lblBd7_4.Text = "公差４(+)" : lblBd7_4.Visible = True
                    lblBd8_1.Tag = "KOUSA_1_N" : lblBd8_1.Text = "公差１(-)" : lblBd8_1.Visible = True
                    lblBd8_2.Tag = "KOUSA_2_N" : lblBd8_2.Text = "公差２(-)" : lblBd8_2.Visible = True
                    lblBd8_3.Tag = "KOUSA_3_N" : lblBd8_3.Text = "公差３(-)" : lblBd8_3.Visible = True
                    lblBd8_4.Tag = "KOUSA_4_N" : lblBd8_4.Text = "公差４(-)" : lblBd8_4.Visible = True

                ' Leaves lblHd1_2 untouched, so TAN_CD stays in slot 3 and slot 2 keeps its
                ' designer state. The body uses rows 1 and 2 only, with the TEG_/FUR_ number and
                ' date columns, the account, a note, MEI_SIRSK_CD and the check mark. No
                ' dimension, weight or tolerance labels are set.
                Case MDL_C22_Main.enmTaisyo.Nyk
                    '入金
                    lblHd1_1.Tag = "DEN_NO" : lblHd1_1.Text = "伝票番号" : lblHd1_1.Visible = True
                    lblHd1_3.Tag = "TAN_CD" : lblHd1_3.Text = "担当者コード" : lblHd1_3.Visible = True
                    lblHd1_4.Tag = "SIME_YMD" : lblHd1_4.Text = "請求締切日" : lblHd1_4.Visible = True
                    lblHd2_1.Tag = "TEKI_CD" : lblHd2_1.Text = "摘要コード" : lblHd2_1.Visible = True
                    lblHd2_2.Tag = "TEKI_NM1" : lblHd2_2.Text = "摘要１" : lblHd2_2.Visible = True
                    lblHd2_3.Tag = "TEKI_NM2" : lblHd2_3.Text = "摘要２" : lblHd2_3.Visible = True


                    lblBd1_1.Tag = "TEG_NO" : lblBd1_1.Text = "手形No" : lblBd1_1.Visible = True
                    lblBd1_2.Tag = "FUR_YMD" : lblBd1_2.Text = "振出日" : lblBd1_2.Visible = True
                    lblBd1_3.Tag = "TEG_YMD" : lblBd1_3.Text = "手形期日" : lblBd1_3.Visible = True
                    lblBd1_4.Tag = "TEG_YMD_HEN" : lblBd1_4.Text = "変換手形期日" : lblBd1_4.Visible = True
                    lblBd2_1.Tag = "KOZA_CD" : lblBd2_1.Text = "口座コード" : lblBd2_1.Visible = True
                    lblBd2_2.Tag = "BIKOU" : lblBd2_2.Text = "備考" : lblBd2_2.Visible = True
                    lblBd2_3.Tag = "MEI_SIRSK_CD" : lblBd2_3.Text = "仕入先コード" : lblBd2_3.Visible = True
                    lblBd2_4.Tag = "CHECK_MK" : lblBd2_4.Text = "チェックマーク" : lblBd2_4.Visible = True

                ' Matches the receipt layout except in three body slots. lblBd1_4 (TEG_YMD_HEN) is
                ' not set, lblBd2_3 carries MEI_TOKSK_CD instead of MEI_SIRSK_CD, and lblBd3_1
                ' adds MIHA_KIN.
                Case MDL_C22_Main.enmTaisyo.Sha
                    '支払
                    lblHd1_1.Tag = "DEN_NO" : lblHd1_1.Text = "伝票番号" : lblHd1_1.Visible = True
                    lblHd1_3.Tag = "TAN_CD" : lblHd1_3.Text = "担当者コード" : lblHd1_3.Visible = True
                    lblHd1_4.Tag = "SIME_YMD" : lblHd1_4.Text = "支払締切日" : lblHd1_4.Visible = True
                    lblHd2_1.Tag = "TEKI_CD" : lblHd2_1.Text = "摘要コード" : lblHd2_1.Visible = True
                    lblHd2_2.Tag = "TEKI_NM1" : lblHd2_2.Text = "摘要１" : lblHd2_2.Visible = True
                    lblHd2_3.Tag = "TEKI_NM2" : lblHd2_3.Text = "摘要２" : lblHd2_3.Visible = True


                    lblBd1_1.Tag = "TEG_NO" : lblBd1_1.Text = "手形No" : lblBd1_1.Visible = True
                    lblBd1_2.Tag = "FUR_YMD" : lblBd1_2.Text = "振出日" : lblBd1_2.Visible = True
                    lblBd1_3.Tag = "TEG_YMD" : lblBd1_3.Text = "手形期日" : lblBd1_3.Visible = True


                    lblBd2_1.Tag = "KOZA_CD" : lblBd2_1.Text = "口座コード" : lblBd2_1.Visible = True
                    lblBd2_2.Tag = "BIKOU" : lblBd2_2.Text = "備考" : lblBd2_2.Visible = True
                    lblBd2_3.Tag = "MEI_TOKSK_CD" : lblBd2_3.Text = "得意先コード" : lblBd2_3.Visible = True
                    lblBd2_4.Tag = "CHECK_MK" : lblBd2_4.Text = "チェックマーク" : lblBd2_4.Visible = True

                    lblBd3_1.Tag = "MIHA_KIN" : lblBd3_1.Text = "内未払額" : lblBd3_1.Visible = True

            End Select

            ' Reached after any case, or after none. A return of 0 tells the caller only that no
            ' label assignment threw.
            Return 0
        Catch ex As Exception
            Dim ST As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            ' The message goes back to the caller through PO_ErrMsg rather than being shown here,
            ' and the constructor's Finally block displays it. Here frame 0 names SetLabelIdCd.
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + ST.GetFrame(0).GetMethod().ReflectedType.ToString + vbCrLf + _
                        ST.GetFrame(0).GetMethod().Name
        End Try

    End Function

End Class
