''' <summary>LOT情報変更 履歴画面</summary>
''' <remarks></remarks>
Public Class FRM_F33_002

    'Spdの列定義
    Private Enum enmCol
        ''' <summary>
        ''' Column indices of the grid, in display order: LotRenban is column 0 and MillNo is column
        ''' 8. Each history record takes two grid rows. The first row holds every column. The second
        ''' row fills only LotInYmd through MillNo, with the pre-change values.
        ''' </summary>
        LotRenban
        MntYmd
        Inpman
        LotInYmd
        LotSurGentanka
        LotJurGentanka
        Kikaku
        Bikou
        MillNo
    End Enum

    ''' <summary>
    ''' Style names registered on spd1 in the constructor and applied per cell in ShowData, so both
    ''' places must use the same names.
    ''' </summary>
    Private Const C_STYLENAME_LEFT As String = "styLeft"
    Private Const C_STYLENAME_TANKA As String = "styTnk"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        InitializeComponent()

        ' Collects any error text. The Finally block shows it once, whether it came from a style
        ' helper or from an exception.
        Dim strErrMsg As String = ""

        Try
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never

            'SPREADのフォーカス制御を行う
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)

            'スタイルの追加
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_LEFT, strErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' Exit Sub inside Try still runs Finally. The form aborts only if the helper left
                ' text in strErrMsg.
                Exit Sub
            End If
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, strErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Sub
            End If
            ' The results panel stays hidden until the first search, which makes it visible in
            ' ShowData.
            pnlMain.Visible = False

        Catch ex As System.Exception
            ' Frame 0 of a fresh StackTrace is the running method, so the message names this
            ' form's type and method.
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetMethod().ReflectedType.ToString() & vbCrLf & objStackTrace.GetMethod().Name()
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort marks the form as failed to initialise for a caller that shows it as a
                ' dialog.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' ロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_F33_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'ShortCutの付与
        CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)
    End Sub

    ''' <summary>
    ''' 「閉じる」ボタン押下。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        Dim strErrMsg As String = ""

        Try

            ' DialogResult is set before Close so a modal caller receives OK.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As System.Exception
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetMethod().ReflectedType.ToString() & vbCrLf & objStackTrace.GetMethod().Name()
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' フォームのKeyDownイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_F33_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F1 runs the same search as the display button. Every other
        ' key returns without being marked handled.
        Select Case e.KeyCode
            Case Keys.Escape
                '閉じる
                btnClose_Click(Nothing, Nothing)
                e.Handled = True
            Case Keys.F1
                '表示
                e.Handled = True
                btnSearch_Click(Nothing, Nothing)
            Case Else
                Exit Sub
        End Select

    End Sub


    ''' <summary>データの表示処理</summary>
    ''' <param name="PO_TaisyoNm">対象者名</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>結果(0:正常,15:データなし,-255:エラー)</returns>
    ''' <remarks></remarks>
    Private Function ShowData(ByVal PO_TaisyoNm As String, ByRef PO_ErrMsg As String) As Integer

        ' Defaults to -255. Only the no-data path sets 15, and success returns 0 directly, so
        ' invalid input, a fetch error, cancellation and exceptions all return -255.
        Dim lngFn As Integer = -255
        Dim lngRet As Integer
        Dim lngCnt_Search As Integer
        Dim dsData As New DataSet
        Dim lngLotRenban As Integer = 0

        Try

            ' The panel is shown before the input is checked, so a rejected entry still reveals
            ' the grid.
            pnlMain.Visible = True

            PO_ErrMsg = ""
            ' A blank LOT number leaves lngLotRenban at 0 and still searches with that value.
            If txtSearch_LotRenban.Text.Trim <> "" Then
                If IsNumeric(txtSearch_LotRenban.Text) = True Then
                    ' CInt on a number outside the Integer range throws, and the Catch turns it
                    ' into -255 with the exception text.
                    lngLotRenban = CInt(txtSearch_LotRenban.Text)
                Else
                    PO_ErrMsg = "LOT連番は数値を入力してください"
                    Exit Try
                End If

            End If

            ' Old results are cleared before fetching, so a failed or empty search leaves an empty
            ' grid.
            spd1.ActiveSheet.RowCount = 0
            ' The form is disabled during loading. Finally re-enables it and resets the cursor on
            ' every exit path.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '処理中画面
            MDL_F33_Main.m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
            MDL_F33_Main.m_frmSyori.SetBarValue(1, 0, 0)

            'LOT情報変更データの取得
            lngRet = MDL_F33_001.GetLotRireki(lngLotRenban, dsData, PO_ErrMsg)
            ' Any nonzero result other than 15 returns -255 with the message set by GetLotRireki.
            If lngRet <> 0 Then
                If lngRet = 15 Then
                    lngFn = 15
                    PO_ErrMsg = "対象のLOT連番の変更履歴はありません"
                End If
                Exit Try
            End If

            '進捗バー
            MDL_F33_Main.m_frmSyori.CountUp(0)

            Dim shData As FarPoint.Win.Spread.SheetView
            shData = spd1.ActiveSheet

            'SPDのセット
            With shData
                ' Two rows per record. For example, three history records give six rows, and the
                ' second record uses rows 2 (after the change) and 3 (before the change).
                .RowCount = dsData.Tables(0).Rows.Count * 2

                Dim lngR_Data_w As Integer = 0

                For lngCnt_Search = 0 To dsData.Tables(0).Rows.Count - 1

                    'スタイル設定
                    .Cells(lngR_Data_w, 0, lngR_Data_w, enmCol.Inpman).StyleName = C_STYLENAME_LEFT
                    .Cells(lngR_Data_w, enmCol.LotInYmd).StyleName = C_STYLENAME_LEFT
                    .Cells(lngR_Data_w + 1, enmCol.LotInYmd).StyleName = C_STYLENAME_LEFT
                    .Cells(lngR_Data_w, enmCol.Kikaku).StyleName = C_STYLENAME_LEFT
                    .Cells(lngR_Data_w + 1, enmCol.Kikaku).StyleName = C_STYLENAME_LEFT
                    .Cells(lngR_Data_w, enmCol.Bikou).StyleName = C_STYLENAME_LEFT
                    .Cells(lngR_Data_w + 1, enmCol.Bikou).StyleName = C_STYLENAME_LEFT
                    .Cells(lngR_Data_w, enmCol.MillNo).StyleName = C_STYLENAME_LEFT
                    .Cells(lngR_Data_w + 1, enmCol.MillNo).StyleName = C_STYLENAME_LEFT
                    .Cells(lngR_Data_w, enmCol.LotSurGentanka).StyleName = C_STYLENAME_TANKA
                    .Cells(lngR_Data_w + 1, enmCol.LotSurGentanka).StyleName = C_STYLENAME_TANKA
                    .Cells(lngR_Data_w, enmCol.LotJurGentanka).StyleName = C_STYLENAME_TANKA
                    .Cells(lngR_Data_w + 1, enmCol.LotJurGentanka).StyleName = C_STYLENAME_TANKA


                    ' CStr on a DBNull column value throws InvalidCastException. The Catch then
                    ' reports it and the method returns -255, leaving the rows filled so far.
                    Dim dsDtRow As DataRow = dsData.Tables(0).Rows(lngCnt_Search)

                    .Cells(lngR_Data_w, enmCol.LotRenban).Text = CStr(dsDtRow("LOT_RENBAN"))
                    .Cells(lngR_Data_w, enmCol.MntYmd).Text = CStr(dsDtRow("MNT_YMD"))
                    .Cells(lngR_Data_w, enmCol.Inpman).Text = CStr(dsDtRow("INPMAN_RM"))
                    ' Dates pass through Com06_DayFmt and are assigned to Value, unlike the other
                    ' columns, which are assigned to Text.
                    .Cells(lngR_Data_w, enmCol.LotInYmd).Value = Com06.Com06_DayFmt(CStr(dsDtRow("LOT_IN_YMD")))
                    .Cells(lngR_Data_w, enmCol.LotSurGentanka).Text = CStr(dsDtRow("LOT_SUR_GENTANKA"))
                    .Cells(lngR_Data_w, enmCol.LotJurGentanka).Text = CStr(dsDtRow("LOT_JUR_GENTANKA"))
                    .Cells(lngR_Data_w, enmCol.Kikaku).Text = CStr(dsDtRow("KIKAKU"))
                    .Cells(lngR_Data_w, enmCol.Bikou).Text = CStr(dsDtRow("BIKOU"))
                    .Cells(lngR_Data_w, enmCol.MillNo).Text = CStr(dsDtRow("MILL_NO"))

                    ' The _BF columns of the same data row fill the row below, so each before
                    ' value sits under its after value.
                    .Cells(lngR_Data_w + 1, enmCol.LotInYmd).Value = Com06.Com06_DayFmt(CStr(dsDtRow("LOT_IN_YMD_BF")))
                    .Cells(lngR_Data_w + 1, enmCol.LotSurGentanka).Text = CStr(dsDtRow("LOT_SUR_GENTANKA_BF"))
                    .Cells(lngR_Data_w + 1, enmCol.LotJurGentanka).Text = CStr(dsDtRow("LOT_JUR_GENTANKA_BF"))
                    .Cells(lngR_Data_w + 1, enmCol.Kikaku).Text = CStr(dsDtRow("KIKAKU_BF"))
                    .Cells(lngR_Data_w + 1, enmCol.Bikou).Text = CStr(dsDtRow("BIKOU_BF"))
                    .Cells(lngR_Data_w + 1, enmCol.MillNo).Text = CStr(dsDtRow("MILL_NO_BF"))

                    ' The whole first row of each pair is tinted so each record's start is
                    ' visible. The before row keeps the default colour.
                    .Cells(lngR_Data_w, enmCol.LotRenban, lngR_Data_w, enmCol.MillNo).BackColor = Color.FromArgb(248, 203, 173)


                    lngR_Data_w = lngR_Data_w + 2

                    '進捗バー
                    MDL_F33_Main.m_frmSyori.CountUp(1)
                    ' DoEvents lets the progress window process a Cancel click between rows. On
                    ' cancel, rows already written stay on screen and the rest remain empty.
                    Application.DoEvents()
                    If MDL_F33_Main.m_frmSyori.CancelClicked = True Then
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If

                Next

            End With

            shData = Nothing

            FK01.FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)

            ' On success the window is closed and cleared here, so the Finally check finds Nothing
            ' and only re-enables the form.
            MDL_F33_Main.m_frmSyori.Close()
            MDL_F33_Main.m_frmSyori = Nothing

            Me.Enabled = True

            Me.Cursor = Cursors.Default

            Return 0

        Catch ex As Exception
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetMethod().ReflectedType.ToString() & vbCrLf & objStackTrace.GetMethod().Name()
            Exit Try
        Finally
            Try
                ' This second close runs only when the Try exited early. Its errors are swallowed
                ' so they cannot replace PO_ErrMsg.
                If MDL_F33_Main.m_frmSyori IsNot Nothing Then

                    FK01.FK01_FncToTopGamen(Me.Handle, "")

                    MDL_F33_Main.m_frmSyori.Close()
                    MDL_F33_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True

            Me.Cursor = Cursors.Default

        End Try

        Return lngFn

    End Function

    ''' <summary>
    ''' 表示ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        Dim strErrMsg As String = ""

        Try
            ' The return code is ignored. Any message ShowData leaves, including no-data and
            ' cancellation, is shown as a warning.
            Call ShowData("", strErrMsg)
        Catch ex As System.Exception
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetMethod().ReflectedType.ToString() & vbCrLf & objStackTrace.GetMethod().Name()
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub
End Class
