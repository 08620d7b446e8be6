' Loads one sales slip and its logged revisions into the m_Rireki list and shows the selected
' entry read-only on the form. SubModeQuickDsp clears the previous state with
' HensuuClear_On_DataInput, then ErrCheck_QuickDsp reads the header and loads the customer into
' m_Toksk, and then the controls are filled from m_Rireki(0). Read_DR11_URI_HD_LOG appends one
' SlipHeader per log row, and Read_DR12_URI_BD_LOG attaches its detail rows and derived totals.
' ErrCheck_1 is the slip-number path: it reads the log and the current header, then compares the
' last two entries. The readers return 0 on success, 15 when the database layer reports
' Com01Err.Inv, and -255 on error, with the message in the ByRef string.
Option Explicit On

Imports System.Text
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class ReceiptEntryForm
    Inherits MiteRio.FRM_COM01_001

#Region "データメンバ"



#End Region
#Region "改良 2010/10/13"
    ''' <summary>
    ''' QuickDspモードの表示処理
    ''' </summary>
    ''' <param name="PI_DataNo">読み込みデータNo</param>
    ''' <remarks></remarks>
    Private Sub SubModeQuickDsp(ByVal PI_DataNo As Integer)
        ' strErrMsg collects any message and is shown once in Finally. bOKflg becomes True only
        ' after every display step, so any early exit leaves the form in InitErr mode.
        Dim strErrMsg As String = ""
        Dim focusedCtrl As Control = Nothing
        Dim bOKflg As Boolean = False

        Try
            ' The form stays disabled while the controls are half filled. Finally re-enables it on
            ' every path, including errors.
            Me.Enabled = False

            ' This must run before the reads, because they append to m_Rireki. Without it the grid
            ' and the history would still hold the previous slip.
            Call HensuuClear_On_DataInput()             ' データ入力時にクリアする変数群をクリア


            ' ErrCheck_QuickDsp and the readers take the data number from m_nDataNo, so it is set
            ' before the check.
            Me.m_nDataNo = PI_DataNo

            ' On a nonzero result, Exit Try skips all display code. Finally then switches to
            ' InitErr and shows whatever message the check left in strErrMsg.
            If (ErrCheck_QuickDsp(strErrMsg) <> 0) Then     ' エラーチェック1
                Exit Try
            End If

            ' m_Rireki(0) exists here because ErrCheck_QuickDsp indexes it itself and returns 0
            ' only if that succeeded.
            With Me.m_Rireki(0)                                 ' 履歴の先頭（読んだ最新）

                Me.txtDenNo.Text = .DEN_NO          ' 伝票No
                Me.lblJyuNo.Text = .JYU_NO          ' 受注番号
                Me.lblTokskCd.Text = .TOKSK_CD      ' 得意先コード
                Me.lblTokskNm1.Text = .TOKSK_NM1    ' 得意先名称１
                Me.lblTokskNm2.Text = .TOKSK_NM2    ' 得意先名称２

                Call SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL) '現掛フラグと税処理から、表示テキスト取得

            End With

            With Me.m_Rireki(0)                                 ' 履歴の先頭（読んだ最新）

                ' Any nonzero KEIJO_FL checks the box.
                Me.chkKeijoFl.Checked = (.KEIJO_FL <> 0)            ' 計上フラグ

                '伝票日付には時間が入らないので時間をカットする
                If Me.m_Toksk.SIME_TYPE = FKDef.genmSimeType.Syu Then
                    ' For the Syu closing type, the date is parsed and written as yyyy/MM/dd with
                    ' the invariant culture. The abbreviated weekday is appended using the current
                    ' culture, because the second ToString has no provider. Other closing types
                    ' get a slash date with no weekday.
                    Dim dtmTmpDate As DateTime = Com06.Com06_ToDate(.DEN_YMD, Com06.DATESTR_TYPE.YMD)

                    Me.lblDenYmd.Text = dtmTmpDate.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) _
                                      + dtmTmpDate.ToString("(ddd)") ' 伝票日付()

                Else
                    Me.lblDenYmd.Text = Com06.ToYMDFormat(.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)    ' 伝票日付
                End If


                If Me.m_Toksk.SIME_TYPE = FKDef.genmSimeType.Syu Then
                    ' The closing date first goes through Com06_99toDD before parsing or
                    ' formatting. It uses the same Syu/other split as the slip date.
                    Dim dtmTmpDate As DateTime = Com06.Com06_ToDate(Com06.Com06_99toDD(.SIME_YMD), Com06.DATESTR_TYPE.YMD)
                    Me.lblSimeYmd.Text = dtmTmpDate.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) _
                                      + dtmTmpDate.ToString("(ddd)") ' 締日
                Else
                    Me.lblSimeYmd.Text = Com06.ToYMDFormat(Com06.Com06_99toDD(.SIME_YMD), Com06.FORMAT_DATE_TYPE.SLASH_YMD)      ' 締日
                End If

                ' The delivery date always gets a weekday, whatever the closing type.
                Dim dtmTmpDeliDate As DateTime = Com06.Com06_ToDate(.HAIT_YMD, Com06.DATESTR_TYPE.YMD)
                Me.lblHaitYmd.Text = dtmTmpDeliDate.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) _
                                   + dtmTmpDeliDate.ToString("(ddd)")   ' 配達日

                Me.lblTanCd.Text = .TAN_CD              ' 担当者コード
                Me.lblTanRm.Text = .TAN_RM              ' 担当者略名
                Me.lblJigyouRm.Text = .JIGYOU_RM        ' 事業所略名
                Me.lblGotantou.Text = .GOTANTOU         ' 御担当
                Me.lblNounyuCd.Text = .NOUNYU_CD        ' 納入先コード
                Me.lblNounyuNm1.Text = .NOUNYU_NM1      ' 納入先名称１
                Me.lblNounyuNm2.Text = .NOUNYU_NM2      ' 納入先名称２
                Me.lblPostNo.Text = .POST_NO            ' 郵便番号
                Me.lblAdr1.Text = .ADR1                 ' 住所１
                Me.lblAdr2.Text = .ADR2                 ' 住所２
                Me.lblTelNo.Text = .TELNO               ' 電話番号
                Me.lblTikuCd.Text = .TIKU_CD            ' 地区コード
                Me.lblTikuNm.Text = .TIKU_NM            ' 地区名
                Me.lblTokskTno.Text = .TOKSK_TNO        ' 得意先担当者
                Me.lblKenmei.Text = .KENMEI             ' 件名
                Me.lblTekiCd.Text = .TEKI_CD            ' 摘要コード
                Me.lblTekiNm1.Text = .TEKI_NM1          ' 摘要名1
                Me.lblTekiNm2.Text = .TEKI_NM2          ' 摘要名2
                Select Case .GENKAKE_FL                                 ' 現金/掛

                    ' Only Cash selects the cash button. Every other value, including unexpected
                    ' ones, selects the credit button.
                    Case FKDef.genmGenKakeFl.Cash
                        Me.radGenkakeFl_Cash.Checked = True

                    Case Else
                        Me.radGenkakeFl_Kake.Checked = True
                End Select

                ' The shared memo variable is overwritten with this slip's memo even when it is
                ' empty, so no memo from a previous slip remains.
                g_sMemo = .MEMO                                         'メモのグロバル変数更新


                ' A memo of only whitespace counts as no memo.
                If (.MEMO.Trim = "") Then                                   ' メモ
                    Me.btnMemo.Text = "メモ 無"
                    Me.btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    Me.btnMemo.Text = "メモ 有"
                    Me.btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                ' The memo is trimmed first, then each CR and each LF becomes one space, so a CRLF
                ' pair inside the text leaves two spaces.
                Me.lblMemo.Text = .MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")          'CR/LF/を" "に変換して改行を除去

                ' Any nonzero IMPORT_FL shows the import label.
                Me.lblImportFl.Visible = If(.IMPORT_FL = 0, False, True)                    '20140908 インポートフラグ対応
            End With

            With Me.m_Rireki(0)

                ' Only when this feature flag is on does the column for Fld(1) follow JDATA_NO,
                ' shown when it is nonzero. When the flag is off, the column keeps its current
                ' visibility.
                If FK01.gkinoURI_USE_JYUNOMEISAI Then
                    With Me.m_SpdInfo.Fld(1)
                        Me.spd1_Main.Columns.Item(.Retu).Visible = (Me.m_Rireki(0).JDATA_NO <> 0)
                    End With
                End If

                ' Fills the grid from the entry's Details list. A nonzero result aborts to the
                ' InitErr path with the message SetSpdFromList wrote.
                If Me.SetSpdFromList(.Details, strErrMsg) <> 0 Then Exit Try

            End With

            With Me.m_Rireki(0)

                ' The notice label is shown only when the displayed entry's LOG_FL is Delete.
                If .LOG_FL = FKDef.genmLogKbn.Delete Then       ' 履歴行フラグ
                    Me.lblNotice.Visible = True
                Else
                    Me.lblNotice.Visible = False
                End If

                SetNumericLabelText(Me.lblArariGak, .ArariGak)              ' 粗利額
                SetNumericLabelText(Me.lblArariRitu, .ArariRit)             ' 粗利率
                SetNumericLabelText(Me.lblInpKinSum, .KIN_Sum)              ' 入金額計

                SetNumericLabelText(Me.lblZeiSum, .ZEI_Denpyo)              ' 税額計
                ' The tax title and amount are shown for the outside-tax kinds (DenSoto,
                ' DenMeisaiSoto) and for DenUti. For all other kinds both are hidden;
                ' Read_DR12_URI_BD_LOG sets ZEI_Denpyo to 0 for those kinds.
                Select Case .TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto, _
                         FKDef.genmTaxProcFl.DenMeisaiSoto

                        Me.lblZeiSum_Title.Text = "外税計"
                        Me.lblZeiSum_Title.Visible = True
                        Me.lblZeiSum.Visible = True

                    Case FKDef.genmTaxProcFl.DenUti
                        Me.lblZeiSum_Title.Text = "内税計"
                        Me.lblZeiSum_Title.Visible = True
                        Me.lblZeiSum.Visible = True

                    Case Else
                        Me.lblZeiSum_Title.Text = ""
                        Me.lblZeiSum_Title.Visible = False
                        Me.lblZeiSum.Visible = False
                End Select


                '集計金額を表示対応（：外税・内税の場合は税込み）
                SetNumericLabelText(Me.lblGokeiKin, .GokeiKin)      ' 総合計
            End With

            ' The mode change and the focus target are set only on full success, just before
            ' bOKflg.
            Call Me.SubChangeMode(MyMode.QuickDsp)  '画面モードを変更
            focusedCtrl = btnF12
            bOKflg = True

        Catch ex As Exception
            'ミドルウェア設計用に変数宣言したStackTraceに，現在のスタックトレース情報を生成させる。
            Dim st As New StackTrace()

            '上記のスタックトレースから現在のスタックフレーム情報を抽出　上記のスタックトレースで触れば’0　「1」を代入すれば呼び元のフレーム情報を取れる
            Dim sf As StackFrame = st.GetFrame(0)
            ' Frame 0 is this method, so the message names this class and this method. bOKflg
            ' stays False, so Finally still switches to InitErr.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' Every path that did not reach the end of the Try block, whether by error check, grid
            ' failure or exception, ends in InitErr mode.
            If (bOKflg = False) Then
                Call SubChangeMode(MyMode.InitErr)
            End If
            Me.Enabled = True
            ' The form is re-enabled and shown before focus is set, because a disabled or hidden
            ' control cannot take focus.
            Me.Show()
            Try
                ' After success, btnF12 gets focus if it is enabled. Otherwise the next tab stop
                ' after pnlHd is selected. A failure while focusing is swallowed so that it cannot
                ' hide the message box below.
                If (focusedCtrl IsNot Nothing) AndAlso (focusedCtrl.Enabled = True) Then
                    focusedCtrl.Focus()

                Else
                    Me.SelectNextControl(Me.pnlHd, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                focusedCtrl = Nothing

            Catch ex As Exception

            End Try

            ' The message box appears after the form is usable again, whether the message came
            ' from a reader, the error check or an exception.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region
#Region "旧コード"
    ''' <summary>
    ''' Acts only when the current mode is RirekiDsp: it returns to key-input mode and focuses the
    ''' slip number box. In every other mode it does nothing.
    ''' </summary>
    Private Sub SubModeInit()
        Dim strErrMsg As String = ""

        Try

            Select Case (Me.m_Mode)

                Case MyMode.RirekiDsp
                    Call SubChangeMode(MyMode.KeyInp)
                    Me.txtDenNo.Focus()
                    If Me.m_bAutoDenpyoBox = True Then
                        ' Calls the key handler directly with a synthesized F4 event, as if the
                        ' user had pressed F4 in the slip number box.
                        Call Me.txtDenNo_KeyDown(Me.txtDenNo, New KeyEventArgs(Keys.F4))
                    End If

            End Select

        Catch ex As Exception
            'ミドルウェア設計用に変数宣言したStackTraceに，現在のスタックトレース情報を生成させる。
            Dim st As New StackTrace()

            '上記のスタックトレースから現在のスタックフレーム情報を抽出　上記のスタックトレースで触れば’0　「1」を代入すれば呼び元のフレーム情報を取れる
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Resets the history list, its position and the maintenance labels. The readers only append,
    ''' so this must run before any new read.
    ''' </summary>
    Private Sub HensuuClear_On_DataInput()
        Dim strErrMsg As String = ""

        Try
            ' Setting RowCount to 0 removes every detail row left from the previous slip.
            Me.spd1_Main.RowCount = 0

            Me.m_Rireki.Clear()

            Me.m_nRirekiPos = 0

            Me.lblRirekiPos.Text = ""           ' 履歴位置
            Me.lblRirekiCnt.Text = ""           ' 履歴個数

            Me.lblInpManRm.Text = ""            ' 入力者名

            Me.lblMntYmd.Text = ""              ' メンテナンス日付
            Me.lblLogFl.Text = ""               ' 履歴行フラグ
            Me.lblMntPgId.Text = ""             ' (updid)
            Me.lblMntPcNm.Text = ""             ' (mntcomputer)

        Catch ex As Exception
            'ミドルウェア設計用に変数宣言したStackTraceに，現在のスタックトレース情報を生成させる。
            Dim st As New StackTrace()

            '上記のスタックトレースから現在のスタックフレーム情報を抽出　上記のスタックトレースで触れば’0　「1」を代入すれば呼び元のフレーム情報を取れる
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' エラーチェック
    ''' </summary>
    ''' <param name="PO_FocusCtl">エラー時にFocusを当てるコントロール</param>
    ''' <param name="PO_ErrMsg">エラー内容（エラーの場合）</param>
    ''' <returns>正常:0 エラー時:負</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_1(ByRef PO_FocusCtl As Control, _
                              ByRef PO_ErrMsg As String) As Integer
        ' nRtn starts at -255 and is set to 0 only at the very end, so every GoTo EndPoint and
        ' every exception returns -255.
        Dim nRtn As Integer = -255
        Dim nRet As Integer

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '----------------------------------------------------------
            '   各項目のチェック
            '----------------------------------------------------------
            If (Me.txtDenNo.Text = "") Then
                '未入力チェック
                PO_FocusCtl = Me.txtDenNo
                ' Only an empty string is rejected; a box holding only spaces passes this check.
                PO_ErrMsg = "伝票Noを入力して下さい。"
                GoTo EndPoint
            End If

            '----------------------------------------------------------
            '   データの読み込み
            '----------------------------------------------------------
            nRet = Read_DR11_URI_HD_LOG(Me.m_nDataNo, PO_ErrMsg)        '売上データヘッダ履歴
            ' Only a negative result stops here. A return of 15 (Com01Err.Inv) is not negative, so
            ' processing continues to the current header.
            If (nRet < 0) Then
                PO_FocusCtl = Me.txtDenNo
                GoTo EndPoint
            End If

            nRet = Read_D11_URI_HD(Me.m_nDataNo, PO_ErrMsg)             '売上データヘッダ
            If (nRet < 0) Then
                PO_FocusCtl = Me.txtDenNo
                GoTo EndPoint
            End If
            ' An empty list after both reads means the slip number was found nowhere.
            If (Me.m_Rireki.Count = 0) Then
                'NO：未検出
                PO_FocusCtl = Me.txtDenNo
                PO_ErrMsg = "入力された伝票Noは存在しません。"
                GoTo EndPoint
            End If

            '----------------------------------------------------------
            '   状態の比較（削除など）
            '----------------------------------------------------------
            If (Me.m_Rireki.Count > 1) Then
                ' The comparison runs only when the last entry has LOG_FL 0. It is compared with
                ' the entry just before it.
                If (Me.m_Rireki(Me.m_Rireki.Count - 1).LOG_FL = 0) Then
                    ' CompareDataList writes its own message into PO_ErrMsg, which the Case Else
                    ' branch returns unchanged.
                    nRet = Me.CompareDataList(Me.m_Rireki(Me.m_Rireki.Count - 1), Me.m_Rireki(Me.m_Rireki.Count - 2), PO_ErrMsg)

                    Select Case nRet
                        ' Result 50 keeps both entries. Result 0 drops the last entry, so two
                        ' identical entries do not both appear. Any other result is an error.
                        Case 50     '元ファイル存在せず
                            '次は処理

                        Case 0      ' "データは同じ。"
                            ' 問題ない・・・が、削除解除
                            Me.m_Rireki.RemoveAt(Me.m_Rireki.Count - 1)

                        Case Else
                            PO_FocusCtl = Me.txtDenNo
                            GoTo EndPoint
                    End Select
                End If
            End If

            '----------------------------------------------------------
            '   得意先マスタ取り込み
            '----------------------------------------------------------
            '得意先マスタエリア
            Me.m_nRirekiPos = Me.m_Rireki.Count - 1

            ' m_nRirekiPos points at the last entry, and the customer is looked up by that entry's
            ' customer code.
            nRet = Me.m_clsToksk.GetOneToksk(Me.m_Rireki.Item(Me.m_nRirekiPos).TOKSK_CD, _
                                             PO_ErrMsg, _
                                             MstDef.defFindSiyoKbn.All)

            ' Result 0 copies the customer record. Result 15 resets m_Toksk, so the display still
            ' goes on with an empty customer. Any other result aborts with the lookup's message.
            If (nRet = 0) Then
                Me.m_Toksk = Me.m_clsToksk.myData

            ElseIf (nRet = 15) Then
                '該当なし
                Me.m_Toksk.Initialize(False)
            Else
                PO_FocusCtl = Me.txtDenNo
                GoTo EndPoint
            End If


            '-------------------------------------------
            'エラーなし終了
            nRtn = 0

        Catch ex As Exception
            'ミドルウェア設計用に変数宣言したStackTraceに，現在のスタックトレース情報を生成させる。
            Dim st As New StackTrace()

            '上記のスタックトレースから現在のスタックフレーム情報を抽出　上記のスタックトレースで触れば’0　「1」を代入すれば呼び元のフレーム情報を取れる
            Dim sf As StackFrame = st.GetFrame(0)
            ' The exception text replaces any earlier message, and the function returns -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

EndPoint:

        Return nRtn
    End Function


    ''' <summary>
    ''' エラーチェック QuickDspモード
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラー内容（エラーの場合）</param>
    ''' <returns>正常:0 エラー時:負</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_QuickDsp(ByRef PO_ErrMsg As String) As Integer
        ' Same return convention as ErrCheck_1: 0 only when the end is reached, -255 otherwise.
        Dim nRtn As Integer = -255
        Dim nRet As Integer

        Try
            PO_ErrMsg = ""

            '----------------------------------------------------------
            '   該当するデータを入手
            '----------------------------------------------------------
            nRet = Read_D11_URI_HD(Me.m_nDataNo, PO_ErrMsg)             '売上データヘッダ
            ' The current header is tried first. Only a 15 result falls back to the log; any other
            ' nonzero result returns -255 with the reader's message.
            If (nRet <> 0) Then
                If (nRet = 15) Then
                    ' Restricts the log read to rows with LOG_FL 4, so only deleted slips are
                    ' found this way.
                    nRet = Read_DR11_URI_HD_LOG(Me.m_nDataNo, PO_ErrMsg, True)        '売上データヘッダ履歴 "削除分のみ"
                    If (nRet = 0) Then
                        ' "見つかりました。
                    ElseIf (nRet = 15) Then
                        ' Reached when neither the current header nor a deleted log row exists.
                        ' The message includes the data number.
                        PO_ErrMsg = "指定された売上伝票は存在しません。" & vbCrLf &
                                    "（売上データヘッダ　データNo[" & Me.m_nDataNo & "]）"
                        GoTo EndPoint
                    Else
                        GoTo EndPoint
                    End If
                Else
                    GoTo EndPoint
                End If
            End If

            '----------------------------------------------------------
            '   得意先マスタ取り込み
            '----------------------------------------------------------
            '得意先マスタエリア
            Me.m_nRirekiPos = 0

            ' The customer is taken from the first entry. On the log path this is the row with the
            ' earliest MNT_YMD, because the log query sorts ascending.
            nRet = Me.m_clsToksk.GetOneToksk(Me.m_Rireki.Item(Me.m_nRirekiPos).TOKSK_CD, _
                                             PO_ErrMsg, _
                                             MstDef.defFindSiyoKbn.All)

            ' Result 15 resets the customer area and continues; any other nonzero result aborts
            ' with the lookup's message.
            If (nRet = 0) Then
                Me.m_Toksk = Me.m_clsToksk.myData

            ElseIf (nRet = 15) Then
                '該当なし
                Me.m_Toksk.Initialize(False)
            Else
                GoTo EndPoint
            End If

            '-------------------------------------------
            'エラーなし終了
            nRtn = 0

        Catch ex As Exception
            'ミドルウェア設計用に変数宣言したStackTraceに，現在のスタックトレース情報を生成させる。
            Dim st As New StackTrace()

            '上記のスタックトレースから現在のスタックフレーム情報を抽出　上記のスタックトレースで触れば’0　「1」を代入すれば呼び元のフレーム情報を取れる
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

EndPoint:

        Return nRtn
    End Function

    ''' <summary>
    ''' 売上データヘッダ履歴テーブル読み込み
    ''' </summary>
    ''' <param name="PI_DataNo">読み込みデータNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージまたは読み込みデータ登録時のメンテナンスデータ</param>
    ''' <returns>正常:0 読込み不可、エラー時:負</returns>
    ''' <remarks></remarks>
    Private Function Read_DR11_URI_HD_LOG(ByVal PI_DataNo As Integer, _
                                          ByRef PO_ErrMsg As String, _
                                          Optional ByVal PI_DelOnly As Boolean = False) As Integer
        Dim nRtn As Integer = -255
        Dim cnt As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim sbSQL As New StringBuilder
        Dim dsLst As DataSet = Nothing
        Dim oneHd As SlipHeader = Nothing
        Dim dr As DataRow

        Try
            PO_ErrMsg = ""
            ' Single quotes in the company code are doubled before it is embedded in SQL string
            ' literals. PI_DataNo is an Integer and is concatenated directly.
            Dim sKaiCd As String = Replace(FK01.gstrKaiCd, "'", "''")

            '売上データヘッダ履歴読み込み
            sbSQL.Length = 0

            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" UHL.*, ")
            ' Each name comes through a LEFT JOIN with an ISNULL fallback, so a missing master row
            ' still returns the log row, with an empty name. M29_TANTO is joined twice: once for
            ' TAN_CD and once for INPMAN, which gives INPMAN_RM.
            sbSQL.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
            sbSQL.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
            sbSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
            sbSQL.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")

            sbSQL.AppendLine("FROM ")

            sbSQL.AppendLine(" DR11_URI_HD_LOG AS UHL ")

            sbSQL.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
            sbSQL.AppendLine("   TI.TIKU_CD = UHL.TIKU_CD AND ")
            sbSQL.AppendLine("   TI.KAISYA_CD = '" & sKaiCd & "' ")

            sbSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            sbSQL.AppendLine("   TN.TAN_CD = UHL.TAN_CD AND ")
            sbSQL.AppendLine("   TN.KAISYA_CD = '" & sKaiCd & "' ")

            sbSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
            sbSQL.AppendLine("   JG.JIGYOU_CD = UHL.JIGYOU_CD AND ")
            sbSQL.AppendLine("   JG.KAISYA_CD = '" & sKaiCd & "' ")

            sbSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
            sbSQL.AppendLine("   TN2.TAN_CD = UHL.INPMAN AND ")
            sbSQL.AppendLine("   TN2.KAISYA_CD = '" & sKaiCd & "' ")

            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(" UHL.DATA_NO = " & PI_DataNo & " AND ")
            ' With PI_DelOnly set, only rows with LOG_FL 4 are read. Each condition line ends with
            ' AND and is chained to the company condition that follows.
            If PI_DelOnly = True Then
                sbSQL.AppendLine(" UHL.LOG_FL = " & 4 & " AND ")
            End If
            sbSQL.AppendLine(" UHL.KAISYA_CD = '" & sKaiCd & "' ")

            sbSQL.AppendLine("ORDER BY ")
            ' Rows are sorted by ascending MNT_YMD, so m_Rireki receives the oldest revision
            ' first.
            sbSQL.AppendLine(" UHL.MNT_YMD ")

            dsLst = New DataSet()
            ' A Com01Err.Inv result becomes 15 with no message. Any other failure sets a message
            ' and returns -255.
            comRtn = FK01.gcnnMain.ExecuteAdapter(sbSQL.ToString, dsLst, "")
            If (comRtn <> 0) Then
                If (comRtn = Com01Def.Com01Err.Inv) Then
                    nRtn = 15
                Else
                    PO_ErrMsg = "売上履歴データヘッダの読み込みに失敗しました。"
                End If
                GoTo EndPoint
            End If

            ' Each row is mapped into oneHd, its body is read into it by reference, and then it is
            ' appended. A body result of 15 is not negative, so that header is still added with no
            ' details. A negative result leaves the loop, but headers added before it stay in
            ' m_Rireki.
            For cnt = 0 To dsLst.Tables(0).Rows.Count - 1
                dr = DirectCast(dsLst.Tables(0).Rows(cnt), DataRow)
                SetToStructHd(dr, oneHd)

                'ボディ読込み
                If (Read_DR12_URI_BD_LOG(oneHd, PO_ErrMsg) < 0) Then GoTo EndPoint

                Me.m_Rireki.Add(oneHd)              ' 履歴へ追加
            Next

            ' The function returns 0 even when the query succeeds with no rows, in which case
            ' nothing is appended.
            nRtn = 0

        Catch ex As Exception
            'ミドルウェア設計用に変数宣言したStackTraceに，現在のスタックトレース情報を生成させる。
            Dim st As New StackTrace()

            '上記のスタックトレースから現在のスタックフレーム情報を抽出　上記のスタックトレースで触れば’0　「1」を代入すれば呼び元のフレーム情報を取れる
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' Finally disposes the DataSet on every exit, including the GoTo jumps out of the Try
            ' block, and ignores any error while disposing.
            Try
                If (dsLst IsNot Nothing) Then
                    dsLst.Dispose()
                    dsLst = Nothing
                End If

            Catch ex As Exception
            End Try

        End Try

EndPoint:

        Return nRtn
    End Function


    ''' <summary>
    ''' 売上データボディ履歴読み込み
    ''' </summary>
    ''' <param name="P_OneHd">読込みデータ用構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージまたは読み込みデータ登録時のメンテナンスデータ</param>
    ''' <returns>正常:0 読込み不可、エラー時:負</returns>
    ''' <remarks></remarks>
    Private Function Read_DR12_URI_BD_LOG(ByRef P_OneHd As SlipHeader, _
                                          ByRef PO_ErrMsg As String) As Integer
        Dim nRtn As Integer = -255
        Dim cnt As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim sbSQL As New StringBuilder
        Dim dsLst As DataSet = Nothing
        Dim oneBd As DetailRow = Nothing
        Dim dr As DataRow

        Try
            PO_ErrMsg = ""
            Dim sKaiCd As String = Replace(FK01.gstrKaiCd, "'", "''")

            '売上データボディ履歴読み込み
            sbSQL.Length = 0

            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" UBL.*, ")
            ' JLINE_NO comes from the order detail matched on JDATA_NO and JMEI_SEQ, and is 0 when
            ' there is no match. The tax master join is the only join here with no company
            ' condition.
            sbSQL.AppendLine(" ISNULL(JB.LINE_NO, 0) AS JLINE_NO, ")
            sbSQL.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
            sbSQL.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
            sbSQL.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            sbSQL.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
            sbSQL.AppendLine(" ISNULL(KA.KAZEI_RM ,'') AS KAZEI_RM ")

            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" DR12_URI_BD_LOG AS UBL ")

            sbSQL.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            sbSQL.AppendLine("   JB.JDATA_NO = UBL.JDATA_NO AND ")
            sbSQL.AppendLine("   JB.JMEI_SEQ = UBL.JMEI_SEQ AND ")
            sbSQL.AppendLine("   JB.KAISYA_CD = '" & sKaiCd & "' ")

            sbSQL.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
            sbSQL.AppendLine("   DK.DENKU_CD = UBL.DENKU_CD AND ")
            sbSQL.AppendLine("   DK.KAISYA_CD = '" & sKaiCd & "' ")

            sbSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
            sbSQL.AppendLine("   SK.SOUKO_CD = UBL.SOUKO_CD AND ")
            sbSQL.AppendLine("   SK.KAISYA_CD = '" & sKaiCd & "' ")

            sbSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HS ON ")
            sbSQL.AppendLine("   HS.HIN_SYU_CD = UBL.HIN_SYU_CD AND ")
            sbSQL.AppendLine("   HS.KAISYA_CD = '" & sKaiCd & "' ")

            sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
            sbSQL.AppendLine("   SR.SIRSK_CD = UBL.SIRSK_CD AND ")
            sbSQL.AppendLine("   SR.KAISYA_CD = '" & sKaiCd & "' ")

            sbSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KA ON ")
            sbSQL.AppendLine("  (UBL.KAZEI_CD = KA.KAZEI) ")

            sbSQL.AppendLine("WHERE ")
            ' Body rows are tied to this exact header revision by DATA_NO, MNT_YMD and KAISYA_CD,
            ' all taken from the header SetToStructHd already filled. Quotes are doubled in the
            ' string values.
            sbSQL.AppendLine(" UBL.DATA_NO = " & P_OneHd.DATA_NO & " AND ")
            sbSQL.AppendLine(" UBL.MNT_YMD = '" & Replace(P_OneHd.MNT_YMD, "'", "''") & "' AND ")
            sbSQL.AppendLine(" UBL.KAISYA_CD = '" & Replace(P_OneHd.KAISYA_CD, "'", "''") & "' ")

            sbSQL.AppendLine("ORDER BY ")
            ' Rows come in LINE_NO order, so Details follows line order.
            sbSQL.AppendLine(" UBL.LINE_NO ")

            dsLst = New DataSet()
            comRtn = FK01.gcnnMain.ExecuteAdapter(sbSQL.ToString, dsLst, "")
            If (comRtn <> 0) Then
                If (comRtn = Com01Def.Com01Err.Inv) Then
                    nRtn = 15
                Else
                    PO_ErrMsg = "売上履歴データボディの読み込みに失敗しました。"
                End If
                GoTo EndPoint
            End If

            For cnt = 0 To dsLst.Tables(0).Rows.Count - 1
                ' When DEN_NO equals 999999999, every row is kept and only IKKATUZEI is added, to
                ' GokeiKin. No other sum is touched, and the derived totals below are skipped for
                ' this header.
                If (P_OneHd.DEN_NO = 999999999) Then
                    'データなしの場合
                    dr = DirectCast(dsLst.Tables(0).Rows(cnt), DataRow)
                    SetToStructBd(dr, oneBd)

                    '計上でも一括のものを集計する
                    P_OneHd.GokeiKin += oneBd.IKKATUZEI

                    P_OneHd.Details.Add(oneBd)

                Else
                    'データありの場合
                    If CInt(dsLst.Tables(0).Rows(cnt)("LINE_NO")) >= FK01.gunyTAX_LAST_LINE_NO Then
                        '一括の消費税は、行データに対して行なし
                        '値は合計値ならば、金額、税額、粗利は含まれない
                        P_OneHd.IKKATUZEI_Sum += CDec(dsLst.Tables(0).Rows(cnt)("IKKATUZEI"))

                    Else
                        'Bodyのデータをセット
                        dr = DirectCast(dsLst.Tables(0).Rows(cnt), DataRow)
                        SetToStructBd(dr, oneBd)
                        ' Rows whose LINE_NO is at or above gunyTAX_LAST_LINE_NO only add
                        ' IKKATUZEI to IKKATUZEI_Sum and are left out of Details. All other rows
                        ' add to the four sums, which build on whatever values the header already
                        ' held.
                        P_OneHd.ZEIOFF_Sum += oneBd.ZEIOFF
                        P_OneHd.ZEI_Sum += oneBd.ZEI
                        P_OneHd.KIN_Sum += oneBd.KIN
                        P_OneHd.GENKA_Sum += oneBd.GENKA
                        '履歴へ追加
                        P_OneHd.Details.Add(oneBd)
                    End If
                End If
            Next

            ' Tax, margin and grand total are derived only for headers whose DEN_NO differs from
            ' 999999999.
            If (P_OneHd.DEN_NO <> 999999999) Then
                '新規行処理
                Select Case P_OneHd.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto, _
                         FKDef.genmTaxProcFl.DenMeisaiSoto, _
                         FKDef.genmTaxProcFl.DenUti
                        ' The slip-level tax equals the summed line tax for both outside-tax kinds
                        ' and for DenUti, and is 0 for every other kind.
                        P_OneHd.ZEI_Denpyo = P_OneHd.ZEI_Sum        ' 伝票単位、明細外税・内税

                    Case Else
                        P_OneHd.ZEI_Denpyo = 0                      ' 非課税、明細単位外税

                End Select

                '一括税込をのぞく
                P_OneHd.ArariGak = P_OneHd.KIN_Sum - P_OneHd.GENKA_Sum
                ' The zero check avoids dividing by zero. Example: KIN_Sum 12000 and GENKA_Sum
                ' 9000 give ArariGak 3000 and 3000*100/12000 = 25. KIN_Sum 3000 and GENKA_Sum 2000
                ' give 33.33..., which is rounded to 0 decimal places.
                If (P_OneHd.KIN_Sum = 0) Then
                    P_OneHd.ArariRit = 0
                Else
                    P_OneHd.ArariRit = Com07.COM07_RoundDecimal((P_OneHd.ArariGak * 100) / P_OneHd.KIN_Sum, _
                                                                0, Com07.Com07_RoundKbn.UpDown, False)
                End If

                Select Case P_OneHd.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto, _
                         FKDef.genmTaxProcFl.DenMeisaiSoto

                        ' Example: KIN_Sum 10000 and ZEI_Sum 1000 give GokeiKin 11000 for DenSoto.
                        ' For DenUti, ZEI_Denpyo is still 1000 but GokeiKin stays 10000.
                        ' IKKATUZEI_Sum is not added in either case.
                        P_OneHd.GokeiKin = P_OneHd.KIN_Sum + P_OneHd.ZEI_Denpyo
                    Case Else
                        P_OneHd.GokeiKin = P_OneHd.KIN_Sum  ' 内税は内包されている
                End Select

            End If

            ' Reached only after all rows and totals are processed. Any exception above leaves
            ' -255 with the exception text.
            nRtn = 0

        Catch ex As Exception
            'ミドルウェア設計用に変数宣言したStackTraceに，現在のスタックトレース情報を生成させる。
            Dim st As New StackTrace()

            '上記のスタックトレースから現在のスタックフレーム情報を抽出　上記のスタックトレースで触れば’0　「1」を代入すれば呼び元のフレーム情報を取れる
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message names this class and this method, because frame 0 is the current method.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            Try
                If (dsLst IsNot Nothing) Then
                    dsLst.Dispose()
                    dsLst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

EndPoint:

        Return nRtn
    End Function
#End Region
End Class
