' Displays one header record from F72_TNK_RIREKI_HD and its detail rows as a read-only dialog,
' with each detail showing its MOTO_ values next to the current ones. The constructor stores the
' record number and calls MyInitialize, which sets up the grid and then calls SpdDataSetting to
' run one query and fill the labels and the grid. Each detail row becomes a pair of grid rows, and
' the header's TAISYO value decides which columns stay visible. Errors travel back as message text
' through ByRef parameters, and the constructor shows them once. Load restores the window state
' and bounds that the close button writes to the file at FK01.gstrMyPgIniFullPath, under the
' section Me.Name & "_003".
Imports FarPoint.Win.Spread
Imports System.Text

Public Class FRM_F72_003
    ''' <summary>
    ''' Title for the error message box shown by the constructor.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "単価履歴画面"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    ''' <summary>
    ''' Key of the header record to display; SpdDataSetting reads it in its WHERE clause, and as an
    ''' Integer it is concatenated into the SQL as a plain number.
    ''' </summary>
    Private m_DataNo As Integer = 0

#Region "フォームイベント"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal PI_DataNo As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim wkErrMsg As String = ""       ''エラーメッセージ
        Try
            ' This must be stored before MyInitialize runs, because the query it triggers filters
            ' on m_DataNo.
            m_DataNo = PI_DataNo
            ' コントロール初期設定処理
            MyInitialize(wkErrMsg)

        Catch ex As Exception
            ' A StackTrace created here has the current method as frame 0, so the message is the
            ' exception text, a blank line, the type name and this method's name.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            wkErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        Finally
            ' The return value of MyInitialize is ignored; only a non-empty wkErrMsg counts as
            ' failure here, so a failure that leaves the message empty, such as the Inv query
            ' result, shows nothing and the form still opens.
            If wkErrMsg <> "" Then
                ' エラーメッセージを出し、終了
                MessageBox.Show(wkErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Marking the form's result as Abort is the only trace of the failure left once
                ' the message box is closed.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 画面初期化処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>正常終了：0、エラー復帰：-1</returns>
    ''' <remarks>コントロールの初期設定を行う
    ''' </remarks>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255, so every Exit Try or exception before the final assignment returns -255;
        ' only a full pass reaches 0.
        Dim rtn As Integer = -255     ''関数戻り値

        Try
            ' Cleared first so that text left in the caller's variable cannot be mistaken for a
            ' new error.
            PO_ErrMsg = ""

            '-----------------------------------------
            ' スプレッド初期値設定
            '-----------------------------------------
            ' フォーカスインジケータを設定
            spd1.TabStripPolicy = TabStripPolicy.Never  ''タブは表示しない
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)

            ' These settings make the sheet fixed-size and read-only, and they turn off column
            ' generation and data binding, so SpdDataSetting fills every cell by hand.
            With spd1_Main
                .Columns(-1).Resizable = False      '列をサイズ変更不可にする
                .RowHeader.Columns(-1).Resizable = False      '行ヘッダーの列をサイズ変更不可にする
                .Rows.Default.Height = 20           '初期行の行の高さを変更
                .Rows(-1).Resizable = False         '行をサイズ変更しない。
                .ColumnHeader.Rows(-1).Resizable = False        ''列見出し行をサイズ変更不可
                spd1.SelectionBlockOptions = SelectionBlockOptions.Columns       ''選択単位
                .OperationMode = OperationMode.ReadOnly       ''動作モード
                .AutoGenerateColumns = False         '列を自動生成する かどうか。 -> FALSE
                .DataAutoCellTypes = False           '列のセル型を自動的に割り当てる
                .DataAutoSizeColumns = False         '列幅を自動調整する
                ' ColCnt is the last colIdx member, so this gives 28 columns, one for each earlier
                ' member; it must be set before SpdDataSetting addresses columns by colIdx.
                .ColumnCount = colIdx.ColCnt
                .DataSource = Nothing
                .RowCount = 0                       '行数を0にする
                ' A negative result ends initialization with rtn still -255, and any error text is
                ' already in PO_ErrMsg.
                If SpdDataSetting(PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End With

            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' フォームキー押下イベント
    ''' </summary>
    Private Sub FRM_F72_003_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            ' Escape closes the form only while the close button is enabled, and it calls Me.Close
            ' directly rather than btnClose_Click, so the window state and bounds are not saved on
            ' this path.
            Case Keys.Escape
                If btnClose.Enabled = True Then
                    e.Handled = True
                    btnClose.Focus()
                    Me.Close()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' 閉じるボタン押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        '現在の画面状態を保存
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name & "_003", "WindowState", CStr(Me.WindowState))
        ' Width, height, top and left go to the same section as WindowState, which is stored as
        ' its numeric enum value (Maximized as "2"); the bounds are saved even when the form is
        ' maximized, but Load ignores them in that case.
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name & "_003", "GamenWidth", CStr(Me.Width))
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name & "_003", "GamenHeight", CStr(Me.Height))
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name & "_003", "GamenTop", CStr(Me.Top))
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name & "_003", "GamenLeft", CStr(Me.Left))

        Me.Close()
    End Sub
#End Region

#Region "スプレッドデータ出力処理"

    ''' <summary>
    ''' スプレッドデータ出力
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>正常終了：0、エラー復帰：-1</returns>
    ''' <remarks></remarks>
    Private Function SpdDataSetting(ByRef PO_ErrMsg As String) As Integer

        ' rtn stays -255 unless the grid is filled or the header has no details, both of which
        ' give 0, or the query returns the Inv code, which is passed back as is.
        Dim rtn As Integer = -255
        Dim strErrMsg As String = ""
        Dim ComErr As Com01Def.Com01Err 'DB用エラーコード(共通I/F用)
        Dim strSQL As New StringBuilder
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' The grid is emptied before querying, so a failed query leaves no rows behind.
            spd1_Main.RowCount = 0 ''行数を0にする

            ' Single quotes in the code are doubled so the value stays inside the quoted SQL
            ' literals it is pasted into below; for example O'K becomes O''K.
            Dim wkKaiCd As String = Replace(FK01.gstrKaiCd, "'", "''")

            'SQL文編集
            strSQL.Length = 0
            ' Selects the header's condition columns, each detail's key columns, and both the
            ' MOTO_ and current value columns, which the loop below shows on the two rows of a
            ' pair.
            strSQL.AppendLine(" SELECT ")
            strSQL.AppendLine(" HD.TRK_YMD, ")
            strSQL.AppendLine(" HD.TAISYO, ")
            strSQL.AppendLine(" HD.JOKEN_JIGYOU_CD, ")
            strSQL.AppendLine(" HD.JOKEN_TOKSK_RANK_CD, ")
            strSQL.AppendLine(" HD.JOKEN_TOKSK_RANK_BLANK, ")
            strSQL.AppendLine(" HD.JOKEN_KOUSYU_CD, ")
            strSQL.AppendLine(" HD.JOKEN_KEIJOU_CD, ")
            strSQL.AppendLine(" HD.JOKEN_SUNPOU_1_FR, ")
            strSQL.AppendLine(" HD.JOKEN_SUNPOU_1_TO, ")
            strSQL.AppendLine(" HD.JOKEN_SUNPOU_2_FR, ")
            strSQL.AppendLine(" HD.JOKEN_SUNPOU_2_TO, ")
            strSQL.AppendLine(" HD.JOKEN_SUNPOU_4_FR, ")
            strSQL.AppendLine(" HD.JOKEN_SUNPOU_4_TO, ")
            strSQL.AppendLine(" BD.MEI_SEQ, ")
            strSQL.AppendLine(" BD.JIGYOU_CD, ")
            strSQL.AppendLine(" BD.TANKA_KBN, ")
            strSQL.AppendLine(" BD.TOKSK_RANK_CD, ")
            strSQL.AppendLine(" BD.KOUSYU_CD, ")
            strSQL.AppendLine(" BD.KEIJOU_CD, ")
            strSQL.AppendLine(" BD.TO_SUNPOU_1, ")
            strSQL.AppendLine(" BD.TO_SUNPOU_2, ")
            strSQL.AppendLine(" BD.TO_SUNPOU_4, ")
            strSQL.AppendLine(" BD.HIN_CD, ")
            strSQL.AppendLine(" BD.MOTO_SUR_HURI_TNK_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_SUR_URI_TNK1_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_SUR_URI_TNK2_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_SUR_URI_TNK3_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_SUR_URI_TNK4_NUKI, ")
            strSQL.AppendLine(" BD.SUR_HURI_TNK_NUKI, ")
            strSQL.AppendLine(" BD.SUR_URI_TNK1_NUKI, ")
            strSQL.AppendLine(" BD.SUR_URI_TNK2_NUKI, ")
            strSQL.AppendLine(" BD.SUR_URI_TNK3_NUKI, ")
            strSQL.AppendLine(" BD.SUR_URI_TNK4_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_JUR_HURI_TNK_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_JUR_URI_TNK1_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_JUR_URI_TNK2_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_JUR_URI_TNK3_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_JUR_URI_TNK4_NUKI, ")
            strSQL.AppendLine(" BD.JUR_HURI_TNK_NUKI, ")
            strSQL.AppendLine(" BD.JUR_URI_TNK1_NUKI, ")
            strSQL.AppendLine(" BD.JUR_URI_TNK2_NUKI, ")
            strSQL.AppendLine(" BD.JUR_URI_TNK3_NUKI, ")
            strSQL.AppendLine(" BD.JUR_URI_TNK4_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_SUR_HGEN_TNK_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_SUR_HSIR_TNK_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_JUR_HGEN_TNK_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_JUR_HSIR_TNK_NUKI, ")
            strSQL.AppendLine(" BD.SUR_HGEN_TNK_NUKI, ")
            strSQL.AppendLine(" BD.SUR_HSIR_TNK_NUKI, ")
            strSQL.AppendLine(" BD.JUR_HGEN_TNK_NUKI, ")
            strSQL.AppendLine(" BD.JUR_HSIR_TNK_NUKI, ")
            strSQL.AppendLine(" BD.MOTO_KOUSYU_TNK, ")
            strSQL.AppendLine(" BD.MOTO_KOUSYU_TNK_CUT, ")
            strSQL.AppendLine(" BD.KOUSYU_TNK, ")
            strSQL.AppendLine(" BD.KOUSYU_TNK_CUT, ")
            ' Header conditions come back as code, full-width colon and name, so code 01 with name
            ' X gives "01：X"; ISNULL makes a missing master name give "01：" instead of blanking
            ' the whole text.
            strSQL.AppendLine(" HD.INPMAN +'：' +ISNULL(M29.TAN_RM,'') AS INPMAN_RM,")
            strSQL.AppendLine(" HD.JOKEN_JIGYOU_CD +'：' +ISNULL(M20_J.JIGYOU_RM,'') AS JOKEN_JIGYOU_RM, ")
            strSQL.AppendLine(" HD.JOKEN_KOUSYU_CD +'：' +ISNULL(M11_J.KOUSYU_NM,'') AS JOKEN_KOUSYU_NM, ")
            strSQL.AppendLine(" HD.JOKEN_KEIJOU_CD +'：' +ISNULL(M12_J.KEIJOU_NM,'') AS JOKEN_KEIJOU_NM, ")
            strSQL.AppendLine(" HD.JOKEN_TOKSK_RANK_CD +'：' +ISNULL(M39_J.TOKSK_RANK_NM,'') AS JOKEN_TOKSK_RANK_NM, ")
            ' Detail names come back apart from their codes, with an empty string when the master
            ' row is missing, so the CStr calls below receive text instead of DBNull.
            strSQL.AppendLine(" ISNULL(M29.TAN_RM,'') AS TAN_RM,")
            strSQL.AppendLine(" ISNULL(M20.JIGYOU_RM,'') AS JIGYOU_RM,")
            strSQL.AppendLine(" ISNULL(M11.KOUSYU_NM,'') AS KOUSYU_NM,")
            strSQL.AppendLine(" ISNULL(M12.KEIJOU_NM,'') AS KEIJOU_NM,")
            strSQL.AppendLine(" ISNULL(M39.TOKSK_RANK_NM,'') AS TOKSK_RANK_NM,")
            strSQL.AppendLine(" ISNULL(M52.HIN_RM,'') AS HIN_RM ")
            strSQL.AppendLine(" FROM F72_TNK_RIREKI_HD AS HD")
            ' Every join also filters on the same company code; the LEFT JOIN to the detail table
            ' keeps the header row even when no detail matches.
            strSQL.AppendLine(" LEFT JOIN F72_TNK_RIREKI_BD AS BD ON BD.DATA_NO = HD.DATA_NO" & " AND BD.KAISYA_CD ='" & wkKaiCd & "'")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON M29.TAN_CD = HD.INPMAN " & " AND M29.KAISYA_CD ='" & wkKaiCd & "'")
            strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON M20.JIGYOU_CD = BD.JIGYOU_CD" & " AND M20.KAISYA_CD ='" & wkKaiCd & "'")
            strSQL.AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON M11.KOUSYU_CD = BD.KOUSYU_CD" & " AND M11.KAISYA_CD ='" & wkKaiCd & "'")
            strSQL.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON M12.KEIJOU_CD = BD.KEIJOU_CD" & " AND M12.KAISYA_CD ='" & wkKaiCd & "'")
            strSQL.AppendLine(" LEFT JOIN M39_TOKSK_RANK AS M39 ON M39.TOKSK_RANK_CD = BD.TOKSK_RANK_CD" & " AND M39.KAISYA_CD ='" & wkKaiCd & "'")
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON M52.HIN_CD = BD.HIN_CD" & " AND M52.KAISYA_CD ='" & wkKaiCd & "'")
            ' The _J aliases join the same master tables a second time, here on the header's
            ' condition codes rather than on the detail codes.
            strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20_J ON M20_J.JIGYOU_CD = HD.JOKEN_JIGYOU_CD" & " AND M20_J.KAISYA_CD ='" & wkKaiCd & "'")
            strSQL.AppendLine(" LEFT JOIN M11_KOUSYU AS M11_J ON M11_J.KOUSYU_CD = HD.JOKEN_KOUSYU_CD" & " AND M11_J.KAISYA_CD ='" & wkKaiCd & "'")
            strSQL.AppendLine(" LEFT JOIN M12_KEIJOU AS M12_J ON M12_J.KEIJOU_CD = HD.JOKEN_KEIJOU_CD" & " AND M12_J.KAISYA_CD ='" & wkKaiCd & "'")
            strSQL.AppendLine(" LEFT JOIN M39_TOKSK_RANK AS M39_J ON M39_J.TOKSK_RANK_CD = HD.JOKEN_TOKSK_RANK_CD" & " AND M39_J.KAISYA_CD ='" & wkKaiCd & "'")
            strSQL.AppendLine(" WHERE ")
            ' Ordering by MEI_SEQ fixes the order of the row pairs in the grid.
            strSQL.AppendLine(" HD.DATA_NO = " & m_DataNo & " AND HD.KAISYA_CD ='" & wkKaiCd & "'")
            strSQL.AppendLine(" ORDER BY ")
            strSQL.AppendLine(" BD.MEI_SEQ ASC")

            ds = New DataSet

            'クエリ発行
            ComErr = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            '該当データなし以外で検索にエラーがあった場合
            If ComErr <> Com01Def.Com01Err.Ok Then
                ' Inv returns its own code with PO_ErrMsg left empty, so the constructor shows no
                ' message for it; any other non-Ok code keeps rtn at -255 and sets a fixed
                ' message.
                If ComErr = Com01Def.Com01Err.Inv Then
                    rtn = Com01Def.Com01Err.Inv
                    Exit Try
                Else
                    PO_ErrMsg = "単価変更履歴の読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            ' The header fields are read from the first row, and the join repeats them on every
            ' row; if the query returns no rows at all, Rows(0) throws and the Catch turns that
            ' into the error message.
            With ds.Tables(0).Rows(0)
                lblTrkYmd.Text = Format(.Item("TRK_YMD"), "yyyy/MM/dd HH:mm:ss")
                lblInpman.Text = .Item("INPMAN_RM")
                lblTaisyo.Text = .Item("TAISYO")
                lbljigyo.Text = .Item("JOKEN_JIGYOU_RM")
                lblTokskRank.Text = .Item("JOKEN_TOKSK_RANK_NM")
                lblKousyu.Text = .Item("JOKEN_KOUSYU_NM")
                lblKeijou.Text = .Item("JOKEN_KEIJOU_NM")
                lblSunpou1_Fr.Text = .Item("JOKEN_SUNPOU_1_FR")
                lblSunpou1_To.Text = .Item("JOKEN_SUNPOU_1_TO")
                lblSunpou2_Fr.Text = .Item("JOKEN_SUNPOU_2_FR")
                lblSunpou2_To.Text = .Item("JOKEN_SUNPOU_2_TO")
                lblSunpou4_Fr.Text = .Item("JOKEN_SUNPOU_4_FR")
                lblSunpou4_To.Text = .Item("JOKEN_SUNPOU_4_TO")

                ' Columns are only hidden here, never shown again, and a TAISYO value that matches
                ' none of the three cases leaves all 28 columns visible. Columns(a, b) covers a
                ' through b inclusive, so SUR_HURI_TNK_NUKI to JUR_HGEN_TNK_NUKI is indices 14 to
                ' 27.
                Select Case CStr(.Item("TAISYO"))
                    Case "鋼種形状別単価"
                        ' Hides the product code and all fourteen columns from 14 to 27, keeping
                        ' the key columns and KOUSYU_TNK, KOUSYU_TNK_CUT.
                        spd1_Main.Columns(colIdx.HIN_CD).Visible = False
                        spd1_Main.Columns(colIdx.SUR_HURI_TNK_NUKI, colIdx.JUR_HGEN_TNK_NUKI).Visible = False
                    Case "商品マスタ（売上単価）"
                        ' Hides indices 0 to 10, 12 to 13 and 24 to 27, leaving the product code
                        ' and the ten columns 14 to 23.
                        spd1_Main.Columns(colIdx.JIGYOU_NM, colIdx.TANKA_KBN).Visible = False
                        spd1_Main.Columns(colIdx.KOUSYU_TNK, colIdx.KOUSYU_TNK_CUT).Visible = False
                        spd1_Main.Columns(colIdx.SUR_HSIR_TNK_NUKI, colIdx.JUR_HGEN_TNK_NUKI).Visible = False
                    Case "商品マスタ（仕入・標準原単価）"
                        ' Hides indices 0 to 10 and 12 to 23, leaving the product code and the
                        ' four columns 24 to 27.
                        spd1_Main.Columns(colIdx.JIGYOU_NM, colIdx.TANKA_KBN).Visible = False
                        spd1_Main.Columns(colIdx.KOUSYU_TNK, colIdx.JUR_URI_TNK4_NUKI).Visible = False
                End Select
            End With

            ' A header with no detail rows comes back as one row with null detail columns, so the
            ' grid is left empty.
            If IsDBNull(ds.Tables(0).Rows(0).Item("MEI_SEQ")) Then
                ' A header without details counts as success: the labels are filled and the column
                ' hiding is applied, but the grid stays empty.
                rtn = 0
                Exit Try
            End If

            ' Two grid rows per result row; for example, 3 details give 6 grid rows, with record i
            ' on rows 2i and 2i+1.
            spd1_Main.RowCount = ds.Tables(0).Rows.Count * 2

            With spd1_Main
                ' These casts need the columns to already carry a CurrencyCellType; any other cell
                ' type makes the cast throw, which ends in the Catch. The value columns take the
                ' shared display digit count, and the three SUNPOU columns take a fixed two
                ' decimals.
                CType(.Columns(colIdx.KOUSYU_TNK).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.KOUSYU_TNK_CUT).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.SUR_HURI_TNK_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.SUR_URI_TNK1_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.SUR_URI_TNK2_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.SUR_URI_TNK3_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.SUR_URI_TNK4_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.JUR_HURI_TNK_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.JUR_URI_TNK1_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.JUR_URI_TNK2_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.JUR_URI_TNK3_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.JUR_URI_TNK4_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.SUR_HSIR_TNK_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.SUR_HGEN_TNK_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.JUR_HSIR_TNK_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.JUR_HGEN_TNK_NUKI).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP
                CType(.Columns(colIdx.SUNPOU_1).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.SUNPOU_2).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
                CType(.Columns(colIdx.SUNPOU_4).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = 2
            End With

            ' intRow is the first grid row of the current pair and moves forward by 2 for each
            ' record.
            Dim intRow As Integer = 0

            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                With ds.Tables(0).Rows(i)
                    ' The first row of each pair holds the keys, the SUNPOU values and the MOTO_
                    ' values; the second row holds HIN_RM under HIN_CD and the current values, and
                    ' its other key cells stay blank.
                    SpdComm.SetCellValue_String(spd1_Main, intRow, colIdx.JIGYOU_NM, CStr(.Item("JIGYOU_RM")), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRow, colIdx.TOKSK_RANK_CD, CStr(.Item("TOKSK_RANK_CD")), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRow, colIdx.TOKSK_RANK_NM, CStr(.Item("TOKSK_RANK_NM")), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRow, colIdx.KOUSYU_CD, CStr(.Item("KOUSYU_CD")), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRow, colIdx.KOUSYU_NM, CStr(.Item("KOUSYU_NM")), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRow, colIdx.KEIJOU_CD, CStr(.Item("KEIJOU_CD")), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRow, colIdx.KEIJOU_NM, CStr(.Item("KEIJOU_NM")), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.SUNPOU_1, CType(.Item("TO_SUNPOU_1"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.SUNPOU_2, CType(.Item("TO_SUNPOU_2"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.SUNPOU_4, CType(.Item("TO_SUNPOU_4"), Decimal), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRow, colIdx.TANKA_KBN, CStr(.Item("TANKA_KBN")), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRow, colIdx.HIN_CD, CStr(.Item("HIN_CD")), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRow + 1, colIdx.HIN_CD, CStr(.Item("HIN_RM")), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.KOUSYU_TNK, CType(.Item("MOTO_KOUSYU_TNK"), Decimal), False)
                    ' Each value column shows the MOTO_ value on the first row and the current
                    ' value directly below it, for example MOTO_KOUSYU_TNK above KOUSYU_TNK.
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.KOUSYU_TNK, CType(.Item("KOUSYU_TNK"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.KOUSYU_TNK_CUT, CType(.Item("MOTO_KOUSYU_TNK_CUT"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.KOUSYU_TNK_CUT, CType(.Item("KOUSYU_TNK_CUT"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.SUR_HURI_TNK_NUKI, CType(.Item("MOTO_SUR_HURI_TNK_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.SUR_HURI_TNK_NUKI, CType(.Item("SUR_HURI_TNK_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.SUR_URI_TNK1_NUKI, CType(.Item("MOTO_SUR_URI_TNK1_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.SUR_URI_TNK1_NUKI, CType(.Item("SUR_URI_TNK1_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.SUR_URI_TNK2_NUKI, CType(.Item("MOTO_SUR_URI_TNK2_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.SUR_URI_TNK2_NUKI, CType(.Item("SUR_URI_TNK2_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.SUR_URI_TNK3_NUKI, CType(.Item("MOTO_SUR_URI_TNK3_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.SUR_URI_TNK3_NUKI, CType(.Item("SUR_URI_TNK3_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.SUR_URI_TNK4_NUKI, CType(.Item("MOTO_SUR_URI_TNK4_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.SUR_URI_TNK4_NUKI, CType(.Item("SUR_URI_TNK4_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.JUR_HURI_TNK_NUKI, CType(.Item("MOTO_JUR_HURI_TNK_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.JUR_HURI_TNK_NUKI, CType(.Item("JUR_HURI_TNK_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.JUR_URI_TNK1_NUKI, CType(.Item("MOTO_JUR_URI_TNK1_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.JUR_URI_TNK1_NUKI, CType(.Item("JUR_URI_TNK1_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.JUR_URI_TNK2_NUKI, CType(.Item("MOTO_JUR_URI_TNK2_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.JUR_URI_TNK2_NUKI, CType(.Item("JUR_URI_TNK2_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.JUR_URI_TNK3_NUKI, CType(.Item("MOTO_JUR_URI_TNK3_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.JUR_URI_TNK3_NUKI, CType(.Item("JUR_URI_TNK3_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.JUR_URI_TNK4_NUKI, CType(.Item("MOTO_JUR_URI_TNK4_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.JUR_URI_TNK4_NUKI, CType(.Item("JUR_URI_TNK4_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.SUR_HSIR_TNK_NUKI, CType(.Item("MOTO_SUR_HSIR_TNK_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.SUR_HSIR_TNK_NUKI, CType(.Item("SUR_HSIR_TNK_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.SUR_HGEN_TNK_NUKI, CType(.Item("MOTO_SUR_HGEN_TNK_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.SUR_HGEN_TNK_NUKI, CType(.Item("SUR_HGEN_TNK_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.JUR_HSIR_TNK_NUKI, CType(.Item("MOTO_JUR_HSIR_TNK_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.JUR_HSIR_TNK_NUKI, CType(.Item("JUR_HSIR_TNK_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow, colIdx.JUR_HGEN_TNK_NUKI, CType(.Item("MOTO_JUR_HGEN_TNK_NUKI"), Decimal), False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, intRow + 1, colIdx.JUR_HGEN_TNK_NUKI, CType(.Item("JUR_HGEN_TNK_NUKI"), Decimal), False)

                    With spd1_Main
                        ' Pairs alternate between white and light blue based on the first row of
                        ' the previous pair (row intRow - 2, column 1), so records 0, 1, 2 give
                        ' rows 0-1 white, 2-3 blue and 4-5 white. Each range reaches the last row
                        ' and column and so also repaints later rows, but later iterations paint
                        ' over those with their own colour.
                        If intRow = 0 Then
                            '最初のデータ
                            .Cells(intRow, 0, .RowCount - 1, .ColumnCount - 1).BackColor = Color.White
                            .Cells(intRow + 1, 0, .RowCount - 1, .ColumnCount - 1).BackColor = Color.White
                        ElseIf .Cells(intRow - 2, 1).BackColor = FK01.gcolorLightBlue Then
                            .Cells(intRow, 0, .RowCount - 1, .ColumnCount - 1).BackColor = Color.White
                            .Cells(intRow + 1, 0, .RowCount - 1, .ColumnCount - 1).BackColor = Color.White
                        Else
                            .Cells(intRow, 0, .RowCount - 1, .ColumnCount - 1).BackColor = FK01.gcolorLightBlue
                            .Cells(intRow + 1, 0, .RowCount - 1, .ColumnCount - 1).BackColor = FK01.gcolorLightBlue
                        End If
                    End With

                End With

                intRow = intRow + 2

            Next

            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '終了処理のためエラーは無視
            End Try
        End Try

        Return rtn

    End Function
#End Region

    ''' <summary>
    ''' Each member's value is its column index, so inserting or moving a member shifts every later
    ''' column and changes the inclusive ranges used to hide columns; ColCnt must stay last because
    ''' it is used as the column count.
    ''' </summary>
    Private Enum colIdx As Integer
        JIGYOU_NM
        TOKSK_RANK_CD
        TOKSK_RANK_NM
        KOUSYU_CD
        KOUSYU_NM
        KEIJOU_CD
        KEIJOU_NM
        SUNPOU_1
        SUNPOU_2
        SUNPOU_4
        TANKA_KBN
        HIN_CD
        KOUSYU_TNK
        KOUSYU_TNK_CUT
        SUR_HURI_TNK_NUKI
        SUR_URI_TNK1_NUKI
        SUR_URI_TNK2_NUKI
        SUR_URI_TNK3_NUKI
        SUR_URI_TNK4_NUKI
        JUR_HURI_TNK_NUKI
        JUR_URI_TNK1_NUKI
        JUR_URI_TNK2_NUKI
        JUR_URI_TNK3_NUKI
        JUR_URI_TNK4_NUKI
        SUR_HSIR_TNK_NUKI
        SUR_HGEN_TNK_NUKI
        JUR_HSIR_TNK_NUKI
        JUR_HGEN_TNK_NUKI
        ColCnt
    End Enum

    ''' <summary>
    ''' Restores the window saved by btnClose_Click: a stored Maximized state maximizes the form
    ''' without applying bounds, Minimized restores nothing, and any other state applies each of
    ''' width, height, top and left that was read successfully and is not empty.
    ''' </summary>
    Private Sub FRM_F72_003_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '画面情報保持機能を追加 2023/06/13
        Dim wkMsg As String = ""
        Dim wkValue As String = ""

        Try
            ' Only a successful, non-empty WindowState read leads to any restoring; without it,
            ' none of the size or position keys is read.
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name & "_003", "WindowState", wkValue) = Com01Def.Com05RTN.Suc And wkValue <> "" Then
                ' The string from the file is compared with the enum's numeric value, so "2"
                ' matches Maximized and "1" matches Minimized.
                If wkValue = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf wkValue = FormWindowState.Minimized Then
                Else
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name & "_003", "GamenWidth", wkValue) = Com01Def.Com05RTN.Suc And wkValue <> "" Then
                        ' A non-numeric value makes CInt throw; the Catch shows the message, keys
                        ' after it are not applied, and those already set stay in effect.
                        Me.Width = CInt(wkValue)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name & "_003", "GamenHeight", wkValue) = Com01Def.Com05RTN.Suc And wkValue <> "" Then
                        Me.Height = CInt(wkValue)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name & "_003", "GamenTop", wkValue) = Com01Def.Com05RTN.Suc And wkValue <> "" Then
                        Me.Top = CInt(wkValue)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name & "_003", "GamenLeft", wkValue) = Com01Def.Com05RTN.Suc And wkValue <> "" Then
                        Me.Left = CInt(wkValue)
                    End If
                End If
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            wkMsg = ex.Message & Environment.NewLine & Environment.NewLine & sf.GetMethod().ReflectedType.ToString() & Environment.NewLine & sf.GetMethod().Name
        Finally
            If wkMsg <> "" Then
                MessageBox.Show(wkMsg, "単価一括変更", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
