' Handles lot-number lookups and the lot trace tree on the main form, and lets the user delete
' added grid sheets. When a lot number is entered in a trace mode, MDL_LZ15_001.SeekLotRenban
' finds the matching lot serials; if there are several, a picker grid built for FK05.ShowSansyo
' lets the user choose one. The chosen serial goes into lblFukumu, and in tree mode it is used to
' load the origin lots into cboOrgLotNo. Choosing an origin lot shows the TreeView at the same
' index in the form's LotTreeView array. Pressing F3 on a node starts the input program for that
' node's slip kind, then polls until that program reports its handle. Each handler gathers any
' error text in strErrMsg and shows it once, from Finally.
Option Strict On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.CalcEngine
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Imports System.IO.Compression
Imports VBReport
Imports <xmlns:v10 = "vbreport.v10.xsd">

Imports System.Threading
Imports System.Runtime.InteropServices ' DLL Call で必要
Imports System.Reflection
Imports System.Web
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic

Partial Public Class FRM_LZ15_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Deletes the active sheet of spdMain only when its index is 3 or more, so sheets 0 to 2 can
    ''' never be removed. Does nothing while the grid is hidden.
    ''' </summary>
    Private Sub btnspdSheetDel_Click(sender As Object, e As EventArgs) Handles btnspdSheetDel.Click

        Dim strErrMsg As String = ""

        Try

            If spdMain.Visible = False Then Exit Sub

            Dim idxMeisai As Integer = spdMain.ActiveSheetIndex
            If idxMeisai > 2 Then
                spdMain.Sheets.RemoveAt(idxMeisai)
            End If


        Catch ex As Exception
            ' Frame 0 is the current method, so the message names this handler's class and method
            ' under the exception text.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum


    ''' <summary>
    ''' Members have no explicit values, so they count from 0 in the order declared: Bikou is 25 and
    ''' ListEnd is 26, the number of members before it.
    ''' </summary>
    Private Enum enmColTrace
        DataNo
        DenBnrCd
        DenkuCd
        KanseiHInLotRen
        SoukoCd
        LotNo
        LotRen
        InOutYmd
        DenBnr
        DenNo
        LineNo

        DenkuRm
        SoukoRm
        Nm

        Sunpou1
        Sunpou2
        Sunpou3
        Sunpou4
        Sur
        Jur
        GTankaFl
        Gentanka
        TankaFl
        UriTanka
        MillNo
        Bikou
        ListEnd
    End Enum

    ''' <summary>
    ''' Numbered from 0 the same way: UriKin is 15 and ListEnd is 16.
    ''' </summary>
    Private Enum enmColTraceEnd
        DataNo
        UriYmd
        TokskCd
        TokskRm
        HinCd
        HinNm
        Sunpou1
        Sunpou2
        Sunpou3
        Sunpou4
        UriNo
        Sur
        Jur
        TankaFl
        UriTanka
        UriKin
        ListEnd
    End Enum

    ''' <summary>
    ''' Returns 0 only when FK05.ShowSansyo returns 0. It returns -255 when the picker returns
    ''' anything else or an exception occurs. On 0, the caller reads PO_SelIdx as an index into
    ''' PI_DataLst, because the grid rows are added in list order.
    ''' </summary>
    Private Function ShowSansyoForLotRenban(PI_DataLst As List(Of MDL_LZ15_Main.LotInfo), ByRef PO_SelIdx As Integer) As Integer

        ShowSansyoForLotRenban = -255
        Dim strErrMsg As String = ""
        Dim colstyle As FK05.gtypFK05ColStyles = New FK05.gtypFK05ColStyles()
        Dim SansyoData As List(Of FK05.gtypFK05Data) = New List(Of FK05.gtypFK05Data)
        Dim data As New FK05.gtypFK05Data()

        Try
            ' Reset first so a failed or cancelled pick never leaves an old index in the caller's
            ' variable.
            PO_SelIdx = 0
            colstyle.Initialize()
            colstyle.FrozenColCnt = 1

            ' Col_0 to Col_8 line up one to one with Fld_0 to Fld_8 filled in below, so the column
            ' titles and the row data must be changed together.
            With colstyle.Col_0
                .Title = "LOT連番"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With

            With colstyle.Col_1
                .Title = "LOTNo"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With
            With colstyle.Col_2
                .Title = "入庫日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With colstyle.Col_3
                .Title = "伝票"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 45
                .Visible = True
            End With
            With colstyle.Col_4
                .Title = "伝票No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 80
                .Visible = True
            End With
            With colstyle.Col_5
                .Title = "商品コード"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 150
                .Visible = True
            End With
            With colstyle.Col_6
                .Title = "商品略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 150
                .Visible = True
            End With
            With colstyle.Col_7
                .Title = "ミルシートNo"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With
            With colstyle.Col_8
                .Title = "備考"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 200
                .Visible = True
            End With


            With SansyoData
                .Clear()

                'データセット
                For i As Integer = 0 To PI_DataLst.Count - 1
                    ' One data value is reused for every row, so Initialize clears the previous
                    ' row's fields before the new ones are set.
                    data.Initialize()
                    data.Fld_0 = CStr(PI_DataLst(i).LOT_RENBAN)
                    data.Fld_1 = PI_DataLst(i).LOT_NO
                    data.Fld_2 = PI_DataLst(i).INOUT_YMD

                    ' Only an 8-character stored date is reformatted to slash form by
                    ' Com06.ToYMDFormat; a value of any other length is shown as stored.
                    If data.Fld_2.Length = 8 Then
                        data.Fld_2 = Com06.ToYMDFormat(data.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If

                    data.Fld_3 = PI_DataLst(i).DEN_BNR_NM
                    data.Fld_4 = PI_DataLst(i).DEN_NO

                    data.Fld_5 = PI_DataLst(i).HIN_CD
                    data.Fld_6 = PI_DataLst(i).HIN_RM
                    data.Fld_7 = PI_DataLst(i).MILL_NO
                    data.Fld_8 = PI_DataLst(i).BIKOU
                    .Add(data)


                Next
            End With


            ' The False argument and the "LotNo" title are passed through as they are; only a 0
            ' return counts as a successful pick.
            If FK05.ShowSansyo(Me, "LotNo", colstyle, SansyoData, PO_SelIdx, False) = 0 Then
                ShowSansyoForLotRenban = 0
            End If

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Resolves the typed lot number to a single lot serial. It runs only when one of the two trace
    ''' radio buttons is checked and the text has changed since the last run.
    ''' </summary>
    Private Sub txtLotNo_Validated(sender As Object, e As EventArgs) Handles txtLotNo.Validated
        Dim strErrMsg As String = ""
        Dim lotList As New List(Of MDL_LZ15_Main.LotInfo)
        Dim orgLotList As New List(Of String)
        Dim orgLotList_Cnt As New List(Of Integer)
        Try

            If radTrace_FE.Checked = True Or radTrace_Tree.Checked = True _
                Then
            Else
                Exit Sub
            End If


            ' Modified is reset further down only after a lookup has finished. If the picker or
            ' GetOrgLot fails, the flag stays set and the next validation repeats the lookup.
            If Not txtLotNo.Modified Then Exit Sub


            If txtLotNo.Text <> "" Then

                ' A non-zero return leaves SeekLotRenban's message in strErrMsg, and Finally shows
                ' it.
                Dim ret As Integer = MDL_LZ15_001.SeekLotRenban(txtLotNo.Text.Trim, lotList, strErrMsg, 0)

                If ret = 0 Then

                    ' With exactly one match, sel stays 0 and that lot is used without showing a
                    ' picker. With two or more, the picker decides, and a cancelled pick leaves
                    ' the previous values on screen.
                    Dim sel As Integer = 0
                    If lotList.Count > 1 Then
                        '表示
                        If ShowSansyoForLotRenban(lotList, sel) <> 0 Then
                            Exit Sub
                        End If
                    End If

                    'セット

                    lblFukumu.Text = CStr(lotList(sel).LOT_RENBAN)

                    '■Treeの場合、起点ロット番号一覧を表示
                    If radTrace_Tree.Checked Then
                        ' GetOrgLot fills two parallel lists, the origin lot numbers and their
                        ' counts, so index i of one matches index i of the other.
                        If MDL_LZ15_001.GetOrgLot(CInt(lblFukumu.Text), orgLotList, orgLotList_Cnt, strErrMsg) <> 0 Then
                            Exit Sub
                        End If
                        With cboOrgLotNo
                            ' The bound source is cleared before Items, so the list can be emptied
                            ' and refilled by hand with AddList.
                            .DataSource = Nothing
                            .Items.Clear()
                            Dim cboText As String = ""

                            For i As Integer = 0 To orgLotList.Count - 1
                                ' Each item reads "lot(count)"; for example, lot A with 3 entries
                                ' becomes "A(3)", and the count is also passed as the item's
                                ' value.
                                cboText = orgLotList(i) & "(" & orgLotList_Cnt(i) & ")"
                                .AddList(cboText, orgLotList_Cnt(i))
                            Next
                            ' The combo is left disabled and the count label set to 0件 after it is
                            ' filled.
                            cboOrgLotNo.Enabled = False
                            lblOrgLotKensuu.Text = "0件"

                        End With
                    End If

                Else

                    ' On a failed lookup, the input, the serial and the origin-lot list are all
                    ' cleared, so no serial from an earlier lot is left on screen.
                    txtLotNo.Text = ""
                    lblFukumu.Text = ""
                    cboOrgLotNo.DataSource = Nothing
                    cboOrgLotNo.Items.Clear()
                    cboOrgLotNo.Enabled = False
                    lblOrgLotKensuu.Text = "0件"

                End If

                txtLotNo.Modified = False


            Else

                ' An empty input clears the same fields as a failed lookup.
                txtLotNo.Text = ""
                lblFukumu.Text = ""
                cboOrgLotNo.DataSource = Nothing
                cboOrgLotNo.Items.Clear()
                cboOrgLotNo.Enabled = False
                lblOrgLotKensuu.Text = "0件"

            End If


        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            ' Restores the form and cursor even on paths that never disabled them, so any exit
            ' leaves the screen usable.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Shows only the tree whose index equals the selected combo index, so LotTreeView must hold
    ''' one tree per combo item in the same order. A SelectedIndex of -1 hides every tree.
    ''' </summary>
    Private Sub cboorgLotNo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboOrgLotNo.SelectedIndexChanged
        Dim nSelIdx As Integer = Me.cboOrgLotNo.SelectedIndex

        If LotTreeView IsNot Nothing Then

            For i As Integer = 0 To cboOrgLotNo.Items.Count - 1

                If i = nSelIdx Then
                    LotTreeView(i).Visible = True
                Else
                    LotTreeView(i).Visible = False
                End If

            Next
        End If

    End Sub
    ''' <summary>
    ''' Acts on the visible tree in pnlTree, not on the form-level LotTreeView array, which this
    ''' local variable hides by using the same name.
    ''' </summary>
    Private Sub LotTreeView_KeyDown(sender As Object, e As KeyEventArgs)

        Dim strErrMsg As String = ""
        Dim nRtn As Integer
        Dim strCmdLnArgTop As String
        Dim pid As IntPtr


        Dim LotTreeView As New TreeView

        Dim strData_Sel As String = ""
        Dim nSheetNo_Sel As Integer = 0

        Try

            For i As Integer = 0 To Me.pnlTree.Controls.Count
            Next


            ' If more than one control is visible, the last one wins. A visible control that is
            ' not a TreeView makes CType throw, and the Catch block reports it.
            For Each ctl As Control In Me.pnlTree.Controls
                If ctl.Visible = True Then
                    LotTreeView = CType(ctl, TreeView)
                End If
            Next

            Select Case e.KeyCode
                Case Keys.F3

                    ' A node's Name holds "slip kind,sheet number". For example, "5,2" selects the
                    ' sales input program and passes 2 as the last command-line argument.
                    Dim data() As String = LotTreeView.SelectedNode.Name.Split(","c)

                    strData_Sel = data(0)
                    nSheetNo_Sel = CInt(data(1))

                    If data.Length = 0 Then Exit Sub

                    Dim ProgramID As String
                    Dim PGNm As String
                    Dim exePath As String

                    ' Each slip kind selects a program ID, a display name and an exe path. The
                    ' handler exits silently unless the user may either edit or view in that
                    ' program. Any kind not listed falls to production input.
                    Select Case strData_Sel
                        Case "1"
                            If FK01_Kengen_CanEdit(m_nKyokaKbn_Sir) = False _
                                And FK01_Kengen_CanSyokai(m_nKyokaKbn_Sir) = False Then
                                Exit Sub
                            End If
                            ProgramID = C_SIR_PGID
                            PGNm = "仕入入力"
                            exePath = m_exePath_Sir

                        Case "5"

                            If FK01_Kengen_CanEdit(m_nKyokaKbn_Uri) = False _
                                And FK01_Kengen_CanSyokai(m_nKyokaKbn_Uri) = False Then
                                Exit Sub
                            End If
                            ProgramID = C_URI_PGID
                            PGNm = "売上入力"
                            exePath = m_exePath_Uri

                        Case "7"

                            If FK01_Kengen_CanEdit(m_nKyokaKbn_Nsk) = False _
                                And FK01_Kengen_CanSyokai(m_nKyokaKbn_Nsk) = False Then
                                Exit Sub
                            End If
                            ProgramID = C_NSK_PGID
                            PGNm = "入出庫入力"
                            exePath = m_exePath_Nsk
                        Case "D"

                            If FK01_Kengen_CanEdit(m_nKyokaKbn_Cut) = False _
                                And FK01_Kengen_CanSyokai(m_nKyokaKbn_Cut) = False Then
                                Exit Sub
                            End If
                            ProgramID = C_CUT_PGID
                            PGNm = "切断入力"
                            exePath = m_exePath_Cut

                        Case "K"
                            '加工入力
                            If FK01_Kengen_CanEdit(m_nKyokaKbn_Mac) = False _
                                And FK01_Kengen_CanSyokai(m_nKyokaKbn_Mac) = False Then
                                Exit Sub
                            End If

                            ProgramID = C_MAC_PGID
                            PGNm = "加工入力"
                            exePath = m_exePath_Mac

                        Case Else
                            If FK01_Kengen_CanEdit(m_nKyokaKbn_Prd) = False _
                                And FK01_Kengen_CanSyokai(m_nKyokaKbn_Prd) = False Then
                                Exit Sub
                            End If
                            ProgramID = C_PRD_PGID
                            PGNm = "生産入力"
                            exePath = m_exePath_Prd

                    End Select


                    ' The form is disabled while the program is launched; Finally enables it
                    ' again.
                    Me.Enabled = False
                    Me.Cursor = Cursors.WaitCursor
                    ' Space-separated arguments: company, operator, terminal, terminal name, 0,
                    ' 即時修正 and the node's sheet number.
                    strCmdLnArgTop = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " 0 即時修正 " & nSheetNo_Sel

                    ' A negative result is an error and its text is in strErrMsg. C_DSN_COLS_FE
                    ' means the program is already open, and the user is asked to close it first.
                    nRtn = FK01_FncCheckHyojiPG(ProgramID, pid, strErrMsg)
                    If nRtn < 0 Then
                        Exit Sub
                    End If
                    If nRtn = C_DSN_COLS_FE Then
                        MessageBox.Show(PGNm & "は表示中です。先に閉じてください", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    Dim strUsedTerminal As String = ""      '利用中端末名
                    Dim strUsedPGName As String = ""        '利用中PG名
                    ' A positive result means another terminal holds the program; the message
                    ' names the program in use there. A negative result keeps the error text set
                    ' by the call.
                    nRtn = FK01_FncEntry_PGID(ProgramID, strUsedTerminal, strUsedPGName, strErrMsg, False)
                    If nRtn <> 0 Then
                        If nRtn > 0 Then
                            strErrMsg = "他の端末で 『" & strUsedPGName & "』 が起動されているため、" & vbCrLf & "この端末で 『" & PGNm & "』 を起動することはできません。"
                        End If
                        Exit Sub

                    End If


                    ' Process.Start returns Nothing when no new process resource is started, which
                    ' is treated as a launch failure.
                    If Process.Start(exePath, strCmdLnArgTop) Is Nothing Then
                        strErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & strErrMsg
                        Exit Sub
                    End If

                    ' Polls ReadPgHandle every 100 ms. A return of 0 ends the wait, and 15 means
                    ' retry. On the 51st 15, cnt becomes 51 and the loop ends quietly, after
                    ' roughly 5.1 s. Any other value exits, and Finally shows strErrMsg.
                    Dim cnt As Integer = 0
                    Do

                        Thread.Sleep(100)
                        nRtn = ReadPgHandle(ProgramID, strErrMsg)
                        Select Case nRtn
                            Case 0
                                Exit Do
                            Case 15
                                cnt += 1
                                If cnt <= 50 Then
                                    Continue Do
                                End If
                            Case Else
                                Exit Sub
                        End Select
                        Exit Do
                    Loop

            End Select
        Catch ex As Exception
            ' Same reporting as the other handlers: the exception text, then this method's class
            ' and name.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If


        End Try

    End Sub

End Class
