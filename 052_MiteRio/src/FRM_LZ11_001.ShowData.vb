' Builds the stock-list spreadsheet, switches the screen's function-key states, and opens another
' program for a double-clicked row. ShowData sets up headers on sheet 0 according to
' MDL_LZ11_Main.m_Joken.Tyohyo. For each group row in m_dsGroup that has detail rows from
' GetZaikoGroup, it clones sheet 0 into a new named sheet, fills it, and appends subtotal and
' grand-total rows. It then sizes and hides columns on every sheet. spdMain_CellDoubleClick reads
' the clicked row's cells back from those fixed column positions and passes them as command-line
' arguments. The order of those arguments must match what the started program reads.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win
Imports MiteRio.Com06

Partial Public Class FRM_LZ11_001
    Inherits FRM_COM01_001

#Region "定数宣言"

#End Region

#Region "項目定義"

#End Region

#Region "プロシージャ"
    ''' <summary>
    ''' Returns 0 only when every sheet is built; an error or a cancel leaves intRtn at -255. The
    ''' message is shown in Finally rather than thrown, so callers must check the return value.
    ''' </summary>
    Private Function ShowData() As Integer
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255
        Dim TitleHead() As String = {}
        Dim DRow() As DataRow = {}
        Dim nRow As Integer = 0
        Dim total As New typTotal
        Dim Gtotal As New typTotal
        Dim strBreak As String = ""
        Dim nPovotRows As Integer = 1
        Try
            With spdMain.Sheets(0)
                ' Sheet 0 only serves as a template with headers and no rows, so it is hidden and
                ' each data sheet is a visible copy of it.
                .Visible = False
                .SheetName = "商品在庫一覧表"
                ' The three listed kinds share one 15-column layout, and blank header strings mark
                ' columns that kind does not use. For any other kind, Case Else leaves TitleHead
                ' empty, so zero columns are added.
                Select Case MDL_LZ11_Main.m_Joken.Tyohyo
                    Case TyohyoSyu.Hin
                        TitleHead = {"商品コード", "商品略名", "", "", "", "棚卸評価法", "単価区分", "単価", "", "", "", "", _
                                     "在庫員数", "在庫重量", "在庫金額"}
                    Case TyohyoSyu.Sunpou
                        TitleHead = {"商品コード", "商品略名", "", "", "", "棚卸評価法", "単価区分", "単価", "寸法１", "寸法２", "寸法３", "長さ", _
                                     "在庫員数", "在庫重量", "在庫金額"}
                    Case TyohyoSyu.Lot
                        TitleHead = {"商品コード", "商品略名", "LOTNo", "LOT連番", "LOT入庫日", "", "単価区分", "単価", "寸法１", "寸法２", "寸法３", "長さ", _
                                     "在庫員数", "在庫重量", "在庫金額"}
                    Case Else
                End Select

                .Columns.Clear()
                ' The fixed column indexes 0 to 14 used below assume the 15 columns created here.
                .AddColumns(0, TitleHead.Length)
                For n As Integer = 0 To .ColumnCount - 1
                    .ColumnHeader.Cells(0, n).Text = TitleHead(n)
                Next

            End With

            Dim nDgvRow As Integer = 0
            If m_dsGroup Is Nothing Then
                nRow = 0
            Else
                ' nRow is the highest group index. With no group table it is 0, so the loop below
                ' still runs once, for index 0.
                nRow = m_dsGroup.Tables(0).Rows.Count - 1
            End If
            ' The grand total goes on the sheet of the last group index that has detail rows.
            Dim nLastRow As Integer = nRow
            ' Scans downward and stops at the first index that has rows. If no index has rows,
            ' nLastRow ends at 0, but the loop below then skips every index, so no grand total is
            ' written.
            For k As Integer = nRow To 0 Step -1
                nLastRow = k
                Call GetZaikoGroup(k, DRow)
                If DRow.Length > 0 Then
                    Exit For
                End If
            Next
            ' Groups without detail rows get no sheet, so the sheet index nDgvRow counts only
            ' filled groups, not si.
            For si As Integer = 0 To nRow
                Call GetZaikoGroup(si, DRow)
                If DRow.Length = 0 Then
                    Continue For
                End If
                ' Sheet 0 is the template and each filled group adds exactly one sheet, so after
                ' this increment nDgvRow is the index of the sheet added below.
                nDgvRow = nDgvRow + 1
                Dim sv As FarPoint.Win.Spread.SheetView = Nothing
                ' Writing sheet 0 to XML and loading it back gives a separate SheetView carrying
                ' the template's columns and headers.
                sv = CType(Serializer.LoadObjectXml(GetType(FarPoint.Win.Spread.SheetView), _
                          Serializer.GetObjectXml(spdMain.Sheets(0), "CopySheet"), "CopySheet"), _
                          SheetView)
                If sv Is Nothing Then
                    strMsg = "シートのコピーに失敗しました"
                    ' Exit Try goes to Finally, which shows the message; the sheets added so far
                    ' stay in spdMain and the function returns -255.
                    Exit Try
                Else
                    If m_dsGroup Is Nothing Then        '0件の場合
                        sv.SheetName = CheckSameSheetNm(spdMain, gstrKaiRyk, False, 0)
                    Else
                        strBreak = ""
                        ' Only columns at even index 2 or higher feed the name. For example, a
                        ' group row whose columns 2 and 4 hold "A " and "B" gives "A_B". Columns 0
                        ' and 1 and all odd columns are skipped.
                        For j As Integer = 0 To m_dsGroup.Tables(0).Columns.Count - 1
                            If j > 1 Then
                                If j Mod 2 = 0 Then 'コードの列に進む
                                    '一項目目はアンダーバーはいれないように
                                    If strBreak = "" Then
                                        strBreak = strBreak & CStr(m_dsGroup.Tables(0).Rows(si)(j)).Trim
                                    Else
                                        strBreak = strBreak & "_" & CStr(m_dsGroup.Tables(0).Rows(si)(j)).Trim
                                    End If
                                End If
                            End If
                        Next
                        ' strBreak keeps this joined value and is reused below as the subtotal
                        ' label, even when CheckSameSheetNm returns a different sheet name.
                        sv.SheetName = CheckSameSheetNm(spdMain, strBreak, False, 0)
                    End If
                    ' The copy inherits Visible = False from the hidden template, so it is
                    ' switched on here.
                    sv.Visible = True
                    spdMain.Sheets.Add(sv)
                End If

                With spdMain.Sheets(nDgvRow)
                    Dim nRdtRow As Integer = 0
                    For j As Integer = 0 To DRow.Length - 1
                        ' One row is appended per detail record, so the data rows start right
                        ' after any rows the sheet already has (none for a fresh copy).
                        .AddRows(.RowCount, 1)
                        nRdtRow = .RowCount - 1
                        .Cells(nRdtRow, 0, nRdtRow, 6).StyleName = C_STYLENAME_TEXT
                        .Cells(nRdtRow, 8, nRdtRow, 11).StyleName = C_STYLENAME_SUNPOU
                        .Cells(nRdtRow, 7, nRdtRow, 7).StyleName = C_STYLENAME_TANKA
                        ' The quantity column is addressed through C_DSN_COLS_LOT_SUNPOU_3, both
                        ' here and in the total rows, rather than by a literal index.
                        .Cells(nRdtRow, C_DSN_COLS_LOT_SUNPOU_3, nRdtRow, C_DSN_COLS_LOT_SUNPOU_3).StyleName = C_STYLENAME_SUR
                        .Cells(nRdtRow, 13, nRdtRow, 13).StyleName = C_STYLENAME_JUR
                        .Cells(nRdtRow, 14, nRdtRow, 14).StyleName = C_STYLENAME_INTEGER

                        .Cells(nRdtRow, 0).Text = CStr(DRow(j).Item("HIN_CD")).Trim
                        .Cells(nRdtRow, 1).Text = CStr(DRow(j).Item("HIN_RM")).Trim
                        ' Columns 8 to 11 are filled for every kind except Hin; for Hin they stay
                        ' empty and are hidden at the end.
                        If MDL_LZ11_Main.m_Joken.Tyohyo <> TyohyoSyu.Hin Then
                            .Cells(nRdtRow, 8).Value = CDec(DRow(j).Item("SUNPOU_1"))
                            .Cells(nRdtRow, 9).Value = CDec(DRow(j).Item("SUNPOU_2"))
                            .Cells(nRdtRow, 10).Value = CDec(DRow(j).Item("SUNPOU_3"))
                            .Cells(nRdtRow, 11).Value = CDec(DRow(j).Item("SUNPOU_4"))
                        End If
                        ' For the two listed TANA_HOU values, the unit price is derived as ZEIOFF
                        ' divided by SUR when SUR_KANRI_KBN is "員数", otherwise divided by JUR; a
                        ' zero divisor gives 0. For example, ZEIOFF 1000 and SUR 4 give 250, then
                        ' COM07_RoundDecimal rounds it to gKetaTANKA_SYOSU_CALC digits. Other
                        ' methods show the stored TANKA, rounded the same way.
                        If MDL_LZ11_Main.m_Joken.Tyohyo = TyohyoSyu.Hin Or MDL_LZ11_Main.m_Joken.Tyohyo = TyohyoSyu.Sunpou Then
                            .Cells(nRdtRow, 5).Text = CStr(DRow(j).Item("TANA_HOU"))
                            .Cells(nRdtRow, 6).Text = CStr(DRow(j).Item("SUR_KANRI_KBN"))
                            Select Case CStr(DRow(j).Item("TANA_HOU"))
                                Case "ﾛｯﾄ原価", "倉庫別移動平均"
                                    If CStr(DRow(j).Item("SUR_KANRI_KBN")) = "員数" Then
                                        .Cells(nRdtRow, 7).Value = _
                                            COM07_RoundDecimal(Convert.ToDouble(If(CDec(DRow(j).Item("SUR")) = 0, 0, CDec(DRow(j).Item("ZEIOFF")) / CDec(DRow(j).Item("SUR"))) _
                                             ), gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)
                                    Else
                                        .Cells(nRdtRow, 7).Value = _
                                        COM07_RoundDecimal(Convert.ToDouble(If(CDec(DRow(j).Item("JUR")) = 0, 0, CDec(DRow(j).Item("ZEIOFF")) / CDec(DRow(j).Item("JUR")))) _
                                        , gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)
                                    End If
                                Case Else
                                    .Cells(nRdtRow, 7).Value = COM07_RoundDecimal(Convert.ToDouble(CDec(DRow(j).Item("TANKA"))), gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)
                            End Select
                        ElseIf MDL_LZ11_Main.m_Joken.Tyohyo = TyohyoSyu.Lot Then
                            ' The Lot kind fills columns 2 to 4 and the stored TANKA, while
                            ' columns 5 and 6 stay empty; this matches the visibility set for Lot
                            ' at the end.
                            .Cells(nRdtRow, 4).Text = Com06_DayFmt(CStr(DRow(j).Item("LOT_IN_YMD")).Trim)
                            .Cells(nRdtRow, 2).Text = CStr(DRow(j).Item("LOT_NO")).Trim
                            .Cells(nRdtRow, 3).Value = CInt(DRow(j).Item("LOT_RENBAN"))
                            .Cells(nRdtRow, 7).Value = COM07_RoundDecimal(Convert.ToDouble(CDec(DRow(j).Item("TANKA"))), gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)
                        End If
                        .Cells(nRdtRow, C_DSN_COLS_LOT_SUNPOU_3).Value = CDec(DRow(j).Item("SUR"))
                        .Cells(nRdtRow, 13).Value = CDec(DRow(j).Item("JUR"))
                        .Cells(nRdtRow, 14).Value = CDec(DRow(j).Item("ZEIOFF"))
                        ' total feeds this sheet's subtotal, and Gtotal feeds the single grand
                        ' total. total is reset only when a subtotal row is written.
                        total.Sur += CDec(DRow(j).Item("SUR"))
                        total.Jur += CDec(DRow(j).Item("JUR"))
                        total.Zeioff += CDec(DRow(j).Item("ZEIOFF"))
                        Gtotal.Sur += CDec(DRow(j).Item("SUR"))
                        Gtotal.Jur += CDec(DRow(j).Item("JUR"))
                        Gtotal.Zeioff += CDec(DRow(j).Item("ZEIOFF"))
                    Next
                    ' A subtotal row is added when any of the three KaiPage flags is set. Its
                    ' label is the strBreak built for this sheet.
                    If MDL_LZ11_Main.m_Joken.KaiPage_Souko Or MDL_LZ11_Main.m_Joken.KaiPage_Kousyu Or MDL_LZ11_Main.m_Joken.KaiPage_Keijou Then
                        '改ページの場合、小計行を挿入
                        Dim nGokeiRow As Integer = 0
                        .AddRows(.RowCount, 1)
                        nGokeiRow = .RowCount - 1
                        .Cells(nGokeiRow, 1, nGokeiRow, 1).StyleName = C_STYLENAME_TEXT
                        .Cells(nGokeiRow, C_DSN_COLS_LOT_SUNPOU_3, nGokeiRow, C_DSN_COLS_LOT_SUNPOU_3).StyleName = C_STYLENAME_SUR
                        .Cells(nGokeiRow, 13, nGokeiRow, 13).StyleName = C_STYLENAME_JUR
                        .Cells(nGokeiRow, 14, nGokeiRow, 14).StyleName = C_STYLENAME_INTEGER
                        .Cells(nGokeiRow, 1).Text = strBreak & " 計"
                        .Cells(nGokeiRow, C_DSN_COLS_LOT_SUNPOU_3).Value = total.Sur
                        .Cells(nGokeiRow, 13).Value = total.Jur
                        .Cells(nGokeiRow, 14).Value = total.Zeioff
                        total.Initialize()

                        ' nPovotRows counts the trailing total rows to freeze and colour. After a
                        ' subtotal it is 1, then it becomes 2, so a grand total on the same sheet
                        ' freezes and colours both rows. Without a subtotal, the grand total
                        ' freezes only itself.
                        .FrozenTrailingRowCount = nPovotRows
                        .Cells(.RowCount - nPovotRows, 0, .RowCount - 1, .ColumnCount - 1).BackColor = gcolorGokeiBack
                        .Cells(.RowCount - nPovotRows, 0, .RowCount - 1, .ColumnCount - 1).ForeColor = gcolorGokeiFore
                        nPovotRows = nPovotRows + 1
                    End If
                    ' The grand total is added only on the sheet for the last group index with rows. Gtotal
                    ' carries over across sheets, so that row sums the rows of every sheet.
                    If si = nLastRow Then
                        Dim nGokeiRow As Integer = 0
                        .AddRows(.RowCount, 1)
                        nGokeiRow = .RowCount - 1
                        .Cells(nGokeiRow, 1, nGokeiRow, 1).StyleName = C_STYLENAME_TEXT
                        .Cells(nGokeiRow, C_DSN_COLS_LOT_SUNPOU_3, nGokeiRow, C_DSN_COLS_LOT_SUNPOU_3).StyleName = C_STYLENAME_SUR
                        .Cells(nGokeiRow, 13, nGokeiRow, 13).StyleName = C_STYLENAME_JUR
                        .Cells(nGokeiRow, 14, nGokeiRow, 14).StyleName = C_STYLENAME_INTEGER
                        .Cells(nGokeiRow, 1).Text = gstrKaiRyk & " 計"
                        .Cells(nGokeiRow, C_DSN_COLS_LOT_SUNPOU_3).Value = Gtotal.Sur
                        .Cells(nGokeiRow, 13).Value = Gtotal.Jur
                        .Cells(nGokeiRow, 14).Value = Gtotal.Zeioff
                        Gtotal.Initialize()

                        .FrozenTrailingRowCount = nPovotRows
                        .Cells(.RowCount - nPovotRows, 0, .RowCount - 1, .ColumnCount - 1).BackColor = gcolorGokeiBack
                        .Cells(.RowCount - nPovotRows, 0, .RowCount - 1, .ColumnCount - 1).ForeColor = gcolorGokeiFore
                    End If
                    ' Reset so that the next sheet starts counting its total rows from 1 again.
                    nPovotRows = 1
                End With

                ' Progress advances once per filled group. The cancel check follows DoEvents, and
                ' a cancel keeps the sheets built so far and returns -255.
                MDL_LZ11_Main.m_frmSyori.CountUp(2)
                '処理中止の設定を反映したいとき、DoEventsを実施しないと画面に反映されません
                System.Windows.Forms.Application.DoEvents()
                '中止ボタンが押されたとき
                If MDL_LZ11_Main.m_frmSyori.CancelClicked = True Then
                    strMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next

            ' This pass also covers the hidden template sheet 0.
            For n As Integer = 0 To spdMain.Sheets.Count - 1
                ' For each header row, a temporary row holding the header text plus "_" is
                ' appended. This lets GetPreferredWidth size each column to fit its header as well
                ' as its data; the rows are removed again further down.
                For nHead As Integer = 0 To spdMain.Sheets(n).ColumnHeader.RowCount - 1
                    spdMain.Sheets(n).AddRows(spdMain.Sheets(n).RowCount, 1)
                    For nHeadCell As Integer = 0 To spdMain.Sheets(n).Columns.Count - 1
                        Dim nHeadName As String = spdMain.Sheets(n).ColumnHeader.Cells(nHead, nHeadCell).Text
                        spdMain.Sheets(n).Cells(spdMain.Sheets(n).RowCount - 1, nHeadCell).Text = nHeadName & "_"
                    Next
                Next
                Dim wid As Single
                For col As Integer = 0 To spdMain.Sheets(n).Columns.Count - 1
                    With spdMain.Sheets(n).Columns(col)
                        wid = .GetPreferredWidth()
                        ' 20 is added to the preferred width as padding.
                        .Width = wid + 20
                    End With
                Next
                ' Removes from the bottom exactly as many rows as were appended above, so the data
                ' and total rows are kept.
                For nHead As Integer = 0 To spdMain.Sheets(n).ColumnHeader.RowCount - 1
                    spdMain.Sheets(n).RemoveRows(spdMain.Sheets(n).RowCount - 1, 1)
                Next
                ' Visibility mirrors which columns each kind fills. Hin hides the dimension and
                ' lot columns, Sunpou hides only the lot columns, and Lot hides columns 5 and 6.
                Select Case MDL_LZ11_Main.m_Joken.Tyohyo
                    Case TyohyoSyu.Hin
                        spdMain.Sheets(n).Columns(8).Visible = False
                        spdMain.Sheets(n).Columns(9).Visible = False
                        spdMain.Sheets(n).Columns(10).Visible = False
                        spdMain.Sheets(n).Columns(11).Visible = False
                        spdMain.Sheets(n).Columns(2).Visible = False
                        spdMain.Sheets(n).Columns(3).Visible = False
                        spdMain.Sheets(n).Columns(4).Visible = False
                        spdMain.Sheets(n).Columns(5).Visible = True
                        spdMain.Sheets(n).Columns(6).Visible = True

                    Case TyohyoSyu.Sunpou
                        spdMain.Sheets(n).Columns(8).Visible = True
                        spdMain.Sheets(n).Columns(9).Visible = True
                        spdMain.Sheets(n).Columns(10).Visible = True
                        spdMain.Sheets(n).Columns(11).Visible = True
                        spdMain.Sheets(n).Columns(2).Visible = False
                        spdMain.Sheets(n).Columns(3).Visible = False
                        spdMain.Sheets(n).Columns(4).Visible = False
                        spdMain.Sheets(n).Columns(5).Visible = True
                        spdMain.Sheets(n).Columns(6).Visible = True
                    Case TyohyoSyu.Lot
                        spdMain.Sheets(n).Columns(8).Visible = True
                        spdMain.Sheets(n).Columns(9).Visible = True
                        spdMain.Sheets(n).Columns(10).Visible = True
                        spdMain.Sheets(n).Columns(11).Visible = True
                        spdMain.Sheets(n).Columns(2).Visible = True
                        spdMain.Sheets(n).Columns(3).Visible = True
                        spdMain.Sheets(n).Columns(4).Visible = True
                        spdMain.Sheets(n).Columns(5).Visible = False
                        spdMain.Sheets(n).Columns(6).Visible = False
                End Select
                ' This applies after the per-kind settings, so column 10 is hidden for every kind
                ' when gunyUSE_SUNPOU_3 is 0.
                If (gunyUSE_SUNPOU_3 = 0) Then
                    '寸法３項目を使用しない場合、列非表示
                    spdMain.Sheets(n).Columns(10).Visible = False
                End If

            Next
            intRtn = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message ends with the declaring
            ' type and method name.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     st.GetMethod().ReflectedType.ToString() & vbCrLf & _
                     st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' 画面モードを切り替える
    ''' </summary>
    ''' <param name="PI_Mode">新しいモード</param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        'ローカル変数
        Dim strMsg As String = ""       'エラーメッセージ退避

        ' Every mode sets all seven function keys, and only Hyoji enables F10 and F11. InitErr
        ' hides pnl1, Init shows it and focuses txtKijunYmd, and Hyoji shows spdMain.
        Try

            '新しい画面モードによって処理分け
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)         '新規
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)         '検索
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)       '登録
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)         '編集
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)         '削除
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)        '一覧印刷
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)        '印刷

                Case MyMode.Init
                    '初期モード
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)         '新規
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)         '検索
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)         '登録
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)         '編集
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)         '削除
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)        '一覧印刷
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)        '印刷
                    Me.ActiveControl = txtKijunYmd

                Case MyMode.Hyoji
                    '表示モード
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)         '新規
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)         '検索
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)         '登録
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)        '編集
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)        '削除
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)          '一覧印刷
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)          '印刷
                    spdMain.Visible = True
                    Me.ActiveControl = spdMain

                Case Else
                    ' An unknown mode only builds a message; no controls are changed.
                    strMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"

            End Select

            ' This runs after the Select, so an unknown mode is still recorded in m_mode. An
            ' exception in a case skips it.
            m_mode = PI_Mode

            '終了

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     st.GetMethod().ReflectedType.ToString() & vbCrLf & _
                     st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "イベントプロシージャ"


    ''' <summary>
    '''　SPREAD 商品部分ダブルクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMain_CellDoubleClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick

        Dim strMsg As String = ""       'エラーメッセージ退避
        Dim intRtn As Integer           'SQL実行結果
        Dim nHandle As IntPtr           '起動中プログラムのハンドル

        Dim hinCd As String
        Dim sunpou_1 As Decimal = 0
        Dim sunpou_2 As Decimal = 0
        Dim sunpou_3 As Decimal = 0
        Dim nagasa As Decimal = 0
        Dim LotNo As String = ""      '（LOT番号）
        Dim rnbngppj As Integer = 0

        Try

            ' Without the permission, the double-click does nothing and shows no message.
            If FK01_Kengen_CanUse(m_nKyokaKbn_Zaidai) = False Then
                Exit Sub
            End If

            ' Subtotal and grand-total rows put their label in column 1 and leave column 0 empty,
            ' so the blank-code check below also ignores them.
            If e.ColumnHeader Then
                Exit Sub
            End If
            '''' ダブルクリックした行の商品コードを取得
            hinCd = Trim(Me.spdMain.ActiveSheet.Cells(e.Row, 0).Text)
            If hinCd = "" Then
                Exit Sub
            End If
            ' The dimension and lot values are read back from the fixed column positions that
            ' ShowData filled.
            sunpou_1 = CDec(Me.spdMain.ActiveSheet.Cells(e.Row, 8).Value)
            sunpou_2 = CDec(Me.spdMain.ActiveSheet.Cells(e.Row, 9).Value)
            sunpou_3 = CDec(Me.spdMain.ActiveSheet.Cells(e.Row, 10).Value)
            nagasa = CDec(Me.spdMain.ActiveSheet.Cells(e.Row, 11).Value)
            LotNo = Trim(Me.spdMain.ActiveSheet.Cells(e.Row, 2).Text)
            ' Every Exit Sub below still runs Finally, which re-enables the form, restores the
            ' cursor, and shows any message.
            Me.Enabled = False                      'コントロールを使用できなくする
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor        'カーソルの形状をビジー状態にする
            ''''

            If LotNo = "" Then
                ' A blank lot number is replaced by a pair of double quotes. Standard command-line
                ' parsing then still yields an empty argument in that position, instead of
                ' shifting later arguments.
                LotNo = """"""     ''二重引用符に統一(第２引数に渡す。）
            End If

            '起動するプログラムにデータを渡す
            rnbngppj = 0
            ' Sixteen space-separated positional arguments are built, in this order: gstrKaiCd,
            ' gstrInpMan, gstrTanmatu, gstrTanmatuName, "0", an empty quoted argument, hinCd, the
            ' four dimensions, LotNo, rnbngppj, the first six characters of KijunYmd followed by
            ' "01", KijunYmd itself, and "0".
            Dim args As String = gstrKaiCd & " " & _
                       gstrInpMan & " " & _
                       gstrTanmatu & " " & _
                       gstrTanmatuName & " " & _
                       "0" & " " & _
                       """""" & " " & _
                       hinCd & " " & _
                       sunpou_1 & " " & _
                       sunpou_2 & " " & _
                       sunpou_3 & " " & _
                       nagasa & " " & _
                       LotNo & " " & _
                       rnbngppj & " " & _
                       MDL_LZ11_Main.m_Joken.KijunYmd.Substring(0, 6) + "01 " & _
                       MDL_LZ11_Main.m_Joken.KijunYmd & " " & _
                       "0"

            '他で立ち上がっていなければ「在庫一覧」側（子側）に商品コードを渡して起動
            intRtn = FK01_FncCheckHyojiPG(C_URIDAI_PGID, nHandle, strMsg)
            ' A negative result exits with whatever message the check left in strMsg. A result of
            ' 15 means the program is already displayed, so the user is asked to close it first.
            If intRtn < 0 Then
                '起動のチェック処理でシステムエラー発生
                Exit Sub
            ElseIf intRtn = 15 Then
                MessageBox.Show("商品台帳は表示中です。先に閉じてください", "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            '呼出元のキーリストを引数に渡したが、重複している場合は制御を可能とするため追加
            Dim strName_Order As String = ""
            Dim strPgID As String = ""
            ' A positive result means another terminal holds the program, named by strPgID. A
            ' negative result exits with the message the call returned.
            intRtn = FK01_FncEntry_PGID(C_URIDAI_PGID, strName_Order, strPgID, strMsg, False)
            If intRtn <> 0 Then
                If intRtn > 0 Then
                    strMsg = "他の端末で 『" & strPgID & "』 が起動されているため、" & vbCrLf & _
                        "この端末で 『商品台帳』 を起動することはできません。"
                End If
                Exit Sub
            End If
            ' When Process.Start returns Nothing, the failure text is put in front of any earlier
            ' message.
            If Process.Start(m_exePath_Zaidai, args) Is Nothing Then
                strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                Exit Sub
            End If

            '子側の【台帳】が立ち上がってるかみる
            Dim tryCnt As Integer = 0
            ' Polls every 100 ms. A result of 0 ends the wait, and 15 is retried until tryCnt
            ' passes 50, about 51 polls or roughly 5 seconds. Any other value leaves the method
            ' without a message of its own.
            Do While True
                Threading.Thread.Sleep(100)
                intRtn = ReadPgHandle(C_URIDAI_PGID, strMsg)

                Select Case intRtn
                    Case 0
                        '他で立ち上がっていない
                        Exit Do
                    Case 15
                        '台帳で立ち上がっている
                        '作業が終わるための時間を考えての処理
                        tryCnt = tryCnt + 1
                        If tryCnt > 50 Then
                            '何もしない。
                            Exit Do
                        End If
                    Case Else
                        '例外
                        '何もしない。
                        Exit Sub
                End Select
            Loop

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     st.GetMethod().ReflectedType.ToString() & vbCrLf & _
                     st.GetMethod().Name
        Finally
            Me.Enabled = True                       'コントロールを使用可能にする
            Me.Cursor = System.Windows.Forms.Cursors.Default       'カーソルの形状を元に戻す
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

End Class
