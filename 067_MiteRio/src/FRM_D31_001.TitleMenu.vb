' Builds the form's title menu and routes every click on it to one handler, which tells items
' apart by Tag or by their exact Text. SetMyTitleMenu first lets FK01_SetTitleMenu fill titleMenu,
' then appends this form's own items, then wires handlers, so it should run once: each further
' call attaches the handler again. The handler handles the menu actions: slip navigation, font
' resize, column-width reset and screen copy. Font size is written under the key "FormFontSize",
' and ReadUnyo_Settei reads that same key back into g_Settei.
Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001


    Private Sub SetMyTitleMenu()
        Dim WK_MSG As String = ""
        Try

            Dim newTtlBtn_ As ToolStripMenuItem
            Dim newTtlBtn2_ As ToolStripMenuItem
            Dim newTtlBtn3_ As ToolStripMenuItem
            Dim newTtlBtn4_ As ToolStripMenuItem
            Dim newTtlBtn5_ As ToolStripMenuItem
            Dim newTtlBtn6_ As ToolStripMenuItem
            Dim newTtlBtn7_ As ToolStripMenuItem
            Dim newTtlBtn8_ As ToolStripMenuItem

            ' Runs before the items below are added, so any items it puts into titleMenu come
            ' first and get the click handler from the loop below.
            FK01.FK01_SetTitleMenu(titleMenu)

            'タイトルメニュー
            '前伝票
            newTtlBtn_ = New ToolStripMenuItem()
            ' The Text, including the "(&J)" mnemonic, is also the dispatch key in
            ' TitleMenuItem_Click, so changing it here means changing the matching Case there.
            newTtlBtn_.Text = "前伝票(&J)"
            titleMenu.Items.Add(newTtlBtn_)

            '後伝票
            newTtlBtn2_ = New ToolStripMenuItem()
            newTtlBtn2_.Text = "後伝票(&K)"
            titleMenu.Items.Add(newTtlBtn2_)


            'その他
            newTtlBtn3_ = New ToolStripMenuItem()
            newTtlBtn3_.Text = "その他(&O)"
            titleMenu.Items.Add(newTtlBtn3_)

            newTtlBtn4_ = New ToolStripMenuItem()
            newTtlBtn4_.Text = "仕入先債務情報を表示(&U)"
            ' Sub-items sit one level below その他, which is the depth the handler loop reaches.
            newTtlBtn3_.DropDownItems.Add(newTtlBtn4_)

            newTtlBtn5_ = New ToolStripMenuItem()
            newTtlBtn5_.Text = "フォントサイズ大(&B)"
            newTtlBtn3_.DropDownItems.Add(newTtlBtn5_)

            newTtlBtn6_ = New ToolStripMenuItem()
            newTtlBtn6_.Text = "フォントサイズ小(&S)"
            newTtlBtn3_.DropDownItems.Add(newTtlBtn6_)

            newTtlBtn7_ = New ToolStripMenuItem()
            newTtlBtn7_.Text = "明細列幅クリア(&W)"
            newTtlBtn3_.DropDownItems.Add(newTtlBtn7_)
            '画面コピー
            newTtlBtn8_ = New ToolStripMenuItem()
            newTtlBtn8_.Text = "画面コピー(&C)"
            titleMenu.Items.Add(newTtlBtn8_)

            'イベントプロシージャの設定
            Dim tBtn As ToolStripMenuItem
            Dim j As Integer
            ' Walks the top-level items and only their direct DropDownItems, so a third menu level
            ' would get no handler.
            For i As Integer = 0 To titleMenu.Items.Count - 1
                If TypeOf titleMenu.Items(i) Is ToolStripMenuItem Then
                    ' The その他 parent also gets the handler, but its Text matches no Case, so
                    ' clicking it only opens its drop-down.
                    AddHandler DirectCast(titleMenu.Items(i), ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click

                    tBtn = CType(titleMenu.Items(i), ToolStripMenuItem)
                    For j = 0 To tBtn.DropDownItems.Count - 1
                        AddHandler tBtn.DropDownItems(j).Click, AddressOf TitleMenuItem_Click
                    Next
                End If
            Next
        Catch ex As Exception
            ' The StackTrace is created inside the catch, so frame 0 is this method: the message
            ' names this class and method, not where the exception was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_MSG = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        Finally
            ' A message box appears only if the catch filled WK_MSG.
            If WK_MSG <> "" Then
                MessageBox.Show(WK_MSG, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub TitleMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim WK_MSG As String = ""

        Try
            Dim selectBtn_ As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

            ' Items created in this file set no Tag, so they skip this branch and reach the Select
            ' Case on Text.
            If (selectBtn_.Tag) IsNot Nothing Then
                Me.Cursor = Cursors.WaitCursor
                FK01.FK01_OpenPg(CStr(selectBtn_.Tag))
                ' Sleeps one second on the UI thread, keeping the wait cursor visible while
                ' FK01_OpenPg runs.
                System.Threading.Thread.Sleep(1000)
                Me.Cursor = Cursors.Default
            Else
                ' Matching is exact and case-sensitive on the full caption, so an item with the
                ' same Text from any source runs the same action.
                Select Case selectBtn_.Text
                    Case "仕入先債務情報を表示(&U)"
                        Me.Cursor = Cursors.WaitCursor
                        GetSaimuInfo()
                        System.Threading.Thread.Sleep(1000)
                        Me.Cursor = Cursors.Default
                    Case "フォントサイズ大(&B)"
                        ' Steps from the current size, for example 9 becomes 10 and is then
                        ' persisted as "10".
                        ChangeFromSettei_FontSize(Me.Font.Size + 1.0F)

                    Case "フォントサイズ小(&S)"
                        ' 9 becomes 8. Nothing here stops the size falling to 0. The Font
                        ' constructor then throws, and the catch reports it.
                        ChangeFromSettei_FontSize(Me.Font.Size - 1.0F)

                    Case "明細列幅クリア(&W)"
                        SetspdWidthClear()

                    Case "前伝票(&J)"
                        ' 0 is passed for 前伝票 and 1 for 後伝票.
                        MoveDenpyo(0)
                    Case "後伝票(&K)"
                        MoveDenpyo(1)
                    Case "画面コピー(&C)"
                        DispCopy()
                End Select
            End If

        Catch ex As Exception
            ' Restores the cursor, because an exception skips the Default reset inside the
            ' branches.
            Me.Cursor = Cursors.Default
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_MSG = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        Finally
            If WK_MSG <> "" Then
                MessageBox.Show(WK_MSG, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' フォームのフォントを設定からとってきたサイズに調整する
    ''' </summary>
    ''' <param name="PI_fontSize"></param>
    ''' <remarks></remarks>
    Private Sub ChangeFromSettei_FontSize(ByVal PI_fontSize As Single)
        Dim WK_MSG As String = ""

        Try

            '編集モードの場合抜ける
            HideEditor(True)

            ' Closes any open cell editor first, then puts the active cell on the current row at
            ' the first field's column before the form's font changes.
            spd1.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(0).Retu)

            Dim oldFont As Font = Me.Font
            ' Only the family name and new size are carried over, so the new Font has regular
            ' style whatever oldFont had.
            Me.Font = New Font(oldFont.Name, PI_fontSize)

            ' Stores the size as text for "D31" and the current user. ReadUnyo_Settei later
            ' converts it back with CSng.
            FK01.FK01_WriteUnyoInfo("D31", FK01.gstrInpMan, "FormFontSize", CStr(Me.Font.Size), "", True, True, "", "", "", "")

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_MSG = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        Finally
            If WK_MSG <> "" Then
                MessageBox.Show(WK_MSG, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    Private Sub DispCopy()
        Dim WK_MSG As String = ""
        Try

            ' WK_MSG is handed to the call. Any text it holds afterwards is shown by the Finally
            ' block, just like a caught exception.
            Com12.SaveFormToExcel(Me, WK_MSG)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_MSG = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        Finally
            If WK_MSG <> "" Then
                MessageBox.Show(WK_MSG, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 明細列幅のクリア用
    ''' </summary>
    Private Sub SetspdWidthClear()
        Dim WK_MSG As String = ""
        Try
            ' The notice is shown before the setting is cleared. As it says, the saved width stays
            ' in effect until the screen is reopened.
            MessageBox.Show("保存されてる明細列幅をクリアして初期値に戻します。" + vbCrLf + "一旦伝票入力画面を終了して開きなおしてください", Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Lowers the flag so the form knows no width is held in the ini file now.
            m_saveSpdWidth = False     'SpdWidth情報をIniに保持したか
            ' Writing an empty string under the form's Name section removes the saved widths
            ' without deleting the key.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", "")
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_MSG = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        Finally
            If WK_MSG <> "" Then
                MessageBox.Show(WK_MSG, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' フォントサイズ設定のみ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReadUnyo_Settei()
        Dim WK_MSG As String = ""
        ' Filled by FK01_GetUnyoInfo. If it returns nothing, the loop is skipped and FromFontSize
        ' keeps its current value.
        Dim strOutArray = New List(Of FK01.gtypUnyoInfo)
        Try
            With g_Settei
                'フォームのサイズ変更をするかしないか
                FK01.FK01_GetUnyoInfo("D31", FK01.gstrInpMan, "", strOutArray, WK_MSG)

                ' Only "FormFontSize" is used, and if it appears more than once the last entry
                ' wins. A value CSng cannot parse throws, and the message box reports it.
                For i As Integer = 0 To strOutArray.Count - 1
                    Select Case strOutArray(i).UNYO_KEY
                        Case "FormFontSize"
                            .FromFontSize = CSng(strOutArray(i).UNYO_VAL)
                    End Select
                Next
            End With
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_MSG = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        Finally
            If WK_MSG <> "" Then
                MessageBox.Show(WK_MSG, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub
End Class
