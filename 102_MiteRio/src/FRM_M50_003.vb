Option Explicit On

''' <summary>
''' 在庫設定の出力画面（在庫設定画面の F10 から開く）。指定した倉庫・商品範囲の在庫設定（倉庫別商品在庫マスタ）を、
''' インポート（FRM_M50_004）と同じ形式のタブ区切りテキスト（Shift_JIS）に書き出す。
''' 呼び出し元は txtSoukoCd・txtHinCdFrom・txtHinCdTo に値を入れ CdCheck してから ShowDialog する。
''' </summary>
Public Class FRM_M50_003

    '==================================================================================================
    '
    '   機能：ロード処理
    '
    '==================================================================================================
    Private Sub FRM_M50_003_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strErrMsg As String = ""
        Dim strPath As String = ""

        Try
            'ショートカットキー
            CtlDef.SetShortcuts(Me, GcShortcut1, {"txtSoukoCd", "txtHinCdFrom", "txtHinCdTo", "txtFilePath"}, True)

            '前回の出力先
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath", strPath) = 0 And strPath <> "" Then
                ' Restores the output path saved at closing, or leaves the box empty if none was
                ' saved or it could not be read.
                txtFilePath.Text = strPath
            Else
                txtFilePath.Text = ""
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '==================================================================================================
    '
    '   機能：フォームクローズ処理（出力先をiniファイルに保存）
    '
    '==================================================================================================
    Private Sub FRM_M50_003_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Whatever is in the box is saved on every close, including Cancel, Escape and a path that
        ' was never written to.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath", txtFilePath.Text)
    End Sub

    '==================================================================================================
    '
    '   機能：ファンクションキー制御処理
    '
    '==================================================================================================
    Private Sub FRM_M50_003_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape and F5 reuse the button handlers with empty arguments, so keys and buttons behave
        ' the same.
        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                btnCancel_Click(Nothing, Nothing)

            Case Keys.F5
                e.Handled = True
                btnOK_Click(Nothing, Nothing)
        End Select

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    '==================================================================================================
    '
    '   機能：出力ボタンクリック処理
    '
    '==================================================================================================
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim strErrMsg As String = ""
        Dim M_Data As New List(Of CLS_M52_Hin.gtypSoukoHin)
        Dim M_Ret As Integer

        Try
            ' The warehouse is required, but either end of the product range may be empty.
            If txtSoukoCd.Text = "" Then
                strErrMsg = "倉庫を指定してください"
                Me.ActiveControl = txtSoukoCd
                Exit Try
            End If

            If txtHinCdFrom.Text <> "" And txtHinCdTo.Text <> "" Then
                ' The codes are compared as text, not as numbers. Example: "9" > "10" is True, so
                ' From "9" with To "10" is rejected. The check runs only when both ends are
                ' filled.
                If txtHinCdFrom.Text > txtHinCdTo.Text Then
                    strErrMsg = "商品の範囲指定が不正です"
                    Me.ActiveControl = txtHinCdTo
                    Exit Try
                End If
            End If

            ' The trimmed path is written back so that the same value is used for writing and is
            ' saved at closing.
            txtFilePath.Text = Trim(txtFilePath.Text)
            If txtFilePath.Text = "" Then
                strErrMsg = "出力するファイルを指定してください"
                Me.ActiveControl = txtFilePath
                Exit Try
            End If

            ' Both ends of the range are passed as entered, empty or not. On a negative result
            ' strErrMsg already holds the text shown by Finally.
            M_Ret = m_clsHin.GetSoukoHin(txtHinCdFrom.Text, txtHinCdTo.Text, txtSoukoCd.Text, M_Data, strErrMsg)
            If M_Ret < 0 Then
                Exit Try
            End If
            If M_Data.Count = 0 Then
                strErrMsg = "出力するデータがありません"
                Exit Try
            End If

            ' インポートの項目順：倉庫コード、商品コード、寸法１、寸法２、寸法３、長さ、最低在庫員数、最大在庫員数
            Using sw As New System.IO.StreamWriter(txtFilePath.Text, False, System.Text.Encoding.GetEncoding("Shift_JIS"))
                ' False means an existing file is overwritten. Each record is one tab-separated
                ' line with trimmed codes and numbers converted by CStr. SUNPOU_4 goes in the
                ' position the import reads as the length.
                For Each M_Rec As CLS_M52_Hin.gtypSoukoHin In M_Data
                    sw.WriteLine(Trim(M_Rec.SOUKO_CD) & vbTab & Trim(M_Rec.HIN_CD) _
                                 & vbTab & CStr(M_Rec.SUNPOU_1) & vbTab & CStr(M_Rec.SUNPOU_2) _
                                 & vbTab & CStr(M_Rec.SUNPOU_3) & vbTab & CStr(M_Rec.SUNPOU_4) _
                                 & vbTab & CStr(M_Rec.SAITEI_ZAI_SUR) & vbTab & CStr(M_Rec.SAIDAI_ZAI_SUR))
                Next
            End Using

            ' The log is written only after the file is complete, recording the warehouse and the
            ' range as entered.
            FK01.FK01_WriteOpeLog("出力", "在庫設定" _
                & ", 倉庫コード:" & txtSoukoCd.Text _
                & ", 商品コード:" & txtHinCdFrom.Text & " ～ " & txtHinCdTo.Text)

            MessageBox.Show(M_Data.Count & "件　出力しました", "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Closing with OK also runs FormClosing, which saves the path just used.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '==================================================================================================
    '
    '   機能：参照ボタンクリック処理
    '
    '==================================================================================================
    Private Sub btnSansyo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSansyo.Click

        Dim strFolderPath As String = ""
        Dim strFile As String = ""

        ' The current path is split so the dialog opens in its folder with its file name. With no
        ' folder it starts in the program's temp folder.
        Com05.Com05_PathSeparate(Trim(txtFilePath.Text), strFolderPath, strFile)

        sfd.FileName = strFile
        If strFolderPath <> "" Then
            sfd.InitialDirectory = strFolderPath
        Else
            sfd.InitialDirectory = FK01.gstrMyTmpDirNm
        End If
        sfd.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        sfd.FilterIndex = 1
        sfd.Title = "出力するファイルを指定してください"
        ' The process's current directory is restored after the dialog closes.
        sfd.RestoreDirectory = True

        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtFilePath.Text = sfd.FileName
        End If

    End Sub

    ''' <summary>
    ''' 商品コード（終了）が空なら開始コードをコピー（在庫設定画面と同じ）
    ''' </summary>
    Private Sub txtHinCdFrom_Validated(sender As Object, e As System.EventArgs) Handles txtHinCdFrom.Validated
        ' Filling only the start code gives a range of one code. Example: From "H001" with To
        ' empty becomes H001 to H001. CdCheck then updates the To field for the copied code.
        If txtHinCdTo.Text = "" Then
            txtHinCdTo.Text = txtHinCdFrom.Text
            txtHinCdTo.CdCheck()
        End If
    End Sub

End Class
