' Handles three steps of entering an order slip on this form: dropping an in-progress slip to go
' back to customer or slip selection, resetting the per-slip state before new input, and checking
' the header entry before a new order is started. SubModeInit uses m_Mode to pick the mode to
' return to. HensuuClear_On_DataInput clears the shared slip data, among it m_TaxLineOldData and
' g_TotalByZeirit, which Uwagaki_TotalByZeirit reads and updates together. ErrCheck_Add_1 fills
' m_Toksk, m_Target and, from a quote, m_JyuNew, then builds m_FK08UriTnkArg from the customer for
' later price lookups.
Option Strict On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

    '画面の名前

    '編集モード
    '       AddNew…得意先入力中
    '       Add2...伝票情報（見出し部、グリッド部の明細、フッダ部）入力中
    '------------------------------------------------------------------------------------

    ' Spread上でカーソルがある行番号 

    ' Spread上でカーソルがある列番号

    ' Spread上のエディタコントロール

#Region "列挙型"
    'モード
    ' AddNewは得意先マスタ内容を入力中のモード、Add2は見出し部、グリッド部（明細）、フッダ部を入力する状態
    ' Edit2は伝票選択ヘルプにて絞り込みを行っている状態、Edit3は見出し部、グリッド部（明細）、フッダ部を入力する状態
    ' 伝票選択ヘルプで選択された明細情報の削除中はDelete_2、それ以外はDelete2

    '処理対象のマスタ情報

    '受注明細クラス

    '見積明細クラス

    '入力中の受注データ

    '参照モードで指定された（又は入力中データの）得意先情報

    '採番情報


    '作成済み出荷明細情報


    ' 消費税行項目の編集前の明細データ

    ' 合計部の明細データ

    ' 基準日情報

    '受注伝票の同時発注処理対応

#End Region


#Region "共通関数"

    ''' <summary>
    ''' Looks for the first entry in g_TotalByZeirit with the same KAZEI_CD and ZEIRIT as the cached
    ''' tax line at PI_idx and copies that line's IKKATUZEI into it. Only the first match is
    ''' updated, and nothing changes if none matches or the list is empty. PI_idx must be a valid
    ''' index into m_TaxLineOldData once the list has entries.
    ''' </summary>
    Private Sub Uwagaki_TotalByZeirit(ByVal PI_idx As Integer)
        ' 指定された明細行の消費税グループ合計情報に
        ' 対応する消費税行がキャッシュにも存在する場合
        ' 指定明細行の消費税行上書き対象項目をキャッシュに上書きする
        If g_TotalByZeirit.Count > 0 Then
            ' This instance is only a holder, since each pass of the loop overwrites it with the
            ' current list element.
            Dim typTmpTotalByZeirit As New MDL_Main.typTotalByZeirit
            For i As Integer = 0 To g_TotalByZeirit.Count - 1
                typTmpTotalByZeirit = g_TotalByZeirit(i)
                If typTmpTotalByZeirit.KAZEI_CD = m_TaxLineOldData.Item(PI_idx).KAZEI_CD _
                        AndAlso typTmpTotalByZeirit.ZEIRIT = m_TaxLineOldData.Item(PI_idx).ZEIRIT Then
                    typTmpTotalByZeirit.IKKATUZEI = m_TaxLineOldData.Item(PI_idx).IKKATUZEI
                    ' The entry is written back by index. When the element type is a structure,
                    ' changing the local copy alone would leave the list unchanged.
                    g_TotalByZeirit.Item(i) = typTmpTotalByZeirit
                    Exit For
                End If
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Modes other than Add2, Edit3 and Delete_2 change nothing here, and the Finally block still
    ''' moves focus into HeaderPanel.
    ''' </summary>
    Private Sub SubModeInit()
        '------------------------------------------------------------------------------------
        '   機能：ファンクションキー押下時、入力中の伝票を破棄して指定モードへ戻す
        '   引数：なし
        '   戻値：なし
        '   備考：
        '------------------------------------------------------------------------------------
        Dim strErrMsg As String = ""                                'エラーメッセージ
        Dim ctlFoucus As Control = Nothing                          'フォーカス

        Try
            Select Case m_Mode
                Case MyMode.Add2
                    '入力内容を破棄するため、確認
                    If Me.btnF5.Enabled = True Then
                        ' The discard prompt is shown only while btnF5 is enabled. Otherwise the
                        ' slip is dropped without asking.
                        If MessageBox.Show("入力内容を破棄し、得意先指定へ戻ります。よろしいですか？", _
                                           C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                            ' Exit Sub inside Try still runs Finally. With ctlFoucus still
                            ' Nothing, focus goes to the first usable HeaderPanel control.
                            Exit Sub
                        End If
                    End If
                    '伝票入力モードから得意先選択モード(追加)に遷移
                    SubChangeMode(MyMode.AddNew)
                    '取引No/見積Noにフォーカスを移す
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        ' With manual numbering the user goes back to typing an order number;
                        ' otherwise the quote number box gets focus.
                        ctlFoucus = OrderNoEditor
                    Else
                        ctlFoucus = txtMitNo
                    End If

                ' Unlike Add2, this goes back to slip selection (Edit2), not to customer entry.
                Case MyMode.Edit3
                    '入力内容を破棄するため、確認
                    If Me.btnF5.Enabled = True Then
                        If MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", _
                                           C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                            Exit Sub
                        End If
                    End If
                    '伝票編集モードから伝票選択へ遷移
                    SubChangeMode(MyMode.Edit2)

                    '伝票No入力にフォーカスを移す
                    ctlFoucus = OrderNoEditor

                    If m_bAutoDenpyoBox Then
                        ' Replays an F4 key press through the order number box's own key handler,
                        ' so the same F4 behaviour runs as if the user had pressed it.
                        txtJyuNo_KeyDown(OrderNoEditor, New System.Windows.Forms.KeyEventArgs(Keys.F4))
                    End If

                ' Leaving delete mode asks no confirmation, because nothing entered is lost.
                Case MyMode.Delete_2
                    '伝票削除モードから伝票選択へ遷移
                    SubChangeMode(MyMode.Delete2)
                    '伝票No入力にフォーカスを移す
                    ctlFoucus = OrderNoEditor

                    If m_bAutoDenpyoBox Then
                        txtJyuNo_KeyDown(OrderNoEditor, New System.Windows.Forms.KeyEventArgs(Keys.F4))
                    End If

            End Select

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with this class and
            ' method name.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name

        Finally
            Try
                ' A disabled control cannot take focus, so that case falls back to the next usable
                ' HeaderPanel control.
                If ctlFoucus IsNot Nothing AndAlso _
                    ctlFoucus.Enabled = True Then
                    'HeaderPanel内コントロールで使用不可状態のコントロールは対象外
                    ctlFoucus.Focus()
                Else
                    'HeaderPanel内の使用可能なコントロールにフォーカスを移す
                    Com09.SetFocusToNextControl(Me, Me.HeaderPanel, True, True, True)
                End If

                ' Any error from setting focus is swallowed, so the error message below is still
                ' shown.
                ctlFoucus = Nothing

            Catch ex As Exception
                'ignored

            End Try
            ' The error is shown only after focus has been placed.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The order matters here: controls are enabled first and only then are their Modified flags
    ''' reset, so the reset is not undone by the enable step.
    ''' </summary>
    Private Sub HensuuClear_On_DataInput()
        '------------------------------------------------------------------------------------
        ' 機能：入力中の取引関連情報に関する変数をクリアする
        ' 引数：なし
        ' 戻値：なし
        ' 備考：
        '------------------------------------------------------------------------------------

        Dim strErrMsg As String = ""


        Try
            ' 入力状態にする
            SetChildCtrlEnabled(CType(Me.HeaderPanel, Control), True)
            ChangeEnabled_Panel(Me.pnlGenkakeFl, True)
            Me.txtZeiSum.Enabled = True


            ' 初期セット完了後（Enable=Trueに設定後）Modified状態を初期化する
            Call InitChildCtrlModified((New Control() {Me.HeaderPanel, Me.pnlBd_Total}))


            ' カーソル情報の初期化
            m_curRow = -1
            ' A value of -1 for both row and column means no current cell on the Spread.
            m_curCol = -1
            ' Spread上のエディタコントロール
            If Not m_curEditor Is Nothing Then
                ' The floating cell editor is hidden before the reference is dropped, so it does
                ' not stay visible over the emptied grid.
                m_curEditor.Hide()
                m_curEditor = Nothing
            End If


            ' 明細部の行数を0に設定
            spd1_Main.RowCount = 0


            ' 見出し画面制御変数の初期化
            m_GamenKyoka.Initialize()

            '----------------------------------------------
            ' 入力中の受注データクラスの初期化
            '----------------------------------------------
            m_JyuNew.Initialize()

            '編集する伝票の消費税行情報（キャッシュ）の初期化
            m_TaxLineOldData.Clear()

            ' 編集する伝票の合計部のグループ行情報の初期化
            m_BdTotal.Initialize()

            ' This shared list is cleared together with the tax line cache above, because
            ' Uwagaki_TotalByZeirit matches entries between the two.
            g_TotalByZeirit.Clear()

            m_SyukkaByJMeiSeq.Clear()

            m_ZaikoHikiateInfo_Denpyo.Clear()

            '発注情報制御関連変数の初期化
            m_KanrenExist.Initialize()
            ' ReDim to 0 leaves each array with one default element, not empty, so code reading
            ' them must expect that element.
            ReDim _sameSlipSuppliers(0)
            ReDim m_DoujiEditHtu(0)
            ReDim m_DoujiDeleteHtuDataNo(0)

            ' Copy-add mode is turned off, so the next slip starts as a plain new entry.
            m_bCopyAddExMode = False

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The result stays -255 on every early exit and becomes 0 only at the end. PO_ErrMsg can be
    ''' empty on failure, for example when the user declines to reuse an existing order number, so
    ''' callers must test the return value, not the message.
    ''' </summary>
    Private Function ErrCheck_Add_1(ByRef PO_FocusCtl As Control, _
                                    ByRef PO_ErrMsg As String) As Integer
        '------------------------------------------------------------------------------------
        '   機能：見出し入力前のエラーチェックを行う
        '   引数：PO_FocusCtl()     -(O) エラー時にフォーカスさせるコントロール
        '         PO_ErrMsg         -(O) エラーの場合のエラー文字列
        '   戻値：0                   ：エラーなし
        '         0以外               ：エラー
        '   備考：
        '------------------------------------------------------------------------------------
        ErrCheck_Add_1 = -255
        Dim intWRtn As Integer

        Dim lstJyuHd As New List(Of CLS_D06_Jyu.gtypJyuHd)

        Dim typMit As CLS_D01_Mit.gtypMitHd

        typMit = Nothing


        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '----------------------------------------------
            ' 運用情報の取得
            '----------------------------------------------
            Call FK01.FK01_GetUnyoInfoComm(PO_ErrMsg)

            '----------------------------------------------
            ' システム設定　採番方法の値で処理を分岐する
            '----------------------------------------------
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                '----------------------------------------------
                '［手入力］
                '----------------------------------------------
                ' コントロールの値チェック
                If OrderNoEditor.Text = "" Then
                    PO_FocusCtl = OrderNoEditor
                    PO_ErrMsg = "受注Noを入力して下さい。"
                    Exit Function
                End If

                '伝票No重複チェック
                With _orderData.m_Joken
                    .Initialize()
                    ' Setting the from and to number to the same text limits the search to exactly
                    ' that order number.
                    .JyuNo_Fr = OrderNoEditor.Text
                    .JyuNo_To = OrderNoEditor.Text
                End With

                ' The code treats 15 as not found, so the number is free, and 0 as already used.
                ' Any other code exits, leaving whatever message GetDenpyoLst wrote.
                intWRtn = _orderData.GetDenpyoLst(lstJyuHd, PO_ErrMsg, True)
                If intWRtn = 15 Then
                    '存在しない為OK
                ElseIf intWRtn = 0 Then
                    ' The default button is the second one (No), so pressing Enter does not reuse
                    ' the number.
                    If MessageBox.Show("入力された受注Noは既に存在していますが、" & vbNewLine & _
                        "この受注Noで新規伝票の作成を続行しますか？", _
                           C_GAMEN_NAME, _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                           MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                        '処理続行
                    Else
                        '処理中断
                        PO_FocusCtl = OrderNoEditor
                        Exit Function
                    End If
                Else
                    Exit Function
                End If
            End If

            ' MDATA_NO 0 means the customer is typed directly. A nonzero value is the quote to
            ' build the order from.
            If m_Target.MDATA_NO = 0 Then
                '----------------------------------------------
                '［直接入力］
                '----------------------------------------------
                ' コントロールの値チェック
                If txtTokskCd.Text = "" Then
                    PO_FocusCtl = txtTokskCd
                    PO_ErrMsg = "得意先コードを入力して下さい。"
                    Exit Function
                End If
                ' 得意先コードの存在チェック、情報セット、使用区分チェック
                intWRtn = GetTokskStruct(txtTokskCd.Text, "", MstDef.defFindSiyoKbn.SiyoOn)
                ' Code 15 gets the not-found text. Other nonzero codes keep the message
                ' GetTokskStruct set.
                If intWRtn <> 0 Then
                    PO_FocusCtl = txtTokskCd
                    If intWRtn = 15 Then
                        '対象なし、使用不能
                        PO_ErrMsg = "入力された得意先コードは存在しません。"
                    End If
                    Exit Function
                End If
                ' コントロールの表示編集
                txtTokskCd.Text = Trim$(m_Toksk.CD)
                ' Modified is cleared so that rewriting the trimmed code is not counted as a user
                ' edit.
                txtTokskCd.Modified = False

                ' The usage class is checked again on the loaded record, and a new slip is refused
                ' unless it is "use".
                If m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                    PO_ErrMsg = "指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & vbNewLine _
                        & "得意先登録で使用区分の設定を変更して下さい。"
                    Exit Function
                End If
                ' 得意先の抑止フラグを設定
                m_Target.GENKAKE_FL = m_Toksk.GENKAKE_FL
                m_Target.TAX_PROC_FL = m_Toksk.TAX_PROC_FL

                ' Resets the reference dates to the default slip date before header input.
                Call ResetKjnDate(m_KjnDate.DefaultDenYmd, m_KjnDate.DefaultDenYmd, False, False)

            Else
                '----------------------------------------------
                '［伝票参照］
                '----------------------------------------------

                intWRtn = _quoteData.GetOneDenpyo(m_Target.MDATA_NO, typMit, PO_ErrMsg, False)
                ' Code 15 means the quote number was not found. Other codes keep the message from
                ' GetOneDenpyo.
                If intWRtn <> 0 Then
                    PO_FocusCtl = txtMitNo
                    If intWRtn = 15 Then
                        PO_ErrMsg = "入力された見積Noは存在しません。"
                    End If
                    Exit Function
                End If

                ' Only a quote whose state is still "estimate" can be turned into an order.
                If typMit.MIT_STATE <> FKDef.genmMitState.Mitumori Then
                    PO_FocusCtl = txtMitNo
                    PO_ErrMsg = "入力された見積Noは状況が「見積」になっていません。"
                    Exit Function
                End If

                Call ResetKjnDate(m_KjnDate.DefaultDenYmd, m_KjnDate.DefaultDenYmd, False, False)

                '----------------------------------------------
                ' 対象得意先情報の取得
                '----------------------------------------------
                intWRtn = GetTokskStruct(typMit.TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn)
                ' Here a missing customer means the quote points to a code no longer in the
                ' customer master, so it is reported as a system error.
                If intWRtn <> 0 Then
                    PO_FocusCtl = txtTokskCd
                    If intWRtn = 15 Then
                        PO_ErrMsg = "システムエラーです。" & vbNewLine & vbNewLine & _
                                "指定見積伝票の得意先コード（" & typMit.TOKSK_CD & "）が得意先マスタから削除されているため、" & vbNewLine & _
                                "処理を続行できません"
                    End If
                    Exit Function
                End If

                ' コントロールの表示編集
                txtTokskCd.Text = Trim$(m_Toksk.CD)
                txtTokskCd.Modified = False

                If m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                    PO_ErrMsg = "指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & vbNewLine _
                        & "得意先登録で使用区分の設定を変更して下さい。"
                    Exit Function
                End If

                ' 見積伝票の抑止フラグを設定
                m_Target.GENKAKE_FL = typMit.GENKAKE_FL
                m_Target.TAX_PROC_FL = typMit.TAX_PROC_FL

                ' Copies the quote's data into m_JyuNew. On failure focus returns to the quote
                ' number, and the message comes from the conversion.
                intWRtn = MakeJyuData_From_MitData(typMit, m_JyuNew, PO_ErrMsg)
                If intWRtn <> 0 Then
                    PO_FocusCtl = txtMitNo
                    Exit Function
                End If

            End If


            ' Price lookup arguments are built from m_Toksk for both paths. For example,
            ' TAX_PROC_FL DenUti selects tax-inclusive (Komi), and any other value selects
            ' tax-exclusive (Nuki).
            With m_FK08UriTnkArg
                .TOKSK_CD = m_Toksk.CD
                .TOKSK_JIGYOU_CD = m_Toksk.JIGYOU_CD
                .TOKSK_RANK_CD = m_Toksk.TOKSK_RANK_CD
                .TKA_SYURUI = m_Toksk.TKA_SYURUI
                .TKA_KAKE_RATE = m_Toksk.TKA_KAKE_RATE
                ' 消費税処理区分
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    .ZeiType = FK08.FK08ZeiType.Komi
                Else
                    .ZeiType = FK08.FK08ZeiType.Nuki
                End If
                ' 端数処理
                .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                .KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                ' 特販単価区分
                .TOKHIN_TANKA_KBN = FK01.gunyTOKHIN_TANKA_KBN

                '前回単価を使用するか
                .USE_LASTTANKA = FK01.gkinoJYU_USE_LASTTANKA
            End With
            ' This is the only place the result becomes 0, reached only after all checks pass.
            ErrCheck_Add_1 = 0

        Catch ex As Exception
            ' An exception replaces any earlier message, and the result stays -255.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name

        End Try

    End Function

#End Region

End Class
