' Builds and runs the stock-list search screen for this form: it prepares the spreadsheet, checks
' the search fields, loads the data and hands the rows to the display step. SetSpdDefine runs once
' to set up sheet 0 and its named cell styles. btnSearch_Click then calls the steps in a fixed
' order: FncErrCheck, GetZanItiranData, ShowData, then it picks the sheet to show.
' GetZanItiranData saves the search fields into m_Joken and rebuilds m_ds and m_dsGroup.
' GetZaikoGroup later reads those, one group row at a time, to pick the sorted rows for each page
' group.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports MiteRio.FK01

Partial Public Class FRM_LZ11_001
    Inherits FRM_COM01_001

#Region "定数定義"

    'スタイルシート

#End Region

#Region "メンバー変数定義"

#End Region

#Region "コントロール"

#End Region

#Region "SpreadSheet初期処理"
    '******************************************************************************
    '処 理 名 : SpreadSheet初期処理
    '作 成 日 : 2012/09/06
    '******************************************************************************
    Private Function SetSpdDefine() As Integer
        ' wMsg holds any error text. The Finally block shows it once.
        Dim wMsg As String = ""
        ' The result stays -255 unless every step below succeeds and reaches wValue = 0, so any
        ' early Exit Try reports failure to the caller.
        Dim wValue As Integer = -255

        Try
            Me.spdMain.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom


            SpdComm.SetFocusIndicator(Me.spdMain)       'セルフォーカス色設定
            SpdComm.ChangeInputmap(Me.spdMain)          '日本語入力変換設定


            '選択単元、モードの設定
            Me.spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            ' All selection settings below act on sheet 0 only. Sheets added later by the search
            ' do not get them from here.
            Me.spdMain.Sheets(0).ReferenceStyle = ReferenceStyle.R1C1
            With Me.spdMain.Sheets(0).Models.Selection
                .SelectionPolicy = SelectionPolicy.Single
                .SelectionUnit = SelectionUnit.Cell
            End With
            Me.spdMain.Sheets(0).OperationMode = OperationMode.Normal

            Me.spdMain.Sheets(0).RowHeader.Visible = False

            '各スタイルの作成 
            ''●テキスト
            If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT, wMsg _
                                          , 255, True _
                                          , FarPoint.Win.Spread.CellHorizontalAlignment.Left _
                                          , FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' Any nonzero return from a style helper stops setup here, so the later styles are
                ' not registered and the function returns -255. The same pattern repeats for each
                ' style below.
                Exit Try
            End If

            ''●テキスト右寄せ
            If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT_RIGHT, wMsg _
                                          , 255, True _
                                          , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                          , FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            ''●数量
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_SUR _
                                              , gKetaSUR_SYOSU_DISP, -9999999 _
                                              , 9999999, True, wMsg _
                                              , True, True, True _
                                              , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                              , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                              , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            ''●重量
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_JUR _
                                              , gKetaJUR_SYOSU_DISP, -9999999 _
                                              , 9999999, True, wMsg _
                                              , True, True, True _
                                              , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                              , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                              , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            ''●長さ
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_NAGASA _
                                              , gKetaNAGASA_SYOSU_DISP, -9999999 _
                                              , 9999999, True, wMsg _
                                              , True, True, True _
                                              , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                              , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                              , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' The quantity, weight and length styles all take the range -9999999 to 9999999.
                ' Only their decimal places differ, taken from the gKeta settings.
                Exit Try
            End If

            ''●単位重量
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_TANIJUR _
                                              , 6, 0, 999999.999999, True, wMsg _
                                              , True, True, True _
                                              , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                              , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                              , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' Unit weight is fixed at 6 decimals and cannot be negative: the range is 0 to
                ' 999999.999999, unlike the signed ranges above.
                Exit Try
            End If

            ''●単価
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_TANKA _
                                              , gKetaTANKA_SYOSU_DISP, -999999999 _
                                              , 999999999, True, wMsg _
                                              , True, True, True _
                                              , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                              , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                              , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            ''●整数
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_INTEGER _
                                              , 0, -99999999999999 _
                                              , 99999999999999, True, wMsg _
                                              , True, True, True _
                                              , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                              , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                              , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' With 0 decimals and a range of plus or minus 99999999999999, the integer style
                ' can hold 14-digit whole numbers.
                Exit Try
            End If

            ''●寸法
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_SUNPOU _
                                              , 2, 0, 999999.99, True, wMsg _
                                              , True, True, True _
                                              , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                              , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                              , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' Dimensions use 2 decimals and the range 0 to 999999.99, so a value such as
                ' 12.345 is held to 2 places.
                Exit Try
            End If

            With Me.spdMain.Sheets(0)

                ' Sheet 0 is hidden and emptied. After a search that yields no extra sheets,
                ' btnSearch_Click shows it again as the blank result.
                .Visible = False
                .RowCount = 0

            End With

            ' Reached only after every style was added, so 0 means the sheet is fully set up.
            wValue = 0

        Catch ex As Exception

            ' GetFrame(0) is the frame of this method, so the message names this class and method
            ' after the exception text. Every method in the file builds its error message the same
            ' way.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wMsg = ex.Message() _
                    & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() _
                    & vbCrLf & st.GetMethod.Name

        Finally

            '結果表示
            If wMsg <> "" Then
                ' Shown in Finally, so a style failure and an exception are both reported to the
                ' user, and neither is rethrown.
                MessageBox.Show(wMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

        Return wValue

    End Function

#End Region

#Region "商品在庫詳細画面起動"
    '******************************************************************************
    '処 理 名 : 商品在庫詳細画面起動
    '作 成 日 : 2012/09/06
    '******************************************************************************
    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click
        Dim wMsg As String = ""

        Dim frm2 As FRM_LZ11_002 = Nothing

        Try
            ' The detail form is created inside Try so that the Finally block can always dispose
            ' it, even when ShowDialog throws.
            frm2 = New FRM_LZ11_002()

            ' Only an OK result reruns the search. Cancel or close leaves the current list as it
            ' is.
            If frm2.ShowDialog(Me) <> DialogResult.OK Then
                Exit Try
            End If

            ' The search handler does not use sender or e, so calling it with Nothing runs the
            ' same full search as a button press, with the same search fields.
            Call btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wMsg = ex.Message() _
                    & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() _
                    & vbCrLf & st.GetMethod.Name

            ' Re-enables the form and resets the cursor in case the nested search threw after it
            ' had disabled them.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

        Finally

            '結果表示
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' The form is disposed whether the dialog returned OK, Cancel or failed.
            If frm2 IsNot Nothing Then
                frm2.Dispose()
                frm2 = Nothing
            End If

        End Try

    End Sub
#End Region

#Region "検索処理"
    '******************************************************************************
    '処 理 名 : 検索処理
    '作 成 日 : 2012/09/06
    '******************************************************************************
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim wMsg As String = ""
        Dim wIdx As Integer

        Try
            ' The form stays disabled for the whole search. The Finally block re-enables it on
            ' every path, including validation failure and cancel.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '入力チェック処理
            If FncErrCheck() < 0 Then
                ' A validation failure has already been shown by FncErrCheck, so this exits with
                ' wMsg still empty and no second message appears.
                Exit Try
            End If

            'オペレーションログ出力
            FK01_WriteOpeLog("集計", "期間: " & txtKijunYmd.Text & " ～ " & txtKijunYmd.Text & ", " _
                                   & "商品コード: " & txtHinCdFr.Text & " ～ " & txtHinCdTo.Text)

            spdMain.Visible = False

            ' The loop bound is read once at the start, and each pass removes index 1. For
            ' example, with 4 sheets it runs 3 times and only sheet 0 is left, ready for the new
            ' result sheets.
            For wIdx = 1 To spdMain.Sheets.Count - 1
                spdMain.Sheets.RemoveAt(1)
            Next

            ' The progress form has two stages, fetching and displaying. It is shared with
            ' GetZanItiranData, which advances it and checks its cancel button.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
            ' Starts stage 1 at zero. GetZanItiranData calls SetBarValue(1, 0, 0) again, so both
            ' calls must use the same stage if either one changes.
            m_frmSyori.SetBarValue(1, 0, 0)

            '商品在庫一覧表データ出力処理
            If GetZanItiranData() < 0 Then
                ' A failure or cancel in the data step has already been reported there. Exit Try
                ' leaves m_frmSyori set, so the Finally block closes it.
                Exit Try
            End If

            '一覧表示処理
            If ShowData() < 0 Then
                Exit Try

            End If

            ' More than one sheet means the display step added result sheets, and the first of
            ' these, index 1, is shown.
            If spdMain.Sheets.Count > 1 Then
                spdMain.ActiveSheet = spdMain.Sheets(1)
                ' The view first scrolls so that cell (0,1) sits at the top left, then the active
                ' cell moves to (0,0) with Nearest, so the sheet opens at its top-left corner.
                spdMain.ActiveSheet.SetActiveCell(0, 1)
                spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                spdMain.ActiveSheet.SetActiveCell(0, 0)
                spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
            Else
                ' No result sheets were added, so the hidden empty sheet 0 from SetSpdDefine is
                ' shown in their place.
                spdMain.Sheets(0).Visible = True
                spdMain.ActiveSheet = spdMain.Sheets(0)
            End If

            spdMain.Visible = True

            Call FK01_FncToTopGamen(Me.Handle, wMsg)

            '処理中表示終了
            m_frmSyori.Close()
            ' Setting this to Nothing on success keeps the Finally block from closing the progress
            ' form a second time.
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' Switches the screen to display mode. This is reached only when the whole search
            ' succeeded.
            Call SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wMsg = ex.Message() _
                    & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() _
                    & vbCrLf & st.GetMethod.Name

        Finally

            Try

                ' Still set only if the search ended early or threw, so the progress form is
                ' closed here on every path that skipped the normal close.
                If m_frmSyori IsNot Nothing Then
                    Call FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If

            Catch ex As Exception
            End Try

            ' The spreadsheet is made visible again even after a failure, because it was hidden
            ' before any of the steps ran.
            spdMain.Visible = True
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '結果表示
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub
#End Region

#Region "入力チェック処理"
    '******************************************************************************
    '処 理 名 : 入力チェック処理
    '作 成 日 : 2012/09/06
    '******************************************************************************
    Private Function FncErrCheck() As Integer
        Dim strErrMsg As String = ""
        ' Returns 0 only when every check passes, and -255 on the first failed check or on an
        ' exception.
        Dim wValue As Integer = -255

        Try

            ' The checks run in order and only the first failure is reported. Focus moves to the
            ' field at fault.
            If Trim(txtKijunYmd.Text) = "" Then
                Me.ActiveControl = txtKijunYmd
                strErrMsg = "基準日を指定してください"
            ElseIf Trim(txtKijunYmd.Text) < gunyZAIKO_KAISI_YMD Then
                Me.ActiveControl = txtKijunYmd
                strErrMsg = "在庫開始日：" & Com06_DayFmt(gunyZAIKO_KAISI_YMD) & " 移行の日付を指定してください"
            ElseIf Trim(txtHinCdFr.Text) <> "" And Trim(txtHinCdTo.Text) <> "" AndAlso txtHinCdFr.Text > txtHinCdTo.Text Then
                Me.ActiveControl = txtHinCdFr
                strErrMsg = "商品の範囲指定が不正です"
            ElseIf Trim(txtKousyuCdFr.Text) <> "" And Trim(txtKousyuCdTo.Text) <> "" AndAlso txtKousyuCdFr.Text > txtKousyuCdTo.Text Then
                Me.ActiveControl = txtKousyuCdFr
                strErrMsg = "鋼種の範囲指定が不正です"
            ElseIf Trim(txtKeijouCdFr.Text) <> "" And Trim(txtKeijouCdTo.Text) <> "" AndAlso txtKeijouCdFr.Text > txtKeijouCdTo.Text Then
                Me.ActiveControl = txtKeijouCdFr
                strErrMsg = "形状の範囲指定が不正です"
            Else
                ' All checks passed. Exit Try skips the message code below.
                wValue = 0
                Exit Try
            End If

            ' The form is enabled before the message box so the user can reply to it, since
            ' btnSearch_Click disabled the form before calling here.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            MessageBox.Show(strErrMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Clearing the text after the message box keeps the Finally block from showing the
            ' same validation message again. Finally only reports exceptions.
            strErrMsg = ""

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message() _
                    & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() _
                    & vbCrLf & st.GetMethod.Name

        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

        Return wValue

    End Function
#End Region

#Region "商品在庫一覧表データ出力処理"
    '******************************************************************************
    '処 理 名 : 商品在庫一覧表データ出力処理
    '作 成 日 : 2012/9/06
    '******************************************************************************
    Private Function GetZanItiranData() As Integer
        Dim wMsg As String = ""
        Dim wValue As Integer = -255

        Try

            '処理中表示開始
            m_frmSyori.SetBarValue(1, 0, 0)

            '----------------------------------------
            '条件項目退避
            '----------------------------------------
            With m_Joken

                ' These trimmed and untrimmed copies are what the data helpers read later, so
                ' edits on screen after this point do not affect the search under way.
                .KijunYmd = txtKijunYmd.Text                              '基準日付
                ' Report type is stored as the combo box index. GetZaikoGroup compares it with the
                ' TyohyoSyu values, so the combo items must stay in that order.
                .Tyohyo = cboTyohyo.SelectedIndex                         '帳票種別
                If chkLotFl_Fukumu.Checked Then
                    .LotFlFukumu = True                      '‘L’レコードを出力する
                Else
                    .LotFlFukumu = False           '‘L’レコードを出力しない
                End If
                .SoukoCd = Trim(txtSoukoCd.Text)                 '倉庫コード
                .KousyuCdFr = Trim(txtKousyuCdFr.Text)           '鋼種コードFROM
                .KousyuCdTo = Trim(txtKousyuCdTo.Text)           '鋼種コードTO
                .KeijouCdFr = Trim(txtKeijouCdFr.Text)           '形状コードFROM
                .KeijouCdTo = Trim(txtKeijouCdTo.Text)           '形状コードTO
                .HinCdFr = Trim(txtHinCdFr.Text)                 '品名コードFROM
                .HinCdTo = Trim(txtHinCdTo.Text)                 '品名コードTO
                ' The fuzzy lot number is stored untrimmed, unlike the code fields above.
                .LotAimai = txtLotNo_Aimai.Text           'ロットNo（曖昧検索）

            End With

            ' Results from the previous search are disposed before new ones are built, so each
            ' search starts from empty datasets.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            If m_dsSouko IsNot Nothing Then
                m_dsSouko.Dispose()
                m_dsSouko = Nothing
            End If

            If m_dsGroup IsNot Nothing Then
                m_dsGroup.Dispose()
                m_dsGroup = Nothing
            End If

            ' m_dsGroup is not created here. It is built further down only when grouping is on, so
            ' it stays Nothing otherwise.
            m_ds = New DataSet()
            m_dsSouko = New DataSet()

            Dim wSort As String = ""

            'データ取得
            If GetData(m_ds, wSort, wMsg) < 0 Then
                Exit Try
            End If

            ' Each page-break flag is read from m_Joken as it already stands. None of them is set
            ' in this method.
            If m_Joken.KaiPage_Souko = True _
           Or m_Joken.KaiPage_Kousyu = True _
           Or m_Joken.KaiPage_Keijou = True Then

                m_dsGroup = New DataSet()

                'グループ項目取得
                If GetBunrui(wSort, m_dsGroup, wMsg) < 0 Then
                    Exit Try
                End If

            End If

            'カウントアップ
            m_frmSyori.CountUp(1)

            ' DoEvents lets a click on the progress form's cancel button be processed before the
            ' flag is checked. This is the only cancel check in this method.
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                ' A cancel is shown as a message and returns -255, so btnSearch_Click stops before
                ' ShowData.
                wMsg = "処理を中止しました。"
                Exit Try
            End If

            wValue = 0
            Exit Try

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wMsg = ex.Message() _
                    & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() _
                    & vbCrLf & st.GetMethod.Name

        Finally

            '結果表示
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

        Return wValue

    End Function
#End Region

#Region "商品在庫一覧表データ取得処理"
    '******************************************************************************
    '処 理 名 : 商品在庫一覧表データ取得処理
    '
    '関 数 名 : GetZaikoGroup
    '
    '引 数   : PI_GroupRow :読込みＤＢ
    '　　　　 : PO_dr()    :一覧表示データ
    '
    '作 成 日 : 2012/09/06
    '******************************************************************************
    Private Function GetZaikoGroup(ByVal PI_GroupRow As Integer, ByRef PO_dr() As DataRow) As Integer

        ' PO_dr is changed only when the row select succeeds. On an exception it keeps whatever
        ' the caller passed in.
        Dim wMsg As String = ""
        Dim wValue As Integer = -255
        Dim sort As String = ""

        Try

            ' Page-break keys come first in the sort, in the order warehouse, steel grade, shape,
            ' so the rows within a group follow the same order as the grouping.
            If MDL_LZ11_Main.m_Joken.KaiPage_Souko Then
                sort = sort & "SOUKO_CD,"
            End If

            If MDL_LZ11_Main.m_Joken.KaiPage_Kousyu Then
                sort = sort & "KOUSYU_CD,"
            End If

            If MDL_LZ11_Main.m_Joken.KaiPage_Keijou Then
                sort = sort & "KEIJOU_CD,"
            End If

            ' The tail of the sort depends on report type. Each branch begins with HIN_CD, so a
            ' trailing comma from the keys above is always followed by a column. For example,
            ' warehouse and steel-grade breaks with the lot report give
            ' SOUKO_CD,KOUSYU_CD,HIN_CD,SUNPOU_1,SUNPOU_2,SUNPOU_3,SUNPOU_4,LOT_NO,LOT_RENBAN.
            If MDL_LZ11_Main.m_Joken.Tyohyo = MDL_LZ11_001.TyohyoSyu.Sunpou Then
                sort = sort & "HIN_CD,SUNPOU_1,SUNPOU_2,SUNPOU_3,SUNPOU_4"

            ElseIf MDL_LZ11_Main.m_Joken.Tyohyo = MDL_LZ11_001.TyohyoSyu.Lot Then
                sort = sort & "HIN_CD,SUNPOU_1,SUNPOU_2,SUNPOU_3,SUNPOU_4,LOT_NO,LOT_RENBAN"

            Else
                sort = sort & "HIN_CD"

            End If

            ' With any page break on, this relies on m_dsGroup having been built by
            ' GetZanItiranData under the same flags.
            If MDL_LZ11_Main.m_Joken.KaiPage_Souko Or _
                MDL_LZ11_Main.m_Joken.KaiPage_Kousyu Or _
                MDL_LZ11_Main.m_Joken.KaiPage_Keijou Then

                Dim filter As String = ""
                Dim wColName() As String = New String() {}
                Dim wBunrui As String = ""

                ' The filter column names are taken from the group table itself, so the filter
                ' matches whatever columns GetBunrui returned.
                For i As Integer = 0 To m_dsGroup.Tables(0).Columns.Count - 1
                    If i = 0 Then
                        wBunrui = wBunrui & m_dsGroup.Tables(0).Columns(i).ColumnName
                    Else
                        wBunrui = wBunrui & "," & m_dsGroup.Tables(0).Columns(i).ColumnName
                    End If
                Next

                wColName = wBunrui.Split(","c)

                Dim wColData() As String = New String() {}
                Dim wData As String = ""

                For i As Integer = 0 To m_dsGroup.Tables(0).Columns.Count - 1

                    If i = 0 Then
                        ' Each value is read as a string, and its single quotes are doubled so the
                        ' DataTable filter literal stays valid. For example, a value O'X becomes
                        ' 'O''X'.
                        wData = CType(m_dsGroup.Tables(0).Rows(PI_GroupRow)(i), String)
                        wData = wData.Replace("'", "''")
                        ' The first column starts the filter and later ones are joined with AND.
                        ' For example, SOUKO_CD 01 and KOUSYU_CD A2 give SOUKO_CD = '01' AND
                        ' KOUSYU_CD = 'A2'.
                        filter = filter & wColName(i) & " = '" & wData & "'"
                    Else
                        wData = CType(m_dsGroup.Tables(0).Rows(PI_GroupRow)(i), String)
                        wData = wData.Replace("'", "''")
                        filter = filter & " AND " & wColName(i) & " = '" & wData & "'"
                    End If

                Next

                ' Returns the rows of m_ds that match this group row, in the sort order built
                ' above. A group with no matching rows gives an empty array.
                PO_dr = m_ds.Tables(0).Select(filter, sort)

            Else

                ' Without grouping, every row for the current company code is returned as one set,
                ' so PI_GroupRow is not used.
                PO_dr = m_ds.Tables(0).Select("KAISYA_CD = '" & gstrKaiCd & "'", sort)
            End If

            ' Success is reported only after PO_dr has been assigned by either branch.
            wValue = 0
            Exit Try

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wMsg = ex.Message() _
                   & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() _
                   & vbCrLf & st.GetMethod.Name

        Finally

            '結果表示
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

        Return wValue

    End Function

#End Region

End Class
