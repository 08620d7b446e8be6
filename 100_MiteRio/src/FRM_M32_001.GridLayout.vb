' Builds and locks the customer master grid `spdMaster`. `SetSpdDefine` sets the grid's behaviour
' and registers its named styles. It then gives the sheet 114 columns with labels and widths,
' hiding columns by option flags, and records the key column indexes in `m_*Col` fields.
' `SetSpdCellLock` runs on a block of rows once they exist. It uses the permission flags in
' `MDL_M32_Main` and whether column 110 is blank to decide what may be edited. Then it calls
' `SetSpdCellLock_ByLine`, which opens or locks the billing and bank-transfer columns of each row
' from the flags held in hidden columns 42 and 85. In all three methods later `SetCellState` calls
' override earlier ones, so their order matters.
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread

Partial Public Class FRM_M32_001
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>
    ''' Names under which `SetSpdDefine` registers cell styles on `spdMaster`, so a style can be
    ''' referred to by this string instead of by a cell-type object.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_INTEGER As String = "styNum"

    '========================================================================================
    ' M : Method
    '========================================================================================
#Region "Method"
#Region "SetSpdDefine"
    '心 <summary>
    '心 スプレッド項目初期設定
    '心 </summary>
    '心 <returns>処理結果</returns>
    '心 <remarks></remarks>
    '=====================================================================
    Private Function SetSpdDefine() As Integer
        '=====================================================================


        Const PROCNAME As String = "スプレッド初期設定"

        ' Stays empty unless a style helper or the Catch block fills it; the Finally block shows a
        ' message only when it is non-empty.
        Dim ErrMsg As String = ""
        ' Failure value returned on every path that does not reach the end of the Try block,
        ' including each Exit Try after a style helper fails.
        SetSpdDefine = -255

        Try
            ' Grid behaviour is set before styles and columns: tab strip always shown, one cell
            ' selected at a time, no block selection, and R1C1 references.
            spdMaster.TabStripPolicy = TabStripPolicy.Always
            SpdComm.SetFocusIndicator(spdMaster)
            SpdComm.ChangeInputmap(spdMaster)
            spdMaster.SelectionBlockOptions = SelectionBlockOptions.None
            spdMaster.ActiveSheet.ReferenceStyle = Model.ReferenceStyle.R1C1
            With spdMaster.ActiveSheet.Models.Selection
                .SelectionPolicy = Model.SelectionPolicy.Single
                .SelectionUnit = Model.SelectionUnit.Cell
            End With

            spdMaster.ActiveSheet.OperationMode = OperationMode.Normal

            'スタイル追加
            'チェックボックス
            If SpdComm.AddNamedStyle_CheckBox(spdMaster, C_STYLENAME_DELCHK, ErrMsg _
                    , False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> C_RET_NORMAL Then
                ' Exit Try skips the rest of the layout, so the result stays -255 and the column
                ' index fields below are not set.
                Exit Try
            End If
            'テキスト
            If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT, ErrMsg _
                    , 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> C_RET_NORMAL Then
                Exit Try
            End If
            'テキスト（右寄せ）
            If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT_RIGHT, ErrMsg _
                    , 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> C_RET_NORMAL Then
                Exit Try
            End If
            'テキスト(10)
            If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_INTEGER _
                                                , 0, 0, 9999999999 _
                                                , True, ErrMsg, True, True, True _
                                                , CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> C_RET_NORMAL Then
                ' The numeric style takes 0 decimals and a range of 0 to 9999999999. This is ten
                ' digits, which matches the comment "テキスト(10)" above.
                Exit Try
            End If

            ' Columns are addressed by fixed index from here on. The indexes used in
            ' `SetSpdCellLock`, `SetSpdCellLock_ByLine` and the `m_*Col` fields must stay in step
            ' with this layout. Moving a column means changing all of them.
            With spdMaster.ActiveSheet
                'シートの項目数設定
                .ColumnCount = 114
                ' The sheet starts with no rows, so the lock methods have nothing to act on until
                ' rows are added.
                .RowCount = 0
                '===============================================================
                '見出し作成
                '===============================================================
                '隠し項目
                .Columns(0).Visible = False
                '得意先コード
                With .Columns(2) : .Label = "ｺｰﾄﾞ" : .Width = 110 : End With

                '1段目
                With .Columns(3) : .Label = "名称１" : .Width = 290 : End With
                ' Columns 1 through 22 form the first group of customer fields. Column 1 gets no
                ' label or width here, and column 0 is hidden.
                With .Columns(4) : .Label = "名称２" : .Width = 290 : End With
                With .Columns(5) : .Label = "敬称" : .Width = 60 : End With
                With .Columns(6) : .Label = "略名" : .Width = 150 : End With
                With .Columns(7) : .Label = "カナ" : .Width = 180 : End With
                With .Columns(8) : .Label = "郵便番号" : .Width = 70 : End With
                With .Columns(9) : .Label = "住所１" : .Width = 290 : End With
                With .Columns(10) : .Label = "住所２" : .Width = 290 : End With
                With .Columns(11) : .Label = "電話番号" : .Width = 130 : End With
                With .Columns(12) : .Label = "FAX" : .Width = 130 : End With
                With .Columns(13) : .Label = "メール" : .Width = 200 : End With
                With .Columns(14) : .Label = "URL" : .Width = 200 : End With
                With .Columns(15) : .Label = "備考" : .Width = 290 : End With
                With .Columns(16) : .Label = "備考2" : .Width = 290 : End With
                With .Columns(17) : .Label = "備考3" : .Width = 290 : End With

                ' The header cell at column 18 spans five columns. The one label "得意先区分1～5"
                ' therefore sits over columns 18 to 22, each 25 wide, and columns 19 to 22 get
                ' only widths.
                .ColumnHeader.Cells(0, 18).ColumnSpan = 5

                With .Columns(18) : .Label = "得意先区分1～5" : .Width = 25 : End With

                .Columns(19).Width = 25
                .Columns(20).Width = 25
                .Columns(21).Width = 25
                .Columns(22).Width = 25
                ' Column 23 is hidden, so the group of five ends at column 22.
                .Columns(23).Visible = False

                '2段目
                With .Columns(24) : .Label = "事業所" : .Width = 100 : End With

                ' A span of 2 puts one label over a code column and the name column to its right
                ' (25/26, 27/28). Only the left column is labelled. `SetSpdCellLock` later locks
                ' the right-hand name column.
                .ColumnHeader.Cells(0, 25).ColumnSpan = 2
                With .Columns(25) : .Label = "得意先分類" : .Width = 60 : End With
                .Columns(26).Width = 100
                .ColumnHeader.Cells(0, 27).ColumnSpan = 2
                With .Columns(27) : .Label = "営業担当" : .Width = 60 : End With
                .Columns(28).Width = 100

                ' Several columns further on follow the same pattern. A hidden column sits just
                ' before a labelled one (69/70, 42/43, 31/32, 33/34, 35/36 and so on). The hidden
                ' column's value is not shown to the user.
                .Columns(69).Visible = False
                With .Columns(70) : .Label = "得意先種別" : .Width = 95 : End With

                ' Columns are not set in index order here. 103/104 is set before 42 to 68, so the
                ' order of these blocks has no effect on the result.
                .ColumnHeader.Cells(0, 103).ColumnSpan = 2
                With .Columns(103) : .Label = "地区" : .Width = 60 : End With
                .Columns(104).Width = 100

                ' Column 42 is hidden, but `SetSpdCellLock_ByLine` reads its value in each row.
                ' When it is 0, column 44 (請求先) is opened and the billing columns are locked;
                ' otherwise the reverse.
                .Columns(42).Visible = False
                With .Columns(43) : .Label = "請求先として使用" : .Width = 100 : End With
                With .Columns(44)
                    .Label = "請求先" : .Width = 125
                End With

                With .Columns(45) : .Label = "入金ｸﾞﾙｰﾌﾟ" : .Width = 110 : End With

                With .Columns(47) : .Label = "締切形式" : .Width = 300 : End With

                ' Columns 46 and 48 to 64 are hidden. Of these, only 46 is also listed in the lock
                ' lists of `SetSpdCellLock_ByLine`.
                .Columns(46).Visible = False
                .Columns(48).Visible = False
                .Columns(49).Visible = False
                .Columns(50).Visible = False
                .Columns(51).Visible = False
                .Columns(52).Visible = False
                .Columns(53).Visible = False
                .Columns(54).Visible = False
                .Columns(55).Visible = False
                .Columns(56).Visible = False
                .Columns(57).Visible = False
                .Columns(58).Visible = False
                .Columns(59).Visible = False
                .Columns(60).Visible = False
                .Columns(61).Visible = False
                .Columns(62).Visible = False
                .Columns(63).Visible = False
                .Columns(64).Visible = False

                With .Columns(65) : .Label = "与信常備終了日" : .Width = 110 : End With
                With .Columns(66) : .Label = "与信常備限度額" : .Width = 110 : End With

                With .Columns(67) : .Label = "与信臨時終了日" : .Width = 120 : End With
                With .Columns(68) : .Label = "与信臨時限度額" : .Width = 110 : End With

                .Columns(31).Visible = False
                With .Columns(32) : .Label = "税処理区分" : .Width = 110 : End With

                .Columns(33).Visible = False
                With .Columns(34) : .Label = "現掛区分" : .Width = 100 : End With

                .Columns(35).Visible = False
                With .Columns(36) : .Label = "税端数区分" : .Width = 90 : End With

                .Columns(37).Visible = False
                With .Columns(38) : .Label = "金額端数区分" : .Width = 95 : End With

                .Columns(39).Visible = False
                With .Columns(40) : .Label = "単価種類" : .Width = 120 : End With

                With .Columns(41) : .Label = "単価掛率" : .Width = 70 : End With
                .Columns(95).Visible = False
                With .Columns(96) : .Label = "納品書種類" : .Width = 85 : End With
                .Columns(97).Visible = False
                With .Columns(98) : .Label = "即時発行区分" : .Width = 135 : End With

                .Columns(71).Visible = False
                With .Columns(72) : .Label = "請求書種類" : .Width = 85 : End With

                '運送会社
                .ColumnHeader.Cells(0, 99).ColumnSpan = 2
                With .Columns(99) : .Label = "運送会社" : .Width = 125 : End With
                .Columns(100).Width = 160

                ' The code/name pair of the shipping company is hidden as a whole when the option
                ' flag is False, so both columns of the spanned header disappear together.
                If MDL_M32_Main.m_canUseUnsou = False Then
                    .Columns(99).Visible = False
                    .Columns(100).Visible = False
                End If

                '送付元
                .ColumnHeader.Cells(0, 101).ColumnSpan = 2
                With .Columns(101) : .Label = "送付元" : .Width = 125 : End With
                .Columns(102).Width = 160

                ' Same rule for the sender pair 101/102, driven by a separate flag.
                If MDL_M32_Main.m_canUseSoufu = False Then
                    .Columns(101).Visible = False
                    .Columns(102).Visible = False
                End If

                .Columns(73).Visible = False
                ' `vbCrLf` splits the header text onto two lines inside one header cell.
                With .Columns(74) : .Label = "手数料" & vbCrLf & "負担区分" : .Width = 85 : End With

                With .Columns(75) : .Label = "手形ｻｲﾄ" : .Width = 60 : End With

                '取引口座
                .ColumnHeader.Cells(0, 76).ColumnSpan = 2
                With .Columns(76) : .Label = "取引口座" : .Width = 80 : End With
                .Columns(77).Width = 220

                '得意先ランク
                .ColumnHeader.Cells(0, 29).ColumnSpan = 2
                With .Columns(29) : .Label = "得意先ランク" : .Width = 60 : End With
                .Columns(30).Width = 150

                '相殺仕入先
                .ColumnHeader.Cells(0, 78).ColumnSpan = 2
                With .Columns(78) : .Label = "相殺仕入先" : .Width = 110 : End With
                .Columns(79).Width = 140

                With .Columns(80) : .Label = "弥生補助" : .Width = 200 : End With
                ' Here `Visible` is taken straight from the flag, so the column shows only when
                ' the flag is True. Columns 81 and 82 below are set the same way from their own
                ' flags.
                .Columns(80).Visible = MDL_M32_Main.m_canUseYayoi

                With .Columns(81) : .Label = "奉行取引先" : .Width = 130 : End With
                .Columns(81).Visible = MDL_M32_Main.m_canUseBugyo_i

                With .Columns(82) : .Label = "大臣補助" : .Width = 130 : End With
                .Columns(82).Visible = MDL_M32_Main.m_canUseDaijin

                With .Columns(83) : .Label = "振込依頼人名" : .Width = 200 : End With

                With .Columns(84) : .Label = "FB" & vbCrLf & "振替依頼" : .Width = 70 : End With
                .Columns(85).Visible = False
                With .Columns(86) : .Label = "引落口座指定" : .Width = 140 : End With
                With .Columns(87) : .Label = "引落銀行" & vbCrLf & "ｺｰﾄﾞ" : .Width = 70 : End With
                With .Columns(88) : .Label = "引落銀行名" : .Width = 120 : End With
                With .Columns(89) : .Label = "引落支店" & vbCrLf & "ｺｰﾄﾞ" : .Width = 70 : End With
                With .Columns(90) : .Label = "引落支店名" : .Width = 120 : End With
                .Columns(91).Visible = False

                With .Columns(92) : .Label = "引落口座" & vbCrLf & "種別" : .Width = 70 : End With
                With .Columns(93) : .Label = "引落口座" & vbCrLf & "番号" : .Width = 70 : End With
                With .Columns(94) : .Label = "引落口座名義" : .Width = 180 : End With
                ' When the option value is 0, the visible bank-transfer and debit columns are
                ' hidden. These are 83, 84, 86 to 90 and 92 to 94. Columns 85 and 91 are hidden in
                ' every case.
                If FK01.gunyFB_HIKI_NYUKIN_OPTION = 0 Then
                    .Columns(83).Visible = False
                    .Columns(84).Visible = False
                    .Columns(86).Visible = False
                    .Columns(87).Visible = False
                    .Columns(88).Visible = False
                    .Columns(89).Visible = False
                    .Columns(90).Visible = False
                    .Columns(92).Visible = False
                    .Columns(93).Visible = False
                    .Columns(94).Visible = False
                End If

                ' Column 105 is hidden like the other single hidden columns. Column 106 next to it
                ' is labelled.
                .Columns(105).Visible = False
                With .Columns(106) : .Label = "使用区分" : .Width = 100 : End With

                With .Columns(107) : .Label = "最終請求締切日" : .Width = 200 : End With
                With .Columns(108) : .Label = "最終請求確定日" : .Width = 200 : End With

                With .Columns(109) : .Label = "使用頻度" : .Width = 70 : End With

                '  登録日時,更新日時を追加
                With .Columns(110) : .Label = "登録日時" : .Width = 140 : End With
                With .Columns(111) : .Label = "更新日時" : .Width = 140 : End With

                '  入力担当者CD,更新回数を追加
                With .Columns(112) : .Label = "入力担当者" : .Width = 95 : End With

                With .Columns(113) : .Label = "更新回数" : .Width = 70 : End With
            End With

            '変数初期化
            m_chgCol = 0
            m_delCol = 1
            m_cdCol = 2
            m_nmCol = 3
            m_rmCol = 6
            m_trkCol = 110

            ' Reached only after every style and column step ran without an Exit Try or an
            ' exception.
            SetSpdDefine = C_RET_NORMAL

        Catch ex As Exception
            ' `GetFrame(0)` of a new StackTrace is the method that creates it. The message
            ' therefore ends with this class and method name after the exception text.
            Dim stk As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stk.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' Runs on success, on Exit Try and after an exception. A message box appears only if a
            ' helper or the Catch block left text in `ErrMsg`.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "得意先登録", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function
#End Region

#Region "SetSpdCellLock"
    '心 <summary>
    '心 スプレッドロック設定
    '心 </summary>
    '心 <param name="PI_FirstRow">開始行</param>
    '心 <param name="PI_LastRow">終了行</param>
    '心 <param name="PO_ErrMsg">エラーメッセージ</param>
    '心 <returns>処理結果</returns>
    '心 <remarks></remarks>

    '=====================================================================
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer,
                                    ByVal PI_LastRow As Integer,
                                    ByRef PO_ErrMsg As String) As Integer
        '=====================================================================

        Const PROCNAME As String = "スプレッドロック設定"

        ' Rows `PI_FirstRow` to `PI_LastRow` are treated as one block. Every test on column 110
        ' below reads only `PI_FirstRow`, so a block should hold rows that are all registered or
        ' all new.
        Dim ME_Color As List(Of Drawing.Point) = New List(Of Drawing.Point)
        Dim MS_Color As List(Of Drawing.Point) = New List(Of Drawing.Point)
        Dim WK_Col As Integer
        Dim WK_ColEnd As Integer
        ' Failure value, kept when `SetSpdCellLock_ByLine` fails or an exception is caught. The
        ' caller reads `PO_ErrMsg` for the reason.
        SetSpdCellLock = -255

        Try
            PO_ErrMsg = ""
            '心	削除可能セルロック設定
            If MDL_M32_Main.m_kengenDel = True Or spdMaster.ActiveSheet.Cells(PI_FirstRow, 110).Text = "" Then
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.Editable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = False
            Else
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = True
            End If
            ' Editing is allowed for a new row when the user has the add permission. For a
            ' registered row it is allowed when the user has the edit permission. Either way,
            ' columns 2 to the last column are opened first, and the steps below narrow that down.
            If (MDL_M32_Main.m_kengenAdd = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, 110).Text = "") Or (MDL_M32_Main.m_kengenEdt = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, 110).Text <> "") Then

                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)
                ' On a registered row the code in column 2 is locked after the wide opening above.
                ' This order is needed: reversing the two calls would leave the code editable.
                If spdMaster.ActiveSheet.Cells(PI_FirstRow, 110).Text <> "" Then
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, 2, SpdComm.genmCellState.UnEditable_Skip)
                End If

                '心	１行ごとロック設定
                '営業担当名称
                WK_Col = 28
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, WK_Col, PI_LastRow, WK_Col, SpdComm.genmCellState.UnEditable_Skip)
                '得意先分類名称
                WK_Col = 26
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, WK_Col, PI_LastRow, WK_Col, SpdComm.genmCellState.UnEditable_Skip)

                '地区名称
                WK_Col = 104
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, WK_Col, PI_LastRow, WK_Col, SpdComm.genmCellState.UnEditable_Skip)
                '運送会社名称
                WK_Col = 100
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, WK_Col, PI_LastRow, WK_Col, SpdComm.genmCellState.UnEditable_Skip)
                '送付元名称
                WK_Col = 102
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, WK_Col, PI_LastRow, WK_Col, SpdComm.genmCellState.UnEditable_Skip)
                '取引口座名称
                WK_Col = 77
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, WK_Col, PI_LastRow, WK_Col, SpdComm.genmCellState.UnEditable_Skip)
                '得意先ランク名称
                WK_Col = 30
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, WK_Col, PI_LastRow, WK_Col, SpdComm.genmCellState.UnEditable_Skip)
                '相殺仕入先名称
                WK_Col = 79
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, WK_Col, PI_LastRow, WK_Col, SpdComm.genmCellState.UnEditable_Skip)
                '最終請求締切日～更新回数
                WK_Col = 107
                WK_ColEnd = 113
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, WK_Col, PI_LastRow, WK_ColEnd, SpdComm.genmCellState.UnEditable_Skip)

                ' The per-row billing rules run last, so they override the wide opening above for
                ' their columns. A negative result leaves `PO_ErrMsg` as set by
                ' `SetSpdCellLock_ByLine` and returns -255.
                If SetSpdCellLock_ByLine(PI_FirstRow, PI_LastRow, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            Else
                ' Without the matching permission, every column from 1 onward is locked. This
                ' includes column 1, so the delete setting chosen above is replaced.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
            End If

            SetSpdCellLock = C_RET_NORMAL

        Catch ex As Exception
            Dim stk As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stk.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function

    '心 <summary>
    '心 スプレッドロック設定
    '心 </summary>
    '心 <param name="PI_FirstRow">開始行</param>
    '心 <param name="PI_LastRow">終了行</param>
    '心 <param name="PO_ErrMsg">エラーメッセージ</param>
    '心 <returns>処理結果</returns>
    '心 <remarks></remarks>

    '=====================================================================
    Private Function SetSpdCellLock_ByLine(ByVal PI_FirstRow As Integer,
                                    ByVal PI_LastRow As Integer,
                                    ByRef PO_ErrMsg As String) As Integer
        '=====================================================================

        Const PROCNAME As String = "スプレッドロック設定"
        ' Checks each row on its own, unlike `SetSpdCellLock`. The cells to lock go into
        ' `ME_Color` and the cells to open into `MS_Color`, stored as Point(X = column, Y = row).
        ' The states are applied only after the loop.
        SetSpdCellLock_ByLine = -255
        Dim ME_Color As List(Of Drawing.Point) = New List(Of Drawing.Point)
        Dim MS_Color As List(Of Drawing.Point) = New List(Of Drawing.Point)
        Try
            PO_ErrMsg = ""
            For ROOW As Integer = PI_FirstRow To PI_LastRow
                ' `CInt` of an empty cell value gives 0, so a blank column 42 takes this branch. A
                ' value `CInt` cannot convert raises an exception, which the Catch block turns
                ' into the error message and a -255 result.
                If CInt(spdMaster.ActiveSheet.Cells(ROOW, 42).Value) = 0 Then
                    ' With column 42 at 0, only column 44 (請求先) is opened. The billing, credit,
                    ' payment, accounting-link and debit columns 45 to 94 listed here are locked.
                    MS_Color.Add(New Drawing.Point(44, ROOW))
                    ME_Color.Add(New Drawing.Point(46, ROOW))
                    ME_Color.Add(New Drawing.Point(47, ROOW))
                    ME_Color.Add(New Drawing.Point(65, ROOW))
                    ME_Color.Add(New Drawing.Point(66, ROOW))
                    ME_Color.Add(New Drawing.Point(67, ROOW))
                    ME_Color.Add(New Drawing.Point(68, ROOW))
                    ME_Color.Add(New Drawing.Point(45, ROOW))
                    ME_Color.Add(New Drawing.Point(69, ROOW))
                    ME_Color.Add(New Drawing.Point(70, ROOW))
                    ME_Color.Add(New Drawing.Point(71, ROOW))
                    ME_Color.Add(New Drawing.Point(72, ROOW))
                    ME_Color.Add(New Drawing.Point(78, ROOW))
                    ME_Color.Add(New Drawing.Point(80, ROOW))
                    ME_Color.Add(New Drawing.Point(81, ROOW))
                    ME_Color.Add(New Drawing.Point(82, ROOW))
                    ME_Color.Add(New Drawing.Point(73, ROOW))
                    ME_Color.Add(New Drawing.Point(74, ROOW))
                    ME_Color.Add(New Drawing.Point(75, ROOW))
                    ME_Color.Add(New Drawing.Point(76, ROOW))
                    ME_Color.Add(New Drawing.Point(83, ROOW))
                    ' Column 84 also gets the `Locked` flag set directly, besides the state
                    ' applied later through `ME_Color`.
                    spdMaster.ActiveSheet.Cells(ROOW, 84).Locked = True
                    ME_Color.Add(New Drawing.Point(84, ROOW))
                    ME_Color.Add(New Drawing.Point(86, ROOW))
                    ME_Color.Add(New Drawing.Point(87, ROOW))
                    ME_Color.Add(New Drawing.Point(88, ROOW))
                    ME_Color.Add(New Drawing.Point(89, ROOW))
                    ME_Color.Add(New Drawing.Point(90, ROOW))
                    ME_Color.Add(New Drawing.Point(91, ROOW))
                    ME_Color.Add(New Drawing.Point(92, ROOW))
                    ME_Color.Add(New Drawing.Point(93, ROOW))
                    ME_Color.Add(New Drawing.Point(94, ROOW))
                Else
                    ' With column 42 non-zero, the billing-related columns listed here are opened,
                    ' and column 44 is locked at the end of this branch.
                    MS_Color.Add(New Drawing.Point(46, ROOW))
                    MS_Color.Add(New Drawing.Point(47, ROOW))
                    MS_Color.Add(New Drawing.Point(65, ROOW))
                    MS_Color.Add(New Drawing.Point(66, ROOW))
                    MS_Color.Add(New Drawing.Point(67, ROOW))
                    MS_Color.Add(New Drawing.Point(68, ROOW))
                    MS_Color.Add(New Drawing.Point(45, ROOW))
                    MS_Color.Add(New Drawing.Point(69, ROOW))
                    MS_Color.Add(New Drawing.Point(70, ROOW))
                    MS_Color.Add(New Drawing.Point(71, ROOW))
                    MS_Color.Add(New Drawing.Point(72, ROOW))
                    MS_Color.Add(New Drawing.Point(78, ROOW))
                    MS_Color.Add(New Drawing.Point(80, ROOW))
                    MS_Color.Add(New Drawing.Point(81, ROOW))
                    MS_Color.Add(New Drawing.Point(82, ROOW))
                    MS_Color.Add(New Drawing.Point(73, ROOW))
                    MS_Color.Add(New Drawing.Point(74, ROOW))
                    MS_Color.Add(New Drawing.Point(75, ROOW))
                    MS_Color.Add(New Drawing.Point(76, ROOW))
                    MS_Color.Add(New Drawing.Point(83, ROOW))
                    spdMaster.ActiveSheet.Cells(ROOW, 84).Locked = False
                    MS_Color.Add(New Drawing.Point(84, ROOW))
                    MS_Color.Add(New Drawing.Point(86, ROOW))
                    ' Column 85 is hidden; its value decides the debit bank columns 87 to 94.
                    ' Example: a row with 42 = 1 and 85 = 0 gets columns 45 to 86 opened and 44
                    ' and 87 to 94 locked. With 85 = 1 the columns 87 to 94 are opened too.
                    If CInt(spdMaster.ActiveSheet.Cells(ROOW, 85).Value) = 0 Then
                        ME_Color.Add(New Drawing.Point(87, ROOW))
                        ME_Color.Add(New Drawing.Point(88, ROOW))
                        ME_Color.Add(New Drawing.Point(89, ROOW))
                        ME_Color.Add(New Drawing.Point(90, ROOW))
                        ME_Color.Add(New Drawing.Point(91, ROOW))
                        ME_Color.Add(New Drawing.Point(92, ROOW))
                        ME_Color.Add(New Drawing.Point(93, ROOW))
                        ME_Color.Add(New Drawing.Point(94, ROOW))

                    Else
                        MS_Color.Add(New Drawing.Point(87, ROOW))
                        MS_Color.Add(New Drawing.Point(88, ROOW))
                        MS_Color.Add(New Drawing.Point(89, ROOW))
                        MS_Color.Add(New Drawing.Point(90, ROOW))
                        MS_Color.Add(New Drawing.Point(91, ROOW))
                        MS_Color.Add(New Drawing.Point(92, ROOW))
                        MS_Color.Add(New Drawing.Point(93, ROOW))
                        MS_Color.Add(New Drawing.Point(94, ROOW))
                    End If
                    ME_Color.Add(New Drawing.Point(44, ROOW))
                End If
            Next ROOW

            ' Within one row each column is in only one of the two lists, so applying the locks
            ' before the openings gives no conflict. `ME_Color(I).Y` is the row and `.X` the
            ' column.
            For I As Integer = 0 To ME_Color.Count - 1
                SpdComm.SetCellState(spdMaster.ActiveSheet, ME_Color(I).Y, ME_Color(I).X, SpdComm.genmCellState.UnEditable_Skip)
            Next

            For I As Integer = 0 To MS_Color.Count - 1
                SpdComm.SetCellState(spdMaster.ActiveSheet, MS_Color(I).Y, MS_Color(I).X, SpdComm.genmCellState.Editable_NoSkip)
            Next
            ' Success is returned only after both lists have been applied to every row in the
            ' range.
            SetSpdCellLock_ByLine = C_RET_NORMAL

        Catch ex As Exception
            Dim stk As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stk.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function
#End Region

#End Region

End Class
