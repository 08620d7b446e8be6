' Builds this sales-slip form's title menu and handles its clicks. SetMyTitleMenu first calls
' FK01_SetTitleMenu on titleMenu. It then adds previous/next slip items, an "other" submenu and a
' screen-copy item, and routes every click to TitleMenuItem_Click. That handler sends tagged items
' to FK01_OpenPg and matches all others by their exact caption, so captions in both methods must
' stay identical. The font size is saved per user under "FormFontSize", and ReadUnyo_Settei loads
' it back into g_Settei.FromFontSize.
Imports System.Data.SqlClient

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.CalcEngine


Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Common

Imports MST01 = MiteRio.CLS_M01_Sys
Imports MST02 = MiteRio.CLS_M02_Def
Imports MST12 = MiteRio.CLS_M12_Tanka
Imports MST32 = MiteRio.CLS_M32_Toksk
Imports UTL61 = MiteRio.CLS_U61_SimeDb
Imports UTL62 = MiteRio.CLS_U62_Simeinfo

Imports D10 = MiteRio.CLS_D10_OrdIns
Imports D11 = MiteRio.CLS_D11_Uri
Imports D12 = MiteRio.CLS_D12_ExcelData
Imports D13 = MiteRio.CLS_D13_NohinSeik
Imports D19 = MiteRio.CLS_D19_BatAdd

Partial Public Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

    '***************************************************************************************************
    '   タイトルメニュー作成
    '***************************************************************************************************
    Private Sub SetMyTitleMenu()
        ' T_MSG collects any error text. Finally shows it only when it is non-empty, so an
        ' exception anywhere in the Try is reported once and not rethrown.
        Dim T_MSG$ = ""
        Try
            Dim Item1 As ToolStripMenuItem
            Dim Item0 As ToolStripMenuItem
            Dim myMenu As ToolStripMenuItem
            Dim cnt As Integer

            '共通メニューセット
            FK01_SetTitleMenu(titleMenu)

            '前伝票
            Item1 = New ToolStripMenuItem
            Item1.Text = "前伝票(&J)"

            ' Top-level items get no Tag here, so TitleMenuItem_Click identifies them by this
            ' exact Text, including the access-key marker. Renaming a caption requires changing
            ' the matching Case too.
            titleMenu.Items.Add(Item1)
            '後伝票
            Item1 = New ToolStripMenuItem
            Item1.Text = "後伝票(&K)"

            titleMenu.Items.Add(Item1)
            'その他（追加メニュー）
            Item0 = New ToolStripMenuItem
            ' Item0 is kept as the parent, so the next five items go into its dropdown instead of
            ' the top bar.
            Item0.Text = "その他(&O)"

            titleMenu.Items.Add(Item0)

            '得意先債権表示
            Item1 = New ToolStripMenuItem
            Item1.Text = "得意先債権情報を表示(&U)"
            Item0.DropDownItems.Add(Item1)
            'フォントサイズ大
            Item1 = New ToolStripMenuItem
            Item1.Text = "フォントサイズ大(&B)"
            Item0.DropDownItems.Add(Item1)
            'フォントサイズ小
            Item1 = New ToolStripMenuItem
            Item1.Text = "フォントサイズ小(&S)"
            Item0.DropDownItems.Add(Item1)
            '列幅クリア
            Item1 = New ToolStripMenuItem
            Item1.Text = "明細列幅クリア(&W)"
            Item0.DropDownItems.Add(Item1)
            '請求先コード確認・変更
            Item1 = New ToolStripMenuItem
            Item1.Text = "請求先コード確認・変更(&Q)"
            Item0.DropDownItems.Add(Item1)

            '画面コピー 
            Item1 = New ToolStripMenuItem
            ' Screen copy is added back on the top level, not under Item0.
            Item1.Text = "画面コピー(&C)"
            titleMenu.Items.Add(Item1)

            '---------------------------------
            'すべてのサブメニュー項目にイベント追加
            For i = 0 To titleMenu.Items.Count - 1
                If TypeOf titleMenu.Items(i) Is ToolStripMenuItem Then
                    '１段目
                    AddHandler CType(titleMenu.Items(i), ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click
                    '２段目
                    myMenu = CType(titleMenu.Items(i), ToolStripMenuItem)
                    For cnt = 0 To myMenu.DropDownItems.Count - 1
                        '２段目
                        AddHandler myMenu.DropDownItems(cnt).Click, AddressOf TitleMenuItem_Click
                    Next
                End If
            Next

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and this method.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            T_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If T_MSG <> "" Then
                MessageBox.Show(T_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub TitleMenuItem_Click(sender As Object, e As EventArgs)
        Dim T_MSG$ = ""
        Try
            Dim myTitleMenu As ToolStripMenuItem
            myTitleMenu = CType(sender, ToolStripMenuItem)
            ' Tagged items open another program through FK01_OpenPg. The one-second sleep keeps
            ' the wait cursor visible before it is restored.
            If myTitleMenu.Tag IsNot Nothing Then               'メニューは共通処理
                Me.Cursor = Cursors.WaitCursor
                FK01_OpenPg(myTitleMenu.Tag)
                System.Threading.Thread.Sleep(1000)             '処理中カーソル表示用
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            Select Case myTitleMenu.Text
                Case "得意先債権情報を表示(&U)"                 '得意先債権ボタン
                    Me.Cursor = Cursors.WaitCursor
                    ' GetSaikenInfo is called with True and an empty structure; its output is not
                    ' used afterwards here.
                    Dim wSaikenInfo As FK20.typFK20Saiken = Nothing
                    GetSaikenInfo(True, wSaikenInfo)
                    System.Threading.Thread.Sleep(1000)             '処理中カーソル表示用
                    Me.Cursor = Cursors.Default

                Case "フォントサイズ大(&B)"                     'フォントサイズ大
                    ' The size steps one point from the current font, e.g. 9 becomes 10, or 8 for
                    ' the smaller item. No bounds are applied here.
                    ChangeFromSettei_FontSize(Me.Font.Size + 1)
                Case "フォントサイズ小(&S)"                     'フォントサイズ小
                    ChangeFromSettei_FontSize(Me.Font.Size - 1)
                Case "明細列幅クリア(&W)"                       '明細列幅クリア
                    SetspdWidthClear()
                Case "請求先コード確認・変更(&Q)"               '請求先コード確認・変更
                    '請求先コードが同じ場合は、変更できない
                    If m_UriOld.SEQSK_CD.Trim = m_Toksk.SEQSK_CD.Trim Then
                        MessageBox.Show("この伝票の請求先コードは [ " & m_UriOld.SEQSK_CD.Trim & " ] です。", "請求先コード確認・変更", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Select
                    End If

                    ' Without both EditValue and DbKousin permission, both codes are shown but no
                    ' change is offered.
                    If Not m_GamenKyoka.EditValue OrElse Not m_GamenKyoka.DbKousin Then
                        MessageBox.Show("この伝票の請求先コードは [ " & m_UriOld.SEQSK_CD.Trim & " ] です。" & vbNewLine &
                        "得意先マスタに設定されている請求先コードは [ " & m_Toksk.SEQSK_CD.Trim & " ] です。", "請求先コード確認・変更", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Select
                    End If
                    If MessageBox.Show("この伝票の請求先コードは [ " & m_UriOld.SEQSK_CD.Trim & " ] です。" & vbNewLine &
                        "得意先マスタに設定されている請求先コード [ " & m_Toksk.SEQSK_CD.Trim & " ] に変更しますか？", "請求先コード確認・変更", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                        Exit Select
                    End If
                    ' Exit Sub still runs Finally, so any message ChangeSeqskCd placed in T_MSG is
                    ' shown.
                    If ChangeSeqskCd(T_MSG) < 0 Then
                        Exit Sub
                    End If
                    ' The change is only in memory on the slip; it is stored when the user presses
                    ' Update.
                    MessageBox.Show("請求先コードを変更しました。「更新」ボタンをクリックしてデータを登録してください。", "請求先コード確認・変更", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "前伝票(&J)"                               '前伝票
                    MoveDenpyo(0)
                Case "後伝票(&K)"                               '後伝票
                    MoveDenpyo(1)
                Case "画面コピー(&C)"                           '画面コピー
                    DispCopy()
                Case Else
                    Exit Select
            End Select

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            T_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If T_MSG <> "" Then
                MessageBox.Show(T_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Copies the master's billing code into m_UriNew and looks up that billing customer. It then
    ''' refreshes m_SimeYmdChkArgs with that customer's closing and collection settings. Returns 0
    ''' on success and -255 on failure, with PO_ErrMsg filled by the lookup or set here for result
    ''' 15.
    ''' </summary>
    Private Function ChangeSeqskCd(ByRef PO_ErrMsg As String) As Integer
        Dim RtnCd As Integer = -255
        PO_ErrMsg = ""

        '画面の請求先に表示されている請求先コードでキー部を作成
        m_UriNew.SEQSK_CD = m_Toksk.SEQSK_CD.Trim

        ' Result 0 loads the record. Result 15 gets its own message. Any other result returns
        ' -255, keeping the message from GetOneToksk.
        Select Case m_clsToksk.GetOneToksk(m_Toksk.SEQSK_CD.Trim, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
            Case 0
                m_Seqsk = m_clsToksk.myData
            Case 15
                PO_ErrMsg = "システムエラーです。請求先のデータが削除されています。請求先コード[" & m_Toksk.SEQSK_CD.Trim & "]"
                ChangeSeqskCd = RtnCd
                Exit Function
            Case Else
                ChangeSeqskCd = RtnCd
                Exit Function
        End Select

        ' m_Seqsk is overwritten with OyaData right after being set to myData, so all values
        ' copied below come from OyaData.
        m_Seqsk = m_clsToksk.OyaData

        ' KAISYU index 0 takes the TUDO values, and SIME_YMD index 0 is not set here. Indices 1 to
        ' 3 pair each closing day with its collection code and name. KET index 0 holds the CHUKET
        ' values and index 1 the HONKET values.
        With m_SimeYmdChkArgs
            .SIME_TYPE = m_Seqsk.SIME_TYPE
            .KAISYU_CD(0) = Trim(m_Seqsk.KAISYU_CD_TUDO)
            .KAISYU_NM(0) = Trim(m_Seqsk.KAISYU_NM_TUDO)
            ' Closing days are padded to two digits: 5 becomes "05" and 25 stays "25".
            .SIME_YMD(1) = CStr(m_Seqsk.SIME_YMD1).PadLeft(2, "0"c)
            .KAISYU_CD(1) = Trim(m_Seqsk.KAISYU_CD1)
            .KAISYU_NM(1) = Trim(m_Seqsk.KAISYU_NM1)
            .SIME_YMD(2) = CStr(m_Seqsk.SIME_YMD2).PadLeft(2, "0"c)
            .KAISYU_CD(2) = Trim(m_Seqsk.KAISYU_CD2)
            .KAISYU_NM(2) = Trim(m_Seqsk.KAISYU_NM2)
            .SIME_YMD(3) = CStr(m_Seqsk.SIME_YMD3).PadLeft(2, "0"c)
            .KAISYU_CD(3) = Trim(m_Seqsk.KAISYU_CD3)
            .KAISYU_NM(3) = Trim(m_Seqsk.KAISYU_NM3)

            .KET_MD(0) = Trim(m_Seqsk.CHUKET_MD)
            .KET_KAISYU_CD(0) = Trim(m_Seqsk.CHUKET_KAISYU_CD)
            .KET_KAISYU_NM(0) = Trim(m_Seqsk.CHUKET_KAISYU_NM)
            .KET_MD(1) = Trim(m_Seqsk.HONKET_MD)
            .KET_KAISYU_CD(1) = Trim(m_Seqsk.HONKET_KAISYU_CD)
            .KET_KAISYU_NM(1) = Trim(m_Seqsk.HONKET_KAISYU_NM)

        End With

        ' In VB, True converts to -1, so DbKousin * -1 gives 1 when updating is allowed and 0
        ' otherwise. That value is the F5 button state.
        SyoriBtnChg(SyoriBtnIdxCom.F5, m_GamenKyoka.DbKousin * -1)
        RtnCd = 0

        Return RtnCd
    End Function

    Private Sub ChangeFromSettei_FontSize(ByVal PI_fontSize As Single)
        Dim T_MSG$ = ""
        Try

            ' Editing is ended and the active cell is reset to the current row's first defined
            ' field before the font changes the layout.
            HideEditor(True)

            spd1.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(0).Retu)

            '--フォントの変更
            With Me.Font
                ' Only the size changes; the name is kept, and since no style is passed the new
                ' font is regular.
                Me.Font = New System.Drawing.Font(.Name, PI_fontSize)
            End With

            '--ユーザー情報更新（フォントサイズ）
            FK01_WriteUnyoInfo("D11", gstrInpMan, "FormFontSize", Me.Font.Size, "", True, True, "", "", "", "")

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            T_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If T_MSG <> "" Then
                MessageBox.Show(T_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub DispCopy()
        Dim T_MSG$ = ""
        Try
            ' SaveFormToExcel can set T_MSG itself, and Finally then shows that text like an
            ' exception message.
            Com12.SaveFormToExcel(Me, T_MSG)

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            T_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If T_MSG <> "" Then
                MessageBox.Show(T_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub SetspdWidthClear()
        Dim T_MSG$ = ""
        Try
            MessageBox.Show("保存されてる明細列幅をクリアして初期値に戻します。" & vbNewLine &
                            "一旦伝票入力画面を終了して開きなおしてください", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Clears the flag and blanks the saved widths in the ini file. The grid on screen
            ' keeps its widths, which is why the message asks the user to reopen the form.
            m_saveSpdWidth = False
            'iniファイル書き込み
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "spdWidth", "")

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            T_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If T_MSG <> "" Then
                MessageBox.Show(T_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub ReadUnyo_Settei()
        Dim T_MSG$ = ""
        Dim wUnyoInfo As New List(Of gtypUnyoInfo)
        Try
            With g_Settei
                ' Any error text from FK01_GetUnyoInfo lands in T_MSG for Finally, but the loop
                ' still runs over the entries returned. Only "FormFontSize" is used; if it appears
                ' twice the last value wins, and if it is absent FromFontSize is left unchanged.
                FK01_GetUnyoInfo("D11", gstrInpMan, "", wUnyoInfo, T_MSG)
                For i = 0 To wUnyoInfo.Count - 1
                    Select Case wUnyoInfo(i).UNYO_KEY
                        Case "FormFontSize"
                            .FromFontSize = wUnyoInfo(i).UNYO_VAL
                    End Select
                Next
            End With
        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            T_MSG = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If T_MSG <> "" Then
                MessageBox.Show(T_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Exit Sub

    End Sub


End Class
