' Imports a tab-separated, Shift_JIS inventory count file for one count date and one warehouse,
' and writes it as slips (headers with detail rows) through CLS_D41_Nsk. btnOK_Click validates the
' form, opens the FRM_COM09_001 progress form in m_frmSyori and calls one of two paths: TanaImport
' builds slips straight from the file lines, while, with radInpNotData_Creat, FncMakeWk_All and
' TanaImportInpNotData_Creat first pass the lines to FncUpdateWK and then build slips from the
' rows GetTanaWK returns. Both paths run every data line through ErrCheck, which normalizes
' columns in place, and reject repeated key combinations. MakeTanaHD and MakeTanaBD fill each
' header and detail row, and the AutoCalc_ routines derive weight and length. Rows go to
' InsertOneDenpyo in slips of at most 256, and the file path, header option, count date and
' missing-data option persist between Load and FormClosing.
Option Explicit On

Imports System.Windows.Forms

Public Class FRM_D51_002

#Region "フォーム変数定数"
    ''' <summary>
    ''' Screen title used as the caption of the date-mismatch question and of the AutoCalc_
    ''' routines' messages; the other message boxes use a fixed caption instead.
    ''' </summary>
    Const C_GAMEN_NAME As String = "棚卸インポート"
    ''' <summary>
    ''' Progress form shared by btnOK_Click and both import functions; each import function closes
    ''' it and sets it to Nothing in its own Finally block, so btnOK_Click's Finally only has a form
    ''' to close when it exits before an import function is entered.
    ''' </summary>
    Dim m_frmSyori As FRM_COM09_001
#End Region

#Region "フォームイベント"

    'フォームロード
    Private Sub FRM_D51_002_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any exception in Load becomes this text, naming the form type and method, and is shown
        ' once from the Finally block.
        Dim strMsg As String = ""
        Dim strWork As String = ""

        ' Reused for each row of the column guide shown in ListView1.
        Dim s As ListViewItem '2020/3/3

        Try

            'ショートカットキー登録
            Call CtlDef.SetShortcuts(Me, GcShortcut1, {"txtFilePath"}, True)

            ' Each setting is read from the section named after this form; a nonzero return or an
            ' empty value falls back to a default, here an empty path.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath", strWork) = 0 And strWork <> "" Then
                txtFilePath.Text = strWork
            Else
                txtFilePath.Text = ""
            End If

            ' FormClosing stores "1" or "0"; only "1" ticks the box that makes both import paths
            ' skip the first file line as a header.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "From2", strWork) = 0 And strWork = "1" Then
                chkFrom2.Checked = True
            Else
                chkFrom2.Checked = False
            End If

            ' With no saved count date, the default is the current yyyyMM followed by the third
            ' and fourth characters of FK01.gunyKESSAN_MD, passed through Com06.Com06_99toDD.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TanaYmd", strWork) = 0 And strWork <> "" Then
                txtTanaYmd.Text = strWork
            Else
                txtTanaYmd.Text = Com06.Com06_99toDD(Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & FK01.gunyKESSAN_MD.Substring(2, 2))
            End If

            ' Saved value "0" selects radInpNotData_None, any other non-empty value selects
            ' radInpNotData_Creat, and a missing value falls back to None.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "InpNotData", strWork) = 0 And strWork <> "" Then
                If strWork = "0" Then
                    radInpNotData_None.Checked = True
                Else
                    radInpNotData_Creat.Checked = True
                End If
            Else
                radInpNotData_None.Checked = True
            End If

            ' The warehouse code starts empty and CdCheck runs once on it, as btnOK_Click does
            ' again before validating.
            txtSyuSoukoCd.Text = ""
            Call txtSyuSoukoCd.CdCheck()

            '2020/3/3 項目の説明
            ListView1.Items.Clear()

            'リストオブジェクトを作成
            s = New ListViewItem(New String() {"商品コード", _
                                                   "○", _
                                                   "商品マスタに登録済みのコードを指定してください"}, -1)
            ' The guide rows follow the itemIdx column order: product code, three dimensions,
            ' length, quantity, weight, lot number, lot serial. The second column marks required
            ' items; weight and lot number are unmarked because ErrCheck never requires a weight
            ' and needs a lot number only for lot-controlled products.
            ListView1.Items.Add(s)

            s = New ListViewItem(New String() {"寸法１", _
                                                   "○", _
                                                   "0.00～999999.99の範囲で指定してください"}, -1)
            ListView1.Items.Add(s)

            s = New ListViewItem(New String() {"寸法２", _
                                                   "○", _
                                                   "0.00～999999.99の範囲で指定してください"}, -1)
            ListView1.Items.Add(s)

            ' The third dimension's hint depends on gunyUSE_SUNPOU_3; when it is 0 the file must
            ' still carry the column with 0 in it, since ErrCheck requires every dimension column.
            If gunyUSE_SUNPOU_3 = 0 Then
                s = New ListViewItem(New String() {"寸法３", _
                                                   "○", _
                                                   "寸法３を使用しない設定の場合は0を指定してください"}, -1)
            Else
                s = New ListViewItem(New String() {"寸法３", _
                                                   "○", _
                                                   "0.00～999999.99の範囲で指定してください"}, -1)
            End If
            ListView1.Items.Add(s)

            s = New ListViewItem(New String() {"長さ", _
                                                   "○", _
                                                   "0.00～999999.99の範囲で指定してください"}, -1)
            ListView1.Items.Add(s)

            s = New ListViewItem(New String() {"員数", _
                                                   "○", _
                                                   "0～9999999.9999の範囲で指定してください"}, -1)
            ListView1.Items.Add(s)

            s = New ListViewItem(New String() {"重量", _
                                                   "　", _
                                                   "0～9999999.9999の範囲で指定してください"}, -1)
            ListView1.Items.Add(s)

            s = New ListViewItem(New String() {"LOTNo", _
                                                   "", _
                                                   "LOT管理する商品の場合は必須入力です"}, -1)
            ListView1.Items.Add(s)

            ' Marked required for every product because ErrCheck rejects a blank lot serial even
            ' for products without lot control.
            s = New ListViewItem(New String() {"LOT連番", _
                                                   "○", _
                                                   "LOT管理する商品の場合は必須入力です　それ以外は0を指定してください"}, -1)
            ListView1.Items.Add(s)

        Catch ex As Exception
            ' Frame 0 of a fresh stack trace is the running method, so the message names this form
            ' type and Load.
            Dim objStack As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString & vbCrLf & objStack.GetMethod().Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, "棚卸入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    '終了
    Private Sub FRM_D51_002_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including the one after a successful import and the one after
        ' cancel, using the same keys and "1"/"0" encodings that Load reads back.
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath", txtFilePath.Text)
        If chkFrom2.Checked Then
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "From2", "1")
        Else
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "From2", "0")
        End If
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TanaYmd", txtTanaYmd.Text)
        ' Only radInpNotData_Creat is tested; any other state is saved as "0", which Load maps
        ' back to radInpNotData_None.
        If radInpNotData_Creat.Checked Then
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "InpNotData", "1")
        Else
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "InpNotData", "0")
        End If
    End Sub

#End Region

#Region " フォーム上のキー押下 "

    ''' <summary>
    ''' Escape and F5 call the cancel and OK handlers directly with Nothing arguments; neither
    ''' handler reads sender or e.
    ''' </summary>
    Private Sub FRM_D51_002_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                'キャンセルボタン
                e.Handled = True
                Call btnCancel_Click(Nothing, Nothing)

            Case Keys.F5
                '更新ボタン
                e.Handled = True
                Call btnOK_Click(Nothing, Nothing)

            ' Enter is handled only on txtFilePath: an empty path opens the file dialog, otherwise
            ' focus moves to chkFrom2; Enter on other controls is left to them.
            Case Keys.Enter
                Select Case Me.ActiveControl.Name
                    Case "txtFilePath"
                        e.Handled = True
                        If Trim(txtFilePath.Text) = "" Then
                            Call btnSansyo_Click(Nothing, Nothing)
                        Else
                            Me.ActiveControl = chkFrom2
                        End If
                End Select
        End Select

    End Sub

#End Region

#Region " 画面クリック系 "

    'キャンセルボタン
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing raises FormClosing, which saves the current settings even on cancel.
        Me.Close()
    End Sub

    'OK処理
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Validation failures set this text and leave through Exit Sub; the Finally block still
        ' runs, closes any progress form and shows the message, and the form stays open.
        Dim strMsg As String = ""

        Dim intRtn As Integer   'リターンステータス

        Try

            ' CdCheck runs before the warehouse code is tested further down, so that test sees
            ' whatever CdCheck leaves in the box.
            Call txtSyuSoukoCd.CdCheck()

            ' The trimmed path is written back so the existence check, both import functions and
            ' the saved setting all use the same text.
            txtFilePath.Text = Trim(txtFilePath.Text)

            If txtFilePath.Text = "" Then
                strMsg = "ファイルを指定してください"
                Me.ActiveControl = txtFilePath
                Exit Sub
            End If

            ' Any result other than 0 from Com05_CheckFileExist is treated as a missing file.
            If Com05.Com05_CheckFileExist(txtFilePath.Text, False) <> 0 Then
                strMsg = "指定されたファイルがありません"
                Me.ActiveControl = txtFilePath
                Exit Sub
            End If

            If txtTanaYmd.Text = "" Then
                strMsg = "棚卸日を指定してください"
                Me.ActiveControl = txtTanaYmd
                Exit Sub
            End If

            '操作ログに書き込み
            FK01.FK01_WriteOpeLog("インポート", "棚卸日: " & txtTanaYmd.Text & ", 倉庫コード: " & txtSyuSoukoCd.Text)

            '棚卸日が決算日と異なる場合警告
            Dim strDate As String = ""
            Dim Retu As Integer

            ' This first closing-date calculation only supplies a date for the comparison below;
            ' the second call further on is the one whose result decides whether to stop.
            Call FK01.FK01_CalcKessanYmd(txtTanaYmd.Text, strDate)
            ' Characters 7–8 of the Com06_DDto99 form of each date are compared; when they differ,
            ' anything but Yes (No is the default button) returns focus to the count date without
            ' importing.
            If Mid(Com06.Com06_DDto99(txtTanaYmd.Text), 7, 2) <> Mid(Com06.Com06_DDto99(strDate), 7, 2) Then
                If MessageBox.Show("棚卸日が決算日の日と異なりますが、このまま続行しますか？", C_GAMEN_NAME, _
                                   System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                    Me.ActiveControl = txtTanaYmd
                    Exit Sub
                End If
            End If

            '売上年度マスタから決算期を読み込む
            Dim strQryKessanKi As String = ""
            ' A result of -100 gets a message about dates older than the earliest registered
            ' fiscal period; every nonzero result returns focus to the date and stops.
            Retu = FK01.FK01_CalcKessanYmd(txtTanaYmd.Text, strQryKessanKi)
            If Retu <> 0 Then
                If Retu = -100 Then
                    strMsg = "登録されている販売年度情報の最古の決算期より古い日付を" + Chr(13) + Chr(10) + "棚卸日に指定できません。"
                End If
                Me.ActiveControl = txtTanaYmd
                Exit Sub
            End If

            ' The warehouse is required because ErrCheck, SeekLotNo and MakeTanaHD all read
            ' txtSyuSoukoCd directly during the import.
            If txtSyuSoukoCd.Text = "" Then
                strMsg = "倉庫を入力してください"
                Me.ActiveControl = txtSyuSoukoCd
                Exit Sub
            End If

            ' The count date and warehouse are copied into D15_m_Joken before either import path
            ' runs.
            D15_m_Joken.DenYmd = txtTanaYmd.Text
            D15_m_Joken.SoukoCd = txtSyuSoukoCd.Text

            ' With radInpNotData_Creat the progress form gets three stages and the work-table step
            ' runs first; otherwise it gets two stages and TanaImport reads the file directly.
            If radInpNotData_Creat.Checked Then
                '2020/3/3
                m_frmSyori = New FRM_COM09_001(Me, True, {"インポート用ワークテーブルの作成中", "ファイル読み込み中", "DB更新中"})
                ' DoEvents lets a cancel click reach the progress form before CancelClicked is
                ' read, so the user can stop before FncMakeWk_All starts.
                m_frmSyori.SetBarValue(1, 0, 0)
                m_frmSyori.CountUp(0)
                System.Windows.Forms.Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    strMsg = "処理を中止しました。"
                    Exit Sub
                End If

                ' A negative result from either step ends here, and whatever strMsg then holds is
                ' shown by the Finally block.
                intRtn = FncMakeWk_All(strMsg)
                If intRtn < 0 Then Exit Sub

                intRtn = TanaImportInpNotData_Creat(strMsg)
                If intRtn < 0 Then Exit Sub
            Else
                'フォームオブジェクトの生成
                '2020/3/3
                m_frmSyori = New FRM_COM09_001(Me, True, {"ファイル読み込み中", "DB更新中"})
                m_frmSyori.SetBarValue(1, 0, 0)
                intRtn = TanaImport(strMsg)
                If intRtn < 0 Then Exit Sub
            End If

            ' Reached only after a successful import; every failure above exits earlier and leaves
            ' the form open for another attempt.
            Me.Close()

            Exit Sub

        Catch ex As Exception
            Dim objStack As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString & vbCrLf & objStack.GetMethod().Name
        Finally
            ' Normally already Nothing once an import function has run, because those functions
            ' close it themselves.
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If
            If strMsg <> "" Then MessageBox.Show(strMsg, "棚卸入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 after inserting every slip and showing a summary, or -255 with PO_ErrMsg set;
    ''' validation, duplicate, insert, calculation, exception and cancel paths all leave through
    ''' ExitTry with RetVal still -255.
    ''' </summary>
    Private Function TanaImport(ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer   'リターンステータス

        Dim srTextFile As System.IO.StreamReader = Nothing
        Dim strOneLine As String
        Dim strSplitedItem() As String
        Dim CntDen As Integer = 0
        Dim CntMei As Integer = 0
        ' Detail rows in the slip being built; once it reaches 256, the slip is inserted before
        ' the next row is added.
        Dim CntMeiOne As Integer  '1伝票あたりの明細行数

        Dim csNsk As CLS_D41_Nsk
        Dim udtNskHd As CLS_D41_Nsk.gtypNskHd
        Dim strDenNo As String = ""

        ' Keys of lines already accepted, used to reject a repeated product, dimension and lot
        ' combination within one file.
        Dim lstCheck As New List(Of String)

        Dim RetVal As Integer = -255

        Try
            PO_ErrMsg = ""

            lstCheck.Clear()

            csNsk = New CLS_D41_Nsk(FK01.gcnnMain)

            Dim strFile As String = Me.txtFilePath.Text
            ' Decoded as Shift_JIS and read line by line; the Finally block closes the reader on
            ' every exit that skips the normal close.
            srTextFile = New System.IO.StreamReader(strFile, System.Text.Encoding.GetEncoding("Shift_JIS"))

            udtNskHd = New CLS_D41_Nsk.gtypNskHd
            udtNskHd.Initialize()
            udtNskHd.KousinSiji = CLS_D41_Nsk.enmKouSiji.Add
            ' The first header is filled before any line is read, so a failing closing-date
            ' calculation stops the import at once.
            intRtn = MakeTanaHD(udtNskHd, PO_ErrMsg)
            If intRtn < 0 Then GoTo ExitTry

            Dim index As Integer = 0
            CntMeiOne = 0

            CntDen = 0
            CntMei = 0
            index = 0

            Do Until srTextFile.EndOfStream

                strOneLine = srTextFile.ReadLine

                ' index counts every physical line, including a skipped header, and serves as the
                ' line number in messages and the total in the summary.
                index += 1
                '2行目から読み込む場合、1行目は項目行で無視する
                If Not (index = 1 And chkFrom2.Checked) Then

                    ' Lines are split on tabs only; ErrCheck then strips surrounding quotes, trims
                    ' and removes commas in place, so everything below uses the normalized values.
                    strSplitedItem = Split(strOneLine, vbTab)

                    ' The line number is put in front of the reason, e.g. "12行目 " followed by the
                    ' message, and the whole import stops.
                    intRtn = ErrCheck(strSplitedItem, PO_ErrMsg)
                    If intRtn < 0 Then
                        PO_ErrMsg = index & "行目 " & PO_ErrMsg
                        GoTo ExitTry
                    End If

                    ' Built after ErrCheck, so "1,000" and "1000" in the same dimension give the
                    ' same key and count as duplicates; quantity and weight are not part of the
                    ' key.
                    Dim strCheck As String = strSplitedItem(itemIdx.HinCd) & "**" & _
                                             strSplitedItem(itemIdx.Sunpou1) & "**" & _
                                             strSplitedItem(itemIdx.Sunpou2) & "**" & _
                                             strSplitedItem(itemIdx.Sunpou3) & "**" & _
                                             strSplitedItem(itemIdx.Sunpou4) & "**" & _
                                             strSplitedItem(itemIdx.LotNo) & "**" & _
                                             strSplitedItem(itemIdx.LotLen)
                    ' IndexOf scans the whole list, so each line costs time in proportion to the
                    ' lines already accepted.
                    If lstCheck.IndexOf(strCheck) < 0 Then
                        lstCheck.Add(strCheck)
                    Else
                        PO_ErrMsg = index & "行目 同一ファイル内に同じ商品ｺｰﾄﾞ+寸法+長さの組み合わせが指定されています"
                        GoTo ExitTry
                    End If

                    ' Caps a slip at 256 rows: with 256 pending, the header is inserted and a
                    ' fresh one started, e.g. 600 accepted rows give slips of 256, 256 and 88.
                    If 255 < CntMeiOne Then
                        ' Takes the server time from FK01.gcnnMain and returns the slip number
                        ' through strDenNo; a nonzero result ends the import with PO_ErrMsg as the
                        ' insert leaves it.
                        intRtn = csNsk.InsertOneDenpyo(udtNskHd, FK01.gcnnMain.GetSvrTime(False), True, PO_ErrMsg, strDenNo)
                        If intRtn <> 0 Then GoTo ExitTry
                        CntDen += 1
                        CntMeiOne = 0

                        ' The fresh header is filled again by MakeTanaHD, so every slip carries
                        ' the same date, warehouse and operator values.
                        udtNskHd = New CLS_D41_Nsk.gtypNskHd
                        udtNskHd.Initialize()
                        intRtn = MakeTanaHD(udtNskHd, PO_ErrMsg)
                        If intRtn < 0 Then GoTo ExitTry
                    End If

                    Dim udtNskBd As New CLS_D41_Nsk.gtypNskBd
                    udtNskBd.Initialize()

                    ' The counters go up before MakeTanaBD so the row gets its sequence number
                    ' within the slip; a result of 15 means no quantity, weight or amount
                    ' difference, so the counters step back and the row is dropped.
                    CntMeiOne += 1
                    CntMei += 1

                    intRtn = MakeTanaBD("", CntMeiOne, strSplitedItem, udtNskHd, udtNskBd, PO_ErrMsg)
                    If intRtn < 0 Then
                        GoTo ExitTry
                    ElseIf intRtn = 15 Then
                        CntMeiOne -= 1
                        CntMei -= 1
                    Else
                        udtNskHd.Bd.Add(udtNskBd)
                    End If

                End If

                ' Progress and cancel are checked for every line, skipped header included; cancel
                ' returns -255 with a cancel message.
                m_frmSyori.CountUp(1)
                System.Windows.Forms.Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo ExitTry
                End If

            Loop

            ' Rows left after the loop form the last slip; if every row was dropped or the file
            ' held only a header, nothing is inserted and the summary shows 0 slips.
            If CntMeiOne <> 0 Then
                intRtn = csNsk.InsertOneDenpyo(udtNskHd, FK01.gcnnMain.GetSvrTime(False), True, PO_ErrMsg, strDenNo)
                If intRtn <> 0 Then GoTo ExitTry
                CntDen += 1
            End If

            srTextFile.Close()
            srTextFile = Nothing

            ' With a header line the reported count excludes it; this count covers lines read,
            ' while CntMei counts only rows actually added.
            If chkFrom2.Checked Then index -= 1
            MessageBox.Show(index.ToString & " 行　インポートしました" & vbCrLf & "登録伝票枚数 : " & CntDen.ToString & "枚、登録明細行数 : " & CntMei.ToString & "行", "棚卸入力", MessageBoxButtons.OK, MessageBoxIcon.Information)
            RetVal = 0

        Catch ex As Exception
            Dim objStack As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString & vbCrLf & objStack.GetMethod().Name
            GoTo ExitTry
        Finally
            ' Close errors are swallowed so the progress form is still closed and RetVal is still
            ' returned.
            Try
                If srTextFile IsNot Nothing Then
                    srTextFile.Close()
                    srTextFile = Nothing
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

ExitTry:
        Return RetVal

    End Function

    ''' <summary>
    ''' Used when radInpNotData_Creat is on: the file is validated and each line handed to
    ''' FncUpdateWK, then slips are built from the rows GetTanaWK returns, not from the file lines.
    ''' Return codes match TanaImport.
    ''' </summary>
    Private Function TanaImportInpNotData_Creat(ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer   'リターンステータス

        Dim srTextFile As System.IO.StreamReader = Nothing
        Dim strOneLine As String
        Dim strSplitedItem() As String
        Dim CntMei As Integer = 0
        Dim CntDen As Integer = 0
        Dim CntMeiOne As Integer  '1伝票あたりの明細行数

        Dim csNsk As CLS_D41_Nsk
        Dim udtNskHd As CLS_D41_Nsk.gtypNskHd
        Dim strDenNo As String = ""

        Dim lstCheck As New List(Of String)

        Dim RetVal As Integer = -255

        Try
            PO_ErrMsg = ""

            lstCheck.Clear()

            csNsk = New CLS_D41_Nsk(FK01.gcnnMain)

            Dim strFile As String = Me.txtFilePath.Text
            srTextFile = New System.IO.StreamReader(strFile, System.Text.Encoding.GetEncoding("Shift_JIS"))

            Dim index As Integer

            index = 0
            ' The reading loop runs only with the option checked, which btnOK_Click guarantees
            ' before calling; a header line is split but skipped before ErrCheck.
            If radInpNotData_Creat.Checked Then
                Do Until srTextFile.EndOfStream
                    strOneLine = srTextFile.ReadLine
                    index += 1
                    strSplitedItem = Split(strOneLine, vbTab)
                    If index = 1 And chkFrom2.Checked Then Continue Do

                    intRtn = ErrCheck(strSplitedItem, PO_ErrMsg)
                    If intRtn < 0 Then
                        PO_ErrMsg = index & "行目 " & PO_ErrMsg
                        GoTo ExitTry
                    End If

                    ' Same duplicate rule as TanaImport, applied to the values ErrCheck has
                    ' normalized.
                    Dim strCheck As String = strSplitedItem(itemIdx.HinCd) & "**" & _
                                             strSplitedItem(itemIdx.Sunpou1) & "**" & _
                                             strSplitedItem(itemIdx.Sunpou2) & "**" & _
                                             strSplitedItem(itemIdx.Sunpou3) & "**" & _
                                             strSplitedItem(itemIdx.Sunpou4) & "**" & _
                                             strSplitedItem(itemIdx.LotNo) & "**" & _
                                             strSplitedItem(itemIdx.LotLen)
                    If lstCheck.IndexOf(strCheck) < 0 Then
                        lstCheck.Add(strCheck)
                    Else
                        PO_ErrMsg = index & "行目 同一ファイル内に同じ商品ｺｰﾄﾞ+寸法+長さの組み合わせが指定されています"
                        GoTo ExitTry
                    End If

                    ' A blank weight is sent with Calc_Fl "1" and weight 0; a given weight goes in
                    ' Prm_Kin with Calc_Fl empty. The flag comes back in the CALC_FL column and
                    ' makes MakeTanaBD calculate the weight.
                    Dim Calc_Fl As String = ""
                    Dim Prm_Kin As Decimal = 0D
                    If strSplitedItem(itemIdx.Jur).Trim = "" Then
                        Calc_Fl = "1"
                    Else
                        ' The text has already passed ErrCheck's Decimal.TryParse with commas
                        ' removed, so the implicit conversion receives a number.
                        Prm_Kin = strSplitedItem(itemIdx.Jur)
                    End If

                    ' Dimensions and quantity go through CDec and the lot serial through CInt on
                    ' the normalized text; any nonzero return ends the import.
                    intRtn = FncUpdateWK(Calc_Fl, strSplitedItem(itemIdx.HinCd), CDec(strSplitedItem(itemIdx.Sunpou1)), CDec(strSplitedItem(itemIdx.Sunpou2)), CDec(strSplitedItem(itemIdx.Sunpou3)), CDec(strSplitedItem(itemIdx.Sunpou4)), CDec(strSplitedItem(itemIdx.Insu)), Prm_Kin, strSplitedItem(itemIdx.LotNo), CInt(strSplitedItem(itemIdx.LotLen)), PO_ErrMsg)
                    If intRtn <> 0 Then GoTo ExitTry
                    ' Advances the file-reading stage once per data line.
                    m_frmSyori.CountUp(1)
                    System.Windows.Forms.Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        PO_ErrMsg = "処理を中止しました。"
                        GoTo ExitTry
                    End If

                Loop
            End If

            Dim dsCommon As New DataSet
            ' A negative result stops the import before any slip is built.
            intRtn = GetTanaWK(dsCommon, PO_ErrMsg)
            If intRtn < 0 Then GoTo ExitTry

            CntMeiOne = 0

            CntMei = 0
            CntDen = 0

            udtNskHd = New CLS_D41_Nsk.gtypNskHd
            udtNskHd.Initialize()
            udtNskHd.KousinSiji = CLS_D41_Nsk.enmKouSiji.Add
            intRtn = MakeTanaHD(udtNskHd, PO_ErrMsg)
            If intRtn < 0 Then GoTo ExitTry

            Dim strOneLineWk As String = ""

            ' Each row is turned back into a tab-separated line in itemIdx order, with ZEIOFF in
            ' the Kin position, so MakeTanaBD can treat it exactly like a file line.
            For Ix_Row As Integer = 0 To dsCommon.Tables(0).Rows.Count - 1

                With dsCommon.Tables(0)

                    strOneLineWk = .Rows(Ix_Row).Item("HIN_CD").ToString & vbTab & _
                                   .Rows(Ix_Row).Item("SUNPOU_1").ToString & vbTab & _
                                   .Rows(Ix_Row).Item("SUNPOU_2").ToString & vbTab & _
                                   .Rows(Ix_Row).Item("SUNPOU_3").ToString & vbTab & _
                                   .Rows(Ix_Row).Item("SUNPOU_4").ToString & vbTab & _
                                   .Rows(Ix_Row).Item("SUR").ToString & vbTab & _
                                   .Rows(Ix_Row).Item("JUR").ToString & vbTab & _
                                   .Rows(Ix_Row).Item("LOT_NO").ToString & vbTab & _
                                   .Rows(Ix_Row).Item("LOT_RENBAN").ToString & vbTab & _
                                   .Rows(Ix_Row).Item("ZEIOFF").ToString

                End With

                ' Same 256-row slip limit as TanaImport.
                If 255 < CntMeiOne Then
                    intRtn = csNsk.InsertOneDenpyo(udtNskHd, FK01.gcnnMain.GetSvrTime(False), True, PO_ErrMsg, strDenNo)
                    If intRtn <> 0 Then GoTo ExitTry
                    CntDen += 1
                    CntMeiOne = 0

                    udtNskHd = New CLS_D41_Nsk.gtypNskHd
                    udtNskHd.Initialize()
                    intRtn = MakeTanaHD(udtNskHd, PO_ErrMsg)
                    If intRtn < 0 Then GoTo ExitTry
                End If

                Dim udtNskBd As New CLS_D41_Nsk.gtypNskBd
                udtNskBd.Initialize()

                CntMeiOne += 1
                CntMei += 1

                strSplitedItem = Split(strOneLineWk, vbTab)
                ' The row's CALC_FL is passed along so that MakeTanaBD blanks the weight when the
                ' flag starts with "1".
                intRtn = MakeTanaBD(dsCommon.Tables(0).Rows(Ix_Row).Item("CALC_FL").ToString, CntMeiOne, strSplitedItem, udtNskHd, udtNskBd, PO_ErrMsg)
                If intRtn < 0 Then
                    GoTo ExitTry
                ElseIf intRtn = 15 Then
                    CntMeiOne -= 1
                    CntMei -= 1
                Else
                    udtNskHd.Bd.Add(udtNskBd)
                End If

                ' Advances the database-update stage once per work-table row.
                m_frmSyori.CountUp(2)
                System.Windows.Forms.Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo ExitTry
                End If
            Next

            If CntMeiOne <> 0 Then
                intRtn = csNsk.InsertOneDenpyo(udtNskHd, FK01.gcnnMain.GetSvrTime(False), True, PO_ErrMsg, strDenNo)
                If intRtn <> 0 Then GoTo ExitTry
                CntDen += 1
            End If

            srTextFile.Close()
            srTextFile = Nothing

            ' The summary's line count comes from the file pass, not from the number of work-table
            ' rows.
            If chkFrom2.Checked Then index -= 1
            MessageBox.Show(index.ToString & " 行　インポートしました" & vbCrLf & "登録伝票枚数 : " & CntDen.ToString & "枚、登録明細行数 : " & CntMei.ToString & "行", "棚卸入力", MessageBoxButtons.OK, MessageBoxIcon.Information)
            RetVal = 0

        Catch ex As Exception
            Dim objStack As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString & vbCrLf & objStack.GetMethod().Name
            GoTo ExitTry
        Finally
            Try
                If srTextFile IsNot Nothing Then
                    srTextFile.Close()
                    srTextFile = Nothing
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

ExitTry:
        Return RetVal

    End Function

    ''' <summary>
    ''' Column positions of a file line and of lines rebuilt from the work table; ErrCheck checks
    ''' positions 0 through LotLen only, and Kin is filled with ZEIOFF in rebuilt lines.
    ''' </summary>
    Private Enum itemIdx As Integer
        HinCd = 0
        Sunpou1 = 1
        Sunpou2 = 2
        Sunpou3 = 3
        Sunpou4 = 4
        Insu = 5
        Jur = 6
        LotNo = 7
        LotLen = 8
        Kin = 9
    End Enum

    ''' <summary>
    ''' 指定されたファイルが登録できる内容かどうかチェック
    ''' </summary>
    ''' <param name="PI_OneLine"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ErrCheck(ByRef PI_OneLine() As String, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer   'リターンステータス
        Dim strItem As String

        Dim RetVal As Integer = -255

        ' Filled when the product column passes and read by the lot columns later in the same
        ' loop; this relies on the loop reaching HinCd before LotNo and LotLen.
        Dim udtHinmst As FK02.gtypHin_Rec
        udtHinmst = Nothing

        ' Kept from the LotNo column for the SeekLotNo lookup made in the LotLen column.
        Dim Lot_No As String = ""

        Try

            PO_ErrMsg = ""

            ' At least LotLen + 1 = 9 fields are needed; a line with 8 fields has UBound 7 and is
            ' rejected, while extra fields are allowed.
            If UBound(PI_OneLine) < itemIdx.LotLen Then
                PO_ErrMsg = "ファイルの項目数が足りません"
                GoTo ExitTry
            End If

            For I As Integer = 0 To itemIdx.LotLen

                ' One leading and one trailing double quote are removed, then the field is
                ' trimmed; because the array is ByRef, callers receive the cleaned text.
                If PI_OneLine(I).StartsWith("""") Then
                    PI_OneLine(I) = PI_OneLine(I).Substring(1, PI_OneLine(I).Length - 1)
                End If
                If PI_OneLine(I).EndsWith("""") Then
                    PI_OneLine(I) = PI_OneLine(I).Substring(0, PI_OneLine(I).Length - 1)
                End If
                PI_OneLine(I) = Trim(PI_OneLine(I))
                strItem = PI_OneLine(I)

                Select Case I
                    Case itemIdx.HinCd
                        If strItem = "" Then
                            PO_ErrMsg = "商品コードが指定されていません"
                            GoTo ExitTry
                        End If

                        ' The product must exist and be in use (SiyoOn); 15 gives the
                        ' unregistered-or-unused message, and a negative result ends the check
                        ' with -255.
                        intRtn = FK02.FK02_Search_Hin(strItem, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                        If intRtn < 0 Then GoTo ExitTry
                        If intRtn = 15 Then
                            PO_ErrMsg = "商品コード[ " + strItem + " ]が未登録、または、登録されている場合は使用「しない」指定になっています"
                            GoTo ExitTry
                        End If
                        ' Products that are not stock-managed are rejected even though they exist.
                        If gusrFK02_Hin.ZAIKO_YOUHI <> FKDef.genmZaikoYouhi.Need Then
                            PO_ErrMsg = "指定された商品は在庫管理不要です。商品コード[ " + strItem + " ]"
                            GoTo ExitTry
                        End If
                        ' The product record is copied from gusrFK02_Hin right after the search so
                        ' the lot columns can use it.
                        udtHinmst.Initialize()
                        udtHinmst = gusrFK02_Hin

                    ' All four dimension columns, length included, share one rule: commas removed
                    ' in place, non-empty, numeric, and between 0 and 999999.99; e.g. "1,234.5"
                    ' becomes 1234.5 and passes, "-1" fails.
                    Case itemIdx.Sunpou1, itemIdx.Sunpou2, itemIdx.Sunpou3, itemIdx.Sunpou4
                        PI_OneLine(I) = strItem.Replace(",", "")
                        strItem = PI_OneLine(I)
                        If strItem = "" Then
                            PO_ErrMsg = "寸法、長さが指定されていません"
                            GoTo ExitTry
                        End If
                        Dim decChk As Decimal = 0
                        If Decimal.TryParse(strItem, decChk) = False Then
                            PO_ErrMsg = "値[ " + strItem + " ]を数値に変換できません"
                            GoTo ExitTry
                        End If
                        If decChk < 0D Or decChk > 999999.99D Then
                            PO_ErrMsg = strItem + "が範囲外です(指定可能範囲　0～" + CStr(999999.99) + ")     値 = " + strItem
                            GoTo ExitTry
                        End If

                    ' Same pattern with range 0 to 9999999.9999; a 0 is accepted and makes
                    ' MakeTanaBD take the full book figures as the difference.
                    Case itemIdx.Insu
                        PI_OneLine(I) = strItem.Replace(",", "")
                        strItem = PI_OneLine(I)
                        If strItem = "" Then
                            PO_ErrMsg = "員数が指定されていません"
                            GoTo ExitTry
                        End If
                        Dim decChk As Decimal = 0
                        If Decimal.TryParse(strItem, decChk) = False Then
                            PO_ErrMsg = "値[ " + strItem + " ]を数値に変換できません"
                            GoTo ExitTry
                        End If
                        If decChk < 0D Or decChk > 9999999.9999D Then
                            PO_ErrMsg = strItem + "が範囲外です(指定可能範囲　0～" + CStr(9999999.9999D) + ")     値 = " + strItem
                            GoTo ExitTry
                        End If

                    ' Weight may be blank and is then calculated later; a given weight must be
                    ' numeric and within the quantity range.
                    Case itemIdx.Jur
                        PI_OneLine(I) = strItem.Replace(",", "")
                        strItem = PI_OneLine(I)
                        If strItem <> "" Then
                            Dim decChk As Decimal = 0
                            If Decimal.TryParse(strItem, decChk) = False Then
                                PO_ErrMsg = "値[ " + strItem + " ]を数値に変換できません"
                                GoTo ExitTry
                            End If
                            If decChk < 0D Or decChk > 9999999.9999D Then
                                PO_ErrMsg = strItem + "が範囲外です(指定可能範囲　0～" + CStr(9999999.9999D) + ")     値 = " + strItem
                                GoTo ExitTry
                            End If
                        End If

                    ' Checked only for lot-controlled products (LOT_FL = LOT); for other products
                    ' any text, even blank, is accepted.
                    Case itemIdx.LotNo
                        If udtHinmst.LOT_FL = FKDef.genmLotFl.LOT Then
                            If strItem = "" Then
                                PO_ErrMsg = "値[ " + strItem + " ]はLOT管理対象の商品の為、LOT№を指定してください"
                                GoTo ExitTry
                            End If
                            Lot_No = strItem
                        End If

                    ' Must be present and numeric for every product; for lot-controlled products
                    ' the text "0" is refused, and SeekLotNo must find the lot number and serial
                    ' in the form's warehouse, 15 meaning no row.
                    Case itemIdx.LotLen
                        If strItem = "" Then
                            PO_ErrMsg = "LOT連番が指定されていません　LOT管理しない商品の場合は、0を指定してください"
                            GoTo ExitTry
                        End If
                        Dim decChk As Decimal = 0
                        If Decimal.TryParse(strItem, decChk) = False Then
                            PO_ErrMsg = "値[ " + strItem + " ]を数値に変換できません"
                            GoTo ExitTry
                        End If

                        If udtHinmst.LOT_FL = FKDef.genmLotFl.LOT Then
                            If strItem = "0" Then
                                PO_ErrMsg = "値[ " + strItem + " ]はLOT管理対象の商品の為、LOT連番を指定してください"
                                GoTo ExitTry
                            End If

                            ' Uses the warehouse typed on the form, which is why btnOK_Click
                            ' insists on a warehouse code before importing.
                            intRtn = SeekLotNo(txtSyuSoukoCd.Text, udtHinmst.HIN_CD, Lot_No, CInt(strItem), PO_ErrMsg)
                            If intRtn = 15 Then
                                PO_ErrMsg = "指定したLOTNo、LOT連番の商品が、棚卸倉庫に存在しません"
                                GoTo ExitTry
                            ElseIf intRtn <> 0 Then
                                GoTo ExitTry
                            End If
                        End If

                End Select

            Next

            RetVal = 0

        Catch ex As Exception
            Dim objStack As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString & vbCrLf & objStack.GetMethod().Name
            GoTo ExitTry
        End Try

ExitTry:
        Return RetVal

    End Function

    ''' <summary>
    ''' Fills a slip header for the form's count date and warehouse; returns 0, or -255 when
    ''' FK01_CalcKessanYmd fails for the date.
    ''' </summary>
    Private Function MakeTanaHD(ByRef PO_nsk As CLS_D41_Nsk.gtypNskHd, ByRef PO_ErrMsg As String) As Integer

        Dim RetVal As Integer = -255

        Try

            PO_ErrMsg = ""

            PO_nsk.Initialize()

            PO_nsk.KAISYA_CD = FK01.gstrKaiCd
            PO_nsk.DATA_NO = 0
            PO_nsk.DEN_NO = 0

            ' The closing date goes straight into SETL_YMD; the month closing date from
            ' FK01_CalcMonSimYmd goes into MON_SIMYMD without a result check.
            If FK01.FK01_CalcKessanYmd(txtTanaYmd.Text, PO_nsk.SETL_YMD) <> 0 Then
                GoTo ExitTry
            End If
            Call FK01.FK01_CalcMonSimYmd(txtTanaYmd.Text, PO_nsk.MON_SIMYMD)

            PO_nsk.DEN_YMD = txtTanaYmd.Text
            ' Header and detail rows carry the same slip category code.
            PO_nsk.DENKU_CD = "713"
            ' Only the issuing warehouse is set; the receiving warehouse stays empty.
            PO_nsk.NYUSOUKO_CD = ""
            PO_nsk.SYUSOUKO_CD = txtSyuSoukoCd.Text
            ' Person, section and business codes come from the input values held in FK01.
            PO_nsk.TAN_CD = FK01.gstrInpMan
            PO_nsk.BUKA_CD = FK01.gstrInpBuka
            PO_nsk.JIGYOU_CD = FK01.gstrInpJigyou
            PO_nsk.DENH_FL = 0
            PO_nsk.INPMAN = FK01.gstrInpMan

            PO_nsk.KousinSiji = CLS_D41_Nsk.enmKouSiji.Add

            RetVal = 0

        Catch ex As Exception
            Dim objStack As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString & vbCrLf & objStack.GetMethod().Name
            GoTo ExitTry
        End Try

ExitTry:
        Return RetVal

    End Function

    ''' <summary>
    ''' Builds one detail row whose quantity, weight, length and amount are book totals up to the
    ''' count date minus the counted values; returns 0, 15 when quantity, weight and amount all come
    ''' out 0 (the caller drops the row), or -255 on failure.
    ''' </summary>
    Private Function MakeTanaBD(ByVal PI_CalcFl As String, _
                                ByRef PI_meiSeq As Integer, _
                                ByRef PI_txtOneLine() As String, _
                                ByRef PI_nsk As CLS_D41_Nsk.gtypNskHd, _
                                ByRef PO_bd As CLS_D41_Nsk.gtypNskBd, _
                                ByRef PO_ErrMsg As String) As Integer

        Dim RetVal As Integer = -255

        ' Book totals for the row's warehouse, product, dimensions and lot, filled by
        ' FK11.GetRuikeiSum.
        Dim ruikei As FK11.gtypFK11RuikeiSum
        ruikei = Nothing

        Try

            PO_ErrMsg = ""
            PO_bd.Initialize()

            ' A flag starting with "1" blanks the weight so it is calculated below; TanaImport
            ' passes an empty flag, so file weights are used as given.
            If PI_CalcFl <> "" Then
                If PI_CalcFl.Substring(0, 1) = "1" Then
                    PI_txtOneLine(itemIdx.Jur) = ""
                End If
            End If

            ' MEI_SEQ and LINE_NO both take the caller's running row number within the slip.
            PO_bd.MEI_SEQ = PI_meiSeq
            PO_bd.LINE_NO = PI_meiSeq
            PO_bd.DENKU_CD = "713"
            PO_bd.HIN_CD = PI_txtOneLine(itemIdx.HinCd)

            PO_bd.SUNPOU_1 = CDec(PI_txtOneLine(itemIdx.Sunpou1))
            PO_bd.SUNPOU_2 = CDec(PI_txtOneLine(itemIdx.Sunpou2))
            PO_bd.SUNPOU_3 = CDec(PI_txtOneLine(itemIdx.Sunpou3))
            PO_bd.SUNPOU_4 = CDec(PI_txtOneLine(itemIdx.Sunpou4))

            ' The product is searched again with SiyoAll, and any nonzero result ends with -255;
            ' name, pricing and weight settings below are read from gusrFK02_Hin after this
            ' search.
            If FK02.FK02_Search_Hin(PI_txtOneLine(itemIdx.HinCd), False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0) <> 0 Then GoTo ExitTry

            PO_bd.HIN_NM1 = gusrFK02_Hin.HIN_NM
            PO_bd.KIKAKU = gusrFK02_Hin.HIN_NM2
            PO_bd.HIN_SYU_CD = ""
            PO_bd.LOT_NO = PI_txtOneLine(itemIdx.LotNo)
            PO_bd.LOT_RENBAN = CInt(PI_txtOneLine(itemIdx.LotLen))

            ruikei.Initialize()
            ' Totals are requested from gunyZAIKO_KAISI_YMD up to the header's slip date for the
            ' issuing warehouse and the row's product, dimensions and lot; a negative result ends
            ' with -255.
            If FK11.GetRuikeiSum(PI_nsk.SYUSOUKO_CD, PO_bd.HIN_CD, _
                   PO_bd.SUNPOU_1, PO_bd.SUNPOU_2, PO_bd.SUNPOU_3, PO_bd.SUNPOU_4, _
                   gunyZAIKO_KAISI_YMD, PI_nsk.DEN_YMD, ruikei, PO_ErrMsg, _
                   "", 0, True, True, PO_bd.LOT_NO, PO_bd.LOT_RENBAN) < 0 Then GoTo ExitTry

            ' Book quantity minus counted quantity, e.g. book 10 and counted 7 gives 3; counted 0
            ' gives the whole book quantity.
            PO_bd.INSU = ruikei.SUR - CDec(PI_txtOneLine(itemIdx.Insu))

            '重量の計算は 計算モード(6:指定された重量を入力)にかかわらず実施する
            Dim decTmpIns As New Decimal(0)
            Dim decTmpTnk As New Decimal(0)
            ' With a given weight the result is book weight minus counted weight; with a blank
            ' weight and counted quantity 0 it is the whole book weight; otherwise a unit weight
            ' from dimensions and shape is multiplied by the quantity difference.
            If PI_txtOneLine(itemIdx.Jur) = "" Then
                If CDec(PI_txtOneLine(itemIdx.Insu)) = 0 Then
                    PO_bd.JUR = ruikei.JUR - 0
                    PO_bd.TANI_JUR = 0
                Else
                    ' decTmpTnk starts at 0, so cases where AutoCalc_TaniJur keeps the incoming
                    ' value (JurSur, JurNagasaSur, Coil without lot figures, non-Jis rounding)
                    ' give unit weight 0 and so weight 0.
                    Call AutoCalc_TaniJur(CDec(PI_txtOneLine(itemIdx.Sunpou1)), CDec(PI_txtOneLine(itemIdx.Sunpou2)), _
                                          CDec(PI_txtOneLine(itemIdx.Sunpou3)), CDec(PI_txtOneLine(itemIdx.Sunpou4)), _
                                          gusrFK02_Hin.HIJYU, gusrFK02_Hin.METUKE, _
                                          PO_bd.LOT_RENBAN, _
                                          gusrFK02_Hin.JUR_KEI_FL, gusrFK02_Hin.LOT_FL, decTmpTnk)
                    ' Receives INSU, the quantity difference, not the counted quantity.
                    Call AutoCalc_Jur(gusrFK02_Hin.JUR_KEI_FL, decTmpTnk, CDec(PI_txtOneLine(itemIdx.Sunpou4)), PO_bd.INSU, gusrFK02_Hin.JUR_HSU_FL, decTmpIns)
                    PO_bd.JUR = decTmpIns
                    PO_bd.TANI_JUR = decTmpTnk
                End If
            Else
                PO_bd.JUR = ruikei.JUR - CDec(PI_txtOneLine(itemIdx.Jur))
                PO_bd.TANI_JUR = 0
            End If

            '員数がそのままであれば、長さもそのままとする
            Dim decNagasako As New Decimal(0)
            ' Counted quantity 0 takes the book length; otherwise the length column times INSU,
            ' e.g. length 2000 and INSU 3 gives 6000.
            If CDec(PI_txtOneLine(itemIdx.Insu)) = 0 Then
                PO_bd.NAGASA = ruikei.NAGASA - 0
            Else
                Call AutoCalc_UriNagasa(CDec(PI_txtOneLine(itemIdx.Sunpou4)), PO_bd.INSU, decNagasako)
                PO_bd.NAGASA = decNagasako
            End If

            ' Weight-priced products ("K") use the weight difference as SUR; every other value is
            ' stored as "P" with SUR equal to the quantity difference.
            If gusrFK02_Hin.G_TANKA_KBN = "K" Then
                PO_bd.G_TANKA_KBN = "K"
                PO_bd.SUR = PO_bd.JUR
            Else
                PO_bd.G_TANKA_KBN = "P"
                PO_bd.SUR = PO_bd.INSU
            End If

            ' Tax-excluded unit prices come from the product's standard cost, from GetLotTnk for
            ' lot pricing (a nonzero result ends with -255), or from the product's stock prices
            ' for any other method.
            Select Case gusrFK02_Hin.TANA_HOU   'FK02_Hinマスタ.棚卸金額の計算方法
                Case FKDef.genmTanaHou.StandardCost '0:通常
                    PO_bd.SUR_TANKA_ZEIOFF = gusrFK02_Hin.SUR_HGEN_TNK_NUKI
                    PO_bd.JUR_TANKA_ZEIOFF = gusrFK02_Hin.JUR_HGEN_TNK_NUKI
                Case FKDef.genmTanaHou.Lot
                    If GetLotTnk(txtSyuSoukoCd.Text, PO_bd.HIN_CD, PO_bd.SUNPOU_1, PO_bd.SUNPOU_2, PO_bd.SUNPOU_3, PO_bd.SUNPOU_4, PO_bd.LOT_NO, PO_bd.LOT_RENBAN, PO_bd.SUR_TANKA_ZEIOFF, PO_bd.JUR_TANKA_ZEIOFF, PO_ErrMsg) <> 0 Then
                        GoTo ExitTry
                    End If
                Case Else
                    PO_bd.SUR_TANKA_ZEIOFF = gusrFK02_Hin.SUR_ZAIKO_TNK
                    PO_bd.JUR_TANKA_ZEIOFF = gusrFK02_Hin.JUR_ZAIKO_TNK
            End Select
            ' TANKA takes the weight price or the quantity price to match the pricing basis chosen
            ' above.
            If gusrFK02_Hin.G_TANKA_KBN = "K" Then
                PO_bd.TANKA = PO_bd.JUR_TANKA_ZEIOFF
            Else
                PO_bd.TANKA = PO_bd.SUR_TANKA_ZEIOFF
            End If

            ' Counted quantity 0 takes the book amount; otherwise the weight or quantity
            ' difference times TANKA, rounded to 0 decimals by the product's KNG_HSU_FL, e.g. INSU
            ' 3 and TANKA 150 gives 450.
            If CDec(PI_txtOneLine(itemIdx.Insu)) = 0 Then
                '員数がそのままであれば、金額もそのままとする
                PO_bd.KIN = ruikei.ZEIOFF - 0
            ElseIf PO_bd.G_TANKA_KBN = "K" Then
                PO_bd.KIN = COM07_RoundDecimal(CDec(PO_bd.JUR) * CDec(PO_bd.TANKA), 0, CType(gusrFK02_Hin.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
            Else
                PO_bd.KIN = COM07_RoundDecimal(CDec(PO_bd.INSU) * CDec(PO_bd.TANKA), 0, CType(gusrFK02_Hin.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
            End If

            ' The flag is 1 exactly when book figures were taken over whole, i.e. counted quantity
            ' 0.
            If CDec(PI_txtOneLine(itemIdx.Insu)) = 0 Then
                '員数がそのままであれば、換算単価を再計算しない
                PO_bd.NOT_RECALC_GENKA_FL = 1
            Else
                PO_bd.NOT_RECALC_GENKA_FL = 0
            End If

            ' Tax is 0, and ZEIOFF and its unrounded copy both equal the rounded amount.
            PO_bd.ZEIOFF = PO_bd.KIN
            PO_bd.ZEIOFF_NOT_ROUND = PO_bd.KIN
            PO_bd.ZEI = 0

            ' A line that matches the book gives 15, e.g. book and counted quantity both 7 and a
            ' given weight equal to the book weight: INSU, JUR and the amount are all 0.
            If PO_bd.INSU = 0 And PO_bd.JUR = 0 And PO_bd.ZEIOFF = 0 Then
                RetVal = 15
                GoTo ExitTry
            End If

            PO_bd.KousinSiji = CLS_D41_Nsk.enmKouSiji.Add

            RetVal = 0

        Catch ex As Exception
            Dim objStack As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString & vbCrLf & objStack.GetMethod().Name
            GoTo ExitTry
        End Try

ExitTry:
        Return RetVal

    End Function

    ''' <summary>
    ''' Checks R31_SOUKO_HIN for a row with the given product, warehouse, lot number, lot serial and
    ''' FK01.gstrKaiCd; returns 0 when found, 15 when ExecuteAdapter reports Com01Err.Inv, or -255
    ''' with a message on other errors.
    ''' </summary>
    Public Function SeekLotNo(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_LotNo As String, ByVal PI_LotLen As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Com01Def.Com01Err   'リターンステータス

        Dim sbSQL As New System.Text.StringBuilder()
        Dim dsCommon As DataSet = Nothing

        Dim RetVal As Integer = -255

        Try

            PO_ErrMsg = ""
            sbSQL.Length = 0
            sbSQL.AppendLine(" SELECT * FROM R31_SOUKO_HIN ")
            sbSQL.AppendLine(" WHERE ")
            ' Text values have single quotes doubled before being placed in the SQL; the lot
            ' serial is an Integer and goes in as a number.
            sbSQL.AppendLine(" HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND SOUKO_CD = '" & Replace(PI_SoukoCd, "'", "''") & "' AND ")
            sbSQL.AppendLine(" LOT_NO ='" & Replace(PI_LotNo, "'", "''") & "' AND LOT_RENBAN = " & PI_LotLen & " AND KAISYA_CD ='" & Replace(FK01.gstrKaiCd, "'", "''") & "'  ")

            dsCommon = New DataSet
            intRtn = FK01.gcnnMain.ExecuteAdapter(sbSQL.ToString, dsCommon, "")
            If intRtn <> Com01Def.Com01Err.Ok Then
                If intRtn = Com01Def.Com01Err.Inv Then
                    RetVal = 15
                    Exit Try
                Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            RetVal = 0

        Catch ex As Exception
            Dim objStack As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString & vbCrLf & objStack.GetMethod().Name
            Exit Try
        Finally
            Try
                ' The DataSet only serves to learn whether the query found a row and is disposed
                ' on every exit.
                If dsCommon IsNot Nothing Then
                    dsCommon.Dispose()
                    dsCommon = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return RetVal

    End Function

    ''' <summary>
    ''' Derives a unit weight from dimensions, specific gravity and the shape in PI_JurKeiFl, always
    ''' returning it through PO_TaniJur; it calculates only when gunyMARUME_KEI_HOU is Jis,
    ''' otherwise the result is 0.
    ''' </summary>
    Private Sub AutoCalc_TaniJur(ByVal PI_Sunpou1 As Decimal, ByVal PI_Sunpou2 As Decimal, ByVal PI_Sunpou3 As Decimal, ByVal PI_Sunpou4 As Decimal, ByVal PI_Hijyu As Decimal, ByVal PI_Metuke As Decimal, _
                                 ByVal PI_LotRenban As Integer, _
                                 ByVal PI_JurKeiFl As FKDef.genmJurKeiFl, ByVal PI_LotFl As FKDef.genmLotFl, _
                                 ByRef PO_TaniJur As Decimal)

        Dim strMsg As String = ""
        Dim ovfFlg As Boolean = False

        Dim F_TANI_JUR As Decimal = 0
        Dim WK_NM1 As Decimal = 0
        Dim WK_NM2 As Decimal = 0
        Dim WK_NM4 As Decimal = 0
        Dim WK_HIJYU As Decimal = 0
        Dim udtLotParam As FK13Lot.gtypeLotInputInfo = Nothing

        Try

            WK_NM1 = PI_Sunpou1
            WK_NM2 = PI_Sunpou2
            WK_NM4 = PI_Sunpou4
            WK_HIJYU = PI_Hijyu

            udtLotParam.Initialize()

            If gunyMARUME_KEI_HOU = FKDef.genmMarumeKeiHou.Jis Then

                Select Case PI_JurKeiFl
                    Case FKDef.genmJurKeiFl.Kan        '1:管
                        ' Pipe: gravity is scaled by 3.1416/1000, then (dimension1 − dimension2) ×
                        ' dimension2 × factor × length/1000; e.g. 20, 2 and gravity 7.85 give
                        ' about 18 × 2 × 0.02466 ≈ 0.888 per 1000 of length before rounding.
                        WK_HIJYU = COM07_MarumeEx(WK_HIJYU * 3.1416 / 1000, 4, True)
                        F_TANI_JUR = COM07_MarumeEx(CDec(COM07_MarumeEx(((WK_NM1 - WK_NM2) * WK_NM2 * WK_HIJYU), 3, True)) * WK_NM4 / 1000, 3, True)

                    Case FKDef.genmJurKeiFl.Maru   '2:丸
                        WK_HIJYU = COM07_MarumeEx(WK_HIJYU * 3.1416 / 1000, 4, True)
                        ' Round: (dimension1/2)² × scaled gravity × length/1000; dimension1 20,
                        ' gravity 7.85 and length 1000 give about 100 × 0.02466 ≈ 2.466 before
                        ' rounding.
                        F_TANI_JUR = COM07_MarumeEx((CDec(COM07_MarumeEx(((WK_NM1 / 2) * (WK_NM1 / 2) * WK_HIJYU), 3, True)) * WK_NM4) / 1000, 3, True)

                    Case FKDef.genmJurKeiFl.FlatBar   '3:平棒
                        ' Flat bar: dimension1 × dimension2 × gravity/1000 × length/1000; 10, 20,
                        ' gravity 7.85 and length 1000 give 1.57.
                        F_TANI_JUR = COM07_MarumeEx((CDec(COM07_MarumeEx((WK_NM1 * WK_NM2 * WK_HIJYU) / 1000, 3, True)) * WK_NM4) / 1000, 3, True)

                    Case FKDef.genmJurKeiFl.Ita   '4:板
                        ' Plate: (dimension2 × length / 1,000,000) × (dimension1 × gravity +
                        ' PI_Metuke); dimension1 2, gravity 7.85, dimension2 1000, length 2000 and
                        ' PI_Metuke 0 give 2 × 15.7 = 31.4.
                        Dim buf1 As Decimal = COM07_MarumeEx((WK_NM2 * WK_NM4 / (1000 * 1000)), 4, True)
                        Dim buf2 As Decimal = 0
                        buf2 = COM07_MarumeEx(WK_NM1 * WK_HIJYU, 4, True)
                        buf2 = buf2 + PI_Metuke
                        F_TANI_JUR = COM07_MarumeEx(buf1 * buf2, 3, True)

                    Case FKDef.genmJurKeiFl.Rokkaku   '5:六角
                        ' Hexagon: (dimension1/2)² × 3.464 × gravity/1000 × length/1000;
                        ' dimension1 20, gravity 7.85 and length 1000 give about 2.719.
                        F_TANI_JUR = COM07_MarumeEx((CDec(COM07_MarumeEx((WK_NM1 / 2) * (WK_NM1 / 2) * 3.464 * WK_HIJYU / 1000, 3, True)) * WK_NM4) / 1000, 3, True)

                    Case FKDef.genmJurKeiFl.Coil        'その他（自動計算不可）
                        ' For a lot-controlled product with a lot serial: dimension2 × lot weight
                        ' ÷ lot quantity ÷ lot dimension2, skipped when either divisor is 0; e.g.
                        ' 500 × 1200 ÷ 4 ÷ 1000 = 150.
                        If PI_LotFl = FKDef.genmLotFl.LOT And PI_LotRenban <> 0 Then
                            If FK13Lot.GetLotInputInfo(PI_LotRenban, udtLotParam, strMsg, "") <> 0 Then
                                GoTo ExitTry
                            End If
                            If udtLotParam.LOT_INSU <> 0 And udtLotParam.LOT_SUNPOU_2 <> 0 Then
                                F_TANI_JUR = COM07_MarumeEx(WK_NM2 * udtLotParam.LOT_JUR / udtLotParam.LOT_INSU / udtLotParam.LOT_SUNPOU_2, 3, True)
                            End If
                        End If
                        ' Without a lot-derived value, the caller's incoming PO_TaniJur is kept.
                        If F_TANI_JUR = 0 Then
                            F_TANI_JUR = PO_TaniJur
                        End If

                    Case FKDef.genmJurKeiFl.JurSur, FKDef.genmJurKeiFl.JurNagasaSur
                        F_TANI_JUR = PO_TaniJur
                End Select
            End If

            ' Values outside 0 to 999999.999999, or an OverflowException, set ovfFlg so the
            ' Finally block zeroes the result; other exceptions show a message and return the
            ' value reached so far.
            If 0 <= F_TANI_JUR AndAlso F_TANI_JUR <= 999999.999999 Then
                '大丈夫
            Else
                ovfFlg = True
                GoTo ExitTry
            End If

            GoTo ExitTry

        Catch exf As OverflowException
            ovfFlg = True
            GoTo ExitTry

        Catch ex As Exception
            Dim objStack As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString & vbCrLf & objStack.GetMethod().Name
            GoTo ExitTry

        Finally

            If ovfFlg Then
                '棚卸入力（在庫計も同じ処理）で入力された値からオーバーフローした場合0クリア
                F_TANI_JUR = 0
            End If
            If strMsg <> "" Then MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

ExitTry:
        '戻り値
        PO_TaniJur = F_TANI_JUR

    End Sub


    ''' <summary>
    ''' Turns a unit weight into a total for PI_Insu pieces; JurNagasaSur first multiplies by
    ''' length/1000, the other listed shapes multiply the unit weight by the quantity directly.
    ''' </summary>
    Private Sub AutoCalc_Jur(ByVal PI_JurKeiFl As FKDef.genmJurKeiFl, ByVal PI_TaniJur As Decimal, ByVal PI_Sunpou4 As Decimal, ByVal PI_Insu As Decimal, ByVal PI_JurHsuFl As FKDef.genmJurHsuFl, ByRef PO_Jur As Decimal)

        Dim strMsg As String = ""
        Dim ovfFlg As Boolean = False
        Dim wk As Decimal

        Dim rtnJur As Decimal = 0

        Try

            Select Case PI_JurKeiFl
                Case FKDef.genmJurKeiFl.Kan _
                     , FKDef.genmJurKeiFl.Maru _
                     , FKDef.genmJurKeiFl.Ita _
                     , FKDef.genmJurKeiFl.JurSur _
                     , FKDef.genmJurKeiFl.Rokkaku _
                     , FKDef.genmJurKeiFl.FlatBar _
                     , FKDef.genmJurKeiFl.Coil  'その他 (自動計算不可）
                    ' JIS rounding to 1 decimal, up/down rounding to 0 decimals, or
                    ' gKetaJUR_SYOSU_CALC decimals with JIS rounding or truncation; an unlisted
                    ' PI_JurHsuFl leaves 0. E.g. unit 1.57 × 3 = 4.71 before rounding.
                    Select Case PI_JurHsuFl
                        Case FKDef.genmJurHsuFl.MarumeJis       '摘要欄設定(0:四捨五入(JIS丸め))
                            rtnJur = COM07_MarumeEx(PI_TaniJur * PI_Insu, 1, True)
                        Case FKDef.genmJurHsuFl.MarumeUpDown    '摘要欄設定(21:四捨五入(切り上げ・切り捨て))
                            rtnJur = COM07_RoundDecimal(PI_TaniJur * PI_Insu, 0, Com07.Com07_RoundKbn.UpDown, False)
                        Case FKDef.genmJurHsuFl.UnyouJis        '摘要欄設定(1:運用丸め(JIS丸め))
                            rtnJur = COM07_MarumeEx(PI_TaniJur * PI_Insu, gKetaJUR_SYOSU_CALC, False)
                        Case FKDef.genmJurHsuFl.UnyouDown       '摘要欄設定(5:運用丸め(切り捨て))
                            rtnJur = COM07_RoundDecimal(PI_TaniJur * PI_Insu, gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.Down, False)
                    End Select

                Case FKDef.genmJurKeiFl.JurNagasaSur   'その他 (重量は単位長さ、員数で割戻し）
                    ' Weight of one piece of the given length, e.g. unit 2 and length 500 give 1,
                    ' which is then multiplied by the quantity.
                    wk = COM07_MarumeEx(PI_TaniJur * PI_Sunpou4 / 1000, 3, True)
                    Select Case PI_JurHsuFl
                        Case FKDef.genmJurHsuFl.MarumeJis       '摘要欄設定(0:四捨五入(JIS丸め))
                            rtnJur = COM07_MarumeEx(wk * PI_Insu, 1, True)
                        Case FKDef.genmJurHsuFl.MarumeUpDown    '摘要欄設定(21:四捨五入(切り上げ・切り捨て))
                            rtnJur = COM07_RoundDecimal(wk * PI_Insu, 0, Com07.Com07_RoundKbn.UpDown, False)
                        Case FKDef.genmJurHsuFl.UnyouJis        '摘要欄設定(1:運用丸め(JIS丸め))
                            rtnJur = COM07_MarumeEx(wk * PI_Insu, gKetaJUR_SYOSU_CALC, False)
                        Case FKDef.genmJurHsuFl.UnyouDown       '摘要欄設定(5:運用丸め(切り捨て))
                            rtnJur = COM07_RoundDecimal(wk * PI_Insu, gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.Down, False)
                    End Select
            End Select

            ' A result beyond ±9999999, or an OverflowException, is replaced by 0 in the Finally
            ' block without any message.
            If -9999999 <= rtnJur AndAlso rtnJur <= 9999999 Then
                '大丈夫
            Else
                ovfFlg = True
                GoTo ExitTry
            End If

            GoTo ExitTry

        Catch exf As OverflowException
            ovfFlg = True
            GoTo ExitTry

        Catch ex As Exception
            Dim objStack As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString & vbCrLf & objStack.GetMethod().Name
            GoTo ExitTry

        Finally

            If ovfFlg Then
                '棚卸入力（在庫計も同じ処理）で入力された値からオーバーフローした場合0クリア
                rtnJur = 0
            End If
            If strMsg <> "" Then MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

ExitTry:
        '戻り値
        PO_Jur = rtnJur

    End Sub

    ''' <summary>
    ''' Total length is unit length × quantity, rounded up/down to gKetaNAGASA_SYOSU_CALC decimals;
    ''' beyond ±9999999 or on overflow it returns 0 and, unlike the weight routines, shows a message
    ''' asking for new values.
    ''' </summary>
    Private Sub AutoCalc_UriNagasa(ByVal PI_TaniNagasa As Decimal, _
                                   ByVal PI_Insu As Decimal, _
                                   ByRef PO_UriNagasa As Decimal)

        Dim strMsg As String = ""
        Dim ovfFlg As Boolean = False

        Dim rtnNagasa As Decimal = 0

        Try

            ' E.g. unit length 2000 and quantity 3.5 give 7000.
            rtnNagasa = COM07_RoundDecimal((PI_TaniNagasa * PI_Insu), _
                                            gKetaNAGASA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)

            If -9999999 <= rtnNagasa AndAlso rtnNagasa <= 9999999 Then
                '大丈夫
            Else
                ovfFlg = True
                GoTo ExitTry
            End If

            GoTo ExitTry

        Catch exf As OverflowException
            ovfFlg = True
            GoTo ExitTry

        Catch ex As Exception
            Dim objStack As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString & vbCrLf & objStack.GetMethod().Name
            GoTo ExitTry

        Finally
            If ovfFlg Then
                rtnNagasa = 0
                strMsg = "延べ長さの自動計算でオーバーフローしました。" & _
                         Chr(13) & Chr(10) & _
                         "単位長さ、員数を再入力して下さい。"
            End If
            If strMsg <> "" Then MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

ExitTry:
        '戻り値
        PO_UriNagasa = rtnNagasa

    End Sub

    '参照ボタン
    Private Sub btnSansyo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSansyo.Click

        ' The current path is split so the dialog opens in its folder with its file name
        ' preselected; only an OK result replaces txtFilePath.
        Dim strDir As String = ""
        Dim strFileName As String = ""

        'パスとファイル名を分離
        Call Com05.Com05_PathSeparate(Trim(txtFilePath.Text), strDir, strFileName)

        'デフォルトのファイル名を指定
        ofd.FileName = strFileName
        'デフォルトのディレクトリを指定
        If strDir <> "" Then
            ofd.InitialDirectory = strDir
        Else
            ' With no folder in the current text, gstrMyTmpDirNm is used as the starting folder.
            ofd.InitialDirectory = gstrMyTmpDirNm
        End If

        '[ファイルの種類]に表示されるフィルタを設定する
        '(たとえば、"すべてのファイル(*.*)|*.*|Excellファイル(*.xl*;*.csv)|*.xl*;*.csv")
        ofd.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        '[ファイルの種類]ではじめに選択されるものを指定する
        ofd.FilterIndex = 1
        'タイトルを設定する
        ofd.Title = "インポートファイルを選択してください"
        'ダイアログボックスを閉じる前に現在のディレクトリを復元するようにする
        ofd.RestoreDirectory = True

        'ダイアログボックスを表示する
        If ofd.ShowDialog() = DialogResult.OK Then

            'OKボタンがクリックされたとき、選択されたファイル名を表示する
            txtFilePath.Text = ofd.FileName

        End If

    End Sub

#End Region

End Class
