' Sets up the supplier master grid and decides, row by row, which of its cells may be edited.
' SetSpdDefine registers the cell styles, builds a 103-column sheet with no rows, and sets labels,
' widths, merged headers and which columns are visible. It also stores the column indexes that
' other code reads through the m_*Col fields. SetSpdCellLock first sets broad editable or
' read-only states for a row range from the permission flags and from whether column 99 is blank.
' It then calls helpers that override single cells based on the hidden flag columns 33, 66 and 92,
' so the later call wins for any cell. Every function returns 0 on success and -255 on failure,
' with the text in the error-message variable.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

#Region "定数宣言"


#End Region

    '********************************************************************************
    'Machine Name    :   FRM_M42_001
    'Outline         :   スプレッド定義を行います
    '********************************************************************************
    Private Function SetSpdDefine() As Integer
        ' The message is collected here and shown only once, in Finally, so every failure path
        ' ends in the same warning box.
        Dim strErrMsg As String = ""

        Try

            ' Turns on the grid's tab-stop handling and the shared focus and key-map helpers
            ' before any styles or columns are defined.
            spdMaster.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            SpdComm.SetFocusIndicator(spdMaster)
            SpdComm.ChangeInputmap(spdMaster)

            'spdMaster
            spdMaster.SelectionBlockOptions = SelectionBlockOptions.None
            spdMaster.ActiveSheet.ReferenceStyle = ReferenceStyle.R1C1

            ' Single-cell selection with block selection switched off means that any code reading
            ' the active cell sees only one cell at a time.
            With spdMaster.ActiveSheet.Models.Selection
                .SelectionPolicy = Model.SelectionPolicy.Single
                .SelectionUnit = Model.SelectionUnit.Cell
            End With
            ' If any style helper returns nonzero, Exit Try skips the column layout and goes to
            ' Finally, and the function falls through to return -255.
            spdMaster.ActiveSheet.OperationMode = OperationMode.Normal

            '' CheckBox Style
            If SpdComm.AddNamedStyle_CheckBox(spdMaster, C_STYLENAME_DELCHK, strErrMsg, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try

            '' Textcell Style
            If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT, strErrMsg, 255, True,
                                          CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT_RIGHT, strErrMsg, 255, True,
                                          CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then Exit Try

            ' Registers a named date style in year-month-day format, centred both ways.
            If SpdComm.AddNamedStyle_DateTime(spdMaster, C_STYLENAME_YMD, strErrMsg, CellType.DateTimeFormat.YearMonthDay, True,
                                    CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try

            ' Registers a named integer style that accepts 0 to 999999999, with no decimals and a
            ' leading zero.
            If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_INTEGER, 0, 0, 999999999,
                            True, strErrMsg, True, True, True,
                            CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then Exit Try

            With spdMaster.ActiveSheet

                ' Columns 0 to 102 are fixed here; rows start at zero and are added by the code
                ' that loads the data.
                .ColumnCount = 103
                .RowCount = 0

                ' Column 0 holds the processing type (see m_chgCol below) and is never shown;
                ' column 1, the delete flag, keeps its default header.
                .Columns(0).Visible = False

                '20200817 2400 ADD START
                .Columns(2).Label = "ｺｰﾄﾞ"
                .Columns(2).Width = 110
                .Columns(3).Label = "名称１"
                .Columns(3).Width = 290
                .Columns(4).Label = "名称２"
                .Columns(4).Width = 290
                .Columns(5).Label = "敬称"
                .Columns(5).Width = 60
                .Columns(6).Label = "略名"
                .Columns(6).Width = 150
                .Columns(7).Label = "カナ"
                .Columns(7).Width = 180
                .Columns(8).Label = "郵便番号"
                .Columns(8).Width = 70
                .Columns(9).Label = "住所１"
                .Columns(9).Width = 290
                .Columns(10).Label = "住所２"
                .Columns(10).Width = 290
                .Columns(11).Label = "電話番号"
                .Columns(11).Width = 130
                .Columns(12).Label = "FAX"
                .Columns(12).Width = 130
                .Columns(13).Label = "メール"
                .Columns(13).Width = 200
                .Columns(14).Label = "URL"
                .Columns(14).Width = 200
                .Columns(15).Label = "備考"
                .Columns(15).Width = 290
                .Columns(16).Label = "備考2"
                .Columns(16).Width = 290
                .Columns(17).Label = "備考3"
                .Columns(17).Width = 290
                ' One header spans columns 18 to 22, so five 25-pixel columns sit under a single
                ' label, one per supplier type 1 to 5.
                .ColumnHeader.Cells(0, 18).ColumnSpan = 5
                .Columns(18).Label = "仕入先区分1～5"
                .Columns(18).Width = 25
                .Columns(19).Width = 25
                .Columns(20).Width = 25
                .Columns(21).Width = 25
                .Columns(22).Width = 25

                ' The spans on columns 25, 27, 31, 69 and 71 each pair a code column with the name
                ' column to its right, which has no label of its own. The right-hand columns 26,
                ' 28, 32, 70 and 72 are made read-only in SetSpdCellLock.
                .Columns(23).Visible = False
                .Columns(24).Label = "事業所"
                .Columns(24).Width = 100
                .ColumnHeader.Cells(0, 25).ColumnSpan = 2
                .Columns(25).Label = "仕入先分類"
                .Columns(25).Width = 60
                .Columns(26).Width = 100
                .ColumnHeader.Cells(0, 27).ColumnSpan = 2
                .Columns(27).Label = "営業担当"
                .Columns(27).Width = 60
                .Columns(28).Width = 100
                .Columns(29).Visible = False
                .Columns(30).Label = "仕入先種別"
                .Columns(30).Width = 95
                .ColumnHeader.Cells(0, 31).ColumnSpan = 2
                .Columns(31).Label = "地区"
                .Columns(31).Width = 60
                .Columns(32).Width = 100
                .Columns(33).Visible = False
                .Columns(34).Label = "支払先として使用"
                .Columns(34).Width = 100
                .Columns(35).Label = "支払先"
                .Columns(35).Width = 125
                ' Column 37 is labelled before the hidden column 36; the order does not matter
                ' because each property is set on its own column.
                .Columns(37).Label = "締切形式"
                .Columns(37).Width = 300
                .Columns(36).Visible = False
                .Columns(38).Visible = False
                .Columns(39).Visible = False
                .Columns(40).Visible = False
                .Columns(41).Visible = False
                .Columns(42).Visible = False
                .Columns(43).Visible = False
                .Columns(44).Visible = False
                .Columns(45).Visible = False
                .Columns(46).Visible = False
                .Columns(47).Visible = False
                .Columns(48).Visible = False
                .Columns(49).Visible = False
                .Columns(50).Label = "税処理区分"
                .Columns(50).Width = 110
                .Columns(51).Visible = False
                .Columns(52).Label = "現掛区分"
                .Columns(52).Width = 100
                .Columns(53).Visible = False
                .Columns(54).Label = "税端数区分"
                .Columns(54).Width = 90
                .Columns(55).Visible = False
                .Columns(56).Label = "金額端数区分"
                .Columns(56).Width = 95
                .Columns(57).Visible = False
                .Columns(58).Label = "単価種類"
                .Columns(58).Width = 120
                .Columns(59).Label = "単価掛率"
                .Columns(59).Width = 70
                .Columns(60).Visible = False
                .Columns(61).Label = "発注加工指示書種類"
                .Columns(61).Width = 110
                .Columns(62).Visible = False
                .Columns(63).Label = "注文書種類"
                .Columns(63).Width = 85
                .Columns(64).Visible = False
                .Columns(65).Label = "即時発行区分"
                .Columns(65).Width = 135
                .Columns(66).Visible = False
                ' vbCrLf splits this header text over two lines inside a single header cell.
                .Columns(67).Label = "手数料" + vbCrLf + "負担区分"
                .Columns(67).Width = 85
                .Columns(68).Label = "手形ｻｲﾄ"
                .Columns(68).Width = 60

                .ColumnHeader.Cells(0, 69).ColumnSpan = 2
                .Columns(69).Label = "取引口座"
                .Columns(69).Width = 80

                .Columns(70).Width = 220

                .ColumnHeader.Cells(0, 71).ColumnSpan = 2
                .Columns(71).Label = "相殺得意先"
                .Columns(71).Width = 110
                .Columns(72).Width = 140
                .Columns(73).Label = "弥生補助"
                .Columns(73).Width = 200
                ' Columns 73, 74 and 75 are shown only when the matching m_canUse* flag is True,
                ' so their visibility depends on those fields holding the right values before this
                ' function runs.
                .Columns(73).Visible = m_canUseYayoi
                .Columns(75).Label = "奉行取引先"
                .Columns(75).Width = 130
                .Columns(75).Visible = m_canUseBugyo_i
                .Columns(74).Label = "大臣補助"
                .Columns(74).Width = 80
                .Columns(74).Visible = m_canUseDaijin
                .Columns(76).Visible = False
                .Columns(77).Label = "使用区分"
                .Columns(77).Width = 100
                ' When this option is on, columns 79 to 96 are labelled and shown, while 78, 87,
                ' 90, 92 and 95 stay hidden. With any other value, every column from 78 to 96 is
                ' hidden.
                If FK01.gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then
                    .Columns(78).Visible = False
                    .Columns(79).Label = "FB作成区分"
                    .Columns(79).Width = 100
                    .Columns(80).Label = "FB取引銀行番号"
                    .Columns(80).Width = 80
                    .Columns(81).Label = "FB銀行名"
                    .Columns(81).Width = 220
                    .Columns(82).Label = "FB銀行カナ"
                    .Columns(82).Width = 120
                    .Columns(83).Label = "FB銀行支店番号"
                    .Columns(83).Width = 80
                    .Columns(84).Label = "FB銀行支店名"
                    .Columns(84).Width = 220
                    .Columns(85).Label = "FB銀行支店カナ"
                    .Columns(85).Width = 120
                    .Columns(86).Label = "FB口座番号"
                    .Columns(86).Width = 100

                    .Columns(87).Visible = False

                    .Columns(88).Label = "FB口座種別"
                    .Columns(88).Width = 100
                    .Columns(89).Label = "FB口座名義カナ"
                    .Columns(89).Width = 120

                    .Columns(90).Visible = False

                    .Columns(91).Label = "自社口座との関係"
                    .Columns(91).Width = 120

                    .Columns(92).Visible = False

                    .Columns(93).Label = "FB手数料計算区分"
                    .Columns(93).Width = 120


                    .Columns(94).Label = "FB手数料"
                    .Columns(94).Width = 100

                    .Columns(95).Visible = False

                    .Columns(96).Label = "FB振込方法"
                    .Columns(96).Width = 100


                Else
                    .Columns(78).Visible = False
                    .Columns(79).Visible = False
                    .Columns(79).Visible = False
                    .Columns(80).Visible = False
                    .Columns(81).Visible = False
                    .Columns(82).Visible = False
                    .Columns(83).Visible = False
                    .Columns(84).Visible = False
                    .Columns(85).Visible = False
                    .Columns(86).Visible = False
                    .Columns(87).Visible = False
                    .Columns(88).Visible = False
                    .Columns(89).Visible = False
                    .Columns(90).Visible = False
                    .Columns(91).Visible = False
                    .Columns(92).Visible = False
                    .Columns(93).Visible = False
                    .Columns(94).Visible = False
                    .Columns(95).Visible = False
                    .Columns(96).Visible = False
                End If

                .Columns(97).Label = "最終支払締切日"
                .Columns(97).Width = 200
                .Columns(98).Label = "使用頻度"
                .Columns(98).Width = 50
                .Columns(99).Label = "登録日時"
                .Columns(99).Width = 140
                .Columns(100).Label = "更新日時"
                .Columns(100).Width = 140
                .Columns(101).Label = "入力担当者"
                .Columns(101).Width = 95
                .Columns(102).Label = "更新回数"
                .Columns(102).Width = 70

            End With


            ' Other code in the class reads these index fields instead of fixed numbers, so they
            ' must match the layout above. For example, m_cdCol = 2 is the code column that is
            ' locked for existing rows.
            m_chgCol = 0 '' 処理区分
            m_delCol = 1 '' 削除フラグ

            m_cdCol = 2  ''コード
            m_nmCol = 3  ''名称

            ' Column 6 is labelled as the short name.
            m_rmCol = 6

            ' Column 99 is the registration date-time column. SetSpdCellLock treats a blank value
            ' there as a new, unsaved row.
            m_trkCol = 99

            Return 0

        Catch ex As Exception
            ' Frame 0 of a stack trace built here is this method, so the message ends with the
            ' current class and method name.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine &
                         sf.GetMethod.ReflectedType.ToString & vbNewLine &
                         sf.GetMethod.Name
        Finally
            ' This also runs after the successful Return 0. Nothing is shown then unless a helper
            ' left text in strErrMsg.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' Reached only after a caught exception or a style failure.
        Return -255

    End Function

    ''' <summary>
    ''' Sets cell states for rows PI_FirstRow to PI_LastRow. Returns 0 on success; otherwise returns
    ''' -255 and puts the text in PO_ErrMsg. Only the first row's column 99 is checked, and the
    ''' result is applied to the whole range.
    ''' </summary>
    Private Function SetSpdCellLock(PI_FirstRow As Integer, PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim arrCells As New List(Of Point)
        Dim arrLockCells As New List(Of Point)

        Dim l_FirstCol As Integer
        Dim l_LastCol As Integer

        ' Assigning the return value first means the Exit Function calls below, and the Catch
        ' block, return -255 without another assignment.
        SetSpdCellLock = -255

        Try

            PO_ErrMsg = ""

            '' PKなのでロック制御は基本的にはない
            '' ただし 作成区分('99Grid)が登録及び未区分の場合
            '' 新規入力可能

            If (m_kengenDel = True) Or spdMaster.ActiveSheet.Cells(PI_FirstRow, 99).Text = "" Then
                ' The delete-flag column becomes editable when the user has delete rights, or when
                ' the row is new because column 99 is blank.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.Editable_Skip)
                '' 20110720
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = False
            Else
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.UnEditable_Skip)
                '' 20110720
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = True

            End If

            ' VB gives And priority over Or, so this reads as (add right and new row) or (edit
            ' right and existing row). For example, with add True, edit False and column 99
            ' filled, both parts are False and the Else branch makes the row read-only.
            If (m_kengenAdd = True) And spdMaster.ActiveSheet.Cells(PI_FirstRow, 99).Text = "" Or
                (m_kengenEdt = True) And spdMaster.ActiveSheet.Cells(PI_FirstRow, 99).Text <> "" Then
                ' Opens columns 2 to the last column first, so the narrower UnEditable_Skip calls
                ' that follow can close single columns again.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)
                ' For a saved row the code in column 2 is the key, so it stays read-only.
                If spdMaster.ActiveSheet.Cells(PI_FirstRow, 99).Text <> "" Then SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, 2, SpdComm.genmCellState.UnEditable_Skip)

                ' Columns 26, 28, 32, 70 and 72 are the unlabelled name halves of the merged
                ' code/name headers.
                l_FirstCol = 28
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_FirstCol, PI_LastRow, l_FirstCol, SpdComm.genmCellState.UnEditable_Skip)

                l_FirstCol = 26
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_FirstCol, PI_LastRow, l_FirstCol, SpdComm.genmCellState.UnEditable_Skip)

                l_FirstCol = 32
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_FirstCol, PI_LastRow, l_FirstCol, SpdComm.genmCellState.UnEditable_Skip)

                l_FirstCol = 70
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_FirstCol, PI_LastRow, l_FirstCol, SpdComm.genmCellState.UnEditable_Skip)

                l_FirstCol = 72
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_FirstCol, PI_LastRow, l_FirstCol, SpdComm.genmCellState.UnEditable_Skip)

                ' The last-payment-cutoff, usage-frequency, audit date and counter columns 97 to
                ' 102 are display-only.
                l_FirstCol = 97
                l_LastCol = 102
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, l_FirstCol, PI_LastRow, l_LastCol, SpdComm.genmCellState.UnEditable_Skip)

                ' The order matters. SihskIzon sets columns 29 to 96 from column 33, and the Tesu
                ' helper can then re-close columns 92 to 94 for the same rows. The first negative
                ' result leaves the function with -255.
                If SetSpdCellLock_SihskIzon(PI_FirstRow, PI_LastRow, PO_ErrMsg) < 0 Then Exit Function
                If SetSpdCellLock_ByLine_Tesu(PI_FirstRow, PI_LastRow, PO_ErrMsg) < 0 Then Exit Function
                If SetSpdCellLock_ByLine_FBTesu(PI_FirstRow, PI_LastRow, PO_ErrMsg) < 0 Then Exit Function

            Else
                ' Without the matching right, columns 1 to the last become read-only, which also
                ' replaces the delete-flag state set above.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
            End If

            Return 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod.ReflectedType.ToString & vbNewLine &
                        sf.GetMethod.Name
        End Try


    End Function

    ''' <summary>
    ''' Uses the hidden column 33, which sits beside the "use as payment destination" column 34.
    ''' When it is 0, only the payment-destination column 35 is opened. Any other value opens the
    ''' linked columns and closes 35.
    ''' </summary>
    Private Function SetSpdCellLock_SihskIzon(PI_FirstRow As Integer, PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim arrCells As New List(Of Point)
        Dim arrLockCells As New List(Of Point)
        Try

            PO_ErrMsg = ""

            For i As Integer = PI_FirstRow To PI_LastRow
                ' CInt of an empty (Nothing) value gives 0, so a row with no value takes the first
                ' branch. Text that is not numeric throws, and the function returns -255.
                If CInt(spdMaster.ActiveSheet.Cells(i, 33).Value) = 0 Then
                    ' Despite its name, arrLockCells is the list later set to Editable_NoSkip, and
                    ' arrCells is the list set to UnEditable_Skip.
                    arrLockCells.Add(New Point(35, i))

                    arrCells.Add(New Point(36, i))
                    arrCells.Add(New Point(37, i))
                    arrCells.Add(New Point(29, i))
                    arrCells.Add(New Point(30, i))
                    arrCells.Add(New Point(71, i))
                    arrCells.Add(New Point(73, i))
                    arrCells.Add(New Point(75, i))
                    arrCells.Add(New Point(74, i))

                    '' FB TESU
                    arrCells.Add(New Point(78, i))
                    arrCells.Add(New Point(79, i))
                    arrCells.Add(New Point(80, i))
                    arrCells.Add(New Point(81, i))
                    arrCells.Add(New Point(82, i))
                    arrCells.Add(New Point(83, i))
                    arrCells.Add(New Point(84, i))
                    arrCells.Add(New Point(85, i))
                    arrCells.Add(New Point(86, i))
                    arrCells.Add(New Point(87, i))
                    arrCells.Add(New Point(88, i))
                    arrCells.Add(New Point(89, i))
                    arrCells.Add(New Point(90, i))
                    arrCells.Add(New Point(91, i))
                    arrCells.Add(New Point(92, i))
                    arrCells.Add(New Point(93, i))
                    arrCells.Add(New Point(94, i))
                    arrCells.Add(New Point(95, i))
                    arrCells.Add(New Point(96, i))


                Else

                    ' For a non-zero column 33 the split is reversed: columns 29, 30, 36, 37, 71,
                    ' 73 to 75 and 78 to 96 open, and column 35 closes.
                    arrLockCells.Add(New Point(36, i))
                    arrLockCells.Add(New Point(37, i))
                    arrLockCells.Add(New Point(29, i))
                    arrLockCells.Add(New Point(30, i))
                    arrLockCells.Add(New Point(71, i))
                    arrLockCells.Add(New Point(73, i))
                    arrLockCells.Add(New Point(75, i))
                    arrLockCells.Add(New Point(74, i))
                    arrCells.Add(New Point(35, i))

                    '' FB TESU
                    arrLockCells.Add(New Point(78, i))
                    arrLockCells.Add(New Point(79, i))
                    arrLockCells.Add(New Point(80, i))
                    arrLockCells.Add(New Point(81, i))
                    arrLockCells.Add(New Point(82, i))
                    arrLockCells.Add(New Point(83, i))
                    arrLockCells.Add(New Point(84, i))
                    arrLockCells.Add(New Point(85, i))
                    arrLockCells.Add(New Point(86, i))
                    arrLockCells.Add(New Point(87, i))
                    arrLockCells.Add(New Point(88, i))
                    arrLockCells.Add(New Point(89, i))
                    arrLockCells.Add(New Point(90, i))
                    arrLockCells.Add(New Point(91, i))
                    arrLockCells.Add(New Point(92, i))
                    arrLockCells.Add(New Point(93, i))
                    arrLockCells.Add(New Point(94, i))
                    arrLockCells.Add(New Point(95, i))
                    arrLockCells.Add(New Point(96, i))


                End If

            Next

            ' Points store the column in X and the row in Y, so SetCellState gets Y as the row and
            ' X as the column.
            For i As Integer = 0 To arrCells.Count - 1

                SpdComm.SetCellState(spdMaster.ActiveSheet, arrCells(i).Y, arrCells(i).X, SpdComm.genmCellState.UnEditable_Skip)

            Next

            ' Both lists are built in full before any state is applied.
            For i As Integer = 0 To arrLockCells.Count - 1
                SpdComm.SetCellState(spdMaster.ActiveSheet, arrLockCells(i).Y,
                                     arrLockCells(i).X,
                                     SpdComm.genmCellState.Editable_NoSkip)
            Next

            Return 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod.ReflectedType.ToString & vbNewLine &
                        sf.GetMethod.Name
        End Try

        Return -255

    End Function

    ''' <summary>
    ''' Handles only rows whose column 33 is 1, and sets the three columns 92 to 94 from the hidden
    ''' columns 66 and 92. Rows with any other value in column 33 keep the states SihskIzon gave
    ''' them.
    ''' </summary>
    Private Function SetSpdCellLock_ByLine_Tesu(PI_FirstRow As Integer, PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim arrCells As New List(Of Point)
        Dim arrLockCells As New List(Of Point)
        Try

            PO_ErrMsg = ""

            For i As Integer = PI_FirstRow To PI_LastRow
                ' Column 33 values other than 0 and 1, such as 2, get no change here.
                If CInt(spdMaster.ActiveSheet.Cells(i, 33).Value) = 1 Then

                    ' Column 66 is the hidden column next to the fee-burden column 67. Its 0
                    ' closes all three columns 92 to 94.
                    If CInt(spdMaster.ActiveSheet.Cells(i, 66).Value) = 0 Then
                        arrCells.Add(New Point(92, i)) '20110510
                        arrCells.Add(New Point(93, i)) '20110510
                        arrCells.Add(New Point(94, i)) '20110510
                    Else
                        ' For example, if column 66 is 1 and column 92 is 0, columns 92 and 93
                        ' open but the fee amount in column 94 stays closed. If column 92 is
                        ' non-zero, all three open.
                        If CInt(spdMaster.ActiveSheet.Cells(i, 92).Value) = 0 Then
                            arrLockCells.Add(New Point(92, i)) '20110510
                            arrLockCells.Add(New Point(93, i)) '20110510
                            arrCells.Add(New Point(94, i)) '20110510

                        Else
                            arrLockCells.Add(New Point(92, i)) '20110510
                            arrLockCells.Add(New Point(93, i)) '20110510
                            arrLockCells.Add(New Point(94, i)) '20110510
                        End If
                    End If

                End If

            Next

            ' These states are applied after SetSpdCellLock_SihskIzon has run, so they replace its
            ' states for columns 92 to 94.
            For i As Integer = 0 To arrCells.Count - 1
                SpdComm.SetCellState(spdMaster.ActiveSheet, arrCells(i).Y, arrCells(i).X,
                                     SpdComm.genmCellState.UnEditable_Skip)

            Next

            For i As Integer = 0 To arrLockCells.Count - 1
                SpdComm.SetCellState(spdMaster.ActiveSheet, arrLockCells(i).Y, arrLockCells(i).X,
                                     SpdComm.genmCellState.Editable_NoSkip)
            Next

            Return 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod.ReflectedType.ToString & vbNewLine &
                        sf.GetMethod.Name
        End Try

        ' Reached only when an exception was caught; PO_ErrMsg then holds the message and the
        ' method name.
        Return -255

    End Function

End Class
