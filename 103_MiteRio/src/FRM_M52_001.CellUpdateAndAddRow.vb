' Edits the product master spreadsheet grid (spdMaster). CellUpdateFromEditor copies the value
' from the active editor control (m_curEditor) into the current cell at m_curRow/m_curCol. When
' the value changed, it flags the row, fills dependent cells, and appends a blank row if the last
' row was edited. SpdAddRow builds that new row: it applies cell styles, then default codes with
' their display names, then the values from CLS_M52_Hin.gtypHin. SetLineBackColor locks and paints
' a row whose column 3 checkbox is ticked, or otherwise hands the row to SetSpdCellLock. Each
' method reports any error it catches in a message box and does not rethrow it.
Option Strict On
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports VBReport.Common
Imports VBReport.Definition
Imports VBReport.Common.CommonModule
Imports VBReport.Common.FileUtility
Imports VBReport.Common.CsvUtility
Imports VBReport.CellReport
Imports Microsoft.Win32

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001


    ''' <summary>
    ''' Copies the current editor's text into the cell only when the trimmed texts differ; bEd
    ''' records whether anything was written, and all follow-up work is skipped when it stays False.
    ''' </summary>
    Private Sub CellUpdateFromEditor()
        Dim trap As String = ""
        Dim bEd As Boolean = False

        Try
            If m_curEditor Is Nothing Then Exit Sub

            ' Moving focus away and back makes the editor's leave handlers run before its Text is
            ' read below, while focus still ends on the editor.
            Me.ActiveControl = Me.txtRm   'コントロールのマイナスイベントを発生させる
            Me.ActiveControl = m_curEditor

            Dim shSpd As FarPoint.Win.Spread.SheetView = Me.spdMaster.ActiveSheet
            If TypeOf m_curEditor Is Ctl_GcColorCombo Then
                Dim cbo As Ctl_GcColorCombo = CType(m_curEditor, Ctl_GcColorCombo)
                ' Column 10 stores only the combo's display text. Every other combo column also
                ' writes the selected item's Tag into the column to its left, keeping the
                ' code/name pairs that SpdAddRow fills.
                If m_curCol = 10 Then
                    If Trim(shSpd.Cells(m_curRow, m_curCol).Text) <> Trim(cbo.Text) Then
                        bEd = True
                        shSpd.Cells(m_curRow, m_curCol).Text = Trim(Me.m_curEditor.Text)
                    End If
                Else
                    If Trim(shSpd.Cells(m_curRow, m_curCol).Text) <> Trim(cbo.Text) Then
                        bEd = True
                        shSpd.Cells(m_curRow, m_curCol).Text = Trim(Me.m_curEditor.Text)
                        shSpd.Cells(m_curRow, m_curCol - 1).Text = CStr(cbo.SelectedItem.Tag)

                        ' Column 31 is the name half of the lot flag pair (30/31 in SpdAddRow).
                        ' Changing it resets the pairs 83/84 and 81/82 from whatever item
                        ' cboItiranCombo has selected after SetItiranCboList runs for each column.
                        ' Names go to 84 and 82, codes to 83 and 81.
                        If m_curCol = 31 Then
                            SetItiranCboList(m_curRow, 84)
                            shSpd.Cells(m_curRow, 84).Text = Trim(cboItiranCombo.SelectedItem.Text)
                            shSpd.Cells(m_curRow, 83).Text = CStr(cboItiranCombo.SelectedItem.Tag)

                            SetItiranCboList(m_curRow, 82)
                            shSpd.Cells(m_curRow, 82).Text = Trim(cboItiranCombo.SelectedItem.Text)
                            shSpd.Cells(m_curRow, 81).Text = CStr(cboItiranCombo.SelectedItem.Tag)
                        End If

                    End If
                End If
            ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then
                ' Commas are stripped from the cell text before comparing, so a cell showing
                ' "1,000" and an editor holding "1000" count as unchanged and nothing is written.
                If Replace(Trim(shSpd.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(Me.m_curEditor.Text) Then
                    bEd = True
                    shSpd.Cells(m_curRow, m_curCol).Text = Trim(Me.m_curEditor.Text)
                End If
            Else
                ' CdCheck runs before the comparison; its m_Rm and m_Nm2 are read further down
                ' when the value changed.
                If m_curEditor.Name = "txtItiranMstCd" Then
                    txtItiranMstCd.CdCheck()
                End If

                If Trim(shSpd.Cells(m_curRow, m_curCol).Text) <> Trim(Me.m_curEditor.Text) Then
                    bEd = True
                    shSpd.Cells(m_curRow, m_curCol).Text = Trim(Me.m_curEditor.Text)

                    '名称の変更は合わせて規格１の先頭から入れる
                    If m_curCol = m_nmCol Then
                        ' The name is copied only when the new name is non-blank and the m_rmCol
                        ' cell is still empty. Typing "ABC" into a row whose m_rmCol is blank
                        ' fills it with "ABC"; an existing value is kept.
                        If Trim(Me.m_curEditor.Text) <> "" And Trim(shSpd.Cells(m_curRow, m_rmCol).Text) = "" Then
                            Me.txtRm.Text = Trim(Me.m_curEditor.Text)
                            shSpd.Cells(m_curRow, m_rmCol).Text = Me.txtRm.Text
                        End If
                        ' The cell's current column 8 text is put in front of the textbox text,
                        ' and the joined string is written back to both. For example, "X" in the
                        ' cell and "Y" in the box give "XY".
                        Me.txtItiranKm.Text = shSpd.Cells(m_curRow, 8).Text & Me.txtItiranKm.Text
                        shSpd.Cells(m_curRow, 8).Text = Me.txtItiranKm.Text
                    End If

                    'マスタ呼び試験
                    If m_curEditor.Name = "txtItiranMstCd" Then
                        ' The master lookup result goes into the column just right of the code
                        ' column.
                        shSpd.Cells(m_curRow, m_curCol + 1).Value = txtItiranMstCd.m_Rm
                    End If

                    If m_curCol = 23 Then 'メーカー名はメーカー略称マスタから設定する
                        ' The value always comes from txtItiranMstCd.m_Nm2, whichever editor is
                        ' active.
                        shSpd.Cells(m_curRow, 25).Value = txtItiranMstCd.m_Nm2
                    End If
                End If
            End If

            If bEd = True Then
                ' Marks the row as changed in m_chgCol and colours its header, so edited rows can
                ' be told apart.
                shSpd.Cells(m_curRow, m_chgCol).Value = "1"
                shSpd.RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow

                ' Editing the last row appends a fresh row, so a blank entry row stays at the
                ' bottom of the sheet.
                If m_curRow = shSpd.RowCount() - 1 Then
                    SpdAddRow()
                End If

                ' Columns 4, 5 and 6 feed SetCurrentName for this row; other columns do not.
                If m_curCol = 4 Or m_curCol = 5 Or m_curCol = 6 Then
                    SetCurrentName(m_curRow)
                End If

                SubChangeMode(MyMode.ItiranChanged, False)
            End If

            shSpd = Nothing

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method itself, so the message carries the
            ' exception text plus this class and method name. The Finally block then displays it.
            With New System.Diagnostics.StackTrace().GetFrame(0)
                trap = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            If trap <> "" Then
                MessageBox.Show(trap, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Column 3 holds the row's checkbox; a Nothing value converts to False and takes the unlocked
    ''' path.
    ''' </summary>
    Private Sub SetLineBackColor(PI_Row As Integer)
        Dim trap As String = ""

        Try
            Dim shSpd As FarPoint.Win.Spread.SheetView = Me.spdMaster.ActiveSheet

            If CBool(shSpd.Cells(PI_Row, 3).Value) = True Then
                ' A ticked row has every cell from column 4 to the last made uneditable and
                ' skipped, and painted with the deleted-row colour.
                SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_Row, 4, PI_Row, shSpd.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                shSpd.Cells(PI_Row, 4, PI_Row, shSpd.ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
                shSpd.RowHeader.Rows(PI_Row).BackColor = FK01.gcolorChangeRow
            Else
                ' A negative result from SetSpdCellLock exits the method; Finally still shows trap
                ' if it is non-empty.
                If SetSpdCellLock(PI_Row, PI_Row, trap) < 0 Then Exit Sub
            End If

            shSpd = Nothing

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                trap = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            If trap <> "" Then
                MessageBox.Show(trap, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 新規行を追加します
    ''' </summary>
    ''' <returns>成功： 0    失敗：-255 </returns>
    ''' <remarks></remarks>
    Private Function SpdAddRow() As Int32

        Dim trap As String = ""
        ' Starts at the failure value -255; it becomes 0 only when every step succeeds or when
        ' adding is not permitted.
        Dim Ret As Int32 = -255

        Dim typHinmst As New CLS_M52_Hin.gtypHin

        Try

            ' Without add permission, no row is added, yet 0 is returned, so callers see success.
            If m_kengenAdd = False Then
                Ret = 0
                Exit Try
            End If

            Dim shSpd As FarPoint.Win.Spread.SheetView = Me.spdMaster.ActiveSheet
            ' Appends one row after the current last row; sRow is its index.
            shSpd.AddRows(shSpd.RowCount, 1)

            Dim sRow As Integer = shSpd.RowCount() - 1

            shSpd.Cells(sRow, 3).StyleName = C_STYLENAME_DELCHK
            ' The whole row gets the text style first; the column-specific styles below must come
            ' after it to override it.
            shSpd.Cells(sRow, 4, sRow, shSpd.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            shSpd.Cells(sRow, 27).StyleName = C_STYLENAME_TANIJUR     '数量 単位 入数は単位・入数
            shSpd.Cells(sRow, 11, sRow, 11).StyleName = C_STYLENAME_SUNPOU       '標準仕入単価
            shSpd.Cells(sRow, 13, sRow, 13).StyleName = C_STYLENAME_SUNPOU       '標準仕入単価
            shSpd.Cells(sRow, 15, sRow, 15).StyleName = C_STYLENAME_SUNPOU       '標準販売単価
            shSpd.Cells(sRow, 17, sRow, 17).StyleName = C_STYLENAME_SUNPOU       '標準販売単価
            shSpd.Cells(sRow, 25, sRow, 25).StyleName = C_STYLENAME_METUKE        'メーカー略称コード
            shSpd.Cells(sRow, 87).StyleName = C_STYLENAME_SUR
            shSpd.Cells(sRow, 92).StyleName = C_STYLENAME_INTEGER
            shSpd.Cells(sRow, 93).StyleName = C_STYLENAME_DELCHK
            shSpd.Cells(sRow, 7).StyleName = C_STYLENAME_DELCHK
            shSpd.Cells(sRow, 26).StyleName = C_STYLENAME_DELCHK
            shSpd.Cells(sRow, 94).StyleName = C_STYLENAME_TEXT_RIGHT
            shSpd.Cells(sRow, 95).StyleName = C_STYLENAME_TEXT_RIGHT
            shSpd.Cells(sRow, 97).StyleName = C_STYLENAME_DELCHK
            shSpd.Cells(sRow, 98).StyleName = C_STYLENAME_TEXT_RIGHT
            shSpd.Cells(sRow, 99).StyleName = C_STYLENAME_TEXT_RIGHT
            ' These two ranges span row 0 to the last row, so columns 101–112 and 114–127 are
            ' restyled on every row, not only the new one.
            shSpd.Cells(0, 101, shSpd.RowCount() - 1, 112).StyleName = C_STYLENAME_TANKA     ' 委託先
            shSpd.Cells(0, 114, shSpd.RowCount() - 1, 127).StyleName = C_STYLENAME_TANKA    '配送先
            shSpd.Cells(sRow, 134, sRow, 134).StyleName = C_STYLENAME_TANKA
            shSpd.Cells(sRow, 136, sRow, 136).StyleName = C_STYLENAME_TANKA
            shSpd.Cells(sRow, 138, sRow, 138).StyleName = C_STYLENAME_TANKA
            shSpd.Cells(sRow, 140, sRow, 140).StyleName = C_STYLENAME_TANKA
            shSpd.Cells(sRow, 144).StyleName = C_STYLENAME_INTEGER     '一時単価インデックス

            ' Reads SelectedItem directly; with nothing selected, this throws, the error is shown,
            ' and -255 is returned.
            shSpd.Cells(sRow, 32).Text = CStr(Me.cboItiranJigyou.SelectedItem.Tag)
            shSpd.Cells(sRow, 33).Text = Me.cboItiranJigyou.SelectedItem.Text

            Dim cd As String = ""

            ' Each pair stores a code in column n and, in column n+1, the name that GetValListNm
            ' finds for it in the matching list.
            cd = FK01.gunyKAZEI_URI_CD
            shSpd.Cells(sRow, 46).Text = cd
            shSpd.Cells(sRow, 47).Text = MstDef.GetValListNm(MDL_M52_Main.m_listKazeiUri, cd)

            cd = FK01.gunyKAZEI_SIR_CD
            shSpd.Cells(sRow, 48).Text = cd
            shSpd.Cells(sRow, 49).Text = MstDef.GetValListNm(MDL_M52_Main.m_listKazeiSir, cd)

            cd = CStr(genmSurKanriKbn.KanriSur)
            shSpd.Cells(sRow, 67).Text = cd
            shSpd.Cells(sRow, 68).Text = MstDef.GetValListNm(MDL_M52_Main.m_listSurKanriKbn, cd)

            shSpd.Cells(sRow, 69).Text = CStr(Me.cboItiranTankaKbnNm.SelectedItem.Tag)
            shSpd.Cells(sRow, 70).Text = Me.cboItiranTankaKbnNm.SelectedItem.Text
            shSpd.Cells(sRow, 71).Text = CStr(Me.cboItiranGTankaKbnNm.SelectedItem.Tag)
            shSpd.Cells(sRow, 72).Text = Me.cboItiranGTankaKbnNm.SelectedItem.Text

            cd = CStr(genmKngHsuFl.Down)
            shSpd.Cells(sRow, 73).Text = cd
            shSpd.Cells(sRow, 74).Text = MstDef.GetValListNm(MDL_M52_Main.m_listKngHsuFl, cd)

            cd = CStr(genmJurHsuFl.MarumeJis)
            shSpd.Cells(sRow, 28).Text = cd
            shSpd.Cells(sRow, 29).Text = MstDef.GetValListNm(MDL_M52_Main.m_listJurHsuFl, cd)

            cd = CStr(1)
            shSpd.Cells(sRow, 77).Text = cd
            shSpd.Cells(sRow, 78).Text = MstDef.GetValListNm(MDL_M52_Main.m_listKakerituYouhi, cd)

            cd = CStr(1)
            shSpd.Cells(sRow, 79).Text = cd
            shSpd.Cells(sRow, 80).Text = MstDef.GetValListNm(MDL_M52_Main.m_listZaikoYouhi, cd)

            cd = CStr(FK01.gunyTANA_HOU)
            shSpd.Cells(sRow, 81).Text = cd
            shSpd.Cells(sRow, 82).Text = MstDef.GetValListNm(MDL_M52_Main.m_listTanaHou, cd)

            cd = CStr(FK01.gunyGENKA_HOU)
            shSpd.Cells(sRow, 83).Text = cd
            shSpd.Cells(sRow, 84).Text = MstDef.GetValListNm(MDL_M52_Main.m_listGenkaHou, cd)

            cd = CStr(genmLotFl.LOT)
            shSpd.Cells(sRow, 30).Text = cd
            shSpd.Cells(sRow, 31).Text = MstDef.GetValListNm(MDL_M52_Main.m_listLotFl, cd)

            cd = CStr(genmYoteiSurYouhi.Need)
            shSpd.Cells(sRow, 85).Text = cd
            shSpd.Cells(sRow, 86).Text = MstDef.GetValListNm(MDL_M52_Main.m_listYoteiSurYouhi, cd)

            ' Numeric columns start at 0, and checkbox columns 93, 97, 7 and 26 start unticked.
            shSpd.Cells(sRow, 87).Value = 0
            '標準仕入単価（発売中）　
            shSpd.Cells(sRow, 11, sRow, 11).Value = 0
            shSpd.Cells(sRow, 13, sRow, 13).Value = 0
            '標準販売単価（発売中）　
            shSpd.Cells(sRow, 15, sRow, 15).Value = 0
            shSpd.Cells(sRow, 17, sRow, 17).Value = 0
            'メーカー略称コード
            shSpd.Cells(sRow, 25, sRow, 25).Value = 0
            'Rev2.0 31 数量 単位 入数は単位に0を入れる
            shSpd.Cells(sRow, 27).Value = 0
            shSpd.Cells(sRow, 92).Value = 0
            'Rev2.0 05 ラベル対応
            shSpd.Cells(sRow, 93).Value = False
            shSpd.Cells(sRow, 97).Value = False
            shSpd.Cells(sRow, 7).Value = False
            shSpd.Cells(sRow, 26).Value = False

            ' Column 113 gets eight spaces rather than an empty string.
            shSpd.Cells(sRow, 113).Text = "        "

            ' Zeros every cell in the ranges 101–112 and 114–127 that were styled above. Column
            ' 113 is not in either range.
            shSpd.Cells(sRow, 101).Value = 0
            shSpd.Cells(sRow, 102).Value = 0
            shSpd.Cells(sRow, 103).Value = 0
            shSpd.Cells(sRow, 104).Value = 0
            shSpd.Cells(sRow, 105).Value = 0
            shSpd.Cells(sRow, 106).Value = 0
            shSpd.Cells(sRow, 107).Value = 0
            shSpd.Cells(sRow, 108).Value = 0
            shSpd.Cells(sRow, 109).Value = 0
            shSpd.Cells(sRow, 110).Value = 0
            shSpd.Cells(sRow, 111).Value = 0
            shSpd.Cells(sRow, 112).Value = 0
            shSpd.Cells(sRow, 114).Value = 0
            shSpd.Cells(sRow, 115).Value = 0
            shSpd.Cells(sRow, 116).Value = 0
            shSpd.Cells(sRow, 117).Value = 0
            shSpd.Cells(sRow, 118).Value = 0
            shSpd.Cells(sRow, 119).Value = 0
            shSpd.Cells(sRow, 120).Value = 0
            shSpd.Cells(sRow, 121).Value = 0
            shSpd.Cells(sRow, 122).Value = 0
            shSpd.Cells(sRow, 123).Value = 0
            shSpd.Cells(sRow, 126).Value = 0
            shSpd.Cells(sRow, 127).Value = 0
            shSpd.Cells(sRow, 124).Value = 0
            shSpd.Cells(sRow, 125).Value = 0

            'Rev5.20 20201223 返品可不可フラグ初期値設定
            cd = CStr(1)
            shSpd.Cells(sRow, 131).Text = cd
            shSpd.Cells(sRow, 132).Text = MstDef.GetValListNm(MDL_M52_Main.m_listSiyoKbn, cd)
            'Rev5.20 20201223 返品可不可フラグ初期値設定

            'Rev11.0
            typHinmst.Initialize(True)
            ' The values from Initialize(True) overwrite several defaults set above: columns 26,
            ' 67–74, 28/29, 81–84 and 30/31 end up holding the typHinmst values.
            shSpd.Cells(sRow, 10).Text = typHinmst.SUR_TANI_NM

            shSpd.Cells(sRow, 26).Value = CBool(typHinmst.KANSEIHIN_FL)
            shSpd.Cells(sRow, 67).Text = CStr(typHinmst.SUR_KANRI_KBN)
            shSpd.Cells(sRow, 68).Text = MstDef.GetValListNm(MDL_M52_Main.m_listSurKanriKbn, typHinmst.SUR_KANRI_KBN)
            shSpd.Cells(sRow, 69).Text = typHinmst.TANKA_KBN
            ' Only "P" gets the P label; any other value, including empty, gets the K label.
            ' Column 72 follows the same rule.
            If shSpd.Cells(sRow, 69).Text = "P" Then
                shSpd.Cells(sRow, 70).Text = "P:員数×単価"
            Else
                shSpd.Cells(sRow, 70).Text = "K:重量×単価"
            End If
            shSpd.Cells(sRow, 71).Text = typHinmst.G_TANKA_KBN
            If shSpd.Cells(sRow, 71).Text = "P" Then
                shSpd.Cells(sRow, 72).Text = "P:員数×単価"
            Else
                shSpd.Cells(sRow, 72).Text = "K:重量×単価"
            End If
            shSpd.Cells(sRow, 73).Text = CStr(typHinmst.KNG_HSU_FL)
            shSpd.Cells(sRow, 74).Text = MstDef.GetValListNm(MDL_M52_Main.m_listKngHsuFl, typHinmst.KNG_HSU_FL)

            shSpd.Cells(sRow, 28).Text = CStr(typHinmst.JUR_HSU_FL)
            shSpd.Cells(sRow, 29).Text = MstDef.GetValListNm(MDL_M52_Main.m_listJurHsuFl, typHinmst.JUR_HSU_FL)

            shSpd.Cells(sRow, 81).Text = CStr(typHinmst.TANA_HOU)
            shSpd.Cells(sRow, 82).Text = MstDef.GetValListNm(MDL_M52_Main.m_listTanaHou, typHinmst.TANA_HOU)
            shSpd.Cells(sRow, 83).Text = CStr(typHinmst.GENKA_HOU)
            shSpd.Cells(sRow, 84).Text = MstDef.GetValListNm(MDL_M52_Main.m_listGenkaHou, typHinmst.GENKA_HOU)

            shSpd.Cells(sRow, 30).Text = CStr(typHinmst.LOT_FL)
            shSpd.Cells(sRow, 31).Text = MstDef.GetValListNm(MDL_M52_Main.m_listLotFl, typHinmst.LOT_FL)

            'Rev11.9.1 ロット品の事前引当不可修正
            If typHinmst.LOT_FL = genmLotFl.LOT Then
                ' For a lot item, the pair 79/80 is made uneditable before SetSpdCellLock runs on
                ' the row.
                SpdComm.SetCellState(Me.spdMaster.ActiveSheet, sRow, 79, sRow, 80, SpdComm.genmCellState.UnEditable_Skip)
            End If

            ' On failure, Exit Try leaves Ret at -255; the Finally block still runs.
            If SetSpdCellLock(sRow, sRow, trap) < 0 Then Exit Try

            'Rev11.0

            shSpd = Nothing
            Ret = 0

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                trap = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            If trap <> "" Then
                MessageBox.Show(trap, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Returns 0 on success, or when adding is not permitted, and -255 on any failure.
        Return Ret

    End Function

End Class
