' Supports the supplier registration screen, which works either on the spdMaster list sheet or on
' a single-record form. SubF11Syori handles the F11 copy action: in list mode it copies the active
' row into the sheet's trailing entry row and appends a fresh one, and in single mode it asks for
' a new code through FRM_M42_004 and turns the open record into a new entry. FncErrCheckItiran
' walks the data rows, checks required fields, code uniqueness, payment settings and FB bank
' fields, and collects each new or changed row's hjo code into a list. For rows with column 33 = 1
' it calls the three hjo checkers, which share the m_targetHjo field with FindSameHjoIdx to find
' the same code on another row. The check functions show their own messages and return 0 for
' success or -255 for failure.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType


Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

    ''--------------------
    ''   共通変数定義
    ''--------------------

#Region "列設定 変数"

#End Region

    ''' <summary>
    ''' Handles F11 according to m_curTaisyo. In list mode the active row's columns 2 to 77 go into
    ''' the sheet's last row, which is the empty entry row. SetSpdCellLock then locks that row and
    ''' SpdAddRow puts a new empty row after it, the copy's header is painted gcolorChangeRow, and
    ''' the mode becomes ItiranChanged. In single-record mode FRM_M42_004 is shown, and the form is
    ''' switched to new-entry state only when it returns OK.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
        ' strMsg also serves as the error flag: the Finally block shows a message only when it is
        ' not empty.
        Dim strMsg As String = ""
        Dim frmNewSirsk As FRM_M42_004 = Nothing
        Try
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    'ワンコピー
                    With spdMaster.ActiveSheet
                        ' When the active row is already the last row, source and target would be
                        ' the same row, so nothing is copied.
                        If .ActiveRowIndex = .RowCount - 1 Then Exit Sub

                        ' The cell editor is closed before values are written and is reopened on
                        ' the copied row at the end.
                        HideEditor(True)

                        Dim intRowIdx As Integer = .RowCount - 1
                        Dim intActRowIdx As Integer = .ActiveRowIndex
                        ' Columns 0 and 1 and everything from 78 onward are not copied, so in the
                        ' copy they keep whatever the entry row held, including the FB columns
                        ' checked later.
                        For intCnt As Integer = 2 To 77
                            .Cells(intRowIdx, intCnt).Value = .Cells(intActRowIdx, intCnt).Value
                        Next
                        ' A negative result from SetSpdCellLock or SpdAddRow ends the action, and
                        ' the values already copied stay in the row. Any text SetSpdCellLock left
                        ' in strMsg is shown by Finally.
                        If SetSpdCellLock(intRowIdx, intRowIdx, strMsg) < 0 Then Exit Sub
                        If SpdAddRow() < 0 Then Exit Sub

                        .RowHeader.Rows(intRowIdx).BackColor = gcolorChangeRow
                        ' Selecting column 6 with Top/Left alignment first scrolls the copied row
                        ' to the top of the view and the sheet to its left edge. The second
                        ' selection, column 1 with Nearest, then moves the active cell without
                        ' that forced scroll.
                        spdMaster.ActiveSheet.SetActiveCell(intRowIdx, 6)
                        spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                        spdMaster.ActiveSheet.SetActiveCell(intRowIdx, 1)
                        spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

                        ' The editor reopens on column 2, the column the list checks read as a
                        ' row's own code, and ShowSetumei is called for the same cell.
                        ShowEditor(intRowIdx, 2)
                        ShowSetumei(intRowIdx, 2)

                    End With
                    SubChangeMode(MyMode.ItiranChanged)

                Case enmTaisyo.Kobetu
                    frmNewSirsk = New FRM_M42_004()
                    '仕入先ｺｰﾄﾞのデフォルト値として開いている仕入先ｺｰﾄﾞを初期値で表示
                    frmNewSirsk.txtNewSirskCd.Text = Me.txtCd.Text

                    ' The F11 button is marked in use while the dialog is open, and it is set back
                    ' to usable on both the cancel path and the OK path.
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.InUse)
                    If frmNewSirsk.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
                        ' Disposing here and setting the variable to Nothing keeps the Finally
                        ' block from disposing the dialog a second time. The OK path does the same
                        ' further down.
                        frmNewSirsk.Dispose() : frmNewSirsk = Nothing
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                        Exit Sub
                    End If

                    'モードを新規に変更
                    Me.lblMode.Text = "新規"
                    Me.lblMode.BackColor = gcolorModeNew

                    'ワンコピー
                    Me.txtCd.Text = frmNewSirsk.txtNewSirskCd.Text
                    ' With chkOyaFl checked, txtSihskCd follows the new code and the lblSihskRm
                    ' label is cleared. This matches the list rule that a row used as its own
                    ' payment destination carries its own code.
                    If Me.chkOyaFl.Checked = True Then
                        Me.txtSihskCd.Text = Me.txtCd.Text
                        Me.lblSihskRm.Text = ""
                    End If
                    ' lblMntYmd and lblInpman are blanked and lblCnter restarts at 0回, so nothing
                    ' shown from the source record's history carries over to the new entry.
                    Me.lblMntYmd.Text = ""
                    Me.lblInpman.Text = ""
                    Me.lblCnter.Text = "0回"
                    '追加
                    frmNewSirsk.Dispose() : frmNewSirsk = Nothing
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Me.ActiveControl = Me.txtNm1
                    SubChangeMode(MyMode.KobetuAdd)

            End Select


        Catch ex As Exception
            'ディレクトリが見つかりません等はcatch

            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' GetFrame(0) of a stack trace taken inside this Catch is this method itself. The
            ' message therefore shows the exception text, the declaring class and this method's
            ' name.
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            'エラー処理
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '呼び出し元へコントロール，終了処理
            If frmNewSirsk IsNot Nothing Then frmNewSirsk.Dispose() : frmNewSirsk = Nothing
        End Try

        Exit Sub
    End Sub
    ''' <summary>
    ''' 一覧表モードでのエラーチェック(会計年度切替直後エラーチェック)
    ''' </summary>
    ''' <returns>0=正常、0以外=エラー</returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckItiran() As Integer
        ' Checks rows top to bottom and stops at the first problem. It returns -255 for any failed
        ' check, for a No answer to a confirmation, or for an exception.
        Dim strMsg As String = ""

        ' BG_RowIdx and BG_ColIdx stay -1 unless a check names a cell. Finally moves the editor
        ' only when both have been set.
        Dim BG_RowIdx As Integer = -1
        Dim BG_ColIdx As Integer = -1

        'コントロールの設定
        Dim arySirskCd As New List(Of String)
        ' tmpSirskData is a separate CLS_M42_Sirsk on gcnnMain, used only for the existing-code
        ' lookup. Every other database check goes through m_clsSirsk.
        Dim tmpSirskData As New CLS_M42_Sirsk(gcnnMain)

        ' lstHjoCheck grows as the loop runs. When a row is checked, it holds the hjo codes of new
        ' or changed rows up to and including that row.
        Dim lstHjoCheck As New List(Of hjoCheck)
        Dim targetHjo As hjoCheck = Nothing

        Dim r As Integer
        ' FNC_RET becomes 0 only after the whole loop finishes. Every GoTo ErrCheckEnd jumps past
        ' that assignment, leaving -255.
        Dim FNC_RET As Integer = -255
        Try
            With spdMaster.ActiveSheet
                ' The loop stops at RowCount - 2 because the last row is the empty entry row that
                ' SubF11Syori copies into before SpdAddRow appends another.
                For intCnt As Integer = 0 To .RowCount - 2        'データのある行基準でｶｳﾝﾄ
                    Dim blnSpdError As Boolean = False
                    Dim blnHenkou As Boolean = False

                    '取消されていない行のみチェック
                    If .Cells(intCnt, m_trkCol).Text = "" Then
                        '削除チェックが無い行
                        If Not CBool(.Cells(intCnt, m_delCol).Value) Then
                            '新規追加行のみチェック
                            '仕入先ｺｰﾄﾞ、仕入先名、略名
                            blnSpdError = True
                            ' A row with an empty m_trkCol cell and no delete mark gets the
                            ' new-row checks. Its code must be present, must not be the reserved
                            ' value, must not be found by GetOneSirsk with defFindSiyoKbn.All,
                            ' must have no case variant stored, and must not repeat an earlier new
                            ' row.
                            If .Cells(intCnt, m_cdCol).Text = "" Then
                                strMsg = "仕入先ｺｰﾄﾞを入力して下さい。"
                                BG_RowIdx = intCnt        '行
                                BG_ColIdx = m_cdCol      '列
                                GoTo ErrCheckEnd
                            End If

                            '--仕入先ｺｰﾄﾞの入力チェック--
                            If .Cells(intCnt, m_cdCol).Text = "99999999999999" Then
                                strMsg = "99999999999999 はシステムで使用するため登録できません"
                                BG_RowIdx = intCnt        '行
                                BG_ColIdx = m_cdCol      '列
                                GoTo ErrCheckEnd
                            End If

                            'データが存在するかチェック
                            r = tmpSirskData.GetOneSirsk(.Cells(intCnt, m_cdCol).Text, strMsg, MstDef.defFindSiyoKbn.All)
                            ' For GetOneSirsk, a negative result is a lookup failure whose text is
                            ' already in strMsg; it is shown without moving the editor. A result
                            ' of 0 means a record with this code exists, which makes the row a
                            ' duplicate. Any other value lets the row continue.
                            If r < 0 Then GoTo ErrCheckEnd
                            If r = 0 Then
                                strMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf &
                                         "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf &
                                         "画面に同じｺｰﾄﾞの仕入先が表示されていない場合は条件に一致しないか、他の端末で登録された可能性があります。" & vbCrLf &
                                         "一度、画面を閉じてから再度開いてください。"
                                BG_RowIdx = intCnt        '行
                                BG_ColIdx = m_cdCol      '列
                                GoTo ErrCheckEnd
                            End If
                            '大文字・小文字違いのコードの重複チェック
                            r = m_clsSirsk.CheckCd_Lower(.Cells(intCnt, m_cdCol).Text, strMsg)
                            ' A result of -100 from CheckCd_Lower is the case-variant clash and
                            ' gets its own message on the code cell. Any other negative result
                            ' keeps the callee's strMsg and selects no cell.
                            If r < 0 Then            'エラー
                                If r = -100 Then
                                    strMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                                    BG_RowIdx = intCnt        '行
                                    BG_ColIdx = m_cdCol      '列
                                End If
                                GoTo ErrCheckEnd
                            End If

                            '追加行で同じ仕入先ｺｰﾄﾞがないか
                            For intCnt2 = 0 To arySirskCd.Count - 1
                                ' Codes are compared in lower case, so 'ab01' on row 5 is refused
                                ' when 'AB01' was entered on an earlier new row. Only new rows
                                ' enter arySirskCd, and a row is added only after all of its code
                                ' checks pass.
                                If arySirskCd(intCnt2).Trim.ToLower = .Cells(intCnt, m_cdCol).Text.ToLower Then
                                    strMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されています。" & vbCrLf &
                                             "同じｺｰﾄﾞで登録する事は出来ません。"
                                    BG_RowIdx = intCnt        '行
                                    BG_ColIdx = m_cdCol      '列
                                    GoTo ErrCheckEnd
                                End If
                            Next
                            arySirskCd.Add(.Cells(intCnt, m_cdCol).Text)
                            '--仕入先ｺｰﾄﾞの入力チェック--(ﾁｪｯｸ終了)

                            If m_canUseYayoi Or m_canUseBugyo_i Or m_canUseDaijin Then
                                ' Only one hjo code per row enters the list: column 73 when
                                ' m_canUseYayoi is on, otherwise column 74 when m_canUseDaijin is
                                ' on, otherwise column 75.
                                targetHjo = New hjoCheck
                                'hjoチェック用にコレクション作成
                                If m_canUseYayoi Then
                                    targetHjo.hjoCd = .Cells(intCnt, 73).Text
                                ElseIf m_canUseDaijin Then
                                    targetHjo.hjoCd = .Cells(intCnt, 74).Text
                                Else
                                    targetHjo.hjoCd = .Cells(intCnt, 75).Text
                                End If
                                targetHjo.rowIdx = intCnt
                                lstHjoCheck.Add(targetHjo)
                            End If
                        End If

                    ElseIf Not CBool(.Cells(intCnt, m_delCol).Value) AndAlso CInt(.Cells(intCnt, m_chgCol).Value) = 1 Then
                        ' A row that already has an m_trkCol value is checked only when it is not
                        ' marked deleted and its m_chgCol value is 1. Unchanged rows and deleted
                        ' rows skip all the checks below.
                        blnSpdError = True              '取消以外で変更されているデータはチェックを行う

                        ' When column 33 is 0, FncCheckOyaSiyo must confirm that no other supplier
                        ' still names this one as its payment destination. On -100, bikou holds
                        ' the referring suppliers for the message.
                        If CInt(.Cells(intCnt, 33).Value) = 0 Then
                            Dim bikou As String = ""
                            r = m_clsSirsk.FncCheckOyaSiyo(.Cells(intCnt, 2).Text, bikou, strMsg)
                            If r < 0 Then
                                If r = -100 Then
                                    '他の仕入先の支払先に指定されている
                                    strMsg = "この仕入先は" & vbCrLf & bikou & vbCrLf & "で支払先に指定されています" & vbCrLf & "他の仕入先から支払先に指定されている場合は支払先として「使用しない」にはできません"
                                    BG_RowIdx = intCnt       '行
                                    BG_ColIdx = m_cdCol      '列
                                End If
                                GoTo ErrCheckEnd
                            End If

                        End If
                        ' Columns 94 and 90 are compared with the values loaded into m_sirskData
                        ' at the same index, which relies on that array following sheet row order.
                        ' Any difference asks for confirmation, with No as the default button.
                        If CDec(.Cells(intCnt, 94).Value) <> m_sirskData(intCnt).FB_TESURYO OrElse CDec(.Cells(intCnt, 90).Value) <> m_sirskData(intCnt).FB_TAKO_FL Then
                            If MessageBox.Show("既に作成済みの支払伝票の振込手数料は再計算されません。" & vbCrLf _
                                             & "必要に応じて支払伝票を修正してください。" & vbCrLf _
                                             & "このまま続行してもよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                                ' Answering No moves focus to txtFbTesuryo and returns -255 with
                                ' no message and no cell selected, because BG_RowIdx and BG_ColIdx
                                ' are still -1.
                                Me.ActiveControl = txtFbTesuryo
                                GoTo ErrCheckEnd
                            End If
                        End If
                        If m_canUseYayoi Or m_canUseBugyo_i Or m_canUseDaijin Then
                            targetHjo = New hjoCheck
                            'hjoチェック用にコレクション作成
                            If m_canUseYayoi Then
                                targetHjo.hjoCd = .Cells(intCnt, 73).Text
                            ElseIf m_canUseDaijin Then
                                targetHjo.hjoCd = .Cells(intCnt, 74).Text
                            Else
                                targetHjo.hjoCd = .Cells(intCnt, 75).Text
                            End If
                            targetHjo.rowIdx = intCnt
                            lstHjoCheck.Add(targetHjo)
                        End If
                    End If

                    ''他のｴﾗｰﾁｪｯｸへ
                    If blnSpdError Or blnHenkou Then
                        ' Every new or changed row must have a name, a short name and entries in
                        ' columns 25 and 27.
                        If .Cells(intCnt, m_nmCol).Text = "" Then          '仕入先名
                            strMsg = "仕入先名を入力して下さい。"
                            BG_RowIdx = intCnt
                            BG_ColIdx = m_nmCol
                            GoTo ErrCheckEnd
                        End If

                        If .Cells(intCnt, m_rmCol).Text = "" Then          '仕入先略名
                            strMsg = "仕入先略名を入力して下さい。"
                            BG_RowIdx = intCnt
                            BG_ColIdx = m_rmCol
                            GoTo ErrCheckEnd
                        End If

                        If .Cells(intCnt, 25).Text = "" Then      '仕入先分類
                            strMsg = "仕入先分類を入力して下さい。"
                            BG_RowIdx = intCnt
                            BG_ColIdx = 25
                            GoTo ErrCheckEnd
                        End If

                        If .Cells(intCnt, 27).Text = "" Then          '営業担当者
                            strMsg = "営業担当者を入力して下さい。"
                            BG_RowIdx = intCnt
                            BG_ColIdx = 27
                            GoTo ErrCheckEnd
                        End If

                        ' With column 33 = 1, column 35 is overwritten with the row's own code
                        ' from column 2, so validation also changes sheet data. Otherwise column
                        ' 35 must name a different supplier, and for that error the cursor goes to
                        ' column 34.
                        If CInt(.Cells(intCnt, 33).Value) = 1 Then
                            'この仕入先を支払先として使用する場合は支払先に自コードをセット
                            .Cells(intCnt, 35).Text = .Cells(intCnt, 2).Text
                        Else
                            If .Cells(intCnt, 35).Text = "" Then   '支払先ｺｰﾄﾞ
                                strMsg = "支払先を指定してください。"
                                BG_RowIdx = intCnt
                                BG_ColIdx = 35
                                GoTo ErrCheckEnd
                            Else
                                If .Cells(intCnt, 2).Text = .Cells(intCnt, 35).Text Then
                                    strMsg = "支払先として使用する場合は「支払先として使用」で「使用する」を選択してください" & vbCrLf _
                                    & "別の仕入先を支払先にする場合は別コードの仕入先を支払先に指定してください"
                                    BG_RowIdx = intCnt
                                    BG_ColIdx = 34
                                    GoTo ErrCheckEnd
                                End If
                            End If
                        End If

                        ' Two combinations are refused: column 36 = 2 with column 49 = 0, and
                        ' column 49 = 0 with column 51 = 2. In each case the cursor lands on the
                        ' column after the one whose value caused the error.
                        If CInt(.Cells(intCnt, 36).Value) = 2 And
                           CInt(.Cells(intCnt, 49).Value) = 0 Then
                            '支払区分が都度支払
                            '税処理区分が支払時外税
                            strMsg = "都度支払の場合、税処理区分で支払時外税は選択できません"
                            BG_RowIdx = intCnt
                            BG_ColIdx = 50
                            GoTo ErrCheckEnd
                        End If

                        If CInt(.Cells(intCnt, 49).Value) = 0 And
                           CInt(.Cells(intCnt, 51).Value) = 2 Then
                            '税処理が支払時一括課税
                            '現掛区分が現金
                            strMsg = "税処理区分が支払時一括の場合、現掛区分に現金は設定できません"
                            BG_RowIdx = intCnt
                            BG_ColIdx = 52
                            GoTo ErrCheckEnd
                        End If

                        'ここからの処理で締日１のチェックが必要な場合はifで括ってください
                        If CInt(.Cells(intCnt, 33).Value) = 1 Then
                            '仕入先区分単独
                            '締日１支払区分現金
                            If CInt(.Cells(intCnt, 36).Value) = 0 And
                               .Cells(intCnt, 41).Text = "" Then
                                ' These checks apply only to rows with column 33 = 1. When column
                                ' 36 is 0, column 41 must be filled, and the cursor goes to column
                                ' 37.
                                strMsg = "締日１の決済方法を指定してください"
                                BG_RowIdx = intCnt        '行
                                BG_ColIdx = 37          '列
                                GoTo ErrCheckEnd
                            End If
                            '弥生補助の重複チェック
                            If m_canUseYayoi And Trim(.Cells(intCnt, 73).Text) <> "" Then
                                ' Each hjo checker runs only when its option is on and its column
                                ' is not blank. The checker shows its own prompts, and a negative
                                ' result here ends the check with -255 and no further message.
                                r = ErrCheckItiranYayoiHjo(intCnt, lstHjoCheck)
                                If r < 0 Then
                                    GoTo ErrCheckEnd
                                End If
                            End If

                            '勘定奉行取引先の重複チェック
                            If m_canUseBugyo_i And Trim(.Cells(intCnt, 75).Text) <> "" Then
                                r = ErrCheckItiranBugyoTorisk(intCnt, lstHjoCheck)
                                If r < 0 Then
                                    GoTo ErrCheckEnd
                                End If
                            End If
                            '大臣補助の重複チェック
                            If m_canUseDaijin And Trim(.Cells(intCnt, 74).Text) <> "" Then
                                r = ErrCheckItiranDaijinHjo(intCnt, lstHjoCheck)
                                If r < 0 Then
                                    GoTo ErrCheckEnd
                                End If
                            End If
                        End If

                        ' When column 78 is 1, columns 80, 82, 83, 85, 86, 88, 89, 93 and 96 are
                        ' required. Kana columns 82, 85 and 89 must also pass Com06_IsZenginString
                        ' after their empty check.
                        If CInt(.Cells(intCnt, 78).Value) = 1 Then
                            If .Cells(intCnt, 80).Text = "" Then
                                strMsg = "FBデータを作成する場合は" & vbCrLf &
                                         "FB取引銀行番号を指定してください"
                                BG_RowIdx = intCnt '行
                                BG_ColIdx = 80     '列
                                GoTo ErrCheckEnd
                            End If
                            If .Cells(intCnt, 82).Text = "" Then
                                strMsg = "FBデータを作成する場合は" & vbCrLf &
                                         "FB銀行カナを指定してください"
                                BG_RowIdx = intCnt '行
                                BG_ColIdx = 82     '列
                                GoTo ErrCheckEnd
                            End If
                            If Not Com06_IsZenginString(.Cells(intCnt, 82).Text) Then
                                strMsg = "FB銀行カナに全銀ﾌｫｰﾏｯﾄで許可されていない文字が含まれています"
                                BG_RowIdx = intCnt
                                BG_ColIdx = 82
                                GoTo ErrCheckEnd
                            End If
                            If .Cells(intCnt, 83).Text = "" Then
                                strMsg = "FBデータを作成する場合は" & vbCrLf &
                                         "FB銀行支店番号を指定してください"
                                BG_RowIdx = intCnt '行
                                BG_ColIdx = 83     '列
                                GoTo ErrCheckEnd
                            End If
                            If .Cells(intCnt, 85).Text = "" Then
                                strMsg = "FBデータを作成する場合は" & vbCrLf &
                                         "FB銀行支店カナを指定してください"
                                BG_RowIdx = intCnt '行
                                BG_ColIdx = 85     '列
                                GoTo ErrCheckEnd
                            End If
                            If Not Com06_IsZenginString(.Cells(intCnt, 85).Text) Then
                                strMsg = "FB銀行支店カナに全銀ﾌｫｰﾏｯﾄで許可されていない文字が含まれています"
                                BG_RowIdx = intCnt
                                BG_ColIdx = 85
                                GoTo ErrCheckEnd
                            End If
                            If .Cells(intCnt, 86).Text = "" Then
                                strMsg = "FBデータを作成する場合は" & vbCrLf &
                                         "FB口座番号を指定してください"
                                BG_RowIdx = intCnt '行
                                BG_ColIdx = 86     '列
                                GoTo ErrCheckEnd
                            End If
                            If .Cells(intCnt, 88).Text = "" Then
                                strMsg = "FBデータを作成する場合は" & vbCrLf &
                                         "FB口座種別を指定してください"
                                BG_RowIdx = intCnt '行
                                BG_ColIdx = 88     '列
                                GoTo ErrCheckEnd
                            End If
                            If .Cells(intCnt, 89).Text = "" Then
                                strMsg = "FBデータを作成する場合は" & vbCrLf &
                                         "FB口座名義カナを指定してください"
                                BG_RowIdx = intCnt '行
                                BG_ColIdx = 89     '列
                                GoTo ErrCheckEnd
                            End If
                            If Not Com06_IsZenginString(.Cells(intCnt, 89).Text) Then
                                strMsg = "FB口座名義カナに全銀ﾌｫｰﾏｯﾄで許可されていない文字が含まれています"
                                BG_RowIdx = intCnt
                                BG_ColIdx = 89
                                GoTo ErrCheckEnd
                            End If
                            If .Cells(intCnt, 93).Text = "" Then
                                strMsg = "FBデータを作成する場合は" & vbCrLf &
                                         "振込手数料計算を指定してください"
                                BG_RowIdx = intCnt '行
                                BG_ColIdx = 93     '列
                                GoTo ErrCheckEnd
                            End If
                            If .Cells(intCnt, 96).Text = "" Then
                                strMsg = "FBデータを作成する場合は" & vbCrLf &
                                         "振込方法を指定してください"
                                BG_RowIdx = intCnt '行
                                BG_ColIdx = 96     '列
                                GoTo ErrCheckEnd
                            End If
                        End If
                    End If

                Next        'データ有行ループここまで(intCnt)
            End With
            FNC_RET = 0

' Every failing check jumps to this label. It sits inside Try, so Finally still runs and FNC_RET
' keeps -255.
ErrCheckEnd:
        Catch ex As Exception
            'ディレクトリが見つかりません等はcatch

            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            'エラー処理
            If BG_RowIdx <> -1 And BG_ColIdx <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                ShowEditor(BG_RowIdx, BG_ColIdx)

                If strMsg <> "" Then
                    MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strMsg = ""
                End If
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return FNC_RET
    End Function

    ''' <summary>
    ''' Checks one row's column 73 code, first against stored suppliers through FncCheckYayoiHjo and
    ''' then against other rows in PI_HjoList. A clash is a Yes/No question, not an error. Yes
    ''' returns 0, while No returns -255 with the form enabled and the editor left on column 73.
    ''' </summary>
    Private Function ErrCheckItiranYayoiHjo(PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer
        Dim strMsg As String = ""
        Dim r As Integer
        Dim msgForYayoiHjo As String = ""
        Dim SihskHjoIdx As Integer

        Dim FNC_RET As Integer = -255

        Try
            With spdMaster.ActiveSheet

                '対象データにセット
                m_targetHjo = New hjoCheck
                ' m_targetHjo must be set before FindIndex, because FindSameHjoIdx reads this
                ' field rather than taking a parameter.
                m_targetHjo.hjoCd = .Cells(PI_RowIdx, 73).Text
                m_targetHjo.rowIdx = PI_RowIdx

                'チェック処理呼び出し
                r = m_clsSirsk.FncCheckYayoiHjo(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.hjoCd, msgForYayoiHjo, strMsg)
                ' A result of -100 means a stored supplier already uses the code, and
                ' msgForYayoiHjo describes that supplier. The form is enabled and the editor is
                ' opened on the cell before the question is asked.
                If r = -100 Then
                    Me.Enabled = True
                    Me.ActiveControl = spdMaster
                    ShowEditor(PI_RowIdx, 73)
                    If MessageBox.Show("弥生補助「" & m_targetHjo.hjoCd & "」は他の仕入先「" & msgForYayoiHjo & "」で既に使用されていますがよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        GoTo ErrCheckEnd
                    End If
                    ' After Yes, the editor is closed and the form is disabled again for the
                    ' checks that follow.
                    HideEditor(True)
                    Me.Enabled = False
                ElseIf r < 0 Then
                    ' Any other negative result carries the callee's text in strMsg, which Finally
                    ' shows.
                    GoTo ErrCheckEnd
                Else
                    'サーバーは問題なし（画面内重複チェック）
                    SihskHjoIdx = PI_HjoList.FindIndex(New Predicate(Of hjoCheck)(AddressOf FindSameHjoIdx))

                    ' The on-screen search runs only when the database check returned neither -100
                    ' nor another negative value. The matching row is described by its column 2
                    ' and column 6 text.
                    If SihskHjoIdx <> -1 Then
                        msgForYayoiHjo = .Cells(PI_HjoList(SihskHjoIdx).rowIdx, 2).Text & " " & .Cells(PI_HjoList(SihskHjoIdx).rowIdx, 6).Text
                        Me.Enabled = True
                        Me.ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 73)
                        If MessageBox.Show("弥生補助「" & m_targetHjo.hjoCd & "」は他の仕入先「" & msgForYayoiHjo & "」で既に使用されていますがよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                            GoTo ErrCheckEnd
                        End If
                        HideEditor(True)
                        Me.Enabled = False
                    End If
                End If

            End With
            FNC_RET = 0
ErrCheckEnd:
        Catch ex As Exception
            'ディレクトリが見つかりません等はcatch

            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return FNC_RET
    End Function

    ''' <summary>
    ''' Follows the same flow as ErrCheckItiranYayoiHjo, applied to column 74 and FncCheckDaijinHjo.
    ''' Yes to a clash prompt returns 0, and No returns -255 with the editor on column 74.
    ''' </summary>
    Private Function ErrCheckItiranDaijinHjo(PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer
        Dim strMsg As String = ""
        Dim r As Integer
        Dim msgForDaijinHjo As String = ""
        Dim SihskHjoIdx As Integer

        Dim FNC_RET As Integer = -255

        Try
            With spdMaster.ActiveSheet

                '対象データにセット
                m_targetHjo = New hjoCheck
                m_targetHjo.hjoCd = .Cells(PI_RowIdx, 74).Text
                m_targetHjo.rowIdx = PI_RowIdx

                'チェック処理呼び出し
                r = m_clsSirsk.FncCheckDaijinHjo(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.hjoCd, msgForDaijinHjo, strMsg)
                ' The stored-supplier clash and the on-screen clash ask the same question; only
                ' the source of msgForDaijinHjo differs.
                If r = -100 Then
                    Me.Enabled = True
                    Me.ActiveControl = spdMaster
                    ShowEditor(PI_RowIdx, 74)
                    If MessageBox.Show("大臣補助「" & m_targetHjo.hjoCd & "」は他の仕入先「" & msgForDaijinHjo & "」で既に使用されていますがよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        GoTo ErrCheckEnd
                    End If
                    HideEditor(True)
                    Me.Enabled = False
                ElseIf r < 0 Then
                    GoTo ErrCheckEnd
                Else
                    'サーバーは問題なし（画面内重複チェック）
                    SihskHjoIdx = PI_HjoList.FindIndex(New Predicate(Of hjoCheck)(AddressOf FindSameHjoIdx))

                    ' A match here comes from PI_HjoList, and only from entries of other rows
                    ' checked earlier in this pass or the current row's own entry, which the
                    ' predicate skips.
                    If SihskHjoIdx <> -1 Then
                        msgForDaijinHjo = .Cells(PI_HjoList(SihskHjoIdx).rowIdx, 2).Text & " " & .Cells(PI_HjoList(SihskHjoIdx).rowIdx, 6).Text
                        Me.Enabled = True
                        Me.ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 74)
                        If MessageBox.Show("大臣補助「" & m_targetHjo.hjoCd & "」は他の仕入先「" & msgForDaijinHjo & "」で既に使用されていますがよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                            GoTo ErrCheckEnd
                        End If
                        HideEditor(True)
                        Me.Enabled = False
                    End If
                End If

            End With
            FNC_RET = 0
ErrCheckEnd:
        Catch ex As Exception
            'ディレクトリが見つかりません等はcatch

            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return FNC_RET
    End Function

    ''' <summary>
    ''' Serves as the predicate for List.FindIndex, which returns the first match in list order: an
    ''' entry with the same hjoCd as m_targetHjo on a different row. Example: new rows 1 and 4 share
    ''' K01. While row 1 is checked, the list ends at row 1, so nothing matches. While row 4 is
    ''' checked, row 1's entry matches and the prompt names row 1.
    ''' </summary>
    Private Function FindSameHjoIdx(item As hjoCheck) As Boolean
        'rowIdxは不一致・補助科目取得は一致するものをかえす
        Return If(item.rowIdx <> m_targetHjo.rowIdx And item.hjoCd = m_targetHjo.hjoCd, True, False)
    End Function

    ''' <summary>
    ''' Follows the same flow as the other two checkers, applied to column 75 through
    ''' FncCheckBugyoTorisk. The on-screen search compares against PI_HjoList entries, which
    ''' FncErrCheckItiran filled from column 75 only when neither m_canUseYayoi nor m_canUseDaijin
    ''' is on.
    ''' </summary>
    Private Function ErrCheckItiranBugyoTorisk(PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer
        Dim strMsg As String = ""
        Dim r As Integer
        Dim msgForBugyoHjo As String = ""
        Dim SihskHjoIdx As Integer

        Dim FNC_RET As Integer = -255

        Try
            With spdMaster.ActiveSheet

                '対象データにセット
                m_targetHjo = New hjoCheck
                m_targetHjo.hjoCd = .Cells(PI_RowIdx, 75).Text
                m_targetHjo.rowIdx = PI_RowIdx

                'チェック処理呼び出し
                r = m_clsSirsk.FncCheckBugyoTorisk(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.hjoCd, msgForBugyoHjo, strMsg)
                ' A stored clash reported as -100 is shown with msgForBugyoHjo from the callee.
                ' The editor opens on column 75 before the Yes/No question, with No as the default
                ' button.
                If r = -100 Then
                    Me.Enabled = True
                    Me.ActiveControl = spdMaster
                    ShowEditor(PI_RowIdx, 75)
                    If MessageBox.Show("奉行取引先「" & m_targetHjo.hjoCd & "」は他の仕入先「" & msgForBugyoHjo & "」で既に使用されていますがよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        GoTo ErrCheckEnd
                    End If
                    HideEditor(True)
                    Me.Enabled = False
                ElseIf r < 0 Then
                    GoTo ErrCheckEnd
                Else
                    'サーバーは問題なし（画面内重複チェック）
                    SihskHjoIdx = PI_HjoList.FindIndex(New Predicate(Of hjoCheck)(AddressOf FindSameHjoIdx))

                    If SihskHjoIdx <> -1 Then
                        ' For an on-screen clash, the prompt text is rebuilt from the other row's
                        ' columns 2 and 6 in place of the callee's description.
                        msgForBugyoHjo = .Cells(PI_HjoList(SihskHjoIdx).rowIdx, 2).Text & " " & .Cells(PI_HjoList(SihskHjoIdx).rowIdx, 6).Text
                        Me.Enabled = True
                        Me.ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 75)
                        If MessageBox.Show("奉行取引先「" & m_targetHjo.hjoCd & "」は他の仕入先「" & msgForBugyoHjo & "」で既に使用されていますがよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                            GoTo ErrCheckEnd
                        End If
                        HideEditor(True)
                        Me.Enabled = False
                    End If
                End If

            End With
            ' Reached only when no clash was found or the user accepted every clash. A No answer
            ' or a failure jumps past this line, so -255 is returned.
            FNC_RET = 0
ErrCheckEnd:
        Catch ex As Exception
            'ディレクトリが見つかりません等はcatch

            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return FNC_RET
    End Function

End Class
