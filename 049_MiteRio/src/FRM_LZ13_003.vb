' Shows one stock item's outstanding sales-order, purchase-order and production-material lines in
' a grid, for the item, warehouse, dimensions and base date held in
' MDL_LZ13_Main.m_JokenZanMeisai. The constructor fills the header, sets up the grid and its named
' styles, reads permissions and executable paths for four entry programs, and then calls MainProc.
' MainProc runs the single UNION ALL query built by GetZanData and appends one row per result plus
' three frozen total rows. Double-clicking a row starts the matching entry program for that row's
' data number and polls ReadPgHandle until the program registers its window. Each step collects
' errors into a message string that its Finally block shows; in the constructor and MainProc a
' shown message also sets DialogResult to Abort.
Imports System.Text
Imports GrapeCity.Win.Editors
Imports FarPoint.Win
Imports GrapeCity.Win


''' <summary>
''' Form class. Its only shared input is the search condition m_JokenZanMeisai in MDL_LZ13_Main,
''' which must be filled before the form is constructed because both the constructor and GetZanData
''' read it.
''' </summary>
Public Class FRM_LZ13_003

    ''' <summary>
    ''' Named style keys. The constructor registers them on spdMain and MainProc assigns them to
    ''' cells by name, so each name must match in both places.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT = "styTextRight"
    Private Const C_STYLENAME_SUR As String = "stySur"


    ''' <summary>
    ''' Each program ID and executable pair serves one entry screen. The ID is used for the
    ''' permission lookup, the display check and the entry registration. The executable name is
    ''' joined with gstrExeDirNm to form the launch path. The double-click handler picks a pair from
    ''' the text in the row's first column.
    ''' </summary>
    Private Const C_JYUINP_PGID As String = "D06"
    Private Const C_JYUINP_EXENAME As String = "FkHb_D06.exe"
    Private Const C_HTUINP_PGID As String = "D21"
    Private Const C_HTUINP_EXENAME As String = "FkHb_D21.exe"
    Private Const C_MACINP_PGID As String = "D65"
    Private Const C_MACINP_EXENAME As String = "FkHb_D65.exe"
    Private Const C_PRDINP_PGID As String = "D61"
    Private Const C_PRDINP_EXENAME As String = "FkHb_D61.exe"

    '-------------------------------------------------------------------------------
    '　機能：項目列挙体定義
    '-------------------------------------------------------------------------------
    Private Enum enmCol
        ''' <summary>
        ''' Column indexes of spdMain. Counting up from DenTyp = 0 gives DenNo 1, LineNo 2, DenYmd
        ''' 3, TorihikiRm 4, TanRm 5, NoukiYmd 6, Insu 7, ZanInsu 8 and DataNo 9. MainProc styles
        ''' ranges such as columns 0 through NoukiYmd, so reordering members changes which cells get
        ''' which style.
        ''' </summary>
        DenTyp = 0       '伝票区分
        DenNo            '伝票No
        LineNo          '行No
        DenYmd       '伝票日付
        TorihikiRm      '取引先
        TanRm           '担当者
        NoukiYmd       '納期
        Insu           '員数
        ZanInsu           '残員数
        ''' <summary>
        ''' Hidden column that holds the data number passed to the launched entry program. The
        ''' double-click handler reads it back as text.
        ''' </summary>
        DataNo
    End Enum

    '残明細在庫照会用データ
    Public Structure typZanMeisaiSearchJoken
        ''' <summary>
        ''' Search condition. Every field except HinNm1 is written straight into the WHERE clauses
        ''' of GetZanData. KijunYmd is compared as a string with the date columns, so it must use
        ''' the same format they are stored in.
        ''' </summary>
        Dim KijunYmd As String
        Dim SoukoCd As String
        Dim HinCd As String
        Dim HinNm1 As String
        Dim Sunpou_1 As Decimal
        Dim Sunpou_2 As Decimal
        Dim Sunpou_3 As Decimal
        Dim Sunpou_4 As Decimal


        ''' <summary>
        ''' Resets every field to an empty string or zero.
        ''' </summary>
        Public Sub Initialize()
            KijunYmd = ""
            SoukoCd = ""
            HinCd = ""
            HinNm1 = ""
            Sunpou_1 = 0
            Sunpou_2 = 0
            Sunpou_3 = 0
            Sunpou_4 = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Permission levels for the four entry programs, filled by FK01_GetKengen in the constructor.
    ''' The double-click handler tests them with FK01_Kengen_CanEdit or FK01_Kengen_CanSyokai before
    ''' launching a program.
    ''' </summary>
    Private m_nKyokaKbn_JyuInp As Integer
    Private m_nKyokaKbn_HtuInp As Integer
    Private m_nKyokaKbn_MacInp As Integer
    Private m_nKyokaKbn_PrdInp As Integer
    ''' <summary>
    ''' Full executable paths built by Com05_PathBuild in the constructor and passed to
    ''' Process.Start on double-click.
    ''' </summary>
    Private m_exePath_JyuInp As String
    Private m_exePath_HtuInp As String
    Private m_exePath_MacInp As String
    Private m_exePath_PrdInp As String

    '-------------------------------------------------------------------------------
    '　機能：コンストラクタ処理
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Sub New()

        InitializeComponent()

        ' Constructor error text. The Style and permission helpers write into it ByRef, so an
        ' early Exit Sub after their failure still reaches the Finally block, which shows this
        ' text and aborts the dialog.
        Dim strErrMsg As String = ""

        Try

            ' The header shows the item and dimensions taken from the shared search condition.
            ' Decimal dimensions are converted implicitly to text for the labels.
            With MDL_LZ13_Main.m_JokenZanMeisai
                ''ヘッダーに表示
                Me.lblHinCd.Text = .HinCd
                Me.HinNm1.Text = .HinNm1
                Me.lblSunpou1.Text = .Sunpou_1
                Me.lblSunpou2.Text = .Sunpou_2
                Me.lblSunpou3.Text = .Sunpou_3
                Me.lblSunpou4.Text = .Sunpou_4
            End With

            'スプレッド初期化
            Me.spdMain.ActiveSheet.RowCount = 0
            ' SpdComm helpers adjust the focus indicator and the input map of spdMain.
            SpdComm.SetFocusIndicator(spdMain)
            SpdComm.ChangeInputmap(spdMain)
            ' Selection is limited to a single cell, with no block selection, so a double-click
            ' always refers to exactly one row.
            Me.spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            Me.spdMain.Sheets(0).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            With Me.spdMain.Sheets(0).Models.Selection
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With
            Me.spdMain.Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            ' Row headers are hidden. Column 0, the slip kind, is what identifies each row.
            Me.spdMain.Sheets(0).RowHeader.Visible = False


            ' 寸法３の表示制御
            If gunyUSE_SUNPOU_3 = 0 Then
                Me.lblSunpou3.Visible = False
            End If

            'スタイル登録
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Sub
            End If
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Sub
            End If
            ' Quantity style: decimals set by gKetaSUR_SYOSU_DISP, range -9999999 to 9999999.
            ' Negative values are needed because sales-order remaining quantities are shown
            ' negated.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, True, strErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Sub
            End If


            '権限チェック
            If FK01.FK01_GetKengen(C_JYUINP_PGID, gstrInpMan, m_nKyokaKbn_JyuInp, strErrMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(gstrExeDirNm, C_JYUINP_EXENAME, m_exePath_JyuInp)

            If FK01.FK01_GetKengen(C_HTUINP_PGID, gstrInpMan, m_nKyokaKbn_HtuInp, strErrMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(gstrExeDirNm, C_HTUINP_EXENAME, m_exePath_HtuInp)

            If FK01.FK01_GetKengen(C_MACINP_PGID, gstrInpMan, m_nKyokaKbn_MacInp, strErrMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(gstrExeDirNm, C_MACINP_EXENAME, m_exePath_MacInp)

            '生産入力
            If FK01.FK01_GetKengen(C_PRDINP_PGID, gstrInpMan, m_nKyokaKbn_PrdInp, strErrMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(gstrExeDirNm, C_PRDINP_EXENAME, m_exePath_PrdInp)

            '画面表示　メイン処理
            MainProc()



        Catch ex As Exception
            ' A new StackTrace's frame 0 is the method that creates it, so the message names this
            ' class and method alongside the exception text.
            Dim objTrace As New StackTrace
            Dim objStackFrame As StackFrame = objTrace.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name

        Finally
            ' Any collected message is shown and DialogResult becomes Abort, which lets a caller
            ' that opens the form tell that loading failed.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Loads the grid. GetZanData fills a DataSet, and each row becomes one grid row with its
    ''' kind's quantities added to running totals. Three total rows are then appended and frozen at
    ''' the bottom. Errors and the no-data case put text in strErrMsg, which the Finally block shows
    ''' before setting DialogResult to Abort.
    ''' </summary>
    Private Sub MainProc()
        Dim strErrMsg As String = ""
        Try

            '時刻取得
            gcnnMain.GetSvrTime(True)


            Dim dsYKZ As New DataSet

            ' strErrMsg is passed ByRef, so a failed load leaves GetZanData's message here for the
            ' Finally block to show.
            If GetZanData(dsYKZ, strErrMsg) <> 0 Then
                '取得出来なかった場合
                Exit Sub
            End If



            With Me.spdMain.ActiveSheet

                ' With no matching lines, the message is shown and the dialog is aborted instead
                ' of showing an empty grid.
                If dsYKZ.Tables(0).Rows.Count = 0 Then
                    '対象の伝票が存在しない場合
                    strErrMsg = "対象のﾃﾞｰﾀはありません"
                    Exit Sub
                End If
                ' One running sum per slip kind, for the quantity column and the remaining column.
                ' The sales-order remaining sum is accumulated negated to match the displayed
                ' cells.
                Dim genJuMiharai As Decimal = 0
                Dim genJuSyuKanrSum As Decimal = 0
                Dim genHtuInsuSum As Decimal = 0
                Dim genHtuNyuSum As Decimal = 0
                Dim genSeisanInsuSum As Decimal = 0
                Dim genSeisanKansu As Decimal = 0
                For row As Integer = 0 To dsYKZ.Tables(0).Rows.Count - 1
                    Dim dr As DataRow = dsYKZ.Tables(0).Rows(row)
                    ' RowCount starts at 0 and one row is appended per record, so grid row index
                    ' and DataTable row index stay equal for the detail rows.
                    .AddRows(.RowCount, 1)

                    ' Columns 0 through NoukiYmd take the left-aligned text style. LineNo is then
                    ' overridden to right alignment. Insu and ZanInsu take the quantity style.
                    .Cells(row, 0, row, enmCol.NoukiYmd).StyleName = C_STYLENAME_TEXT
                    .Cells(row, enmCol.LineNo, row, enmCol.LineNo).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(row, enmCol.Insu, row, enmCol.ZanInsu).StyleName = C_STYLENAME_SUR


                    .Cells(row, enmCol.DenTyp).Text = dr("DEN_KBN")
                    ' DATA_NO goes into the hidden column as an integer. A null value makes CInt
                    ' throw, which the Catch block turns into a message.
                    .Cells(row, enmCol.DataNo).Value = CInt(dr("DATA_NO"))

                    .Cells(row, enmCol.DenNo).Text = dr("DEN_NO")
                    .Cells(row, enmCol.LineNo).Text = dr("LINE_NO")

                    ' Both date columns are formatted by Com06_DayFmt from their stored string
                    ' form.
                    .Cells(row, enmCol.DenYmd).Text = Com06.Com06_DayFmt(CStr(dr("DEN_YMD")))
                    .Cells(row, enmCol.TorihikiRm).Text = dr("TORIHIKI_RM")
                    .Cells(row, enmCol.TanRm).Text = dr("TAN_RM")
                    .Cells(row, enmCol.NoukiYmd).Text = Com06.Com06_DayFmt(CStr(dr("NOUKI_YMD")))
                    .Cells(row, enmCol.Insu).Value = CDec(dr("INSU"))
                    ' Sales-order remaining quantity is shown with its sign flipped. For example,
                    ' ZAN_INSU 5 displays as -5. Purchase and production rows show the stored
                    ' value unchanged.
                    If CStr(dr("DEN_KBN")) = "受注" Then
                        .Cells(row, enmCol.ZanInsu).Value = CDec(dr("ZAN_INSU")) * -1
                    Else
                        .Cells(row, enmCol.ZanInsu).Value = CDec(dr("ZAN_INSU"))
                    End If

                    '伝票区分別の集計
                    Select Case CStr(dr("DEN_KBN"))
                        Case "受注"
                            genJuMiharai += CDec(dr("INSU"))
                            genJuSyuKanrSum += CDec(dr("ZAN_INSU")) * -1
                        Case "発注"
                            genHtuInsuSum += CDec(dr("INSU"))
                            genHtuNyuSum += CDec(dr("ZAN_INSU"))
                        Case "生産材料"
                            genSeisanInsuSum += CDec(dr("INSU"))
                            genSeisanKansu += CDec(dr("ZAN_INSU"))
                    End Select

                Next

                ' Three rows after the details hold, in order, the sales-order, purchase and
                ' production totals. Freezing them keeps them visible while scrolling. For
                ' example, with 4 detail rows RowCount becomes 7 and the totals sit at rows 4, 5
                ' and 6.
                .AddRows(.RowCount, 3)
                .FrozenTrailingRowCount = 3
                .Cells(.RowCount - 3, 0, .RowCount - 1, enmCol.NoukiYmd).StyleName = C_STYLENAME_TEXT
                .Cells(.RowCount - 3, enmCol.Insu, .RowCount - 1, enmCol.ZanInsu).StyleName = C_STYLENAME_SUR
                ' Labels go into the TorihikiRm column. The total rows leave column 0 and DataNo
                ' empty, and the double-click handler relies on the empty DataNo to ignore them.
                .Cells(.RowCount - 3, enmCol.TorihikiRm).Text = "受注 合計"
                .Cells(.RowCount - 2, enmCol.TorihikiRm).Text = "発注 合計"
                .Cells(.RowCount - 1, enmCol.TorihikiRm).Text = "生産材料 合計"
                .Cells(.RowCount - 3, enmCol.Insu).Value = genJuMiharai
                .Cells(.RowCount - 3, enmCol.ZanInsu).Value = genJuSyuKanrSum
                .Cells(.RowCount - 2, enmCol.Insu).Value = genHtuInsuSum
                .Cells(.RowCount - 2, enmCol.ZanInsu).Value = genHtuNyuSum
                .Cells(.RowCount - 1, enmCol.Insu).Value = genSeisanInsuSum
                .Cells(.RowCount - 1, enmCol.ZanInsu).Value = genSeisanKansu
                ' The total color spans every column of the three total rows, including the hidden
                ' one.
                .Cells(.RowCount - 3, 0, .RowCount - 1, .ColumnCount - 1).BackColor = gcolorGokeiBack
                .Cells(.RowCount - 3, 0, .RowCount - 1, .ColumnCount - 1).ForeColor = gcolorGokeiFore
                ' DataNo stays in the model for the double-click handler but is hidden from view.
                .ColumnHeader.Columns(enmCol.DataNo).Visible = False

            End With

        Catch ex As Exception
            Dim objTrace As New StackTrace
            Dim objStackFrame As StackFrame = objTrace.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：受注残・発注残・生産材料データを読み込む
    '　引数：PO_ds        : (O)データの格納用DataSet
    '　　　：PO_ErrMsg    :(O)エラーメッセージ
    '　戻値：0            :OK
    '　戻値：-1以下       :エラー
    '-------------------------------------------------------------------------------
    Public Function GetZanData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' GetZanData builds one SQL statement as a UNION ALL of a sales-order part, an optional
        ' purchase part and a production part, then wraps it to add the person name and sort
        ' order. Each part must list 12 columns in the same order, because UNION ALL matches by
        ' position and takes its names from the first part. It returns 0 after the query runs and
        ' -255 on any failure, with the text in PO_ErrMsg.
        Dim sql As New StringBuilder
        Dim dsYRH As DataSet = Nothing

        ' Stays -255 unless the query completes, so both Exit Try and an exception return -255.
        Dim RtnCode As Integer = -255

        Try

            PO_ErrMsg = ""

            'SQL文字列用にシングルクォートをエスケープ
            Dim strKaiCd As String = Replace(gstrKaiCd, "'", "''")
            Dim strTanmatu As String = Replace(gstrTanmatu, "'", "''")
            Dim strSoukoCd As String = Replace(m_JokenZanMeisai.SoukoCd, "'", "''")
            Dim strHinCd As String = Replace(m_JokenZanMeisai.HinCd, "'", "''")
            Dim strKijunYmd As String = Replace(m_JokenZanMeisai.KijunYmd, "'", "''")

            'サーバ時間取得
            Dim sysdateTime As String = gcnnMain.GetSvrTime(True)

            sql.Length = 0

            ' Outer SELECT over the union aliased A. TAN_RM is looked up from TAN_CD and becomes
            ' an empty string when no person matches.
            sql.AppendLine("　SELECT 　")
            sql.AppendLine("　A.*,　")
            sql.AppendLine("　ISNULL(TN.TAN_RM,'') AS TAN_RM　")
            sql.AppendLine("　FROM (　")
            sql.AppendLine("　SELECT 　")
            ' Sales-order part: one row per order line found in the JYU subquery, with
            ' JYU.YUKO_INSU as the remaining quantity that MainProc later negates.
            sql.AppendLine("　'受注' AS DEN_KBN,　")
            sql.AppendLine("　LTRIM(RTRIM(D06.JYU_NO)) AS DEN_NO,　")
            sql.AppendLine("　D07.JDATA_NO AS DATA_NO,　")
            sql.AppendLine("　D07.LINE_NO,　")
            sql.AppendLine("　D06.DEN_YMD,　")
            sql.AppendLine("　D06.TAN_CD,　")
            sql.AppendLine("　D07.NOUKI_YMD AS NOUKI_YMD,　")
            sql.AppendLine("　D06.TOKSK_CD AS TORIHIKI_CD,　")
            sql.AppendLine("　ISNULL(M32.TOKSK_RM,'') AS TORIHIKI_RM,　")
            sql.AppendLine("　D07.SYUKKA_FL,　")
            sql.AppendLine("　D07.INSU,　")
            sql.AppendLine("　JYU.YUKO_INSU AS ZAN_INSU　")
            ' JYU subquery: three branches are unioned and then summed per data number and detail
            ' sequence, with YUKO_INSU = NYUUKA + SYUKKA + YUKO sums. For example, a line with R32
            ' quantity 6 and shipments of 4 up to the base date sums to 10. Shipments after the
            ' base date on lines with SYUKKA_FL = 1 are subtracted.
            sql.AppendLine(" FROM (   ")
            sql.AppendLine(" SELECT   ")
            sql.AppendLine(" " & CStr(1) & " AS DATA_FL, ")
            sql.AppendLine(" '" & strTanmatu & "' AS TANID, ")
            sql.AppendLine(" A.KAISYA_CD, ")
            sql.AppendLine(" A.DATA_NO, ")
            sql.AppendLine(" A.MEI_SEQ, ")
            sql.AppendLine(" A.SOUKO_CD, ")
            sql.AppendLine(" ISNULL(M50.JIGYOU_CD,'') AS SOUKO_JIGYOU_CD, ")
            sql.AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            sql.AppendLine(" A.HIN_CD, ")
            sql.AppendLine(" ISNULL(M52.HIN_NM,'') AS HIN_NM, ")
            sql.AppendLine(" A.SUNPOU_1, ")
            sql.AppendLine(" A.SUNPOU_2, ")
            sql.AppendLine(" A.SUNPOU_3, ")
            sql.AppendLine(" A.SUNPOU_4, ")
            sql.AppendLine(" ISNULL(M52.SUNPOU_4,0) AS TEI_NAGASA, ")
            sql.AppendLine(" CASE WHEN M52.SUNPOU_4 = A.SUNPOU_4 THEN '定尺'  ")
            sql.AppendLine(" ELSE '端材' END AS HAZAI_FL, ")
            sql.AppendLine(" ISNULL(M52.HIN_KBN1,'') AS HIN_KBN1, ")
            sql.AppendLine(" ISNULL(M52.HIN_KBN2,'') AS HIN_KBN2, ")
            sql.AppendLine(" ISNULL(M52.HIN_KBN3,'') AS HIN_KBN3, ")
            sql.AppendLine(" ISNULL(M52.HIN_KBN4,'') AS HIN_KBN4, ")
            sql.AppendLine(" ISNULL(M52.HIN_KBN5,'') AS HIN_KBN5, ")
            sql.AppendLine(" 0 AS SUR, ")
            sql.AppendLine(" 0 AS JUR, ")
            sql.AppendLine(" SUM(A.NYUUKA_INSU)+SUM(A.SYUKKA_INSU)+SUM(A.YUKO_INSU) AS YUKO_INSU, ")
            sql.AppendLine(" SUM(A.NYUUKA_JUR)+SUM(A.SYUKKA_JUR)+SUM(A.YUKO_JUR) AS YUKO_JUR, ")
            sql.AppendLine(" ISNULL(M52.LOT_FL,0) AS LOT_FL, ")
            sql.AppendLine(" '' AS LOT_NO, ")
            sql.AppendLine(" 0 AS LOT_RENBAN, ")
            sql.AppendLine(" '' AS LOT_IN_YMD, ")
            sql.AppendLine(" '' AS BIKOU ")
            sql.AppendLine(" FROM ")
            sql.AppendLine(" (( ")
            ' First branch: quantities from R32_YUKO_SOUKO_HIN for the searched warehouse, item
            ' and dimensions, limited to rows with YUKO_FL = 1 and DEN_BNR_CD '4'. They are
            ' reported in the YUKO columns.
            sql.AppendLine(" --有効在庫庫データ取得------------------------------------------------------------↓ ")
            sql.AppendLine(" SELECT  ")
            sql.AppendLine(" Y.KAISYA_CD, ")
            sql.AppendLine(" Y.DATA_NO, ")
            sql.AppendLine(" Y.MEI_SEQ, ")
            sql.AppendLine(" Y.SOUKO_CD, ")
            sql.AppendLine(" Y.HIN_CD, ")
            sql.AppendLine(" Y.SUNPOU_1, ")
            sql.AppendLine(" Y.SUNPOU_2, ")
            sql.AppendLine(" Y.SUNPOU_3, ")
            sql.AppendLine(" Y.SUNPOU_4, ")
            sql.AppendLine(" 0 AS JITU_INSU, ")
            sql.AppendLine(" 0 AS JITU_JUR, ")
            sql.AppendLine(" 0 AS SYUKKA_INSU, ")
            sql.AppendLine(" 0 AS SYUKKA_JUR, ")
            sql.AppendLine(" 0 AS NYUUKA_INSU, ")
            sql.AppendLine(" 0 AS NYUUKA_JUR, ")
            sql.AppendLine(" SUM(Y.YUKO_INSU) AS YUKO_INSU, ")
            sql.AppendLine(" SUM(Y.YUKO_JUR) AS YUKO_JUR ")
            sql.AppendLine(" ")
            sql.AppendLine(" FROM( ")
            sql.AppendLine(" --受注出荷予定取得--------------------------------------------↓ ")
            sql.AppendLine(" SELECT  ")
            sql.AppendLine(" R32.KAISYA_CD, ")
            sql.AppendLine(" R32.DATA_NO, ")
            sql.AppendLine(" R32.MEI_SEQ, ")
            sql.AppendLine(" R32.SOUKO_CD, ")
            sql.AppendLine(" R32.HIN_CD, ")
            sql.AppendLine(" R32.SUNPOU_1, ")
            sql.AppendLine(" R32.SUNPOU_2, ")
            sql.AppendLine(" R32.SUNPOU_3, ")
            sql.AppendLine(" R32.SUNPOU_4, ")
            sql.AppendLine(" 0 AS JITU_INSU, ")
            sql.AppendLine(" 0 AS JITU_JUR, ")
            sql.AppendLine(" 0 AS SYUKKA_INSU, ")
            sql.AppendLine(" 0 AS SYUKKA_JUR, ")
            sql.AppendLine(" 0 AS NYUUKA_INSU, ")
            sql.AppendLine(" 0 AS NYUUKA_JUR, ")
            sql.AppendLine(" ISNULL(SUM(SUR),0) AS YUKO_INSU, ")
            sql.AppendLine(" ISNULL(SUM(JUR),0) AS YUKO_JUR ")
            sql.AppendLine(" FROM R32_YUKO_SOUKO_HIN AS R32 ")
            sql.AppendLine(" WHERE  ")
            sql.AppendLine(" DEN_BNR_CD = '4' AND  ")
            ' The warehouse code is trimmed here and in the other sales-order branches, but the
            ' purchase and production parts use it untrimmed.
            sql.AppendLine(" R32.SOUKO_CD ='" & strSoukoCd.Trim & "' AND ")
            sql.AppendLine(" R32.HIN_CD = '" & strHinCd & "' AND")
            sql.AppendLine(" R32.SUNPOU_1 = " & m_JokenZanMeisai.Sunpou_1 & " AND")
            sql.AppendLine(" R32.SUNPOU_2 = " & m_JokenZanMeisai.Sunpou_2 & " AND")
            sql.AppendLine(" R32.SUNPOU_3 = " & m_JokenZanMeisai.Sunpou_3 & " AND")
            sql.AppendLine(" R32.SUNPOU_4 = " & m_JokenZanMeisai.Sunpou_4 & " AND")
            sql.AppendLine(" R32.YUKO_FL = 1 AND ")
            sql.AppendLine(" R32.KAISYA_CD ='" & strKaiCd & "' ")
            sql.AppendLine(" GROUP BY  ")
            sql.AppendLine(" R32.KAISYA_CD,R32.DATA_NO,R32.MEI_SEQ,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
            sql.AppendLine(" --受注出荷予定取得--------------------------------------------↑ ")
            sql.AppendLine(" ) AS Y ")
            sql.AppendLine(" GROUP BY  ")
            sql.AppendLine(" Y.KAISYA_CD, ")
            sql.AppendLine(" Y.DATA_NO, ")
            sql.AppendLine(" Y.MEI_SEQ, ")
            sql.AppendLine(" Y.SOUKO_CD, ")
            sql.AppendLine(" Y.HIN_CD, ")
            sql.AppendLine(" Y.SUNPOU_1, ")
            sql.AppendLine(" Y.SUNPOU_2, ")
            sql.AppendLine(" Y.SUNPOU_3, ")
            sql.AppendLine(" Y.SUNPOU_4 ")
            sql.AppendLine(" --有効在庫庫データ取得--------------------------------------------------------------↑")
            sql.AppendLine(" )UNION ALL( ")
            ' Second branch: shipment quantities dated on or before the base date, for order lines
            ' whose SYUKKA_FL is not 1. They are added as SYUKKA values.
            sql.AppendLine(" --受注残データ取得------------------------------------------------------------↓")
            sql.AppendLine(" SELECT  ")
            sql.AppendLine(" JB.KAISYA_CD, ")
            sql.AppendLine(" JB.JDATA_NO, ")
            sql.AppendLine(" JB.JMEI_SEQ, ")
            sql.AppendLine(" JB.SOUKO_CD, ")
            sql.AppendLine(" JB.HIN_CD, ")
            sql.AppendLine(" JB.SUNPOU_1, ")
            sql.AppendLine(" JB.SUNPOU_2, ")
            sql.AppendLine(" JB.SUNPOU_3, ")
            sql.AppendLine(" JB.SUNPOU_4, ")
            sql.AppendLine(" 0 AS JITU_INSU,  ")
            sql.AppendLine(" 0 AS JITU_JUR,  ")
            sql.AppendLine(" SUM(JS.URI_INSU) AS SYUKKA_INSU, ")
            sql.AppendLine(" SUM(JS.URI_JUR) AS SYUKKA_JUR, ")
            sql.AppendLine(" 0 AS NYUUKA_INSU, ")
            sql.AppendLine(" 0 AS NYUUKA_JUR, ")
            sql.AppendLine(" 0 AS YUKO_INSU,  ")
            sql.AppendLine(" 0 AS YUKO_JUR ")
            sql.AppendLine(" FROM ")
            sql.AppendLine(" ( ")
            sql.AppendLine(" SELECT  ")
            sql.AppendLine(" D08.JDATA_NO, ")
            sql.AppendLine(" D08.JMEI_SEQ, ")
            sql.AppendLine(" SUM(D08.URI_INSU) AS URI_INSU, ")
            sql.AppendLine(" SUM(D08.URI_JUR) AS URI_JUR ")
            sql.AppendLine(" FROM D08_JYU_SYUKKA D08 ")
            sql.AppendLine(" WHERE  ")
            sql.AppendLine(" D08.INOUT_YMD <= '" & strKijunYmd & "' AND  ")
            sql.AppendLine(" D08.KAISYA_CD ='" & strKaiCd & "'  ")
            sql.AppendLine(" GROUP BY  ")
            sql.AppendLine(" D08.JDATA_NO ,D08.JMEI_SEQ ")
            sql.AppendLine(" ) AS JS ")
            ' Despite the LEFT JOIN, the WHERE conditions on JB columns drop every shipment with
            ' no matching order line.
            sql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            sql.AppendLine(" JB.JDATA_NO = JS.JDATA_NO AND ")
            sql.AppendLine(" JB.JMEI_SEQ = JS.JMEI_SEQ AND ")
            sql.AppendLine(" JB.KAISYA_CD = '" & strKaiCd & "'  ")
            sql.AppendLine(" WHERE ")
            sql.AppendLine(" JB.SOUKO_CD ='" & strSoukoCd.Trim & "' AND ")
            sql.AppendLine(" JB.HIN_CD = '" & strHinCd & "' AND")
            sql.AppendLine(" JB.SUNPOU_1 = " & m_JokenZanMeisai.Sunpou_1 & " AND")
            sql.AppendLine(" JB.SUNPOU_2 = " & m_JokenZanMeisai.Sunpou_2 & " AND")
            sql.AppendLine(" JB.SUNPOU_3 = " & m_JokenZanMeisai.Sunpou_3 & " AND")
            sql.AppendLine(" JB.SUNPOU_4 = " & m_JokenZanMeisai.Sunpou_4 & " AND")
            sql.AppendLine(" JB.SYUKKA_FL<>" & CStr(1) & " ")
            sql.AppendLine(" GROUP BY  ")
            sql.AppendLine(" JB.KAISYA_CD,JB.JDATA_NO,JB.JMEI_SEQ,JB.SOUKO_CD,JB.HIN_CD,JB.SUNPOU_1,JB.SUNPOU_2,JB.SUNPOU_3,JB.SUNPOU_4 ")
            sql.AppendLine(" --受注残データ取得------------------------------------------------------------↑")
            sql.AppendLine(" )UNION ALL( ")
            ' Third branch: shipments dated after the base date on lines with SYUKKA_FL = 1. They
            ' are negated so that they subtract from the line's sum.
            sql.AppendLine(" --受注出荷履歴データ取得（完納のみ）------------------------------------------------------------↓")
            sql.AppendLine(" SELECT  ")
            sql.AppendLine(" JB.KAISYA_CD, ")
            sql.AppendLine(" JB.JDATA_NO, ")
            sql.AppendLine(" JB.JMEI_SEQ, ")
            sql.AppendLine(" JB.SOUKO_CD, ")
            sql.AppendLine(" JB.HIN_CD, ")
            sql.AppendLine(" JB.SUNPOU_1, ")
            sql.AppendLine(" JB.SUNPOU_2, ")
            sql.AppendLine(" JB.SUNPOU_3, ")
            sql.AppendLine(" JB.SUNPOU_4, ")
            sql.AppendLine(" 0 AS JITU_INSU,  ")
            sql.AppendLine(" 0 AS JITU_JUR,  ")
            sql.AppendLine(" SUM(JS.URI_INSU)*-1 AS SYUKKA_INSU, ")
            sql.AppendLine(" SUM(JS.URI_JUR)*-1 AS SYUKKA_JUR, ")
            sql.AppendLine(" 0 AS NYUUKA_INSU, ")
            sql.AppendLine(" 0 AS NYUUKA_JUR, ")
            sql.AppendLine(" 0 AS YUKO_INSU,  ")
            sql.AppendLine(" 0 AS YUKO_JUR ")
            sql.AppendLine(" FROM ")
            sql.AppendLine(" ( ")
            sql.AppendLine(" SELECT  ")
            sql.AppendLine(" D08.JDATA_NO, ")
            sql.AppendLine(" D08.JMEI_SEQ, ")
            sql.AppendLine(" SUM(D08.URI_INSU) AS URI_INSU, ")
            sql.AppendLine(" SUM(D08.URI_JUR) AS URI_JUR ")
            sql.AppendLine(" FROM D08_JYU_SYUKKA D08 ")
            sql.AppendLine(" WHERE ")
            sql.AppendLine(" D08.INOUT_YMD > '" & strKijunYmd & "' AND  ")
            sql.AppendLine(" D08.KAISYA_CD ='" & strKaiCd & "'  ")
            sql.AppendLine(" GROUP BY  ")
            sql.AppendLine(" D08.JDATA_NO ,D08.JMEI_SEQ ")
            sql.AppendLine(" ) AS JS ")
            sql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            sql.AppendLine(" JB.JDATA_NO = JS.JDATA_NO AND ")
            sql.AppendLine(" JB.JMEI_SEQ = JS.JMEI_SEQ AND ")
            sql.AppendLine(" JB.KAISYA_CD = '" & strKaiCd & "'  ")
            sql.AppendLine(" WHERE ")
            sql.AppendLine(" JB.SOUKO_CD ='" & strSoukoCd.Trim & "' AND ")
            sql.AppendLine(" JB.HIN_CD = '" & strHinCd & "' AND")
            sql.AppendLine(" JB.SUNPOU_1 = " & m_JokenZanMeisai.Sunpou_1 & " AND")
            sql.AppendLine(" JB.SUNPOU_2 = " & m_JokenZanMeisai.Sunpou_2 & " AND")
            sql.AppendLine(" JB.SUNPOU_3 = " & m_JokenZanMeisai.Sunpou_3 & " AND")
            sql.AppendLine(" JB.SUNPOU_4 = " & m_JokenZanMeisai.Sunpou_4 & " AND")
            sql.AppendLine(" JB.SYUKKA_FL=" & CStr(1) & " ")
            sql.AppendLine(" GROUP BY  ")
            sql.AppendLine(" JB.KAISYA_CD,JB.JDATA_NO,JB.JMEI_SEQ,JB.SOUKO_CD,JB.HIN_CD,JB.SUNPOU_1,JB.SUNPOU_2,JB.SUNPOU_3,JB.SUNPOU_4 ")
            sql.AppendLine(" --受注出荷履歴データ取得（完納のみ）------------------------------------------------------------↑")
            ' The combined branches are grouped per line, with the warehouse and item masters
            ' joined by company. The outer WHERE keeps only the current company.
            sql.AppendLine(" ) ) AS A ")
            sql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON M50.SOUKO_CD = A.SOUKO_CD AND M50.KAISYA_CD ='" & strKaiCd & "' ")
            sql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON M52.HIN_CD = A.HIN_CD AND M52.KAISYA_CD ='" & strKaiCd & "' ")
            sql.AppendLine(" WHERE ")
            sql.AppendLine(" A.KAISYA_CD = '" & strKaiCd & "' ")
            sql.AppendLine(" GROUP BY  ")
            sql.AppendLine(" A.KAISYA_CD,A.DATA_NO,A.MEI_SEQ,A.SOUKO_CD,M50.SOUKO_RM, M50.JIGYOU_CD,A.HIN_CD,M52.HIN_NM, A.SUNPOU_1, A.SUNPOU_2, A.SUNPOU_3, A.SUNPOU_4, ")
            sql.AppendLine(" M52.SUNPOU_4,M52.HIN_KBN1,M52.HIN_KBN2,M52.HIN_KBN3,M52.HIN_KBN4,M52.HIN_KBN5,M52.LOT_FL ")
            sql.AppendLine(" ) JYU ")
            ' Header, detail and customer rows are attached by data number and sequence. Because
            ' these are LEFT JOINs, a JYU row without a header still appears, with null slip
            ' fields.
            sql.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
            sql.AppendLine(" D06.JDATA_NO = JYU.DATA_NO AND  ")
            sql.AppendLine(" D06.KAISYA_CD ='" & strKaiCd & "'  ")
            sql.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            sql.AppendLine(" D07.JDATA_NO = JYU.DATA_NO AND  ")
            sql.AppendLine(" D07.JMEI_SEQ = JYU.MEI_SEQ AND  ")
            sql.AppendLine(" D07.KAISYA_CD ='" & strKaiCd & "' ")
            sql.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
            sql.AppendLine(" M32.TOKSK_CD = D06.TOKSK_CD AND  ")
            sql.AppendLine(" M32.KAISYA_CD ='" & strKaiCd & "'  ")

            ' Purchase lines are included only when gunyYUKOUZAIKO_KBN is Yes. Otherwise no 発注
            ' rows reach the grid and that total stays 0.
            If gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                sql.AppendLine("　UNION ALL　")
                sql.AppendLine("　SELECT 　")
                sql.AppendLine("　'発注' AS DEN_KBN,　")
                sql.AppendLine("　LTRIM(RTRIM(HH.HTU_NO)) AS DEN_NO,　")
                sql.AppendLine("　HB.HDATA_NO AS DATA_NO,　")
                sql.AppendLine("　HB.LINE_NO,　")
                sql.AppendLine("　HH.DEN_YMD,　")
                sql.AppendLine("　HH.TAN_CD,　")
                sql.AppendLine("　HB.NOUKI_YMD AS NOUKI_YMD,　")
                sql.AppendLine("　HH.SIRSK_CD AS TORIHIKI_CD,　")
                sql.AppendLine("　ISNULL(SR.SIRSK_RM,'') AS TORIHIKI_RM,　")
                sql.AppendLine("　HB.NYUUKA_FL,　")
                sql.AppendLine("　HB.INSU,　")
                ' Remaining equals ordered minus received. For example, INSU 10 with receipts of 4
                ' gives 6. With no receipts the subtraction is null and ISNULL falls back to the
                ' full 10.
                sql.AppendLine("　ISNULL((HB.INSU - D23.URI_INSU),HB.INSU) AS ZAN_INSU　")
                sql.AppendLine("　FROM D22_HTU_BD AS HB　")
                sql.AppendLine("　INNER JOIN D21_HTU_HD AS HH ON　")
                sql.AppendLine("　HH.HDATA_NO = HB.HDATA_NO AND 　")
                sql.AppendLine("　HH.KAISYA_CD = HB.KAISYA_CD　")
                sql.AppendLine("　LEFT JOIN (　")
                sql.AppendLine("　SELECT 　")
                sql.AppendLine("　HDATA_NO,　")
                sql.AppendLine("　HMEI_SEQ,　")
                sql.AppendLine("　SUM(SIR_INSU) AS URI_INSU　")
                sql.AppendLine("　FROM D23_HTU_NYUUKA AS D23　")
                sql.AppendLine("　WHERE 　")
                ' Receipts are summed per purchase line, filtered by item, dimensions and company
                ' only. The join on HDATA_NO and HMEI_SEQ ties them to the line.
                sql.AppendLine("　D23.HIN_CD ='" & strHinCd & "' AND 　")
                sql.AppendLine("　D23.SUNPOU_1 = " & m_JokenZanMeisai.Sunpou_1 & " AND　")
                sql.AppendLine("　D23.SUNPOU_2 = " & m_JokenZanMeisai.Sunpou_2 & " AND　")
                sql.AppendLine("　D23.SUNPOU_3 = " & m_JokenZanMeisai.Sunpou_3 & " AND　")
                sql.AppendLine("　D23.SUNPOU_4 = " & m_JokenZanMeisai.Sunpou_4 & " AND 　")
                sql.AppendLine("　D23.KAISYA_CD ='" & strKaiCd & "'　")
                sql.AppendLine("　GROUP BY 　")
                sql.AppendLine("　HDATA_NO,HMEI_SEQ　")
                sql.AppendLine("　) AS D23 ON 　")
                sql.AppendLine("　D23.HDATA_NO =HB.HDATA_NO AND 　")
                sql.AppendLine("　D23.HMEI_SEQ = HB.HMEI_SEQ　")
                sql.AppendLine("　LEFT JOIN M42_SIRSK AS SR ON　")
                sql.AppendLine("　SR.SIRSK_CD = HH.SIRSK_CD AND　")
                sql.AppendLine("　SR.KAISYA_CD ='" & strKaiCd & "'　")
                sql.AppendLine("　WHERE 　")
                sql.AppendLine("　HB.SOUKO_CD = '" & strSoukoCd & "' AND　")
                sql.AppendLine("　HB.HIN_CD ='" & strHinCd & "' AND 　")
                sql.AppendLine("　HB.SUNPOU_1 = " & m_JokenZanMeisai.Sunpou_1 & " AND　")
                sql.AppendLine("　HB.SUNPOU_2 = " & m_JokenZanMeisai.Sunpou_2 & " AND　")
                sql.AppendLine("　HB.SUNPOU_3 = " & m_JokenZanMeisai.Sunpou_3 & " AND　")
                sql.AppendLine("　HB.SUNPOU_4 = " & m_JokenZanMeisai.Sunpou_4 & " AND　")
                ' Excludes lines with NYUUKA_FL = 1, the line numbered gunyTAX_LAST_LINE_NO, and
                ' headers whose HTU_STATE is not 1.
                sql.AppendLine("　HB.NYUUKA_FL <> " & CStr(1) & " AND 　")
                sql.AppendLine("　HB.LINE_NO <>" & gunyTAX_LAST_LINE_NO & " AND 　")
                ' The due date must fall between the server time and the base date, inclusive. If
                ' the base date is earlier than the server time, no purchase line qualifies.
                sql.AppendLine(" HB.NOUKI_YMD >= '" & sysdateTime & "' AND HB.NOUKI_YMD <='" & strKijunYmd & "' AND ")
                sql.AppendLine("　HH.HTU_STATE = " & CStr(1) & " AND　")
                sql.AppendLine("　HB.KAISYA_CD = '" & strKaiCd & "'　")
            End If

            ' Production part, always appended: it uses the line's Z_ columns for warehouse and
            ' dimensions, the header's YOTEI_YMD as due date, and the warehouse name in the
            ' business-partner column.
            sql.AppendLine("　UNION ALL　")
            sql.AppendLine("　SELECT 　")
            sql.AppendLine("　'生産材料' AS DEN_KBN,　")
            sql.AppendLine("　LTRIM(RTRIM(D61.DEN_NO)) AS DEN_NO,　")
            sql.AppendLine("　D62.DATA_NO,　")
            sql.AppendLine("　D62.LINE_NO,　")
            sql.AppendLine("　D61.DEN_YMD,　")
            sql.AppendLine("　D61.TAN_CD,　")
            sql.AppendLine("　D61.YOTEI_YMD AS NOUKI_YMD,　")
            sql.AppendLine("　D62.Z_SOUKO_CD AS TORIHIKI_CD,　")
            sql.AppendLine("　ISNULL(M50.SOUKO_RM,'') AS TORIHIKI_RM,　")
            ' Fixed 0 fills the tenth position that the flag columns of the other parts occupy.
            sql.AppendLine("　0 AS NYUUKA_FL,　")

            ' D62.Z_INSU appears twice, so production rows and their total show the same value in
            ' both quantity columns. The first one is read as INSU because union column names come
            ' from the sales-order part.
            sql.AppendLine("　D62.Z_INSU,　")
            sql.AppendLine("　D62.Z_INSU AS ZAN_INSU　")
            sql.AppendLine("　FROM D62_PRD_BD AS D62　")
            sql.AppendLine("　LEFT JOIN D61_PRD_HD AS D61 ON　")
            sql.AppendLine("　D61.DATA_NO = D62.DATA_NO AND 　")
            sql.AppendLine("　D61.KAISYA_CD = D62.KAISYA_CD　")
            sql.AppendLine("　LEFT JOIN M50_SOUKO AS M50 ON　")
            sql.AppendLine("　M50.SOUKO_CD = D62.Z_SOUKO_CD AND 　")
            sql.AppendLine("　M50.KAISYA_CD = D62.KAISYA_CD　")
            sql.AppendLine("　WHERE 　")
            ' Only lines whose header has PRD_STATE 0 are included. This condition also drops
            ' lines with no matching header.
            sql.AppendLine("　D61.PRD_STATE = " & CStr(0) & " AND　")
            sql.AppendLine("　D62.Z_SOUKO_CD = '" & strSoukoCd & "' AND　")
            sql.AppendLine("　D62.HIN_CD ='" & strHinCd & "' AND 　")
            sql.AppendLine("　D62.Z_SUNPOU_1 = " & m_JokenZanMeisai.Sunpou_1 & " AND　")
            sql.AppendLine("　D62.Z_SUNPOU_2 = " & m_JokenZanMeisai.Sunpou_2 & " AND　")
            sql.AppendLine("　D62.Z_SUNPOU_3 = " & m_JokenZanMeisai.Sunpou_3 & " AND　")
            sql.AppendLine("　D62.Z_SUNPOU_4 = " & m_JokenZanMeisai.Sunpou_4 & " AND　")
            sql.AppendLine(" D62.KAISYA_CD = '" & strKaiCd & "'　")

            sql.AppendLine("　)AS A　")
            sql.AppendLine("　LEFT JOIN M29_TANTO AS TN ON 　")
            sql.AppendLine("　TN.TAN_CD = A.TAN_CD AND 　")
            sql.AppendLine("　TN.KAISYA_CD = '" & strKaiCd & "' 　")
            sql.AppendLine("　ORDER BY 　")
            ' Rows are sorted by due date, then slip number as a string, then line number, across
            ' all three kinds together.
            sql.AppendLine("　A.NOUKI_YMD,A.DEN_NO,LINE_NO　")

            ' A negative result from ExecuteAdapter means the read failed. Exit Try skips setting
            ' RtnCode, so the caller gets -255 with this message.
            If gcnnMain.ExecuteAdapter(sql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "データの読み込みに失敗しました"
                Exit Try
            End If

            RtnCode = 0
        Catch ex As Exception
            Dim objTrace As New StackTrace
            Dim objStackFrame As StackFrame = objTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name

        Finally
            If Not dsYRH Is Nothing Then
                Try
                    dsYRH.Dispose()
                    dsYRH = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try

        Return RtnCode

    End Function

    '-------------------------------------------------------------------------------
    '　機能：ボタンイベント
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' Closes the form. Escape also goes through this handler.
        Me.Close()
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：フォームキーダウンイベント
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub FRM_LZ13_003_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' While a custom control's dropdown is open, keys are left to that control, so Escape
        ' closes the dropdown rather than the form.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            Exit Sub
        End If

        ' The double-click handler disables the form while it launches a program, and no key is
        ' handled during that time.
        If Me.Enabled Then
            '無効状態じゃないなら
            Select Case e.KeyCode
                Case Keys.Escape  'エスケープ

                    ' The key is marked handled before the cancel handler is called with empty
                    ' arguments, which it does not read.
                    e.Handled = True

                    '終了処理
                    btnCancel_Click(Nothing, Nothing)
            End Select
        End If
    End Sub
    '-------------------------------------------------------------------------------
    '　機能：入力画面起動処理
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub spdMain_CellDoubleClick(sender As System.Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        ' Launches the entry program for the double-clicked row. The first column picks the
        ' program and the permission to check, and the hidden DataNo column supplies the record.
        ' The form is disabled until the Finally block, which runs on every exit and shows any
        ' collected message.
        Dim strErrMsg As String = ""
        Try

            ' Double-clicks on column headers are ignored.
            If e.ColumnHeader Then
                Exit Sub
            End If
            ' Column 0 holds the slip kind. Either edit or view permission for the matching
            ' program lets the launch continue. Total rows have an empty column 0, so they fall to
            ' Case Else and are later stopped by their empty DataNo.
            Select Case Me.spdMain.ActiveSheet.Cells.Get(e.Row, 0).Text
                Case "受注"
                    If Not (FK01_Kengen_CanEdit(m_nKyokaKbn_JyuInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuInp)) Then
                        Exit Sub
                    End If

                Case "加工材料"
                    If Not (FK01_Kengen_CanEdit(m_nKyokaKbn_MacInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_MacInp)) Then
                        Exit Sub
                    End If
                Case "生産材料"
                    If Not (FK01_Kengen_CanEdit(m_nKyokaKbn_PrdInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_PrdInp)) Then
                        Exit Sub
                    End If
                Case Else
                    '発注     
                    If Not (FK01_Kengen_CanEdit(m_nKyokaKbn_HtuInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_HtuInp)) Then
                        Exit Sub
                    End If
            End Select
            Dim lngRtnStatus As Integer
            Dim strDataNo As String = Me.spdMain.ActiveSheet.Cells.Get(e.Row, enmCol.DataNo).Text
            ' An empty or zero data number, as in the total rows, means there is no record to
            ' open.
            If strDataNo = "" Or strDataNo = "0" Then
                Exit Sub
            End If
            ' The form stays disabled with a wait cursor through the launch and the polling below.
            ' The Finally block restores both.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '***パラメータ設定
            Dim strParam As String = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " 0 即時修正 " & strDataNo & ""

            '***二重起動チェック、プログラム起動
            Dim lngHwnd As IntPtr


            ' The four branches repeat the same sequence and differ only in program ID, executable
            ' path and message text, so a change to one usually belongs in all four.
            If Me.spdMain.ActiveSheet.Cells.Get(e.Row, 0).Text = "受注" Then
                '***二重起動チェック
                lngRtnStatus = FK01_FncCheckHyojiPG(C_JYUINP_PGID, lngHwnd, strErrMsg)
                If lngRtnStatus < 0 Then
                    Exit Sub
                End If

                If lngRtnStatus = 15 Then
                    MessageBox.Show("受注入力画面は表示中です。先に閉じてください", "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                Dim strName As String = ""
                Dim strTanmatuName As String = ""
                ' A positive result means another terminal has the program registered, and the
                ' message names that terminal. A negative result leaves the helper's own message
                ' in strErrMsg.
                lngRtnStatus = FK01_FncEntry_PGID(C_JYUINP_PGID, strName, strTanmatuName, strErrMsg, False)
                If lngRtnStatus <> 0 Then
                    If lngRtnStatus > 0 Then
                        strErrMsg = "他の端末で 『" & strTanmatuName & "』 が起動されているため、" & vbCrLf & _
                                    "この端末で 『" & "受注入力" & "』 を起動することはできません。"
                    End If
                    Exit Sub
                End If

                '***プログラム起動
                If System.Diagnostics.Process.Start(Me.m_exePath_JyuInp, strParam) Is Nothing Then
                    strErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & strErrMsg
                    Exit Sub
                End If

                ' Polls up to 51 times, 100 ms apart (about 5.1 seconds), for the started
                ' program's row in C14_ACTIVE_PG. A result of 0 ends the wait and 15 keeps
                ' waiting. Any other result exits, since ReadPgHandle has already shown its
                ' message. If time runs out, the handler ends without a message.
                For intCnt As Integer = 0 To 50

                    System.Threading.Thread.Sleep(100)

                    '***ハンドル読み込み
                    lngRtnStatus = Me.ReadPgHandle(C_JYUINP_PGID, strErrMsg)
                    If lngRtnStatus = 0 Then
                        '***読み込み成功
                        Exit For
                    ElseIf lngRtnStatus = 15 Then
                        '***未起動（待機中）
                        Continue For
                    End If
                    '***通常終了、エラー終了
                    Exit Sub

                Next intCnt

            ElseIf Me.spdMain.ActiveSheet.Cells.Get(e.Row, 0).Text = "加工材料" Then
                '***二重起動チェック
                lngRtnStatus = FK01_FncCheckHyojiPG(C_MACINP_PGID, lngHwnd, strErrMsg)
                ' Branch for 加工材料 rows: the same check, registration, launch and poll using the
                ' machining program ID and executable.
                If lngRtnStatus < 0 Then
                    Exit Sub
                End If

                If lngRtnStatus = 15 Then
                    MessageBox.Show("加工入力画面は表示中です。先に閉じてください", "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                Dim strName As String = ""
                Dim strTanmatuName As String = ""
                lngRtnStatus = FK01_FncEntry_PGID(C_MACINP_PGID, strName, strTanmatuName, strErrMsg, False)
                If lngRtnStatus <> 0 Then
                    If lngRtnStatus > 0 Then
                        strErrMsg = "他の端末で 『" & strTanmatuName & "』 が起動されているため、" & vbCrLf & _
                                    "この端末で 『" & "加工入力" & "』 を起動することはできません。"
                    End If
                    Exit Sub
                End If

                '***プログラム起動
                If System.Diagnostics.Process.Start(Me.m_exePath_MacInp, strParam) Is Nothing Then
                    strErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & strErrMsg
                    Exit Sub
                End If

                For intCnt As Integer = 0 To 50

                    System.Threading.Thread.Sleep(100)

                    '***ハンドル読み込み
                    lngRtnStatus = Me.ReadPgHandle(C_MACINP_PGID, strErrMsg)
                    If lngRtnStatus = 0 Then
                        '***読み込み成功
                        Exit For
                    ElseIf lngRtnStatus = 15 Then
                        '***未起動（待機中）
                        Continue For
                    End If
                    '***通常終了、エラー終了
                    Exit Sub

                Next intCnt
            ElseIf Me.spdMain.ActiveSheet.Cells.Get(e.Row, 0).Text = "生産材料" Then
                '***二重起動チェック
                lngRtnStatus = FK01_FncCheckHyojiPG(C_PRDINP_PGID, lngHwnd, strErrMsg)
                ' Branch for 生産材料 rows: the same sequence using the production program ID and
                ' executable.
                If lngRtnStatus < 0 Then
                    Exit Sub
                End If

                If lngRtnStatus = 15 Then
                    MessageBox.Show("生産入力画面は表示中です。先に閉じてください", "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                Dim strName As String = ""
                Dim strTanmatuName As String = ""
                lngRtnStatus = FK01_FncEntry_PGID(C_PRDINP_PGID, strName, strTanmatuName, strErrMsg, False)
                If lngRtnStatus <> 0 Then
                    If lngRtnStatus > 0 Then
                        strErrMsg = "他の端末で 『" & strTanmatuName & "』 が起動されているため、" & vbCrLf & _
                                    "この端末で 『" & "生産入力" & "』 を起動することはできません。"
                    End If
                    Exit Sub
                End If

                '***プログラム起動
                If System.Diagnostics.Process.Start(Me.m_exePath_PrdInp, strParam) Is Nothing Then
                    strErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & strErrMsg
                    Exit Sub
                End If

                For intCnt As Integer = 0 To 50

                    System.Threading.Thread.Sleep(100)

                    '***ハンドル読み込み
                    lngRtnStatus = Me.ReadPgHandle(C_PRDINP_PGID, strErrMsg)
                    If lngRtnStatus = 0 Then
                        '***読み込み成功
                        Exit For
                    ElseIf lngRtnStatus = 15 Then
                        '***未起動（待機中）
                        Continue For
                    End If
                    '***通常終了、エラー終了
                    Exit Sub

                Next intCnt
            Else
                '***二重起動チェック
                lngRtnStatus = FK01_FncCheckHyojiPG(C_HTUINP_PGID, lngHwnd, strErrMsg)
                ' Branch for every other first-column text, including 発注: the same sequence using
                ' the purchase program ID and executable.
                If lngRtnStatus < 0 Then
                    Exit Sub
                End If

                If lngRtnStatus = 15 Then
                    MessageBox.Show("発注入力画面は表示中です。先に閉じてください", "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                Dim strName As String = ""
                Dim strTanmatuName As String = ""
                lngRtnStatus = FK01_FncEntry_PGID(C_HTUINP_PGID, strName, strTanmatuName, strErrMsg, False)
                If lngRtnStatus <> 0 Then
                    If lngRtnStatus > 0 Then
                        strErrMsg = "他の端末で 『" & strTanmatuName & "』 が起動されているため、" & vbCrLf & _
                                    "この端末で 『" & "発注入力" & "』 を起動することはできません。"
                    End If
                    Exit Sub
                End If

                '***プログラム起動
                If System.Diagnostics.Process.Start(Me.m_exePath_HtuInp, strParam) Is Nothing Then
                    strErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & strErrMsg
                    Exit Sub
                End If

                For intCnt As Integer = 0 To 50

                    System.Threading.Thread.Sleep(100)

                    '***ハンドル読み込み
                    lngRtnStatus = Me.ReadPgHandle(C_HTUINP_PGID, strErrMsg)
                    If lngRtnStatus = 0 Then
                        '***読み込み成功
                        Exit For
                    ElseIf lngRtnStatus = 15 Then
                        '***未起動（待機中）
                        Continue For
                    End If
                    '***通常終了、エラー終了
                    Exit Sub

                Next intCnt
            End If


        Catch ex As Exception
            Dim objTrace As New StackTrace
            Dim objStackFrame As StackFrame = objTrace.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name

        Finally
            ' The form is re-enabled and the cursor restored even when an Exit Sub above left the
            ' Try early.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub
    '-------------------------------------------------------------------------------
    '　機能：C14から該当PGのウィンドウハンドルを読み取り
    '　引数：PI_PgId　：　(I)プログラムID
    '　　　：PO_ErrMsg：　(O)エラーメッセージ
    '　戻値：  0      ：　起動中
    '　　　： 15      ：　未起動
    '　　　： -1以下　：　エラーコード
    '-------------------------------------------------------------------------------
    Private Function ReadPgHandle(PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        ' ReadPgHandle checks C14_ACTIVE_PG for a nonzero HWND registered under this program ID,
        ' terminal and company. An ExecuteAdapter result of Com01Err.Inv gives 15. Any other
        ' non-negative result gives 0, a negative result gives -255, and the method shows its own
        ' messages.
        Dim strSQL As String
        Dim rslt As Com01Def.Com01Err
        Dim dsTmp As DataSet = Nothing

        ' Every error path, including an empty program ID, returns -255.
        Dim RtnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            ' The ID is trimmed before the empty check, so a blank-only ID is also rejected.
            PI_PgId = Trim(PI_PgId)

            PO_ErrMsg = ""

            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            strSQL = ""
            ' Rows with HWND 0 are excluded, so a program registered without a window handle yet
            ' still counts as not started.
            strSQL = strSQL & "SELECT HWND FROM C14_ACTIVE_PG "
            strSQL = strSQL & " WHERE"
            strSQL = strSQL & "   HWND <> 0 AND "
            strSQL = strSQL & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            dsTmp = New DataSet
            rslt = gcnnMain.ExecuteAdapter(strSQL, dsTmp, "")

            ' A negative result means the query failed, and RtnCode stays -255.
            If rslt < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            ' Com01Err.Inv from ExecuteAdapter is taken as "no running instance found". The
            ' polling loop keeps waiting on the resulting 15.
            If rslt = Com01Def.Com01Err.Inv Then
                RtnCode = 15    'おそらく未起動

            Else
                RtnCode = 0     '起動中

            End If

        Catch ex As Exception
            Dim objTrace As New StackTrace
            Dim objStackFrame As StackFrame = objTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name

        Finally
            ' This method shows its own message and clears PO_ErrMsg, so the caller does not show
            ' it again.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                PO_ErrMsg = ""
            End If
        End Try

        ' The return value is assigned through the function name. The Finally block has already
        ' shown and cleared any message.
        ReadPgHandle = RtnCode

    End Function

End Class
