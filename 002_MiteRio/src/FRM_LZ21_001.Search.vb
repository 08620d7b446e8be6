' Runs the search for the product profit and loss list. The search button checks the input, opens
' a progress dialog, loads the data and fills the spreadsheet, then switches the screen to display
' mode. The detail button opens a modal form and runs the search again when that form returns OK.
' Each function returns 0 on success and stays at -255 otherwise, and each shows its own message
' box, so a caller only has to stop. The methods share the conditions in m_Joken, the result sets
' m_ds and m_dsGroup, and the progress form m_frmSyori. GetZaikoGroup reads what GetZanItiranData
' stored there, so GetZanItiranData has to run first.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors.InputMan
Imports FarPoint.CalcEngine
Partial Public Class FRM_LZ21_001
    Inherits FRM_COM01_001

    '------------------------------------------------------------------------------------
    '   Description : 商品損益一覧表
    '------------------------------------------------------------------------------------

#Region "Member data"

#End Region

    '------------------------------------------------------------------------------------
    '   Description : 詳細呼び出し処理
    '------------------------------------------------------------------------------------
    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click

        Const THIS_METHOD_NAME As String = "MiteRio: FRM_LZ21_001.btnSyosai_Click"

        Dim strMsg As String = ""       ' エラーメッセージ
        Dim frm As FRM_LZ21_002 = Nothing '---2─2 　詳細フォーム

        Try
            ' インスタンス生成
            frm = New FRM_LZ21_002()

            ' 画面表示
            If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                ' Any result other than OK leaves by Exit Try, which skips the search rerun below;
                ' the Finally block still disposes the detail form.
                Exit Try
            End If

            ' 再計算
            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            ' エラー
            Dim st As New StackTrace() : Dim sf As StackFrame = st.GetFrame(0)
            ' Frame 0 of a new StackTrace is this handler itself, so the message names this method
            ' rather than the place where the exception was thrown.
            strMsg = ex.Message() & ControlChars.CrLf & ControlChars.CrLf _
                   & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                   & sf.GetMethod().Name

            ' 使用可能にする
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            ' strMsg is filled only by the Catch block, so the box appears only after an
            ' exception.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' 明示的に開放
            If Not (frm Is Nothing) Then
                ' A form shown with ShowDialog is not disposed when it closes, so it is released
                ' here on every path.
                frm.Dispose()
                frm = Nothing
            End If

        End Try


    End Sub

    '------------------------------------------------------------------------------------
    '   Description : 検索処理
    '------------------------------------------------------------------------------------
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        Const THIS_METHOD_NAME As String = "SeldaFen : FRM_LZ21_001.btnSearch_Click"

        Dim strMsg As String = ""       ' エラーメッセージ

        Try

            ' カーソルを砂時計にする
            Me.Enabled = False          '使用不可にする
            ' The form stays disabled with a wait cursor for the whole search. Every exit,
            ' including an input error, Exit Try or Exit Sub, reaches the Finally block, which
            ' restores both.
            Me.Cursor = Cursors.WaitCursor

            ' エラーチェック
            If FncErrCheck() < 0 Then Exit Try

            ' 操作ログ出力
            FK01_WriteOpeLog("集計", "期間: " & txtKijunYmdFr.Text & " ～ " & txtKijunYmdTo.Text & ", 商品コード: " & txtHinCdFr.Text & " ～ " & txtHinCdTo.Text)

            ' スプレッドクリア
            spdMain.Visible = False
            ' Index 1 is removed Count-1 times, which leaves only sheet 0. For example, with 4
            ' sheets the loop runs for ii = 1 to 3 and removes three sheets, each time the one at
            ' index 1.
            For ii As Integer = 1 To spdMain.Sheets.Count - 1 Step 1
                spdMain.Sheets.RemoveAt(1)
            Next

            ' プログレスバー表示
            m_frmSyori = New FRM_COM09_001(Me, True,
                                           {"ワーク１作成中",
                                            "データ取得中",
                                            "データ表示中"})
            ' カウンタ初期化
            m_frmSyori.SetBarValue(1, 0, 0)                ' カウント数指定(作成中)

            ' 一覧表のデータ取得
            If GetZanItiranData() < 0 Then Exit Sub

            ' データ表示
            If ShowData() < 0 Then Exit Sub

            '---------- スプレッドシートの最上段へ ----------
            If spdMain.Sheets.Count > 1 Then
                ' When the display step has added sheets after sheet 0, the first of them becomes
                ' active. Showing cell (0,1) at the top left scrolls to the start, and then
                ' selecting (0,0) with Nearest leaves the view where it is.
                spdMain.ActiveSheet = spdMain.Sheets(1)
                spdMain.ActiveSheet.SetActiveCell(0, 1)
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                spdMain.ActiveSheet.SetActiveCell(0, 0)
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            Else
                ' With no added sheets, sheet 0 is made visible and shown instead.
                spdMain.Sheets(0).Visible = True
                spdMain.ActiveSheet = spdMain.Sheets(0)
            End If
            ' The spreadsheet is shown again only after the active sheet and its scroll position
            ' are set.
            spdMain.Visible = True

            ' 処理中メッセージから保護を行う
            Call FK01_FncToTopGamen(Me.Handle, strMsg)

            ' プログレスバー消去
            m_frmSyori.Close()
            ' Clearing the field tells the Finally block that the progress form is already closed.
            m_frmSyori = Nothing

            Me.Enabled = True '使用可能
            Me.Cursor = Cursors.Default

            ' 画面モード変更(表示モード)
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            ' エラー
            Dim st As New StackTrace() : Dim sf As StackFrame = st.GetFrame(0)
            ' This message is shown in the Finally block, after the form has been enabled again.
            strMsg = ex.Message() & ControlChars.CrLf & ControlChars.CrLf _
                   & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                   & sf.GetMethod().Name
        Finally

            ' 処理中メッセージから保護を行う
            Try
                ' On success the field is already Nothing. It is still set when a step exited
                ' early or threw after the progress form was created. The inner Try discards
                ' cleanup errors so they cannot replace the original message.
                If Not m_frmSyori Is Nothing Then
                    Call FK01_FncToTopGamen(Me.Handle, "")

                    ' プログレスバー消去
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
                ' 処理なし
            End Try

            Me.Enabled = True '使用可能
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '------------------------------------------------------------------------------------
    '   Description : 検索でのｴﾗｰﾁｪｯｸ
    '------------------------------------------------------------------------------------
    Private Function FncErrCheck() As Integer

        Const THIS_METHOD_NAME As String = "MiteRio: FRM_LZ21_001.FncErrCheck"

        Dim strMsg As String = ""                                   ' エラーメッセージ
        ' The value stays -255 unless every check passes. Each GoTo ERR_FOCUS jumps past the line
        ' that sets it to 0.
        Dim rtn As Integer = -255                                   ' 汎用ﾘﾀｰﾝ値

        Try

            '=====================================================================
            '   個別条件チェック (入力チェック)
            '=====================================================================

            ' 基準日が未入力
            If Trim(txtKijunYmdFr.Text) = "" Then
                ' The focus is placed on the field at fault before the message box appears.
                ActiveControl = txtKijunYmdFr
                strMsg = "基準日を指定してください"
                GoTo ERR_FOCUS
            End If

            ' 在庫開始日未満
            If Trim(txtKijunYmdFr.Text) < gunyZAIKO_KAISI_YMD Then
                ActiveControl = txtKijunYmdFr
                strMsg = "在庫開始日：" & Com06_DayFmt(gunyZAIKO_KAISI_YMD) & " 移行の日付を指定してください"
                GoTo ERR_FOCUS
            End If

            ' 商品範囲指定不正
            If Trim(txtHinCdFr.Text) <> "" And Trim(txtHinCdTo.Text) <> "" Then
                ' A range is checked only when both ends are filled, so one empty end means an
                ' open range. The untrimmed texts are compared as strings. For example, "A100" >
                ' "A099" is true and reports an error.
                If txtHinCdFr.Text > txtHinCdTo.Text Then
                    ActiveControl = txtHinCdFr
                    strMsg = "商品の範囲指定が不正です"
                    GoTo ERR_FOCUS
                End If
            End If

            ' 鋼種範囲指定不正
            If Trim(txtKousyuCdFr.Text) <> "" And Trim(txtKousyuCdTo.Text) <> "" Then

                ' 鋼種
                If txtKousyuCdFr.Text > txtKousyuCdTo.Text Then
                    ActiveControl = txtKousyuCdFr
                    strMsg = "鋼種の範囲指定が不正です"
                    GoTo ERR_FOCUS
                End If

            End If

            ' 形状範囲指定不正
            If Trim(txtKeijouCdFr.Text) <> "" And Trim(txtKeijouCdTo.Text) <> "" Then

                ' 形状
                If txtKeijouCdFr.Text > txtKeijouCdTo.Text Then
                    ActiveControl = txtKeijouCdFr
                    strMsg = "形状の範囲指定が不正です"
                    GoTo ERR_FOCUS
                End If

            End If

            ' 正常終了
            rtn = 0

            ' On success, Exit Try skips the ERR_FOCUS block.
            Exit Try

ERR_FOCUS:
            ' エラー個所にフォーカスを移す
            Me.Enabled = True  ' 画面を使用可能にする
            Me.Cursor = Cursors.Default
            ' The input error is shown here, and strMsg is then cleared so the Finally block does
            ' not show it a second time.
            MessageBox.Show(strMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            strMsg = ""         ' 内容をクリアし、下位のメッセージボックスは表示させない

        Catch ex As Exception
            ' エラー
            Dim st As New StackTrace() : Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message() & ControlChars.CrLf & ControlChars.CrLf _
                   & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                   & sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn


    End Function

    '------------------------------------------------------------------------------------
    '   Description : ソース及び制品データの取得
    '------------------------------------------------------------------------------------
    Private Function GetZanItiranData() As Integer

        Const THIS_METHOD_NAME As String = "MiteRio : FRM_LZ21_001.GetZanItiranData"

        Dim strMsg As String = ""       ' エラーメッセージ
        Dim rtn As Integer = -255       ' 汎用ﾘﾀｰﾝ値

        Try

            ' カウンタ初期化
            m_frmSyori.SetBarValue(1, 0, 0)                ' カウント数指定(作成中)

            ' パラメータセット
            With m_Joken
                ' The screen conditions are copied into m_Joken for the data module. The dates
                ' keep their text as entered, while the code ranges are trimmed.
                .KijunYmdFr = txtKijunYmdFr.Text
                .KijunYmdTo = txtKijunYmdTo.Text
                .KousyuCdFr = Trim(txtKousyuCdFr.Text)
                .KousyuCdTo = Trim(txtKousyuCdTo.Text)
                .KeijouCdFr = Trim(txtKeijouCdFr.Text)
                .KeijouCdTo = Trim(txtKeijouCdTo.Text)
                .HinCdFr = Trim(txtHinCdFr.Text)
                .HinCdTo = Trim(txtHinCdTo.Text)
                ' ※改ページを呼ぶ場所にて設定する
            End With


            '=====================================================================
            '　DataSet
            '=====================================================================
            ' DataSetの初期化
            If m_ds IsNot Nothing Then
                ' Both result sets from an earlier search are released. m_dsGroup is cleared even
                ' when no page break is requested, so it exists only after a search that built it.
                m_ds.Dispose()
                m_ds = Nothing
            End If

            If m_dsGroup IsNot Nothing Then
                m_dsGroup.Dispose()
                m_dsGroup = Nothing
            End If

            m_ds = New DataSet()

            Dim strSort As String = ""
            ' The empty strSort goes to GetSonekiData and is then passed on to GetBunrui. On a
            ' negative return, whatever strMsg holds is shown in the Finally block.
            If MDL_LZ21_001.GetSonekiData(m_ds, strSort, strMsg) < 0 Then
                Exit Try
            End If

            ' 2006.09.04 Ⅱ.改ページ ...ここから
            ' 改ページが必要なバージョンの場合
            '='''''''''''''''''''''''''''''''''''''
            '   改ページ
            '='''''''''''''''''''''''''''''''''''''
            If m_Joken.KaiPage_Kousyu = True Or m_Joken.KaiPage_Keijou Then

                ' The group set is built only when a page break by steel type or by shape is
                ' requested.
                m_dsGroup = New DataSet

                If MDL_LZ21_001.GetBunrui(strSort, m_dsGroup, strMsg) < 0 Then
                    Exit Try
                End If

            End If
            ' 2006.09.04 Ⅱ.改ページ ...ここまで

            Call m_frmSyori.CountUp(1)                         ' カウント数加算(作成中)
            ' DoEvents lets the progress form handle a Cancel click before the check below reads
            ' it.
            Call Application.DoEvents()

            ' ユーザーの中止指示をモニタする
            If m_frmSyori.CancelClicked = True Then
                ' A cancel counts as failure: rtn stays -255 and the message stops the search.
                strMsg = "処理を中止しました。"
                Exit Try
            End If

            ' 正常終了
            rtn = 0

            Exit Try


        Catch ex As Exception
            ' エラー
            Dim st As New StackTrace() : Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message() & ControlChars.CrLf & ControlChars.CrLf _
                   & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                   & sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn

    End Function

    ' 2006.09.04 Ⅱ.改ページ ...ここから
    '------------------------------------------------------------------------------------
    '   Description : 改ページ
    '------------------------------------------------------------------------------------
    Private Function GetZaikoGroup(ByVal PI_GroupRow As Integer, ByRef PO_dr() As DataRow) As Integer

        Const THIS_METHOD_NAME As String = "MiteRio : FRM_LZ21_001.GetZaikoGroup"

        Dim strMsg As String = ""       ' エラーメッセージ
        Dim rtn As Integer = -255       ' 汎用ﾘﾀｰﾝ値
        Dim strSort As String = ""

        Try

            ' 鋼種ごとに改ページするか？
            If m_Joken.KaiPage_Kousyu = True Then
                ' The sort string depends on the page-break flags. With both flags set it is
                ' "KOUSYU_CD,KEIJOU_CD,HIN_CD", and with neither it is "HIN_CD".
                strSort += "KOUSYU_CD,"
            End If

            ' 形状ごとに改ページするか？
            If m_Joken.KaiPage_Keijou = True Then
                strSort += "KEIJOU_CD,"
            End If

            strSort += "HIN_CD"

            ' 改ページが必要なバージョンの場合
            If m_Joken.KaiPage_Kousyu = True Or m_Joken.KaiPage_Keijou Then
                ' フィルタ作成
                Dim strFilter As String = ""
                Dim strColumn() As String = {}
                Dim strColumnAll As String = ""

                ' The column names of the group table are joined with commas and split again,
                ' which gives an array of names in column order.
                For ii As Integer = 0 To m_dsGroup.Tables(0).Columns.Count - 1 Step 1
                    If ii = 0 Then
                        strColumnAll &= m_dsGroup.Tables(0).Columns(ii).ColumnName
                    Else
                        strColumnAll &= "," & m_dsGroup.Tables(0).Columns(ii).ColumnName
                    End If
                Next
                strColumn = strColumnAll.Split(CChar(","))

                Dim strRowValue() As String = {}    ' フィルタ前の行の値（単一レコードなのでただの値）

                Dim strSelRowValue As String = ""   ' フィルタ後の行の値
                For ii As Integer = 0 To m_dsGroup.Tables(0).Columns.Count - 1 Step 1
                    If ii = 0 Then
                        ' The filter requires every column to equal its value in row PI_GroupRow,
                        ' with single quotes doubled for the DataTable.Select literal. For
                        ' example, the values SUS and P'1 give "KOUSYU_CD = 'SUS' AND KEIJOU_CD =
                        ' 'P''1'". A row index out of range, or a null value that CStr cannot
                        ' convert, raises an exception and the function returns -255.
                        strSelRowValue = CStr(m_dsGroup.Tables(0).Rows(PI_GroupRow).Item(ii))

                        ' Where文初期化
                        strSelRowValue = strSelRowValue.Replace("'", "''")
                        strFilter = strFilter & strColumn(ii) & " = '" & strSelRowValue & "'"
                    Else
                        strSelRowValue = CStr(m_dsGroup.Tables(0).Rows(PI_GroupRow).Item(ii))

                        ' Where文初期化
                        strSelRowValue = strSelRowValue.Replace("'", "''")
                        strFilter = strFilter & " AND " & strColumn(ii) & " = '" & strSelRowValue & "'"
                    End If
                Next
                ' PO_dr receives the matching rows of the first table in m_ds, ordered by strSort.
                PO_dr = m_ds.Tables(0).Select(strFilter, strSort)
            Else
                ' Without page breaks, every row for the company in gstrKaiCd is returned, ordered
                ' by HIN_CD.
                PO_dr = m_ds.Tables(0).Select("KAISYA_CD = '" & gstrKaiCd & "'", strSort)
            End If

            ' 正常終了
            rtn = 0

            Exit Try

        Catch ex As Exception
            ' エラー
            Dim st As New StackTrace() : Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message() & ControlChars.CrLf & ControlChars.CrLf _
                   & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                   & sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The result is 0 after a successful Select and -255 after an exception.
        Return rtn

    End Function
    ' 2006.09.04 Ⅱ.改ページ ...ここまで

End Class
