' Handles the wrap-up after a background task, builds the title-bar menu and runs its commands,
' and saves and loads the per-user font size for the form. The AfterBgwKick handler first runs a
' pending package clear and adds any error to m_BgKick.ErrMsg, then calls SubAfterKousinBtn, which
' reads the m_BgKousin result to switch the screen mode, restore the window and focus, and show
' the collected messages. SetMyTitleMenu gives every menu item the same click handler,
' TitleMenuItem_Click, which picks the command by Tag or by the exact caption text. The font size
' is written under user key "FormFontSize" in group "D41" and read back by ReadUnyo_Settei into
' g_Settei.FromFontSize.
Imports System.Reflection
Imports System.Runtime.InteropServices

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.SubItems

Imports FarPoint.Win.Spread

Imports FarPoint.Win.Spread.CellType


Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------------
    '   定数宣言
    '---------------------------------------------------------------------------

    '画面共通----------------------------------------------------

    '画面名

    'フォームの状態宣言----------------------------------------------------

#Region " スプレッド操作関連共通処理 "
    '------------------------------------------------------------------------------------------------------
    'BG処理Ｋｉｃｋ後処理
    '------------------------------------------------------------------------------------------------------
    Private Sub StockEntryForm_AfterBgwKick(ByRef PO_Sender As Object) _
        Handles Me.AfterBgwKick


        ' Holds only the errors raised in this handler; the Finally block adds them to
        ' m_BgKick.ErrMsg, which SubAfterKousinBtn shows later.
        Dim strErrMsg As String = ""
        ' Nothing in this method sets this to True, so the Finally block calls SubAfterKousinBtn
        ' on every path, including after an exception.
        Dim IsRetry As Boolean = False

        Try
            ' A package clear is pending when IsEntryOk is True and IsKickOk is False.
            With m_BgKick
                'パッケージクリア処理中？
                If .IsEntryOk AndAlso .IsKickOk = False Then
                    'パッケージクリア処理完了
                    .IsKickOk = False

                    ' Both flags end up False, so the clear does not run again on a later event
                    ' until IsEntryOk is set once more.
                    .IsEntryOk = False
                    'パッケージクリア処理パラメータセット
                    'エラーメッセージが存在する場合は先頭に改行を付与
                    FK01.FK01_FncClear_PGID(.TargetPgId, strErrMsg)
                    ' Messages are joined with a blank line between them, e.g. existing "A" plus
                    ' new "B" gives "A" CRLF CRLF "B"; strErrMsg is then emptied so the Finally
                    ' block does not add the same text twice.
                    If strErrMsg <> "" Then
                        If .ErrMsg <> "" Then .ErrMsg &= "" & vbCrLf & vbCrLf
                        .ErrMsg &= strErrMsg
                        strErrMsg = ""

                    End If
                End If

                Select Case .TaskType
                    Case bgKickType.KickXxx
                        '仮登録NAUチェック

                End Select
            End With

            Return

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with the declaring type name and then
            ' the method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod().ReflectedType.ToString & vbCrLf _
            & sf.GetMethod().Name    'メソッド名
        Finally
            ' Runs after Return as well, so an exception message caught above still reaches
            ' m_BgKick.ErrMsg before SubAfterKousinBtn shows it.
            If strErrMsg <> "" Then
                If m_BgKick.ErrMsg <> "" Then m_BgKick.ErrMsg &= "" & vbCrLf & vbCrLf
                m_BgKick.ErrMsg &= strErrMsg
            End If
            If IsRetry = False Then
                SubAfterKousinBtn()
            End If

        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------
    'BG処理Ｋｉｃｋ後処理
    '------------------------------------------------------------------------------------------------------
    Private Sub SubAfterKousinBtn()
        ' Holds only this method's exception text; at the end m_BgKick.ErrMsg is placed in front
        ' of it in a single message box.
        Dim strErrMsg As String = ""

        Try
            With m_BgKousin

                ' Only the Ok and Warikomi results change the mode and the focus control; any
                ' other result goes straight to the Finally block.
                Select Case .Result
                    Case bgKousinResult.Ok, bgKousinResult.Warikomi
                        Select Case .TaskType
                            Case bgKousinType.DataInsert
                                Call SubChangeMode(MyMode.Add_1)
                                ' Under Warikomi the mode still changes, but the default slip date
                                ' and the focus data number keep their earlier values; only Ok
                                ' updates them.
                                If .Result = bgKousinResult.Ok Then
                                    'デフォルト伝票日付セット
                                    m_KjnDate.DefaultDenYmd = m_NskNew.DEN_YMD
                                    'フォーカスを設定するデータ№をクリア
                                    m_Target.DATA_NO = 0
                                End If
                                ' With any numbering method other than Nyuryoku, a successful
                                ' insert fills in the next slip number, e.g. saved DEN_NO 1200
                                ' shows 1201, and focus moves to the processing type. With
                                ' Nyuryoku the user types the number, so focus goes to txtDenNo.
                                If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                                    If .Result = bgKousinResult.Ok Then
                                        txtDenNo.Text = (m_NskNew.DEN_NO + 1)
                                        ' Resets the editor's modified flag, so the number filled
                                        ' in by the code is not counted as a user edit.
                                        txtDenNo.Modified = False
                                    End If
                                    '処理区分へフォーカスを設定する
                                    .FocusCtl = cboSyoriKbn

                                Else
                                    '伝票№へフォーカスを設定する
                                    .FocusCtl = txtDenNo

                                End If

                            Case bgKousinType.DataUpdate
                                Call SubChangeMode(MyMode.Edit_1)

                                '伝票№へフォーカスを設定する
                                .FocusCtl = txtDenNo

                            Case bgKousinType.DataDelete
                                Call SubChangeMode(MyMode.Delete_1)

                                '伝票№へフォーカスを設定する
                                .FocusCtl = txtDenNo

                        End Select

                    Case Else

                End Select
            End With

            Return

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod().ReflectedType.ToString & vbCrLf _
            & sf.GetMethod().Name    'メソッド名
        Finally
            ' The window is brought to the top, shown and enabled inside the Finally block, so the
            ' form can be used again even if the mode switch above threw.
            Dim p1 As IntPtr = Me.Handle
            Dim p2 As String = ""
            FK01_FncToTopGamen(p1, p2)

            Me.Show()
            Me.Enabled = True

            ' A spread cell takes priority over a control whenever FocusRow is not -1. Errors
            ' while setting focus are swallowed here, so the messages below are still shown.
            Try
                If m_BgKousin.FocusRow <> -1 Then
                    'データ№がある場合
                    '編集用コントロールを非表示
                    Call HideEditor(False)
                    'フォーカス設定
                    Me.ItemSpread.Focus()
                    ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True, False)

                ElseIf m_BgKousin.FocusCtl IsNot Nothing Then
                    'フォーカスを設定するコントロールが存在※する場合かつ有効な場合
                    '※デフォルトコントロールがフォーカス設定不能なコントロールである場合があるため
                    If m_BgKousin.FocusCtl.Enabled = True Then
                        'フォーカス設定
                        m_BgKousin.FocusCtl.Focus()
                    End If
                End If

                'フォーカスをセットするコントロールをクリア
                m_BgKousin.FocusCtl = Nothing

            Catch ex As Exception
            End Try

            'エラーメッセージ出力
            If m_BgKousin.ErrMsg <> "" Then
                ' The update message is shown in its own box first; the kick and local errors
                ' follow in a second box.
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' When both exist, the kick message comes first, e.g. kick "K" and local "L" give "K"
            ' CRLF CRLF "L".
            If strErrMsg = "" Then
                strErrMsg = m_BgKick.ErrMsg
            Else
                If m_BgKick.ErrMsg <> "" Then strErrMsg = m_BgKick.ErrMsg & vbCrLf & vbCrLf & strErrMsg
            End If
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '自動伝票出力がONの場合
            If m_bAutoDenpyoBox = True Then
                ' Automatic slip output runs only after an Ok result while the form is in Edit_1
                ' or Delete_1 mode. It calls the txtDenNo KeyDown handler directly with an F4 key,
                ' as if the user had pressed it.
                If m_BgKousin.Result = bgKousinResult.Ok Then
                    If (m_Mode = MyMode.Edit_1) _
                    OrElse (m_Mode = MyMode.Delete_1) Then
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))

                    End If
                End If
            End If
        End Try

    End Sub
#End Region

    '---------------------------------------------------------------------------
    '   機能：予測用商品ｺｰﾄﾞ取得
    '   引数：PO_ErrMsg :エラーメッセージ
    '   戻値：処理結果（0=正常）
    '---------------------------------------------------------------------------
    Private Function GetHinCd(ByRef PO_ErrMsg As String) As Integer

        '戻り値初期値
        '   後続の処理でエラーが発生する可能性があるため、一旦エラーで初期化している
        '   最後にエラーが発生しなかった場合、値をクリアする
        GetHinCd = -255

        ' Returns -255 until the end, 0 on success, and 15 when the query reports Inv. On any
        ' other result, or an exception, it returns -255 with PO_ErrMsg filled.
        Dim strSQL As String = ""
        Dim ds As DataSet = Nothing

        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            ' Single quotes in the company code are doubled so the value stays inside the SQL
            ' string literal.
            strSQL = ""

            'SQL
            strSQL = strSQL & "SELECT HIN_CD FROM M52_HIN " _
                            & "WHERE SIYO_KBN ='1' AND KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'"

            ds = New DataSet()
            ' On Ok, the autocomplete list of txtEditorStr_Cd is cleared and then refilled with
            ' HIN_CD for each row where SIYO_KBN is '1', so repeated calls do not create
            ' duplicates.
            Select Case gcnnMain.ExecuteAdapter(strSQL, ds, "")
                Case Com01Def.Com01Err.Ok

                    txtEditorStr_Cd.AutoCompleteCustomSource.Clear()
                    ' An empty result leaves the list empty and still returns 0.
                    For i = 0 To ds.Tables(0).Rows.Count - 1
                        txtEditorStr_Cd.AutoCompleteCustomSource.Add(CStr(ds.Tables(0).Rows(i).Item("HIN_CD")).ToString())
                    Next

                Case Com01Def.Com01Err.Inv
                    ' Returns without setting a message; the caller has to act on code 15.
                    Return 15

                Case Else

                    PO_ErrMsg = "予測用商品ｺｰﾄﾞの取得に失敗しました。"
                    Exit Function

            End Select

            ' Reached only through the Ok branch; the other branches have already left the
            ' function.
            GetHinCd = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod().ReflectedType.ToString & vbCrLf _
            & sf.GetMethod().Name    'メソッド名
        Finally
            ' Runs on every exit, including the early Return and Exit Function. Errors while
            ' disposing are ignored, so they cannot replace the result.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

    '---------------------------------------------------------------------------
    '   機能：画面初期表示（タイトルメニュー部主処理）
    '   引数：なし
    '   戻値：なし
    '---------------------------------------------------------------------------
    Private Sub SetMyTitleMenu()

        Dim strErrMsg As String = ""

        Try
            'タイトルバー部メニュー作成
            FK01_SetTitleMenu(titleMenu)

            'その他メニュー作成
            Dim menuItem As ToolStripMenuItem
            ' Adds four top-level items after the common ones, three of them commands and "その他" a
            ' parent with three children. The captions also serve as command keys in
            ' TitleMenuItem_Click, so a caption change must be made in both places.
            menuItem = New ToolStripMenuItem
            menuItem.Text = "前伝票(&J)"
            titleMenu.Items.Add(menuItem)
            menuItem = New ToolStripMenuItem
            menuItem.Text = "後伝票(&K)"
            titleMenu.Items.Add(menuItem)

            menuItem = New ToolStripMenuItem
            menuItem.Text = "その他(&O)"
            titleMenu.Items.Add(menuItem)

            Dim childMenuItem As ToolStripMenuItem
            childMenuItem = New ToolStripMenuItem
            childMenuItem.Text = "フォントサイズ大(&B)"
            menuItem.DropDownItems.Add(childMenuItem)

            childMenuItem = New ToolStripMenuItem
            childMenuItem.Text = "フォントサイズ小(&S)"
            menuItem.DropDownItems.Add(childMenuItem)

            childMenuItem = New ToolStripMenuItem
            childMenuItem.Text = "明細列幅クリア(&W)"
            menuItem.DropDownItems.Add(childMenuItem)

            menuItem = New ToolStripMenuItem
            menuItem.Text = "画面コピー(&C)"
            titleMenu.Items.Add(menuItem)

            ' Connects the click handler to every ToolStripMenuItem at the top level and to its
            ' direct children, including the items from FK01_SetTitleMenu. Other ToolStrip item
            ' types are skipped, and deeper levels are not connected.
            For i As Integer = 0 To titleMenu.Items.Count - 1
                If TypeOf titleMenu.Items(i) Is ToolStripMenuItem Then
                    AddHandler CType(titleMenu.Items(i), ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click

                    Dim parentMenu As ToolStripMenuItem
                    parentMenu = CType(titleMenu.Items(i), ToolStripMenuItem)
                    For j As Integer = 0 To parentMenu.DropDownItems.Count - 1
                        AddHandler parentMenu.DropDownItems(j).Click, AddressOf TitleMenuItem_Click
                    Next

                End If
            Next

            Return

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod().ReflectedType.ToString & vbCrLf _
            & sf.GetMethod().Name    'メソッド名
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#Region " タイトルメニュー＆ボタン押下処理 "
    '---------------------------------------------------------------------------
    '   機能：タイトルメニュー押下処理（共通）
    '   引数：PO_Sender
    '          　:イベント発生オブジェクト
    '         PO_e
    '          　:イベント
    '   戻値：なし
    '---------------------------------------------------------------------------
    Private Sub TitleMenuItem_Click( _
            ByVal PO_Sender As Object, _
            ByVal PO_e As System.EventArgs)

        Dim strErrMsg As String = ""

        Try
            ' DirectCast throws if the sender is not a ToolStripMenuItem; the exception is caught
            ' below and shown in a message box.
            Dim menu As ToolStripMenuItem = DirectCast(PO_Sender, ToolStripMenuItem)

            ' A Tag is treated as a program ID to open. The items created in SetMyTitleMenu have
            ' no Tag, so they go to the caption match below. The one-second sleep keeps the wait
            ' cursor on screen while the other program starts.
            If menu.Tag IsNot Nothing Then
                '遷移系メニューの場合
                Me.Cursor = Cursors.WaitCursor
                FK01_OpenPg(CType(menu.Tag, String))
                System.Threading.Thread.Sleep(1000)
                Me.Cursor = Cursors.Default
            Else
                'フォントサイズ変更
                Select Case menu.Text
                    ' Clicking the "その他" parent also calls this handler, but its caption matches
                    ' no case, so it does nothing.
                    Case "フォントサイズ大(&B)"

                        ' Changes the size by one point from the current form font, e.g. 9 becomes
                        ' 10 (or 8 for the smaller option).
                        Call ChangeFromSettei_FontSize(Me.Font.Size + 1)

                    Case "フォントサイズ小(&S)"

                        Call ChangeFromSettei_FontSize(Me.Font.Size - 1)

                    Case "明細列幅クリア(&W)"
                        SetspdWidthClear()

                    Case "前伝票(&J)"
                        ' MoveDenpyo takes 0 for the previous slip and 1 for the next one.
                        Call MoveDenpyo(0)

                    Case "後伝票(&K)"
                        Call MoveDenpyo(1)

                    Case "画面コピー(&C)"
                        DispCopy()

                End Select
            End If

            Return

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod().ReflectedType.ToString & vbCrLf _
            & sf.GetMethod().Name    'メソッド名
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

#Region "タイトルメニュー関数"
    '---------------------------------------------------------------------------
    '   機能：フォントサイズ変更
    '   引数：PI_fontSize :フォントサイズ
    '   戻値：なし
    '---------------------------------------------------------------------------
    Private Sub ChangeFromSettei_FontSize(PI_fontSize As Single)

        Dim strErrMsg As String = ""

        Try
            ' エディタを非表示
            HideEditor(True)

            ' The editor is hidden and the active cell moved to the current row's first defined
            ' field before the font changes.
            ItemSpread.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(0).Retu)

            Dim f As Font = Me.Font
            ' Only the font family and size are kept, so any style on the old font (bold, italic
            ' and so on) is dropped.
            Me.Font = New Font(f.Name, PI_fontSize)
            ' Saves the new size under group "D41" for the current user; ReadUnyo_Settei reads the
            ' same key back.
            FK01.FK01_WriteUnyoInfo("D41", gstrInpMan, "FormFontSize", CStr(Me.Font.Size), "", True, True, "", "", "", "")

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod().ReflectedType.ToString & vbCrLf _
            & sf.GetMethod().Name    'メソッド名
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub DispCopy()
        '機能：Excelへ貼付

        Dim strErrMsg As String = ""

        Try
            ' A failure reported through strErrMsg is shown by the Finally block in the same way
            ' as an exception.
            Com12.SaveFormToExcel(Me, strErrMsg)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod().ReflectedType.ToString & vbCrLf _
            & sf.GetMethod().Name    'メソッド名
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    '---------------------------------------------------------------------------
    '   機能：明細列幅クリア処理（共通）
    '   引数：なし
    '   戻値：なし
    '---------------------------------------------------------------------------
    Private Sub SetspdWidthClear()

        Dim strErrMsg As String = ""

        Try
            ' The message appears before anything is cleared, and it tells the user the form must
            ' be reopened for the change to show.
            MessageBox.Show("保存されてる明細列幅をクリアして初期値に戻します。" & vbNewLine _
                            & "一旦伝票入力画面を終了して開きなおしてください", _
                            C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Clears the flag, then writes an empty "spdWidth" value into the section named after
            ' this form in the program's ini file.
            m_saveSpdWidth = False
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "spdWidth", "")

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod().ReflectedType.ToString & vbCrLf _
            & sf.GetMethod().Name    'メソッド名
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

#Region " 運用環境より情報取得 "
    '---------------------------------------------------------------------------
    '   機能：運用環境設定初期値読込み（共通）
    '   引数：なし
    '   戻値：なし
    '---------------------------------------------------------------------------
    Private Sub ReadUnyo_Settei()

        Dim strErrMsg As String = ""
        Dim l_aryUnyoInfo As New List(Of FK01.gtypUnyoInfo)

        Try
            With g_Settei
                ' Loads every "D41" entry for the current user and keeps only "FormFontSize";
                ' other keys are ignored, and if the key appears twice the last one wins. An error
                ' message returned by the load is shown in the Finally block, but the loop still
                ' runs over whatever entries came back.
                Call FK01_GetUnyoInfo("D41", gstrInpMan, "", l_aryUnyoInfo, strErrMsg)

                For i As Integer = 0 To l_aryUnyoInfo.Count - 1
                    Select Case l_aryUnyoInfo(i).UNYO_KEY
                        Case "FormFontSize"
                            .FromFontSize = l_aryUnyoInfo(i).UNYO_VAL
                    End Select
                Next

            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod().ReflectedType.ToString & vbCrLf _
            & sf.GetMethod().Name    'メソッド名
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

End Class
