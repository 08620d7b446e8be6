' Shows a read-only history of unit-price changes for the current company in a Spread grid,
' highest DATA_NO first. The constructor runs MyInitialize, which sets up the sheet's layout and
' then calls SpdDataSetting to query the history table, joined to staff names, and write one grid
' row per record. The colIdx enum fixes the column order that both the setup and the fill loop
' rely on. A hidden DATA_NO column carries each row's key. Double-clicking a row passes that key
' to FRM_F72_003 as a modal dialog, and Escape or the close button closes the form.
Imports FarPoint.Win.Spread


Public Class FRM_F72_002

    Const C_GAMEN_NAME As String = "単価履歴画面"

    ''' <summary>
    ''' Column positions in spd1_Main must match the order in which SpdDataSetting writes cells, and
    ''' ColCnt is the column count, one past the last index.
    ''' </summary>
    Private Enum colIdx
        TRK_YMD = 0             '変更日時
        INPMAN_RM = 1           '担当者
        TAISYO = 2              '変更した単価
        UP_SUR_TNK = 3             '加算員数単価
        UP_JUR_TNK = 4             '加算重量単価
        UP_SUR_TNK_CUT = 5             '加算員数切断単価
        UP_JUR_TNK_CUT = 6             '加算重量切断単価
        DATA_NO = 7             'データNo
        ColCnt = 8
    End Enum

    ' ------------------------------------------------------------------------------------------
    Const C_STYLENAME_TANKA As String = "styTanka"


    ''' <summary>
    ''' Escape closes the form only while btnClose is enabled; focus moves to the button first and
    ''' the key is marked handled.
    ''' </summary>
    Private Sub FRM_F72_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                If btnClose.Enabled = True Then
                    e.Handled = True
                    btnClose.Focus()
                    Me.Close()
                End If

        End Select

    End Sub

    Public Sub New()


        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()


        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strErrMsg As String = ""
        ' A negative setup result with a message and a thrown exception both end with text in
        ' strErrMsg, which the Finally shows before setting DialogResult to Abort so a caller
        ' using ShowDialog can tell the form did not load.
        Try
            If Me.MyInitialize(strErrMsg) < 0 Then
                Exit Sub
            End If

        Catch ex As Exception
            ' Frame 0 is the current method, so the message reads: exception text, a blank line,
            ' the declaring type, then the method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        sf.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                        sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer
        ' Starts at -255 and becomes 0 only after the data load returns, so any exception leaves a
        ' negative result.
        MyInitialize = -255

        Try
            PO_ErrMsg = ""
            '*****************************************************************
            'spd一覧設定
            '*****************************************************************

            spd1.TabStripPolicy = TabStripPolicy.Always
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)

            ' Turns off resizing of all columns and rows, fixes rows at 20 pixels, and disables
            ' column generation from a data source, so the 8 columns sized from colIdx stay as
            ' defined and are filled cell by cell.
            With spd1_Main
                .Columns(-1).Resizable = False
                .RowHeader.Columns(-1).Resizable = False

                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                spd1.SelectionBlockOptions = SelectionBlockOptions.Columns
                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False
                .ColumnCount = CInt(colIdx.ColCnt)
                .DataSource = Nothing
                .RowCount = 0

            End With
            '**************************************************************************************************************

            '処理会社をセット
            lblKaisyaCd.Text = gstrKaiCd
            lblKaisyaNm.Text = gstrKaiMei

            '**************************************************************************************************************
            'データをセット
            If SpdDataSetting(PO_ErrMsg) < 0 Then
                ' Only a negative return stops setup here; the 15 that SpdDataSetting returns is
                ' not negative, so setup still finishes with 0.
                Exit Try
            End If

            MyInitialize = 0        '-------------> 正常終了

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        sf.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                        sf.GetMethod.Name

        End Try

    End Function


    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                            Handles btnClose.Click
        Me.Close()  '自画面を閉じる

    End Sub

    Private Function SpdDataSetting(ByRef PO_ErrMsg As String) As Integer

        ' Returns -255 with PO_ErrMsg set on failure, 15 with no message when ExecuteAdapter
        ' reports Com01Err.Inv, and 0 on success.
        SpdDataSetting = -255

        Dim strSQL As New Text.StringBuilder        'SQL分
        Dim cls_rtn As Com01Def.Com01Err             'ExecuteAdapter戻り値
        Dim DS As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            ' Clears existing rows before querying, so a failed load leaves an empty grid rather
            ' than old rows.
            spd1_Main.RowCount = 0
            strSQL.Length = 0


            strSQL.AppendLine(" SELECT ")
            strSQL.AppendLine(" F72.TRK_YMD,")
            strSQL.AppendLine(" F72.INPMAN +'：　' +ISNULL(M29.TAN_RM,'') AS INPMAN_RM,")
            strSQL.AppendLine(" F72.TAISYO,")
            strSQL.AppendLine(" F72.UP_SUR_TNK,")
            strSQL.AppendLine(" F72.UP_JUR_TNK,")
            strSQL.AppendLine(" F72.UP_SUR_TNK_CUT,")
            strSQL.AppendLine(" F72.UP_JUR_TNK_CUT,")
            strSQL.AppendLine(" F72.DATA_NO")
            strSQL.AppendLine(" FROM F72_TNK_RIREKI_HD AS F72")
            ' Single quotes in the company code are doubled so the value stays inside its SQL
            ' string literal, and the join matches only that company's staff.
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON M29.TAN_CD = F72.INPMAN  AND M29.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'")
            strSQL.AppendLine(" WHERE ")
            strSQL.AppendLine(" F72.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'")
            strSQL.AppendLine(" ORDER BY ")
            strSQL.AppendLine(" DATA_NO DESC")
            DS = New DataSet


            cls_rtn = gcnnMain.ExecuteAdapter(strSQL.ToString, DS, "")

            ' Any nonzero return from ExecuteAdapter stops the load; only the Inv case leaves the
            ' message empty.
            If 0 <> cls_rtn Then
                If cls_rtn = Com01Def.Com01Err.Inv Then
                    SpdDataSetting = 15
                Else
                    PO_ErrMsg = "単価変更履歴の読み込みに失敗しました。"
                End If
                Exit Try
            End If


            '読込
            'Sheet
            spd1_Main.Columns(CInt(colIdx.DATA_NO)).Visible = False
            ' DATA_NO is hidden but still filled, because the double-click handler reads the key
            ' from it; the row count is set to the result size so the loop can write by index.
            spd1_Main.RowCount = DS.Tables(0).Rows.Count

            ' All four price columns take the configured decimal places.
            CType(spd1_Main.Columns(CInt(colIdx.UP_SUR_TNK)).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = gKetaTANKA_SYOSU_DISP
            CType(spd1_Main.Columns(CInt(colIdx.UP_JUR_TNK)).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = gKetaTANKA_SYOSU_DISP
            CType(spd1_Main.Columns(CInt(colIdx.UP_SUR_TNK_CUT)).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = gKetaTANKA_SYOSU_DISP
            CType(spd1_Main.Columns(CInt(colIdx.UP_JUR_TNK_CUT)).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = gKetaTANKA_SYOSU_DISP

            ' TRK_YMD is formatted with a 24-hour clock, so 2:05:09 PM shows as 14:05:09. The
            ' prices go through CDec and DATA_NO through CInt, so a DBNull in any of them throws
            ' and is reported by the catch below.
            For L_Idx1 As Integer = 0 To DS.Tables(0).Rows.Count - 1
                Dim dr As DataRow = DS.Tables(0).Rows(L_Idx1)
                SpdComm.SetCellValue_String(spd1_Main, L_Idx1, CInt(colIdx.TRK_YMD), Format(dr("TRK_YMD"), "yyyy/MM/dd HH:mm:ss"), False)
                SpdComm.SetCellValue_String(spd1_Main, L_Idx1, CInt(colIdx.INPMAN_RM), CStr(dr("INPMAN_RM")), False)
                SpdComm.SetCellValue_String(spd1_Main, L_Idx1, CInt(colIdx.TAISYO), CStr(dr("TAISYO")), False)
                SpdComm.SetCellValue_Decimal(spd1_Main, L_Idx1, CInt(colIdx.UP_SUR_TNK), CDec(dr("UP_SUR_TNK")), False)
                SpdComm.SetCellValue_Decimal(spd1_Main, L_Idx1, CInt(colIdx.UP_JUR_TNK), CDec(dr("UP_JUR_TNK")), False)
                SpdComm.SetCellValue_Decimal(spd1_Main, L_Idx1, CInt(colIdx.UP_SUR_TNK_CUT), CDec(dr("UP_SUR_TNK_CUT")), False)
                SpdComm.SetCellValue_Decimal(spd1_Main, L_Idx1, CInt(colIdx.UP_JUR_TNK_CUT), CDec(dr("UP_JUR_TNK_CUT")), False)
                SpdComm.SetCellValue_Integer(spd1_Main, L_Idx1, CInt(colIdx.DATA_NO), CInt(dr("DATA_NO")), False)
            Next L_Idx1

            SpdDataSetting = 0      '-------------> 正常終了

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                            sf.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                            sf.GetMethod.Name

        Finally

            ' Errors while disposing are swallowed so they cannot replace the result or message
            ' already set.
            Try
                If DS Is Nothing <> True Then
                    DS.Dispose()
                    DS = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

    ''' <summary>
    ''' Opens the detail for the clicked row, keyed by the hidden DATA_NO cell; ShowDialog blocks
    ''' until that form closes.
    ''' </summary>
    Private Sub spd1_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spd1.CellDoubleClick
        Dim ErrMsg As String = ""
        Dim frm As FRM_F72_003 = Nothing

        Try
            Dim data_no As Integer = CInt(spd1.ActiveSheet.Cells(e.Row, CInt(colIdx.DATA_NO)).Value)


            frm = New FRM_F72_003(data_no)
            frm.ShowDialog(Me)

            frm.Dispose()
            frm = Nothing

            'ウインドウを使用禁止にする
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        sf.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                        sf.GetMethod.Name

        Finally
            ' Disposes the dialog if an exception left it undisposed, then restores the form's
            ' Enabled state and cursor before showing any error.
            If frm IsNot Nothing Then
                Try
                    frm.Dispose()
                    frm = Nothing
                Catch ex As Exception
                End Try
            End If

            'ウインドウの使用禁止を開放する(保険)
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
End Class
