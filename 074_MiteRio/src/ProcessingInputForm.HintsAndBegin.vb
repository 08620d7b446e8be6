' Shows a context hint in lblSetumei for whichever control or grid cell has focus, and starts the
' new-slip and edit/delete-slip entry modes. ShowSetumei matches the focused control's Name
' against header fields, the five material rows and the function buttons. Anything unmatched is
' resolved through GetSpdFldIdx, using the row and column, to a grid FieldId. BeginAddSlip gets a
' slip number through FK01_GetSaiban, clears the header and record state, then switches to Add_1.
' BeginEditSlip clears only when coming from outside Edit_1/Delete_1. Both methods show the form,
' set focus and report any message in their Finally block.
#Region "Option & Imports"
Option Strict On
Option Explicit On

#End Region

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region "Color Grid宣言部"
#End Region

#Region "定数宣言"
#End Region

#Region "構造体宣言"
#End Region

#Region "変数宣言"
#End Region

    ''' --------------------------------------------
    ''' <summary>
    '''     状況に応じた説明文を画面左下に表示 </summary>
    ''' <param name="PI_CtrlName">   (I  )Focusを持つコントロール名 </param>
    ''' --------------------------------------------
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, Optional ByVal PI_Row As Integer = -1, Optional ByVal PI_Col As Integer = -1)
        ' Used only in the Case Else branch: it is passed to GetSpdFldIdx and then compared
        ' against the FieldId values.
        Dim wIdx As Integer

        ' Cleared first, so a control or grid field with no case leaves the label empty instead of
        ' keeping the previous control's hint. The same holds for the warehouse cases when
        ' warehouse use is off.
        lblSetumei.Text = ""    '説明文
        ' Cases compare against each control's Name at run time. If a name appeared in two case
        ' lists, only the first matching case would run, as with any VB Select Case.
        Select Case PI_CtrlName
            '-----------------------------------------------------------------------
            ' 選択伝票
            '-----------------------------------------------------------------------
            Case txtDenNo.Name      '伝票NO
                lblSetumei.Text = "【伝票No】新規時は自動採番されます。修正・削除時は対象の伝票Noを入力します"

            Case OrderNoTextBox.Name      '受注伝票
                lblSetumei.Text = "【受注No】新規時のみ入力可能です。受注伝票からのリレー入力の場合に入力します。伝票登録後の変更はできません"

            Case txtSirskCd.Name    '仕入先
                lblSetumei.Text = "【加工先コード】新規時のみ必須項目です。仕入先マスタに登録済のコードを指定してください。伝票登録後の変更はできません"

            Case txtSirskNm1.Name, txtSirskNm2.Name    '仕入先名１　仕入先名２
                lblSetumei.Text = "【加工先名１～２】加工先コード入力時にマスタの内容で自動設定されます。伝票削除時以外は訂正入力も可能です"

            Case KakouFlPanel.Name        '加工区分
                lblSetumei.Text = "【加工区分】依頼：在庫の増減はありません。加工依頼書が即時発行できます。実績：材料入力欄で入力した商品の在庫が減少し明細情報の在庫が増加します"

            Case InventoryTypePanel.Name           '材料種別
                lblSetumei.Text = "【材料種別】自社、賃加工から選択します"

            Case txtDenYmd.Name        '伝票日付
                lblSetumei.Text = "【伝票日付】必須項目です"

            Case txtKakouSyuCd.Name        '加工種別
                lblSetumei.Text = "【加工種別】加工種別マスタに登録済のコードを指定します"

            Case DeliveryDateBox.Name        '加工納期
                lblSetumei.Text = "【加工納期】加工納期を入力します"

            Case txtFinYmd.Name        '加工完成日
                lblSetumei.Text = "【加工完成日】加工区分を「実績」にした場合は必須入力です。この日付時点で在庫が増減します"

            Case txtTanCd.Name        '担当者
                lblSetumei.Text = "【担当者】必須項目です。"

            Case txtGotantou.Name           'ご担当者
                lblSetumei.Text = "【ご担当者名】先方(加工先)の担当者の名前を入力します"

            Case txtNounyuCd.Name      '納入先コード
                lblSetumei.Text = "【納入先コード】任意項目です"

            Case txtNounyuNm1.Name      '納入先名１
                lblSetumei.Text = "【納入先名１】納入先コード入力時にマスタの内容で自動設定されます"

            Case txtNounyuNm2.Name      '納入先名２
                lblSetumei.Text = "【納入先名２】納入先コード入力時にマスタの内容で自動設定されます"

            Case chkScrapJurGenkaPlus.Name  'スクラップ重量分の原価を製品原価へ加える
                lblSetumei.Text = "【スクラップ重量分の原価を製品原価へ加える】製品原価を算出する際に、ｽｸﾗｯﾌﾟ重量分の原価を加える場合はチェックを付けます"

            Case chkScrapKinGenkaMinus.Name  'スクラップ金額を製品原価から差し引く
                lblSetumei.Text = "【スクラップ金額を製品原価から差し引く】製品原価を算出する際に、ｽｸﾗｯﾌﾟ金額を原価から差し引く場合はチェックを付けます"

            Case chkSokudenSijisyo.Name  '加工指示書
                lblSetumei.Text = "【加工指示書】チェックONにして「更新」ボタンをクリックすると、加工指示書が出力されます"


                '-----------------------------------------------------------------------
                ' 選択伝票(画面下部)　材料
                '-----------------------------------------------------------------------
            Case txtZai_Gno_1.Name, txtZai_Gno_2.Name, txtZai_Gno_3.Name, txtZai_Gno_4.Name, txtZai_Gno_5.Name
                lblSetumei.Text = "【Gno】材料原価と製品を紐づける場合に同一のナンバーを指定してください。"

            ' Each case lists the same box from all five material rows, so the five rows share one
            ' hint per column.
            Case txtZai_HinCd_1.Name, txtZai_HinCd_2.Name, txtZai_HinCd_3.Name, txtZai_HinCd_4.Name, txtZai_HinCd_5.Name
                lblSetumei.Text = "【商品コード】母材となる材料の商品コードを入力します"

            Case txtZai_HinNm_1.Name, txtZai_HinNm_2.Name, txtZai_HinNm_3.Name, txtZai_HinNm_4.Name, txtZai_HinNm_5.Name
                lblSetumei.Text = "【品名】商品コード入力時にマスタの品名１が自動設定されます"

            ' The heading and hint text both come from FK01.gstrKIKAKU_TITLE, so the hint follows
            ' the configured spec title. Three of the five rows' boxes do not follow the
            ' txtZai_Kikaku_n naming.
            Case txtZai_Kikaku_1.Name, SpecificationSecond.Name, SpecificationThird.Name, txtZai_Kikaku_4.Name, SpecificationBox.Name    '規格
                lblSetumei.Text = "【" & FK01.gstrKIKAKU_TITLE & "】商品コード入力時にマスタの" & FK01.gstrKIKAKU_TITLE & "が自動設定されます"

            Case txtZai_Sunpou1_1.Name, txtZai_Sunpou1_2.Name, txtZai_Sunpou1_3.Name, txtZai_Sunpou1_4.Name, txtZai_Sunpou1_5.Name, txtZai_Sunpou2_1.Name, txtZai_Sunpou2_2.Name, txtZai_Sunpou2_3.Name, txtZai_Sunpou2_4.Name, txtZai_Sunpou2_5.Name    '寸法
                lblSetumei.Text = "【寸法】寸法を入力します"
            Case txtZai_Sunpou4_1.Name, txtZai_Sunpou4_2.Name, txtZai_Sunpou4_3.Name, txtZai_Sunpou4_4.Name, txtZai_Sunpou4_5.Name    '長さ
                lblSetumei.Text = "【長さ】長さを入力します"

            Case txtZai_Insu_1.Name, txtZai_Insu_2.Name, txtZai_Insu_3.Name, txtZai_Insu_4.Name, txtZai_Insu_5.Name                    '員数
                lblSetumei.Text = "【員数】入力すると重量が自動的に再計算されます。在庫数量の増減に関与します"
            Case txtZai_Jur_1.Name, txtZai_Jur_2.Name, txtZai_Jur_3.Name, txtZai_Jur_4.Name, txtZai_Jur_5.Name                          '重量
                lblSetumei.Text = "【重量】在庫重量の増減に関与します"

            Case txtZai_GtankaKbn_1.Name, txtZai_GtankaKbn_2.Name, txtZai_GtankaKbn_3.Name, txtZai_GtankaKbn_4.Name, txtZai_GtankaKbn_5.Name    '原単価区分
                lblSetumei.Text = "【原価単価区分】P=員数×原単価、K=重量×原単価、のいずれかを指定できます。この指定に応じて原価が自動計算されます"

            Case txtZai_Gentanka_1.Name, txtZai_Gentanka_2.Name, txtZai_Gentanka_3.Name, txtZai_Gentanka_4.Name, txtZai_Gentanka_5.Name  '原単価
                lblSetumei.Text = "【原単価】商品マスタの在庫単価または標準原価が初期表示されます"

            Case txtZai_Genka_1.Name, txtZai_Genka_2.Name, txtZai_Genka_3.Name, txtZai_Genka_4.Name, txtZai_Genka_5.Name                  '原価
                lblSetumei.Text = "【原価】原単価×員数または原単価×重量で自動計算されます"

            Case txtZai_SoukoCd_1.Name, txtZai_SoukoCd_2.Name, txtZai_SoukoCd_3.Name, txtZai_SoukoCd_4.Name, txtZai_SoukoCd_5.Name      '倉庫
                ' The warehouse hint is set only when gunyUSE_SOUKO equals Ari; otherwise the
                ' label stays empty from the clear at the top.
                If (FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari) Then   ' 倉庫管理利用
                    lblSetumei.Text = "【倉庫】商品ｺｰﾄﾞ入力時に担当者が所属する事業所の倉庫が自動設定されます。F4、Space=倉庫参照"
                End If

            Case txtZai_LotNo_1.Name, txtZai_LotNo_2.Name, txtZai_LotNo_3.Name, txtZai_LotNo_4.Name, txtZai_LotNo_5.Name                 'LOTNo
                lblSetumei.Text = "【LOTNo】手入力可、未入力の場合は自動設定されます。F4(Space)=ﾛｯﾄ別在庫一覧を表示します。"

            Case txtZai_LotRenban_1.Name, txtZai_LotRenban_2.Name, txtZai_LotRenban_3.Name, txtZai_LotRenban_4.Name, txtZai_LotRenban_5.Name  'LOT連番
                lblSetumei.Text = "【LOT連番】LOTNo入力時に自動表示されます"

            Case txtZai_Bikou_1.Name, txtZai_Bikou_2.Name, txtZai_Bikou_3.Name, txtZai_Bikou_4.Name, txtZai_Bikou_5.Name                  '備考
                lblSetumei.Text = "【備考】この明細に関するコメント等を入力します"

            ' Scrap unit price is a single header field, not one per material row.
            Case txtScrapGentanka.Name                  'スクラップ単価
                lblSetumei.Text = "【スクラップ単価】スクラップ重量×スクラップ単価でスクラップ金額を計算します。▼ボタンまたはF4(Space)でスクラップ単価の初期値が設定可能です"

                '-----------------------------------------------------------------------
                ' Function キー
                '-----------------------------------------------------------------------
            Case btnF5.Name     '更新
                lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません"

            Case btnF6.Name     '取消
                lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります"

            Case btnF7.Name     '新規
                lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します"

            Case btnF8.Name     '修正
                lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します"

            Case btnF9.Name     '削除
                lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します"

            Case btnF10.Name     '複写
                lblSetumei.Text = "【複写】この伝票をコピーして新規伝票の入力作業を行います"

            Case btnF12.Name     '終了
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

            ' Every name not listed above lands here, including grid cells. When the caller passes
            ' only a name, PI_Row and PI_Col stay at their default of -1.
            Case Else
                '-----------------------------------------------------------------------
                ' 選択伝票(画面下部)　グリッド
                '-----------------------------------------------------------------------
                ' GrapeCityのセルがフォーカスされてcase else に行った場合　CellEnter(sender,e) のe.Column,e.row を使う
                GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, wIdx, 0)

                Select Case wIdx
                    Case FieldId.DelChk            '行削除
                        lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい"

                    Case FieldId.GNO         'G№
                        lblSetumei.Text = "【Gno】材料原価と製品を紐づける場合に同一のナンバーを指定します"

                    Case FieldId.DENKU_RM         '伝票区分
                        lblSetumei.Text = "【伝区】リストから選択して下さい"

                    Case FieldId.HIN_CD    '商品コード
                        lblSetumei.Text = "【商品コード】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります"

                    Case FieldId.SUNPOU_1, FieldId.SUNPOU_2              '寸法
                        lblSetumei.Text = "【寸法】寸法を入力します"
                    Case FieldId.SUNPOU_4                 '長さ
                        lblSetumei.Text = "【長さ】長さを入力します"

                    Case FieldId.HIN_NM1  '品名
                        lblSetumei.Text = "【品名】商品コード入力時にマスタの品名１が自動設定されます"

                    Case FieldId.KIKAKU  '規格
                        lblSetumei.Text = "【" & FK01.gstrKIKAKU_TITLE & "】商品コード入力時にマスタの" & FK01.gstrKIKAKU_TITLE & "が自動設定されます"

                    Case FieldId.LOT_NO            'LOTNo
                        lblSetumei.Text = "【LOTNo】手入力可、未入力の場合は自動設定されます。F4(Space)=ﾛｯﾄ別在庫一覧を表示します。"
                    Case FieldId.LOT_RENBAN            'LOT連番
                        lblSetumei.Text = "【LOT連番】LOTNo入力時に自動表示されます"
                    Case FieldId.SOUKO_CD
                        ' Same warehouse-use gate as for the material rows.
                        If (FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari) Then   ' 倉庫管理利用
                            lblSetumei.Text = "【倉庫】商品ｺｰﾄﾞ入力時に担当者が所属する事業所の倉庫が自動設定されます。F4、Space=倉庫参照"
                        End If

                    Case FieldId.INSU  '員数
                        lblSetumei.Text = "【員数】入力すると金額が自動的に再計算されます。在庫数量の増減に関与します"

                    Case FieldId.TANI_NM  '単位
                        lblSetumei.Text = "【単位】商品コード入力時にマスタの単位が自動設定されます"

                    Case FieldId.JUR  '重量
                        lblSetumei.Text = "【重量】在庫重量の増減に関与します"

                    Case FieldId.G_TANKA_KBN  '原単価区分
                        lblSetumei.Text = "【原価単価区分】P=員数×原単価、K=重量×原単価、のいずれかを指定できます。この指定に応じて原価が自動計算されます"

                    Case FieldId.GENTANKA  '原単価
                        lblSetumei.Text = "【原単価】商品マスタの在庫単価または標準原価が初期表示されます"

                    Case FieldId.GENKA                       '原価
                        lblSetumei.Text = "【原価】原単価×員数または原単価×重量で自動計算されます"

                    Case FieldId.BIKOU  '備考
                        lblSetumei.Text = "【備考】この明細に関するコメント等を入力します"

                    Case FieldId.TANI_JUR  '単位重量
                        lblSetumei.Text = "【単位重量】寸法を入力すると自動計算されます"

                    ' Plus and minus tolerances for both dimension columns share one hint; the
                    ' length tolerances get their own below.
                    Case FieldId.KOUSA_1_P, FieldId.KOUSA_1_N, FieldId.KOUSA_2_P, FieldId.KOUSA_2_N
                        lblSetumei.Text = "【公差】寸法に対する公差を指定します"
                    Case FieldId.KOUSA_4_P, FieldId.KOUSA_4_N
                        lblSetumei.Text = "【公差】長さに対する公差を指定します"

                    ' Only FieldId values listed in this inner Select set a hint; every other grid
                    ' column leaves the label empty.
                    Case FieldId.JYU_NO
                        lblSetumei.Text = "【(明細)受注No＆受注行No】受注Noと紐付けたい場合は入力します。受注No別原価表で集計が可能となります。F4(space)=受注明細検索画面"

                End Select

        End Select


    End Sub

    ''' --------------------------------------------
    ''' <summary>
    '''     モード = Add_1 </summary>
    ''' <remarks>   
    ''' </remarks>
    ''' --------------------------------------------
    Private Sub BeginAddSlip()
        ' Holds either the message text that FK01_GetSaiban is handed or the exception text. It is
        ' shown once at the end, only if non-empty.
        Dim wMsg As String = ""
        Dim wDenNo As String = ""
        ' Stays Nothing if numbering fails, so the Finally block falls back to
        ' SetFocusToNextControl.
        Dim wCtrl As Control = Nothing  'Focus設定するコントロール

        Try
            '採番処理
            If (FK01.FK01_GetSaiban(False, "K",
                            m_KjnDate.DefaultDenYmd, m_Saiban.SAIBANHOU, m_Saiban.DATA_NO, m_Saiban.DEN_NO, wMsg,
                            m_Saiban.MIN_NO, m_Saiban.MAX_NO) <> 0) Then
                ' Exit Sub inside Try still runs Finally: the form is shown, focus falls back, and
                ' wMsg is displayed if set. The mode is not changed and the screen is not cleared.
                Exit Sub
            End If

            ' With manual numbering (Nyuryoku) the number box is left blank and gets focus for
            ' user entry. Otherwise the generated DEN_NO is displayed and focus goes to
            ' m_InitFocus.
            If (m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku) Then
                wDenNo = ""
                wCtrl = txtDenNo
            Else
                ' CStr turns the numeric slip number into display text, for example 1234 becomes
                ' "1234".
                wDenNo = CStr(m_Saiban.DEN_NO)
                wCtrl = m_InitFocus
            End If


            'レコードクラスの内容をクリア
            m_Target.Initialize()

            '初期表示
            txtDenNo.Text = wDenNo      '伝票NO
            ' Marked unmodified after the programmatic assignment, so later checks of Modified see
            ' only user edits.
            txtDenNo.Modified = False

            OrderNoTextBox.Text = ""      '受注伝票
            OrderNoTextBox.Modified = False

            txtSirskCd.Text = ""    '加工先
            txtSirskCd.Modified = False

            ' Supplier data is reset together with the code box so the two stay in step.
            m_Sirsk.Initialize(False)

            txtSirskNm1.Text = ""    '加工先名1
            txtSirskNm2.Text = ""    '加工先名2

            ' The linked-order labels are emptied because a new slip starts with no order
            ' attached.
            DeliveryDateLabel.Text = ""       '受注納期
            CustomerNameLabel.Text = ""     '受注得意先名

            '画面状態を変更する
            SubChangeMode(MyMode.Add_1)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class's type and the method name.
            wMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally
            ' The inner Try swallows errors from showing and focusing, so a pending message can
            ' still be displayed.
            Try
                MyBase.Show()

                ' The chosen control may be disabled by SubChangeMode or still Nothing. In either
                ' case focus moves to the next control of the form, passing pnlKey to
                ' SetFocusToNextControl.
                If (Not wCtrl Is Nothing AndAlso wCtrl.Enabled = True) Then
                    wCtrl.Focus()
                Else
                    Call Com09.SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                wCtrl = Nothing
            Catch ex As Exception
            End Try

            ' A single message box covers both numbering failures and exceptions.
            If (wMsg <> "") Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' --------------------------------------------
    ''' <summary>
    '''     モード = Edit_1(修正, 削除) </summary>
    ''' <param name="PI_Mode">   (I  )Edit_1, Delete_1 </param>
    ''' --------------------------------------------
    Private Sub BeginEditSlip(ByVal PI_Mode As MyMode)
        ' Filled only by the exception handler below; when empty, no message box appears.
        Dim wMsg As String = ""
        ' Always set to txtDenNo before the mode change, so focus lands on the slip number unless
        ' that box is disabled.
        Dim wCtrl As Control = Nothing  'Focus設定するコントロール

        ' Clearing is skipped when already in Edit_1 or Delete_1. Switching between edit and
        ' delete therefore keeps what is on screen, while coming from any other mode such as Add_1
        ' clears everything.
        Try
            '画面クリア
            If (m_Mode <> MyMode.Edit_1 AndAlso m_Mode <> MyMode.Delete_1) Then
                'レコードクラスの内容をクリア
                m_Target.Initialize()

                ' Emptied, unlike add mode, because edit and delete need the user to type an
                ' existing slip number.
                txtDenNo.Text = ""      '伝票NO
                txtDenNo.Modified = False

                OrderNoTextBox.Text = ""      '受注伝票
                OrderNoTextBox.Modified = False

                txtSirskCd.Text = ""    '加工先
                txtSirskCd.Modified = False

                m_Sirsk.Initialize(False)

                txtSirskNm1.Text = ""   '加工先名1
                txtSirskNm2.Text = ""   '加工先名2
            End If

            ' Set after the clearing so that an exception there leaves focus to the fallback.
            wCtrl = txtDenNo

            '画面状態を変更する
            SubChangeMode(PI_Mode)

        Catch ex As Exception
            ' Reports this method's class and name, built the same way as in BeginAddSlip.
            wMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally
            Try
                ' Shown even after an exception, so the form stays visible with focus placed.
                MyBase.Show()

                ' Falls back to the next control passing pnlKey when the slip number box is
                ' disabled in the new mode.
                If (Not wCtrl Is Nothing AndAlso wCtrl.Enabled = True) Then
                    wCtrl.Focus()
                Else
                    Call Com09.SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                wCtrl = Nothing
            Catch ex As Exception
            End Try

            ' The message is displayed after focus is set, so it appears over the shown form.
            If (wMsg <> "") Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


End Class
