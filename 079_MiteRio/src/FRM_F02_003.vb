''' <summary>
''' Imports opening stock from a tab-separated Shift_JIS text file. Each line is checked against the
''' warehouse and product masters and against numeric ranges, and the accepted rows go to
''' Write_R31_SOUKO_HIN. Load restores the last file path and the skip-first-line checkbox from the
''' ini file and fills ListView1 with the expected column layout; FormClosing saves both back and
''' disposes the master datasets. btnOK_Click (also reached by F5) checks that the file exists and
''' then calls ZaikoKaisiImport. ZaikoKaisiImport loads m_soukoDs and m_hinDs with primary keys
''' before reading lines, because ErrCheck looks codes up in them, and one failing line aborts the
''' import before anything is written.
''' </summary>
Public Class FRM_F02_003
    Private m_ExcelType As System.Type = Nothing
    ''' <summary>
    ''' Product master, loaded on each import and keyed case-sensitively on HIN_CD so ErrCheck can
    ''' Find codes; disposed when the form closes.
    ''' </summary>
    Private m_hinDs As DataSet
    ''' <summary>
    ''' Warehouse master, keyed the same way on SOUKO_CD for ErrCheck's lookups and disposed on
    ''' closing.
    ''' </summary>
    Private m_soukoDs As DataSet
    ''' <summary>
    ''' Progress dialog, created at the start of each import and always closed in ZaikoKaisiImport's
    ''' Finally.
    ''' </summary>
    Private m_frmSyori As FRM_COM09_001 = Nothing

    Private Sub FRM_F02_003_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ErrMsg As String = ""
        Dim wrkStr As String = ""

        Try

            SetShortcuts(Me, GcShortcut1, {"txtFilePath"}, True)

            ' The stored path is used only when the ini read returns 0 and the value is non-empty;
            ' otherwise the box starts empty.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "FilePath", wrkStr) = 0 And wrkStr <> "" Then
                txtFilePath.Text = wrkStr
            Else
                txtFilePath.Text = ""
            End If

            ' Only the exact value "1" checks the box, which is what FormClosing writes for a
            ' checked state.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "From2", wrkStr) = 0 And wrkStr = "1" Then
                chkFrom2.Checked = True
            Else
                chkFrom2.Checked = False
            End If

            Dim lvitem As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"あああ", "iiii"}, -1)

            ListView1.Items.Clear()

            ' These rows describe the nine fields in the same order ErrCheck reads them (index 0
            ' to 8), and the ranges shown mirror ErrCheck's limits, so a change to one needs the
            ' same change in the other.
            lvitem = New System.Windows.Forms.ListViewItem(New String() {"倉庫コード", "○", "登録済みの倉庫コードを指定してください"}, -1)
            ListView1.Items.Add(lvitem)

            lvitem = New System.Windows.Forms.ListViewItem(New String() {"商品コード", "○", "登録済みの商品コードを指定してください"}, -1)
            ListView1.Items.Add(lvitem)

            lvitem = New System.Windows.Forms.ListViewItem(New String() {"寸法１", "○", 0.0 & "～" & 999999.99 & " の範囲で指定してください"}, -1)
            ListView1.Items.Add(lvitem)

            lvitem = New System.Windows.Forms.ListViewItem(New String() {"寸法２", "○", 0.0 & "～" & 999999.99 & " の範囲で指定してください"}, -1)
            ListView1.Items.Add(lvitem)

            lvitem = New System.Windows.Forms.ListViewItem(New String() {"寸法３", "○", 0.0 & "～" & 999999.99 & " の範囲で指定してください。寸法３を使用しない場合は0を指定してください"}, -1)
            ListView1.Items.Add(lvitem)

            lvitem = New System.Windows.Forms.ListViewItem(New String() {"長さ", "○", 0.0 & "～" & 999999.99 & " の範囲で指定してください"}, -1)
            ListView1.Items.Add(lvitem)

            lvitem = New System.Windows.Forms.ListViewItem(New String() {"開始員数", "○", -9999999D & "～" & 9999999D & " の範囲で指定してください"}, -1)
            ListView1.Items.Add(lvitem)

            lvitem = New System.Windows.Forms.ListViewItem(New String() {"開始重量", "○", -9999999D & "～" & 9999999D & " の範囲で指定してください"}, -1)
            ListView1.Items.Add(lvitem)

            lvitem = New System.Windows.Forms.ListViewItem(New String() {"開始金額", "○", -9999999999D & "～" & 9999999999D & " の範囲で指定してください"}, -1)
            ListView1.Items.Add(lvitem)

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message names this form class and
            ' method; the Finally block shows it.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Runs however the form closes (Cancel, Escape, or after a successful import), so the path and
    ''' checkbox are saved even after a failed import.
    ''' </summary>
    Private Sub FRM_F02_003_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '前回値を保存
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "FilePath", txtFilePath.Text)

        If chkFrom2.Checked = True Then
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "From2", "1")
        Else
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "From2", "0")
        End If

        ' Each Dispose sits in its own Try with errors ignored, so a failure cannot block closing.
        Try
            If m_hinDs IsNot Nothing Then
                m_hinDs.Dispose()
                m_hinDs = Nothing
            End If
        Catch ex As Exception

        End Try

        Try
            If m_soukoDs IsNot Nothing Then
                m_soukoDs.Dispose()
                m_soukoDs = Nothing
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub FRM_F02_003_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                ' The handlers are called with Nothing arguments; they do not read sender or e.
                btnCancel_Click(Nothing, Nothing)
            Case Keys.F5
                e.Handled = True
                btnOK_Click(Nothing, Nothing)
            Case Keys.Enter
                Dim vActiveCtlName As String = Me.ActiveControl.Name 'ｶﾚﾝﾄｺﾝﾄﾛｰﾙを取得()
                Select Case vActiveCtlName
                    Case "txtFilePath"
                        e.Handled = True
                        ' Enter in an empty path box opens the file dialog; with a path it moves
                        ' focus to the checkbox. Enter on other controls is left alone.
                        If Trim(txtFilePath.Text) = "" Then
                            btnSansyo_Click(Nothing, Nothing)
                        Else
                            Me.ActiveControl = chkFrom2
                        End If
                End Select

        End Select
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim ErrMsg As String = ""

        Try
            ' The trimmed path is written back so the existence check and the import both see the
            ' same text.
            txtFilePath.Text = Trim(txtFilePath.Text)
            ' A non-zero result means the file was not found; Exit Sub inside Try still runs
            ' Finally, which shows the message.
            If Com05_CheckFileExist(txtFilePath.Text, False) <> 0 Then
                ErrMsg = "指定されたファイルがありません"
                Me.ActiveControl = txtFilePath
                Exit Sub

            End If

            ' A negative result keeps the form open and Finally shows PO_ErrMsg; success closes
            ' the form, which triggers FormClosing to save the settings.
            If ZaikoKaisiImport(txtFilePath.Text, ErrMsg) < 0 Then
                Exit Sub
            Else
                Me.Close()

            End If

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
    ''' <summary>
    ''' 開始在庫ファイルを取り込み
    ''' </summary>
    ''' <param name="PI_FilePath">ファイルパス</param>
    Private Function ZaikoKaisiImport(ByVal PI_FilePath As String, ByRef PO_ErrMsg As String) As Integer
        ' The result stays -255 on every early exit; only the last step after a successful write
        ' sets 0, and PO_ErrMsg then carries the reason.
        ZaikoKaisiImport = -255
        Dim sr As System.IO.StreamReader = Nothing
        Dim rec As Integer
        Dim singleLine As String
        Dim splLine() As String

        Try
            PO_ErrMsg = ""

            ' CountUp and DoEvents let the dialog repaint and register a Cancel click, which is
            ' checked here once before the masters are read.
            m_frmSyori = New FRM_COM09_001(Me, True, {"インポート処理中"})
            m_frmSyori.SetBarValue(10000, 0, 0)
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function

            End If

            m_hinDs = New DataSet
            ' A negative result aborts the import, and the read fills PO_ErrMsg.
            If Read_M52_HIN(m_hinDs, PO_ErrMsg) < 0 Then
                Exit Function

            End If
            'ﾌﾟﾗｲﾏﾘｰｷｰ設定
            m_hinDs.Tables(0).CaseSensitive = True
            ' ErrCheck's Rows.Find needs this primary key; CaseSensitive True makes "a01" and
            ' "A01" different codes.
            m_hinDs.Tables(0).PrimaryKey = New DataColumn() {m_hinDs.Tables(0).Columns("HIN_CD")}

            m_soukoDs = New DataSet
            If Read_M50_SOUKO(m_soukoDs, PO_ErrMsg) < 0 Then
                Exit Function

            End If
            'ﾌﾟﾗｲﾏﾘｰｷｰ設定
            m_soukoDs.Tables(0).CaseSensitive = True
            m_soukoDs.Tables(0).PrimaryKey = New DataColumn() {m_soukoDs.Tables(0).Columns("SOUKO_CD")}


            ' dt is the table handed to Write_R31_SOUKO_HIN; its column names must match those
            ' ErrCheck assigns.
            Dim dt As DataTable = New DataTable()
            dt.Columns.Add("DEL_CHECK", GetType(Boolean))
            dt.Columns.Add("SOUKO_CD", GetType(String))
            dt.Columns.Add("HIN_CD", GetType(String))
            dt.Columns.Add("SUNPOU_1", GetType(Decimal))
            dt.Columns.Add("SUNPOU_2", GetType(Decimal))
            dt.Columns.Add("SUNPOU_3", GetType(Decimal))
            dt.Columns.Add("SUNPOU_4", GetType(Decimal))
            dt.Columns.Add("NAGASA", GetType(Decimal))
            dt.Columns.Add("SUR", GetType(Decimal))
            dt.Columns.Add("JUR", GetType(Decimal))
            dt.Columns.Add("ZEIOFF", GetType(Decimal))

            sr = New System.IO.StreamReader(txtFilePath.Text, System.Text.Encoding.GetEncoding("shift_jis"))
            rec = 0
            ' A row is created for every line, including a skipped first line, but it is added
            ' only after ErrCheck accepts it.
            While Not sr.EndOfStream
                Dim drRec As DataRow = dt.NewRow

                singleLine = sr.ReadLine()
                rec += 1

                If Not (rec = 1 And chkFrom2.Checked = True) Then
                    splLine = Split(singleLine, vbTab)
                    If ErrCheck(splLine, drRec, PO_ErrMsg) < 0 Then
                        ' The physical line number is prefixed, so a bad third line reports "3行目
                        ' ..." followed by ErrCheck's message.
                        PO_ErrMsg = rec & "行目 " & PO_ErrMsg
                        Exit Function

                    End If

                    dt.Rows.Add(drRec)
                End If

                '途中経過
                m_frmSyori.CountUp(0)
                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function

                End If
            End While

            ' The reader is closed before the database write; Finally closes it again only if an
            ' earlier exit left it open.
            sr.Close() : sr = Nothing

            '開始在庫登録
            Call FK01_WriteOpeLog("インポート", "")
            If Write_R31_SOUKO_HIN(dt, PO_ErrMsg) < 0 Then
                Exit Function

            End If

            m_frmSyori.SetBarValue(10000, 0, 10000)

            ' rec includes the skipped header when the box is checked, hence the subtraction of
            ' one.
            If chkFrom2.Checked = True Then
                MessageBox.Show(rec - 1 & "行　インポートしました", "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(rec & "行　インポートしました", "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ZaikoKaisiImport = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' An exception leaves the result at -255 with the message, class and method name in
            ' PO_ErrMsg.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' Each cleanup has its own Try so that a failure closing the reader cannot stop the
            ' progress dialog from closing; Finally runs on every exit path.
            Try
                If sr IsNot Nothing Then
                    sr.Close() : sr = Nothing
                End If
            Catch ex As Exception

            End Try
            Try
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

    End Function

    '--------------------------------------------------------------------------------------
    '　機能：取込んだファイルの関連チェック
    '　引数：I　:PI_OneLine		   = 取込みファイルの行
    '　　　：O　:PO_dr          = 取込みファイルの行から設定される在庫データ
    '　　　：O　:PO_ErrMsg		   = ErrMsg
    '　戻値：0 = 正常　
    '　　　：−1以下 = エラー
    '--------------------------------------------------------------------------------------
    Private Function ErrCheck(ByRef PI_OneLine() As String, ByRef PO_dr As DataRow, ByRef PO_ErrMsg As String) As Integer
        ' The result stays -255 until all nine fields pass; PO_ErrMsg then holds the first failure
        ' found.
        ErrCheck = -255				    '関数戻り値初期化（システムエラー）
        Dim wrkStr As String

        Try
            PO_ErrMsg = ""

            ' UBound below 8 means fewer than nine fields, e.g. "S1<tab>H1<tab>1<tab>2" has UBound
            ' 3 and is rejected; fields after index 8 are ignored.
            If UBound(PI_OneLine) < 8 Then
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Function
            End If

            ' Fields are checked in file order and the first failure returns, so only one error
            ' per line is ever reported. Trimming means surrounding spaces do not affect code
            ' lookups or parsing.
            For idx = 0 To 8
                wrkStr = Trim(PI_OneLine(idx))
                ' 0 is stored into a Boolean column, so the row is always marked False for
                ' DEL_CHECK.
                PO_dr("DEL_CHECK") = 0

                Select Case idx
                    Case 0 '倉庫コード

                        ' Find uses the SOUKO_CD primary key set in ZaikoKaisiImport, and matches
                        ' case-sensitively.
                        If m_soukoDs.Tables(0).Rows.Find(wrkStr) Is Nothing Then
                            PO_ErrMsg = "倉庫コード[" & wrkStr & "]は登録されていません"
                            Exit Function

                        End If

                        PO_dr("SOUKO_CD") = wrkStr

                    Case 1 '商品コード

                        ' Only presence in m_hinDs is tested here; which products that table holds
                        ' depends on what Read_M52_HIN loaded.
                        If m_hinDs.Tables(0).Rows.Find(wrkStr) Is Nothing Then
                            PO_ErrMsg = "商品コード[" & wrkStr & "]は在庫管理＝不要、あるいはLOT商品で登録されているか、もしくは商品ﾏｽﾀに登録されていません"
                            Exit Function

                        End If

                        PO_dr("HIN_CD") = wrkStr
                    Case 2 '寸法１
                        Dim d As Decimal = New Decimal

                        ' TryParse with the current culture: "12.5" passes, while "abc" or an
                        ' empty field fails.
                        If Decimal.TryParse(wrkStr, d) = False Then
                            PO_ErrMsg = "寸法１が数値ではありません"
                            Exit Function
                        Else
                            ' The bounds are inclusive: 999999.99 is accepted, while 1000000 and
                            ' -0.01 are rejected.
                            If d < 0.0 Or d > 999999.99 Then
                                PO_ErrMsg = "寸法１が" & 0.0 & "～" & 999999.99 & " の範囲外です"
                                Exit Function
                            Else
                                PO_dr("SUNPOU_1") = d
                            End If
                        End If

                    Case 3 '寸法２
                        Dim d As Decimal = New Decimal

                        If Decimal.TryParse(wrkStr, d) = False Then
                            PO_ErrMsg = "寸法２が数値ではありません"
                            Exit Function
                        Else
                            If d < 0.0 Or d > 999999.99 Then
                                PO_ErrMsg = "寸法２が" & 0.0 & "～" & 999999.99 & " の範囲外です"
                                Exit Function
                            Else
                                PO_dr("SUNPOU_2") = d
                            End If
                        End If
                    ' A value of 0 is how a line marks dimension 3 as unused, as the ListView text
                    ' tells users.
                    Case 4 '寸法３
                        Dim d As Decimal = New Decimal

                        If Decimal.TryParse(wrkStr, d) = False Then
                            PO_ErrMsg = "寸法３が数値ではありません"
                            Exit Function
                        Else
                            If d < 0.0 Or d > 999999.99 Then
                                PO_ErrMsg = "寸法３が" & 0.0 & "～" & 999999.99 & " の範囲外です"
                                Exit Function
                            Else
                                PO_dr("SUNPOU_3") = d
                            End If
                        End If
                    Case 5 '長さ
                        Dim d As Decimal = New Decimal

                        If Decimal.TryParse(wrkStr, d) = False Then
                            PO_ErrMsg = "長さが数値ではありません"
                            Exit Function
                        Else
                            If d < 0.0 Or d > 999999.99 Then
                                PO_ErrMsg = "長さが" & 0.0 & "～" & 999999.99 & " の範囲外です"
                                Exit Function
                            Else
                                ' The length value fills both SUNPOU_4 and NAGASA; the file has no
                                ' separate fourth-dimension field.
                                PO_dr("SUNPOU_4") = d
                                PO_dr("NAGASA") = d
                            End If

                        End If

                    Case 6 '開始員数
                        Dim d As Decimal = New Decimal

                        If Decimal.TryParse(wrkStr, d) = False Then
                            PO_ErrMsg = "開始員数が数値ではありません"
                            Exit Function
                        Else
                            ' Inclusive limits of plus or minus 9999999, so negative opening
                            ' counts are accepted.
                            If d < -9999999 Or d > 9999999 Then
                                PO_ErrMsg = "開始員数が" & -9999999D & "～" & 9999999D & " の範囲外です"
                                Exit Function
                            Else
                                PO_dr("SUR") = d

                            End If
                        End If
                    Case 7 '開始重量
                        Dim d As Decimal = New Decimal

                        If Decimal.TryParse(wrkStr, d) = False Then
                            PO_ErrMsg = "開始重量が数値ではありません"
                            Exit Function
                        Else
                            If d < -9999999 Or d > 9999999 Then
                                PO_ErrMsg = "開始重量が" & -9999999D & "～" & 9999999D & " の範囲外です"
                                Exit Function
                            Else
                                PO_dr("JUR") = d
                            End If
                        End If
                    Case 8 '開始金額
                        Dim d As Decimal = New Decimal

                        If Decimal.TryParse(wrkStr, d) = False Then
                            PO_ErrMsg = "開始金額が数値ではありません"
                            Exit Function
                        Else
                            ' The amount range is plus or minus 9999999999 inclusive, and the
                            ' value is stored in ZEIOFF.
                            If d < -9999999999D Or d > 9999999999D Then
                                PO_ErrMsg = "開始金額が" & -9999999999D & "～" & 9999999999D & " の範囲外です"
                                Exit Function
                            Else
                                PO_dr("ZEIOFF") = d
                            End If
                        End If
                End Select
            Next

            ErrCheck = 0					                  '関数戻り値設定

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' An unexpected error, for example a missing column name, is returned as a message
            ' with the result left at -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        End Try

    End Function

    '========================== ﾒｿｯﾄﾞ分 ====================================================================
    Private Sub btnSansyo_Click(sender As Object, e As EventArgs) Handles btnSansyo.Click
        Dim fPath As String = ""
        Dim flNm As String = ""

        ' The current path is split so the dialog reopens at the last folder with the last file
        ' name; with no folder it falls back to gstrMyTmpDirNm.
        Call Com05_PathSeparate(Trim(txtFilePath.Text), fPath, flNm)
        ofd.FileName = flNm
        If fPath <> "" Then
            ofd.InitialDirectory = fPath
        Else
            ofd.InitialDirectory = gstrMyTmpDirNm
        End If
        ofd.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        ofd.FilterIndex = 1
        ofd.Title = "インポートファイルを選択してください"
        ' RestoreDirectory puts the process's current directory back after the dialog closes.
        ofd.RestoreDirectory = True

        ' The path is replaced only on OK; Cancel leaves the text box as it was.
        If ofd.ShowDialog() = DialogResult.OK Then
            txtFilePath.Text = ofd.FileName
        End If

    End Sub

End Class
