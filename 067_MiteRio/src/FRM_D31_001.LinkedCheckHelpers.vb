' Supports the purchase-entry form: it prepares a purchase record from a sales record and its open
' order lines, and it sets up the form's tax, cash/credit and label-print controls.
' ErrCheck_DoujiHtuSir_1 reads the sales header, the supplier and the order data, then fills the
' on-screen fields and the shared m_Target, m_FK08SirTnkArg and m_SirNew state. It calls
' ResetKjnDate, which sets the tax-rate and stock reference dates in m_KjnDate. When the tax date
' changes, ResetKjnDate calls ResetZeirit_AllLine to look up each grid row's tax rate again and
' then refreshes the totals.
Imports FarPoint.Win.Spread

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------------------------
    ' 処理区分毎の操作可否の制御
    '---------------------------------------------------------------------------------------

#Region "同時 発注入荷 仕入計上処理"

    ''' <summary>
    ''' ※このメソッド呼び出し後は >> 子明細データ(D23)作成処理(各明細に対する処理)へ移行するので注意!!
    ''' </summary>
    ''' <param name="PI_UriDataNo">[IN] 売上データ.データNo</param>
    ''' <param name="PI_SirskCd">[IN] 対象の発注データに紐付く仕入先コード</param>
    ''' <param name="PI_HDataNoLst">[IN] 対象の発注データ.データNoリスト</param>
    ''' <param name="PO_ErrMsg">[OUT] エラーメッセージ</param>
    ''' <returns>終了コード define.END_ERR or define.END_SUB_(ERR)_CANCEL or define.END_SUB_(ERR)_ERR or define.EC_MTY_NOTEXIST(続行不可なコード)</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_DoujiHtuSir_1(ByVal PI_UriDataNo As Integer, ByVal PI_SirskCd As String, _
                                            ByRef PI_HDataNoLst As List(Of Integer), ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless every step succeeds (then 0) or a read returns 15 (passed through as
        ' 15 with a message). Any other failure code or an exception returns -255.
        Dim subRtn As Integer = -255
        Dim intRtn As Integer

        'DB用構造体
        Dim tUriHd As CLS_D11_Uri.gtypUriHd = Nothing
        Dim tHtuHd As CLS_D21_Htu.gtypHtuHd = Nothing
        'DB用リスト
        Dim lstMeiHLineNoInput As List(Of typMeiHLineNoInput) = New List(Of typMeiHLineNoInput)
        '仕入数量グループ単位でSUM時の値
        Dim totalSirSuryoInput As Integer = 0

        Try
            PO_ErrMsg = ""

            '仕入データ.伝票Noに前回計上した仕入データの伝票Noをセット（後利用のため) >> 採番伝票NoのフラグOFF ※ここで解除しないと進まない
            If Not (m_Saiban.SAIBANHOU) = FKDef.genmSaibanHou.Nyuryoku Then
                txtDenNo.Text = CType(m_Saiban.DEN_NO, String)
                txtDenNo.Modified = False
            End If

            '売上データハード読込
            intRtn = Me.m_clsUri.GetOneDenpyo(PI_UriDataNo, tUriHd, PO_ErrMsg, True, Nothing)
            If intRtn <> 0 Then
                If intRtn = 15 Then
                    '処理続行不可
                    subRtn = 15
                    PO_ErrMsg = "売上データ登録後に同時仕入処理をするまでの間に、他端末もしくは自端末で" & vbNewLine & _
                        "当該の売上データが削除されました。"
                End If
                Exit Try
            End If

            '仕入先構造体取得
            intRtn = GetSirskStruct(PI_SirskCd, "", MstDef.defFindSiyoKbn.SiyoOn)
            If intRtn <> 0 Then
                If intRtn = 15 Then
                    '処理続行不可
                    subRtn = 15
                    PO_ErrMsg = "システムエラーです。" & vbNewLine & _
                        "対象発注伝票の仕入先コード（" & PI_SirskCd & "）が仕入先マスタから削除されています。"
                End If
                Exit Try
            End If
            With Me.m_Sirsk
                '自動表示 仕入先
                txtSirskCd.Text = Trim(.CD)
                txtSirskCd.Modified = False
                ' Copies the supplier's cash/credit and tax-handling flags into the label and into
                ' m_Target. Later purchase processing reads them from m_Target.
                SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                Me.m_Target.GENKAKE_FL = Me.m_Sirsk.GENKAKE_FL
                Me.m_Target.TAX_PROC_FL = Me.m_Sirsk.TAX_PROC_FL
                '自動表示 仕入単価
                With Me.m_FK08SirTnkArg
                    .SIRSK_CD = Me.m_Sirsk.CD
                    .TKA_SYURUI = Me.m_Sirsk.TKA_SYURUI
                    .TKA_KAKE_RATE = Me.m_Sirsk.TKA_KAKE_RATE
                    If Me.m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        .ZeiType = FK08.FK08ZeiType.Komi
                    Else
                        .ZeiType = FK08.FK08ZeiType.Nuki
                    End If
                    .TAX_HSU_FL = Me.m_Sirsk.TAX_HSU_FL
                    .KNG_HSU_FL = Me.m_Sirsk.KNG_HSU_FL
                    .SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN
                    .USE_LASTTANKA = FK01.gkinoSIR_USE_LASTTANKA
                End With
            End With
            '発注データのうち仕入未計上分を取得する
            intRtn = Read_D22_HTU_BD_Minyuuka(PI_SirskCd, _
                                              PI_HDataNoLst, _
                                              lstMeiHLineNoInput, _
                                              totalSirSuryoInput, _
                                              PO_ErrMsg)
            If intRtn <> 0 Then
                If intRtn = 15 Then
                    '処理続行不可
                    subRtn = 15
                    PO_ErrMsg = "売上データ登録後に同時仕入処理をするまでの間に、他端末もしくは自端末で" & vbNewLine & _
                        "対象の発注データが削除されたか、もしくは全ての発注明細が全数入荷されました。"
                End If
                Exit Try
            End If

            '発注データハード読込 >> ※前回処理した行と同一なので発注IDイコールの発注明細データを1件取ればOK
            intRtn = Me.m_clsHtu.GetOneDenpyo(lstMeiHLineNoInput.Item(0).Hd_HDATA_NO, tHtuHd, PO_ErrMsg, True, Nothing)
            If intRtn <> 0 Then
                If intRtn = 15 Then
                    '処理続行不可
                    subRtn = 15
                    PO_ErrMsg = "売上データ登録後に同時仕入処理をするまでの間に、他端末もしくは自端末で" & vbNewLine & _
                        "対象の発注データが削除されました。"
                End If
                Exit Try
            End If
            '自動表示 発注伝票No
            txtHtuNo.Text = tHtuHd.HTU_NO
            txtHtuNo.Modified = False
            txtJyuNo.Text = tHtuHd.JYU_NO
            txtJyuNo.Modified = False
            txtSirskNm1.Text = tHtuHd.SIRSK_NM1
            txtSirskNm2.Text = tHtuHd.SIRSK_NM2
            'この時点でターゲット更新
            With Me.m_Target
                .HDATA_NO = tHtuHd.HDATA_NO
                .JDATA_NO = tHtuHd.JDATA_NO
                .KAKOU_FL = tHtuHd.KAKOU_FL
            End With

            '基準日付の再設定
            ResetKjnDate(tUriHd.DEN_YMD, tUriHd.DEN_YMD, False)

            '発注->仕入データクラス コピー
            intRtn = MakeSirData_From_HtuData_DoujiHtuSir(tUriHd, _
                                                          tHtuHd, _
                                                          lstMeiHLineNoInput, _
                                                          totalSirSuryoInput, _
                                                          Me.m_SirNew, _
                                                          PO_ErrMsg)
            If intRtn <> 0 Then
                Exit Try
            End If

            '子明細データ(D23)作成処理(各明細に対する処理)へ移行
            subRtn = 0

        Catch ex As Exception
            ' On an exception, the message is followed by the type and method name of frame 0 for
            ' diagnosis. subRtn remains -255.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        End Try

        Return subRtn
    End Function

#End Region


    ''' <summary>
    ''' 発注入力画面用 スキップFL値セット Rad
    ''' </summary>
    ''' <param name="PI_KakouFl"></param>
    ''' <remarks></remarks>
    Private Sub SetRadKakouFl(ByVal PI_KakouFl As FKDef.genmKakouFl)
        ' Any value other than the processing flag selects the purchase option.
        Select Case PI_KakouFl
            Case FKDef.genmKakouFl.Kakou
                radKakouFl_Kakou.Checked = True
            Case Else
                radKakouFl_Sir.Checked = True
        End Select

        'スキップFL表示済み
        If m_IsSkip_KakouFl = True Then
            '当処理に当たった時点でスキップすべきである
            radKakouFl_Kakou.TabStop = False
            radKakouFl_Sir.TabStop = False
        End If
    End Sub

    ''' <summary>
    ''' 入荷ラベル印刷 表示・非表示
    ''' </summary>
    ''' <param name="PI_Mode">処理区分</param>
    ''' <remarks></remarks>
    Private Sub SetSokudenCheck(ByVal PI_Mode As MyMode)

        Dim strSetName As String = ""

        ' The checkbox starts hidden, disabled and unchecked. It becomes usable only when every
        ' condition below holds, and an exception leaves it in that reset state.
        Try
            '初期化
            With chkSokuden_NyukaLabel
                .Enabled = False
                .Visible = False
                .Checked = False
            End With

            '社内用としてプリンタ名がなくても機能を使用可能にしておく
            strSetName = "Brother QL-820NWB (redirected 5)"

            Select Case PI_Mode
                ' Only the add, edit, auto-unload quick edit and the two simultaneous-purchase
                ' modes can offer label printing. Each also needs edit permission and the
                ' label-print permission.
                Case MyMode.Add_2, MyMode.Edit_2, MyMode.QuickEditWithAutoUnload, MyMode.DoujiSir, MyMode.DoujiHtuSir
                    If m_GamenKyoka.EditValue AndAlso FK01.FK01_Kengen_CanUse(m_nKyokaKbn_NyukaLabel) Then

                        Dim strPrinterName As String = Trim(strSetName)
                        '設定値を取得できた場合上書き
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, "FRM_DL31_001", "ZenkaiPrinterName", strSetName) = 0 And strSetName <> "" Then
                            strPrinterName = Trim(strSetName)
                        End If

                        'プリンター情報を1件分取得
                        If FK01.gunyUSE_LABEL_PRINTER = FKDef.genmSiyoKbn.SiyoOn AndAlso strPrinterName.Trim <> "" AndAlso Com03.Com03_GetPrinterInfo(strPrinterName).pDriverName.IndexOf("820NWB") <> -1 Then
                            'プリンター名が同一の場合【単票発行】にて連番発行
                            With chkSokuden_NyukaLabel
                                .Enabled = True
                                .Visible = True
                                .Checked = False
                            End With
                        End If
                    End If

            End Select

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            Dim strErrMsg As String = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
            Select Case ex.Message
                Case "プリンター名が無効です。"
                Case "アクセスが拒否されました"
            End Select
        End Try

    End Sub

    ''' <summary>
    ''' 入荷ラベル印刷チェック時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>フォーカスセットの調整</remarks>
    Private Sub chkSokuden_NyukaLabel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSokuden_NyukaLabel.CheckedChanged

        ' Checking the box enables the update button. Unchecking it does not disable the button
        ' again.
        If chkSokuden_NyukaLabel.Checked Then
            Me.ChangeKosinBtnStateToCanUse()
        End If

    End Sub

    ''' <summary>
    ''' 仕入入力画面用 ラジオ選択
    ''' </summary>
    ''' <param name="PI_GenkakeFl"></param>
    ''' <remarks></remarks>
    Private Sub SetRadGenkakeFl(ByVal PI_GenkakeFl As FKDef.genmGenKakeFl)

        ' Any value other than cash selects the credit option.
        Select Case PI_GenkakeFl
            Case FKDef.genmGenKakeFl.Cash
                radGenkakeFl_Cash.Checked = True
            Case Else
                radGenkakeFl_Kake.Checked = True
        End Select

        'スキップFL表示済み
        If m_IsSkip_GenkakeFl = True Then
            '当処理に当たった時点でスキップすべきである
            radGenkakeFl_Kake.TabStop = False
            radGenkakeFl_Cash.TabStop = False
        End If

    End Sub

    ''' <summary>
    ''' 表示用数値ラベル書式設定
    ''' </summary>
    ''' <param name="PI_Label">対象のコントロール</param>
    ''' <param name="PI_Value">数値</param>
    ''' <param name="PI_Format">書式指定引数</param>
    ''' <remarks></remarks>
    Private Sub SetNumericLabelText(ByVal PI_Label As Label, ByVal PI_Value As Object, Optional ByVal PI_Format As String = "")
        ' A missing label is ignored.
        If PI_Label Is Nothing Then
            Exit Sub
        End If
        ' Negative numbers are shown in red and everything else in black. A non-numeric value
        ' leaves the text empty. The text is always formatted with thousands separators and no
        ' decimals, e.g. -1234.5 becomes red "-1,234" or "-1,235" depending on rounding.
        With PI_Label
            If IsNumeric(PI_Value) AndAlso CDec(PI_Value) < 0 Then
                .ForeColor = System.Drawing.Color.Red
            Else
                .ForeColor = System.Drawing.Color.Black
            End If
            .Text = ""
            If IsNumeric(PI_Value) Then
                Dim name As String = PI_Label.Name
                .Text = Format(CDec(PI_Value), "#,##0")
            End If
        End With
    End Sub

    ''' <summary>
    ''' 仕入区分ラベルセット
    ''' </summary>
    ''' <param name="PI_GenkakeFl">現金or掛</param>
    ''' <param name="PI_TaxProcFl">税処理区分(仕入用)</param>
    ''' <remarks></remarks>
    Private Sub SetZeiKbnText(ByVal PI_GenkakeFl As FKDef.genmGenKakeFl, ByVal PI_TaxProcFl As FKDef.genmTaxProcFl)
        Dim strZeiKbn As String = ""

        ' Builds the text as "cash/credit part－tax part". For example, credit with per-slip
        ' external tax gives "掛仕入－伝票毎－外税". An unknown cash/credit value becomes six spaces, which
        ' keeps the tax part in place.
        Select Case PI_GenkakeFl
            Case FKDef.genmGenKakeFl.Kake
                strZeiKbn = "掛仕入"
            Case FKDef.genmGenKakeFl.Cash
                strZeiKbn = "現金仕"
            Case Else
                strZeiKbn = "      "
        End Select

        strZeiKbn &= "－"

        Select Case PI_TaxProcFl
            Case FKDef.genmTaxProcFl.SeiqSoto
                strZeiKbn &= "支払時－外税"
            Case FKDef.genmTaxProcFl.DenSoto
                strZeiKbn &= "伝票毎－外税"
            Case FKDef.genmTaxProcFl.DenUti
                strZeiKbn &= "伝票毎－内税"
            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                strZeiKbn &= "明細毎－外税"
            ' Any tax-handling value not listed is shown as non-taxable.
            Case Else
                strZeiKbn &= "不課税"
        End Select

        lblZeiKbn.Text = strZeiKbn

    End Sub

    ''' <summary>
    ''' 仕入日・入荷日に合わせて自動表示項目「在庫基準日」「税率基準日」を再セット
    ''' </summary>
    ''' <param name="PI_DenYmd">売上日・受取日(YYYY/MM/DD)</param>
    ''' <param name="PI_HaitYmd">出荷日(YYYY/MM/DD)</param>
    ''' <param name="PI_ResetZeirit_AllLine">明細の税率を全行(設定されていないものも全行)</param>
    ''' <remarks>
    ''' ※初期表示時・仕入日変更時
    ''' ※(仕入データから)修正・参照モード起動時・複写起動時
    ''' </remarks>
    Private Sub ResetKjnDate(ByVal PI_DenYmd As String, ByVal PI_HaitYmd As String, Optional ByVal PI_ResetZeirit_AllLine As Boolean = True)

        Dim strErrMsg As String = ""
        Dim strTaxKjn As String = "" '税基準日
        Dim flgRowAllRecalc As Boolean = False '全行再計算が必要か否か

        ' Blank dates are trimmed to empty strings and then fall back as follows.
        Try
            PI_DenYmd = PI_DenYmd.Trim      '仕入日(売上日)(YYYY/MM/DD)
            PI_HaitYmd = PI_HaitYmd.Trim    '受取日(YYYY/MM/DD)

            ' The tax date is the slip date, or the start-up system date when the slip date is
            ' blank. The stock date uses the shipping date only when stock is configured to follow
            ' shipping dates and that date is present. Otherwise it uses the slip date, then the
            ' start-up date. Example: slip date blank and shipping configured but blank gives both
            ' dates equal to the start-up date.
            With Me.m_KjnDate
                '税率基準日
                If PI_DenYmd <> "" Then
                    .TaxKjnYmd = PI_DenYmd
                Else
                    .TaxKjnYmd = .StartUpSysYmd
                End If
                '在庫基準日
                If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd AndAlso PI_HaitYmd <> "" Then
                    .ZaikoKjnYmd = PI_HaitYmd
                Else
                    If PI_DenYmd <> "" Then
                        .ZaikoKjnYmd = PI_DenYmd
                    Else
                        .ZaikoKjnYmd = .StartUpSysYmd
                    End If
                End If
            End With

            '税率基準日 ※入力伝票ベースの税率 に影響。
            If Me.m_PreVal.TaxKjnYmd <> Me.m_KjnDate.TaxKjnYmd Then
                Me.m_PreVal.TaxKjnYmd = Me.m_KjnDate.TaxKjnYmd
                If PI_ResetZeirit_AllLine Then
                    strTaxKjn = Me.m_KjnDate.TaxKjnYmd
                End If
            End If
            ' Totals are recalculated only when at least one counted row actually got a different
            ' tax rate.
            If strTaxKjn <> "" Then
                If Me.ResetZeirit_AllLine(strTaxKjn) > 0 Then '空行も全行
                    flgRowAllRecalc = True
                End If
            End If
            '在庫基準日
            If Me.m_PreVal.ZaikoKjnYmd <> Me.m_KjnDate.ZaikoKjnYmd Then
                Me.m_PreVal.ZaikoKjnYmd = Me.m_KjnDate.ZaikoKjnYmd
            End If
            If flgRowAllRecalc = True Then
                RefreshTotal(-1)
            End If

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            ' Exceptions are reported in a warning box instead of being passed to the caller.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 仕入日変更に伴い、Spredの行毎一覧に設定されている税率を変更（消費税マスタの再指定）
    ''' </summary>
    ''' <param name="PI_TaxKjnYmd">税率適用日付(YYYY/MM/DD) ※ここでは"仕入日"</param>
    ''' <returns>再指定した行数
    ''' ※再取得したマスタデータと、読込/再設定したText行に適用されていた値が異なり変更した行数。
    ''' </returns>
    ''' <remarks></remarks>
    Private Function ResetZeirit_AllLine(ByVal PI_TaxKjnYmd As String) As Integer

        '【戻り値管理】
        Dim flgRowAzaiun_Kin As Boolean '行再計算が必要か否か(1行単位)
        Dim strErrMsg As String = ""
        Dim numRowCount As Integer = 0

        '【SPREAD行単位読込 関連】
        Dim rowLoop_toUpBoth As Integer '行End、行Loop
        Dim rowLoop_minus_ToEnd As Integer

        '【DB・Spread設定値 格納】
        Dim strShouhin_CD As String = "" '商品CD(消費税率用)
        Dim numKazeirt_New As Integer = 0 '消費税率

        Try
            '行数確定・行Loop指定
            rowLoop_toUpBoth = Me.spd1_Main.RowCount - 1 'VirtualModeしているので、行Countは以下。
            If Me.m_GamenKyoka.RowAdd = True Then
                rowLoop_toUpBoth = rowLoop_toUpBoth - m_SpdInfo.DanSuu '行追加を行う場合は隠し行を除く。
            End If
            With m_SpdInfo
                rowLoop_minus_ToEnd = rowLoop_toUpBoth - .DanSuu + 1
                '行Loop
                For rowLoop_toUpBoth = 0 To rowLoop_minus_ToEnd Step .DanSuu
                    '税率のみが変わる事に着目してある
                    Dim isNoninput_CHK As Boolean = SpdComm.GetCellValue_Boolean(Me.spd1_Main, rowLoop_toUpBoth + .Fld(0).Dan, .Fld(0).Retu)
                    strShouhin_CD = SpdComm.GetCellValue_String(Me.spd1_Main, rowLoop_toUpBoth + .Fld(49).Dan, .Fld(49).Retu)
                    ' Looks up the rate for the row's product code as of the given date, from
                    ' m_KazeiAll.
                    numKazeirt_New = MDL_FK14.FK14_GetZeirit(Me.m_KazeiAll, strShouhin_CD, PI_TaxKjnYmd) '再採番した消費税率
                    ' The last argument comes back true when the stored rate changed. Only then
                    ' are the row's amounts recalculated.
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, rowLoop_toUpBoth + .Fld(50).Dan, .Fld(50).Retu, numKazeirt_New, flgRowAzaiun_Kin) '消費税率
                    If flgRowAzaiun_Kin = True Then
                        SpdInput_On_Kin(rowLoop_toUpBoth, False) '消費税率変更に伴い再計算
                    End If
                    If isNoninput_CHK = False Then
                        If flgRowAzaiun_Kin = True Then
                            numRowCount = numRowCount + 1
                        End If
                    End If
                Next '行End
            End With

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' The count of changed, counted rows is what lets ResetKjnDate decide whether to refresh
        ' the totals.
        Return numRowCount

    End Function

End Class
