' Lets the user pick a text file to import for warehouse registration and hands its path back to
' the caller. On load, the last path saved in the program's ini file is restored, and a list
' describing each required import column and its allowed range is filled in. OK checks that the
' file exists, stores the trimmed path in MDL_M50_Main.m_InpfilePath, sets DialogResult to OK and
' closes. Every close, including Cancel and Escape, writes the current path back to the same ini
' key so it is offered next time.
Option Explicit On


Public Class FRM_M50_004

    Private m_ExcelType As Type = Nothing

    Private m_hinDs As DataSet
    Private m_soukoDs As DataSet

    Private m_frmSyori As FRM_COM09_001 = Nothing

    '==================================================================================================
    '
    '   機能：ロード処理
    '
    ' 　引数：なし
    '
    ' 戻り値：なし
    '
    '==================================================================================================
    Private Sub FRM_M50_004_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strErrMsg As String = ""
        Dim strPath As String = ""

        Try
            'ショートカットキー
            CtlDef.SetShortcuts(Me, GcShortcut1, {"txtFilePath"}, True)

            ' The saved path is restored only when the ini read returns 0 and the value is
            ' non-empty; because And is used rather than AndAlso, both conditions are always
            ' evaluated.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath", strPath) = 0 And strPath <> "" Then
                txtFilePath.Text = strPath
            Else
                txtFilePath.Text = ""

            End If


            Dim item As New ListViewItem({"あああ", "iiii"}, -1) '配列で一括指定

            ListView1.Items.Clear()

            ' Each row lists a column name, a required mark and the rule for that column, in the
            ' order the import expects them.
            Dim Item1 As ListViewItem = New ListViewItem(New String() {"倉庫コード", "○", "登録済みの倉庫コードを指定してください"}, -1)
            ListView1.Items.Add(Item1)
            Dim Item2 As ListViewItem = New ListViewItem(New String() {"商品コード", "○", "登録済みの商品コードを指定してください"}, -1)
            ListView1.Items.Add(Item2)
            ' The numeric bounds are concatenated as text, so with the usual culture settings the
            ' rule reads "0～999999.99 の範囲で指定してください", since 0.0 renders as "0".
            Dim Item3 As ListViewItem = New ListViewItem(New String() {"寸法１", "○", 0.0 & "～" & 999999.99 & " の範囲で指定してください"}, -1)
            ListView1.Items.Add(Item3)
            Dim Item4 As ListViewItem = New ListViewItem(New String() {"寸法２", "○", 0.0 & "～" & 999999.99 & " の範囲で指定してください"}, -1)
            ListView1.Items.Add(Item4)
            Dim Item5 As ListViewItem = New ListViewItem(New String() {"寸法３", "○", 0.0 & "～" & 999999.99 & " の範囲で指定してください"}, -1)
            ListView1.Items.Add(Item5)
            Dim Item6 As ListViewItem = New ListViewItem(New String() {"長さ", "○", 0.0 & "～" & 999999.99 & " の範囲で指定してください"}, -1)
            ListView1.Items.Add(Item6)

            ' The Decimal literals render as "-9999999～9999999"; the leading plus sign does not
            ' appear in the text.
            Dim Item7 As ListViewItem = New ListViewItem(New String() {"最低在庫員数", "○", -9999999D & "～" & +9999999D & " の範囲で指定してください"}, -1)
            ListView1.Items.Add(Item7)

            Dim Item8 As ListViewItem = New ListViewItem(New String() {"最大在庫員数", "○", -9999999D & "～" & +9999999D & " の範囲で指定してください"}, -1)
            ListView1.Items.Add(Item8)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            ' Exit Sub inside Catch still runs Finally, which is where the error text is shown.
            Exit Sub

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Exit Sub

    End Sub
    '==================================================================================================
    '
    '   機能：フォームクロース前処理（中断チェック・アプリのクローズ処理）
    '
    ' 　引数：なし
    '
    ' 戻り値：なし
    '
    '==================================================================================================
    Private Sub FRM_M50_004_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        '入力内容をiniファイルに保存
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath", txtFilePath.Text)

        ' Each dataset is disposed in its own Try, so a failure on one does not stop the other
        ' from being released.
        Try
            If Not m_hinDs Is Nothing Then
                m_hinDs.Dispose()
                m_hinDs = Nothing
            End If
        Catch ex As Exception

        End Try

        Try
            If Not m_soukoDs Is Nothing Then
                m_soukoDs.Dispose()
                m_soukoDs = Nothing
            End If
        Catch ex As Exception

        End Try


    End Sub
    '==================================================================================================
    '
    '   機能：ファンクションキー制御処理
    '
    ' 　引数：なし
    '
    ' 戻り値：なし
    '
    '==================================================================================================
    Private Sub FRM_M50_004_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                btnCancel_Click(Nothing, Nothing)

            Case Keys.F5
                e.Handled = True
                btnOK_Click(Nothing, Nothing)

            ' Enter on the path box opens the browse dialog only when the box is empty; otherwise
            ' the key is consumed and nothing happens.
            Case Keys.Enter

                Select Case Me.ActiveControl.Name
                    Case "txtFilePath"       'ファイルパス入力欄
                        e.Handled = True
                        If Trim(txtFilePath.Text) = "" Then
                            '参照ボタン押下処理
                            btnSansyo_Click(Nothing, Nothing)
                        End If

                    Case Else

                End Select

        End Select

    End Sub
    '==================================================================================================
    '
    '   機能：キャンセルボタンクリック処理
    '
    ' 　引数：なし
    '
    ' 戻り値：なし
    '
    '==================================================================================================
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim strErrMsg As String = ""

        Try

            ' The box is trimmed before the check, so the user sees the exact path that was tested
            ' and stored.
            txtFilePath.Text = Trim(txtFilePath.Text)

            ' A non-zero result is treated as a missing file; focus returns to the path box and
            ' Finally shows the message.
            If Com05.Com05_CheckFileExist(txtFilePath.Text, False) <> 0 Then
                strErrMsg = "指定されたファイルがありません"
                Me.ActiveControl = txtFilePath
                Exit Sub
            End If

            Me.DialogResult = System.Windows.Forms.DialogResult.OK



            ' The caller reads this module-level field after the dialog closes with OK, because
            ' the form itself does not return the path.
            MDL_M50_Main.m_InpfilePath = txtFilePath.Text.Trim

            Me.Close()

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Sub

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Exit Sub
    End Sub
    '==================================================================================================
    '
    '   機能：参照ボタンクリック処理
    '
    ' 　引数：なし
    '
    ' 戻り値：なし
    '
    '==================================================================================================
    Private Sub btnSansyo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSansyo.Click

        Dim strFolderPath As String = ""
        Dim strFile As String = ""


        ' The current text is split into folder and file name to seed the dialog. For example,
        ' "C:\data\in.txt" opens in C:\data with in.txt preselected.
        Com05.Com05_PathSeparate(Trim(txtFilePath.Text), strFolderPath, strFile)

        ofd.FileName = strFile

        If strFolderPath <> "" Then
            ofd.InitialDirectory = strFolderPath
        Else
            ' When the box holds no folder, the dialog starts in the program's temporary
            ' directory.
            ofd.InitialDirectory = FK01.gstrMyTmpDirNm
        End If

        ofd.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"

        ofd.FilterIndex = 1
        ofd.Title = "インポートファイルを選択してください"
        ' RestoreDirectory puts the process's current directory back after the dialog closes, so
        ' browsing does not change relative path resolution elsewhere.
        ofd.RestoreDirectory = True

        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then

            txtFilePath.Text = ofd.FileName


        End If
    End Sub

End Class
