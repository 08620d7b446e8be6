' Supports the order entry form around saving and its menu: it finishes the screen after a
' background save, loads lookup data and per-user settings, and builds and dispatches the title
' menu. SubAfterKousinBtn reads the finished job from m_BgKousin (Result, TaskType, focus
' targets). It switches the form mode, restores the window and focus, and then reports errors from
' m_BgKousin and m_BgKick. SetMyTitleMenu wires every menu item to TitleMenuItem_Click, which
' dispatches by Tag or caption. The font size that ChangeFromSettei_FontSize saves under category
' "D06" and key "FormFontSize" is what ReadUnyo_Settei reads back into g_Settei.FromFontSize.
Imports GrapeCity.Win.Editors

Imports FarPoint.Win.Spread

Imports CustomClass

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Runs after a background insert, update or delete finishes. Callers that want a particular
    ''' focus afterwards set m_BgKousin.FocusCtl, or FocusRow and FocusCol, before this runs.
    ''' </summary>
    Private Sub SubAfterKousinBtn()

        'フォーカスを移動したい場合は、m_BgKousin.FocusCtlを設定しておく。
        'テーブル上のレコードを選択したい場合は、m_BgKousin.FocusRow, m_BgKousin.FocusColを設定しておく。

        Dim strMsg As String = ""

        Try

            With m_BgKousin

                ' Only OK and Warning results change the mode. Any other result skips straight to
                ' Finally, which still restores the window, focus and error messages.
                Select Case .Result

                    Case bgKousinResult.OK, bgKousinResult.Warning

                        If .TaskType = bgKousinType.DataInsert Then 'データ新規追加

                            ' The offer to delete the copy source comes only on a clean OK, not on
                            ' Warning. On Yes, the source slip g_CopySetting.Old_JDATA_NO is
                            ' opened in Delete_2 mode and the Sub exits, but Finally still runs.
                            If m_bCopyAddExMode AndAlso .Result = bgKousinResult.OK Then

                                '★自動的に複写元のデータを削除
                                If MessageBox.Show("複写元の伝票を削除しますか？" & vbCrLf & vbCrLf &
                                                   "（｢はい｣を押した場合は、複写元の伝票を削除モードで自動表示" & vbCrLf &
                                                   "　しますので、そこで[更新]ボタンを押せば削除されます。）", "受注入力", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                                    SubModeQuickEdit_2(g_CopySetting.Old_JDATA_NO, MyMode.Delete_2)
                                    Exit Sub
                                End If

                            End If

                            ' After an insert the form returns to AddNew mode, ready for the next
                            ' slip.
                            SubChangeMode(MyMode.AddNew)

                            ' On a clean OK, the saved slip date becomes the default date and the
                            ' target number is reset to 0. On Warning, both keep their values.
                            If .Result = bgKousinResult.OK Then
                                m_KjnDate.DefaultDenYmd = m_JyuNew.DEN_YMD
                                m_Target.JDATA_NO = 0
                            End If

                            ' With automatic numbering, the next number is proposed as the saved
                            ' JYU_NO plus one (for example, 1234 saved gives 1235). Modified is
                            ' cleared so the value does not count as typed by the user. Focus then
                            ' skips to txtMitNo. With manual numbering, focus goes back to the
                            ' number editor.
                            If m_Saiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then '自動採番の場合

                                If .Result = bgKousinResult.OK Then
                                    OrderNoEditor.Text = CInt(m_JyuNew.JYU_NO) + 1
                                    OrderNoEditor.Modified = False
                                End If

                                m_BgKousin.FocusCtl = txtMitNo

                            Else
                                m_BgKousin.FocusCtl = OrderNoEditor

                            End If

                        Else

                            ' Updates and deletes switch to Edit2 or Delete2 and focus the number
                            ' editor. Other task types leave the mode unchanged.
                            With m_BgKousin
                                If .TaskType = bgKousinType.DataUpdate Then 'データ更新
                                    SubChangeMode(MyMode.Edit2)
                                    m_BgKousin.FocusCtl = OrderNoEditor
                                    Exit Sub

                                ElseIf .TaskType = bgKousinType.DataDelete Then 'データ削除
                                    SubChangeMode(MyMode.Delete2)
                                    m_BgKousin.FocusCtl = OrderNoEditor
                                    Exit Sub

                                End If

                            End With

                        End If

                End Select

            End With

        Catch ex As Exception
            ' The message combines the exception text with the type and method name from the
            ' current stack frame. It is shown in Finally, after the background errors are merged
            ' in.
            Dim stFra As New StackTrace(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFra.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + stFra.GetFrame(0).GetMethod.Name

        Finally

            ' Runs on every path, including the early exits: brings the form to the top, shows it
            ' and re-enables it.
            FK01_FncToTopGamenEx(Me.Handle, "")
            Me.Show()
            Me.Enabled = True

            ' Focus is restored inside its own Try, so a focus failure cannot stop the error
            ' messages below. A FocusRow of -1 means no cell target; otherwise the spread editor
            ' is reopened at FocusRow and FocusCol.
            Try
                'フォーカスの設定
                If m_BgKousin.FocusRow <> -1 Then
                    HideEditor(False)
                    DetailSpread.Focus()
                    ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True, False)
                Else
                    If Not m_BgKousin.FocusCtl Is Nothing Then
                        If m_BgKousin.FocusCtl.Enabled Then
                            m_BgKousin.FocusCtl.Focus()
                        End If
                    End If

                End If

                ' FocusCtl is cleared so a later completion does not reuse this target.
                m_BgKousin.FocusCtl = Nothing

            Catch ex As Exception

            End Try

            ' The background save's own error is shown first, as a separate dialog.
            If m_BgKousin.ErrMsg <> "" Then
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' m_BgKick's error is placed before any local exception message, separated by a blank
            ' line, so both appear in one dialog.
            If strMsg = "" Then
                strMsg = m_BgKick.ErrMsg

            Else
                If m_BgKick.ErrMsg <> "" Then
                    strMsg = m_BgKick.ErrMsg + vbCrLf + vbCrLf + strMsg
                End If
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' With the automatic slip box option on, a successful update or delete simulates an F4
            ' press on the order number editor.
            If m_bAutoDenpyoBox AndAlso m_BgKousin.Result = bgKousinResult.OK Then

                If m_Mode = MyMode.Edit2 OrElse m_Mode = MyMode.Delete2 Then

                    txtJyuNo_KeyDown(Me.OrderNoEditor, New KeyEventArgs(Keys.F4))

                End If

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Loads the HIN_CD values of M52_HIN rows with SIYO_KBN '1' for the current company into
    ''' txtEditorStr_Cd's autocomplete list. Returns 0 on success, 15 on Com01Err.Inv with no
    ''' message, and -255 with PO_ErrMsg set otherwise.
    ''' </summary>
    Private Function GetHinCd(ByRef PO_ErrMsg As String) As Integer

        Dim sqlstr As String         'SQLステートメント用
        Dim iRtn As Com01Def.Com01Err    ' 戻り値
        Dim ds As DataSet

        ' Starting at -255 means any early exit or exception reports failure unless the success
        ' line is reached.
        GetHinCd = -255

        ds = Nothing

        Try
            ' 初期処理
            PO_ErrMsg = ""
            sqlstr = "" '初期化

            ' Single quotes in the company code are doubled so the value stays inside the SQL
            ' string literal.
            sqlstr = sqlstr & "Select HIN_CD FROM M52_HIN WHERE SIYO_KBN ='1' AND KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'"

            'SQL文の設定と実行
            ds = New DataSet
            iRtn = gcnnMain.ExecuteAdapter(sqlstr, ds, "")

            Select Case iRtn
                Case Com01Def.Com01Err.Ok

                    ' The list is cleared only when the query succeeds, so a failed call leaves
                    ' the previous entries in place.
                    Me.txtEditorStr_Cd.AutoCompleteCustomSource.Clear()
                    For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        '各テキストへデータ読み込み
                        Me.txtEditorStr_Cd.AutoCompleteCustomSource.Add(CType(ds.Tables(0).Rows(i).Item("HIN_CD"), String).ToString)
                    Next


                Case Com01Def.Com01Err.Inv
                    GetHinCd = 15
                    Exit Function

                Case Else
                    PO_ErrMsg = "予測用商品ｺｰﾄﾞの取得に失敗しました。"
                    Exit Function

            End Select

            GetHinCd = 0

        Catch ex As Exception
            'エラー処理
            Dim stFra As New StackTrace(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + stFra.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + stFra.GetFrame(0).GetMethod.Name

        Finally
            'DataSet開放
            Try
                ' The DataSet is disposed on every exit path, including the early Exit Function
                ' cases.
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

    End Function

    ''' <summary>
    ''' Queries C14_ACTIVE_PG for rows with a nonzero HWND that match the program id, terminal and
    ''' company. The returned rows are never read, so the result reflects only the query status: 0,
    ''' 15 on Inv, or -255 with a message.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String,
                                  ByRef PO_ErrMsg As String) As Integer

        Dim sqlstr As String         'SQLステートメント用
        Dim iRtn As Com01Def.Com01Err    ' 戻り値
        Dim ds As DataSet

        ReadPgHandle = -255

        ds = Nothing

        Try
            ' 初期処理
            PO_ErrMsg = "" ' エラーメッセージ initialize
            ' The id is trimmed first, so a blank or all-space id returns -255 with a message
            ' before any query runs.
            PI_PgId = Trim(PI_PgId)

            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Function
            End If

            sqlstr = "" '初期化

            'SQL文の設定
            sqlstr = sqlstr & "SELECT HWND "
            sqlstr = sqlstr & "FROM C14_ACTIVE_PG "
            sqlstr = sqlstr & "WHERE "
            sqlstr = sqlstr & " HWND <> 0 AND "
            ' Each of the three values has its single quotes doubled before being embedded in the
            ' SQL.
            sqlstr = sqlstr & " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            sqlstr = sqlstr & " TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            sqlstr = sqlstr & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            'SQL文の設定と実行
            ds = New DataSet
            iRtn = gcnnMain.ExecuteAdapter(sqlstr, ds, "")

            Select Case iRtn
                Case Com01Def.Com01Err.Ok
                    'なにもしない

                Case Com01Def.Com01Err.Inv
                    ReadPgHandle = 15
                    Exit Function

                Case Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                    Exit Function

            End Select

            ReadPgHandle = 0

        Catch ex As Exception
            'エラー処理
            Dim stFra As New StackTrace(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + stFra.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + stFra.GetFrame(0).GetMethod.Name

        Finally
            'DataSet開放
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

    End Function

    ''' <summary>
    ''' メニュー作成
    ''' </summary>
    ''' <remarks>2017.09.13</remarks>
    Private Sub SetMyTitleMenu()

        Dim strMsg As String = ""

        Try

            Dim gInpMen As ToolStripMenuItem
            Dim gSeigen As ToolStripMenuItem
            Dim gFontBig As ToolStripMenuItem
            Dim gFontSmall As ToolStripMenuItem
            Dim gWidthClear As ToolStripMenuItem

            Dim gnyuryokukei As ToolStripMenuItem
            Dim gKopi As ToolStripMenuItem
            Dim gDispCopy As ToolStripMenuItem

            ' Runs before the items below are appended, so these items follow whatever it places
            ' in titleMenu.
            FK01_SetTitleMenu(titleMenu)

            gnyuryokukei = New ToolStripMenuItem()
            gnyuryokukei.Text = "前伝票(&J)"
            titleMenu.Items.Add(gnyuryokukei)

            gKopi = New ToolStripMenuItem()
            gKopi.Text = "後伝票(&K)"
            titleMenu.Items.Add(gKopi)

            gInpMen = New ToolStripMenuItem()
            gInpMen.Text = "その他(&O)"
            titleMenu.Items.Add(gInpMen)

            gSeigen = New ToolStripMenuItem()
            gSeigen.Text = "得意先債権情報を表示(&U)"
            gInpMen.DropDownItems.Add(gSeigen)

            gFontBig = New ToolStripMenuItem()
            gFontBig.Text = "フォントサイズ大(&B)"
            gInpMen.DropDownItems.Add(gFontBig)

            gFontSmall = New ToolStripMenuItem()
            gFontSmall.Text = "フォントサイズ小(&S)"
            gInpMen.DropDownItems.Add(gFontSmall)

            gWidthClear = New ToolStripMenuItem()
            gWidthClear.Text = "明細列幅クリア(&W)"
            gInpMen.DropDownItems.Add(gWidthClear)

            gDispCopy = New ToolStripMenuItem()
            gDispCopy.Text = "画面コピー(&C)"
            titleMenu.Items.Add(gDispCopy)

            ' Wires TitleMenuItem_Click to every top-level ToolStripMenuItem and to its direct
            ' drop-down children; deeper levels are not wired. The "その他" parent also gets the
            ' handler, but its caption matches no Case, so clicking it only opens its drop-down.
            For i As Integer = 0 To titleMenu.Items.Count - 1
                If TypeOf titleMenu.Items(i) Is ToolStripMenuItem Then
                    AddHandler CType(titleMenu.Items(i), ToolStripMenuItem).Click, AddressOf Me.TitleMenuItem_Click

                    Dim tsmi As ToolStripMenuItem = CType(titleMenu.Items(i), ToolStripMenuItem)
                    For j As Integer = 0 To tsmi.DropDownItems.Count - 1
                        AddHandler tsmi.DropDownItems(j).Click, AddressOf Me.TitleMenuItem_Click
                    Next

                End If
            Next

        Catch ex As Exception
            Dim stFra As New StackTrace(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFra.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + stFra.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' TITLEメニュー項目クリック時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TitleMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim strMsg As String = ""

        Try

            ' Tagged items are treated as program ids and launched with a one-second wait cursor.
            ' Untagged items are matched by caption, so each Case string must equal its caption in
            ' SetMyTitleMenu exactly, including the accelerator.
            Dim tsmi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            If tsmi.Tag IsNot Nothing Then
                Me.Cursor = Cursors.WaitCursor
                FK01_OpenPg(CType(tsmi.Tag, String))
                System.Threading.Thread.Sleep(1000)
                Me.Cursor = Cursors.Default
            Else

                Select Case tsmi.Text

                    Case "得意先債権情報を表示(&U)"

                        Me.Cursor = Cursors.WaitCursor

                        Dim bFirstData As Boolean = True
                        ' A fresh structure and bFirstData = True are passed each time the credit
                        ' information is requested.
                        Dim tSaiken As New FK20.typFK20Saiken

                        GetSaikenInfo(bFirstData, tSaiken)

                        System.Threading.Thread.Sleep(1000)

                        Me.Cursor = Cursors.Default

                    Case "フォントサイズ大(&B)"
                        ' Steps the form font by one point, for example from 9 to 10. The new size
                        ' is applied and saved by ChangeFromSettei_FontSize.
                        ChangeFromSettei_FontSize(Me.Font.Size + 1.0F)

                    Case "フォントサイズ小(&S)"
                        ChangeFromSettei_FontSize(Me.Font.Size - 1.0F)

                    Case "明細列幅クリア(&W)"
                        SetspdWidthClear()

                    Case "前伝票(&J)"
                        ' 0 moves to the previous slip and 1 to the next slip.
                        MoveDenpyo(0)

                    Case "後伝票(&K)"
                        MoveDenpyo(1)

                    Case "画面コピー(&C)"
                        DispCopy()

                End Select

            End If

        Catch ex As Exception
            Dim stFra As New StackTrace(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFra.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + stFra.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' タイトルメニュー 環境設定の項目　スプレッドのフォントサイズを変更 click時
    ''' </summary>
    Private Sub ChangeFromSettei_FontSize(ByVal PI_fontSize As Single)

        Dim strMsg As String = ""

        Try

            ' The editor is closed and the active cell set to column Fld(0) of the current row
            ' before the font changes.
            HideEditor(True)

            DetailSpread.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(0).Retu)

            With Me.Font
                ' Only the family name is kept from the old font, so the style becomes Regular. A
                ' size of zero or less makes the Font constructor throw, and the Catch below
                ' reports it.
                Me.Font = New Font(.Name, PI_fontSize)
            End With

            ' Saves the new size under category "D06", the current user and key "FormFontSize",
            ' which is where ReadUnyo_Settei reads it back.
            FK01_WriteUnyoInfo("D06",
                               FK01.gstrInpMan, "FormFontSize", Me.Font.Size, "",
                               True, True, "", "", "", "")

        Catch ex As Exception
            Dim stFra As New StackTrace(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFra.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + stFra.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub DispCopy()
        Dim strMsg As String = ""
        Try

            ' The form itself is passed together with strMsg. Any message left in strMsg and any
            ' exception both end in the same dialog.
            Call SaveFormToExcel(Me, strMsg)

        Catch ex As Exception
            Dim stFra As New StackTrace(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFra.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + stFra.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub SetspdWidthClear()

        Dim strMsg As String = ""

        Try

            ' The notice comes first because the reset takes effect only after the screen is
            ' reopened. m_saveSpdWidth is cleared and the spdWidth key under this form's Name
            ' section of the program ini file is blanked.
            MessageBox.Show("保存されてる明細列幅をクリアして初期値に戻します。" & vbCrLf & "一旦伝票入力画面を終了して開きなおしてください", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            m_saveSpdWidth = False

            Com05_IniSet(gstrMyPgIniFullPath, Name, "spdWidth", "")

        Catch ex As Exception
            Dim stFra As New StackTrace(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFra.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + stFra.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' ログインユーザーの設定読込
    ''' </summary>
    Private Sub ReadUnyo_Settei()

        Dim strMsg As String = ""

        ' Reads every "D06" setting for the current user. Only FormFontSize is used, copied into
        ' g_Settei.FromFontSize; other keys are ignored.
        Dim UnyoInfoList As New List(Of FK01.gtypUnyoInfo)

        Try

            With g_Settei

                ' Even if this call reports a message in strMsg, the loop still runs over whatever
                ' was returned, and the message is shown in Finally.
                FK01.FK01_GetUnyoInfo("D06", FK01.gstrInpMan, "", UnyoInfoList, strMsg)

                For n As Integer = 0 To UnyoInfoList.Count - 1
                    Select Case UnyoInfoList(n).UNYO_KEY

                        Case "FormFontSize"
                            .FromFontSize = UnyoInfoList(n).UNYO_VAL

                    End Select
                Next

            End With


        Catch ex As Exception
            Dim stFra As New StackTrace(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + stFra.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + stFra.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

End Class
