' Handles the trace screen's spreadsheet double-click and builds the lot-trace tree from query
' results. A double-click on column 9 loads forward, backward or production trace data into the
' shared m_ds/m_dt fields through GetTraceF, GetTraceB or GetPrdData, then switches to the last
' sheet. Other double-clicks can launch a separate entry program with command-line arguments and
' wait for its window handle. GetTraceTree copies the first result table into m_dtMain and resets
' the shared m_Temp* fields and the three parallel m_List* lists. CreateTreeView then consumes
' m_dtMain row by row, using m_Node as the insertion point, with GetAllNodes flattening the tree
' for lookups.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors

Partial Public Class FRM_LZ15_001
    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "メンバー変数定義"

#End Region


#Region "即時修正ダブルクリック処理 Sub spdMain_CellDoubleClick"
    ''' <summary>
    ''' 即時修正ダブルクリック処理-即時修正表示
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spdMain.CellDoubleClick
        Dim nRtn As Integer
        Dim strHuncode As String = ""
        Dim strErr As String = ""
        Dim nFunHandle As IntPtr
        Dim typeLotinfo As New List(Of MDL_LZ15_Main.LotInfo)

        Try

            'F/Eの明細をダブルクリックした時に、通しがあれば前後表示する
            If e.Column = 9 AndAlso Me.spdMain.ActiveSheet.Cells(e.Row, 2).Text = "A11" Then

                'カーソルをビジー状態にする
                MDL_LZ15_Main.m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
                MDL_LZ15_Main.m_frmSyori.SetBarValue(1, 0, 0)

                'F伝区の場合
                If MDL_LZ15_Main.m_Joken.Tuiseki = MDL_LZ15_Main.enmTuiseki.Trace_F Then
                    nRtn = GetTraceF(Me.spdMain.ActiveSheet.Cells(e.Row, 4).Text.Trim, CInt(Me.spdMain.ActiveSheet.Cells(e.Row, 3).Text))
                    ' A negative result means loading failed or was cancelled; the Get* function
                    ' has already shown any message, and Exit Sub still runs Finally, which closes
                    ' the progress form.
                    If nRtn < 0 Then
                        'ノードが選択できない場合
                        Exit Sub
                    Else
                        nRtn = ShowDataTrace(Me.spdMain.ActiveSheet.Cells(e.Row, 13).Text)
                        If nRtn < 0 Then
                            Exit Sub
                        End If
                    End If
                End If


                ' If the direction is neither Trace_F nor Trace_B, both blocks are skipped and
                ' only the sheet switch below happens.
                If MDL_LZ15_Main.m_Joken.Tuiseki = MDL_LZ15_Main.enmTuiseki.Trace_B Then
                    ' The trailing 1 is passed through GetTraceB to FncGetSqlTraceB as its
                    ' PI_ZaikoFl argument.
                    nRtn = GetTraceB(Me.spdMain.ActiveSheet.Cells(e.Row, 4).Text.Trim, CInt(Me.spdMain.ActiveSheet.Cells(e.Row, 6).Text), 1)
                    If nRtn < 0 Then
                        'ノードが選択できない場合
                        Exit Sub
                    Else
                        nRtn = ShowDataTrace(Me.spdMain.ActiveSheet.Cells(e.Row, 13).Text)
                        If nRtn < 0 Then
                            Exit Sub
                        End If
                    End If
                End If


                'Traceシートを表示
                Me.spdMain.ActiveSheetIndex = Me.spdMain.Sheets.Count - 1

                Call FK01.FK01_FncToTopGamen(Me.Handle, strErr)

                'カーソルをビジー状態を解除
                MDL_LZ15_Main.m_frmSyori.Close()
                MDL_LZ15_Main.m_frmSyori = Nothing

                Exit Sub
            ElseIf e.Column = 9 AndAlso Me.spdMain.ActiveSheet.Cells(e.Row, 2).Text = "A13" Then


                'カーソルをビジー状態にする
                MDL_LZ15_Main.m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
                MDL_LZ15_Main.m_frmSyori.SetBarValue(1, 0, 0)

                ' Column 0 holds the number that is passed to the production query, converted with
                ' CInt; a non-numeric cell throws and is reported by the Catch block.
                nRtn = GetPrdData(CInt(Me.spdMain.ActiveSheet.Cells(e.Row, 0).Text))
                If nRtn < 0 Then
                    'ノードが選択できない場合
                    Exit Sub
                Else
                    nRtn = ShowDataTrace(Me.spdMain.ActiveSheet.Cells(e.Row, 13).Text)
                    If nRtn < 0 Then
                        Exit Sub
                    End If
                End If
                'Traceシートを表示
                Me.spdMain.ActiveSheetIndex = Me.spdMain.Sheets.Count - 1

                Call FK01.FK01_FncToTopGamen(Me.Handle, strErr)

                'カーソルをビジー状態を解除
                MDL_LZ15_Main.m_frmSyori.Close()
                MDL_LZ15_Main.m_frmSyori = Nothing

                Exit Sub
            End If


            ' 加工したセルが即時修正テキストである場合、次の処理を行う。
            If (Not (MDL_LZ15_Main.m_Joken.Tuiseki = MDL_LZ15_Main.enmTuiseki.Trace_FE) And e.Column = 5) Then
                Using frm As New FRM_LZ15_002(Me.spdMain.ActiveSheet.Cells(e.Row, 5).Text.Trim, CInt(Me.spdMain.ActiveSheet.Cells(e.Row, 6).Value))
                    If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                        Exit Sub
                    End If
                End Using
            End If

            '即時修正ダブルクリック処理 呼出処理
            Dim strPgId As String               '起動PGID
            Dim strPgNm As String               '起動PG名
            Dim strExePath As String            '起動EXEパス (仕入変更と仕入変更照会で異なるパス)
            Dim strJoken As String

            ' Column 1 holds the slip category code, which picks the program to launch. Each case
            ' needs either edit or inquiry permission for its category; without both, the handler
            ' exits quietly.
            Select Case Me.spdMain.ActiveSheet.Cells(e.Row, 1).Text
                Case "5"                                '売上伝票区分
                    If (Not (FK01.FK01_Kengen_CanEdit(m_nKyokaKbn_Uri) Or FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_Uri))) Then Exit Sub

                    strPgId = C_URI_PGID
                    strPgNm = "売上入力"
                    strExePath = Me.m_exePath_Uri

                Case "1"                                '仕入伝票区分
                    If (Not (FK01.FK01_Kengen_CanEdit(m_nKyokaKbn_Sir) Or FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_Sir))) Then Exit Sub

                    strPgId = C_SIR_PGID                                                        '起動PGIDをセット
                    strPgNm = "仕入入力"                                                        '起動PG名
                    strExePath = Me.m_exePath_Sir

                Case "7"                                '入出庫伝票区分
                    If (Not (FK01.FK01_Kengen_CanEdit(m_nKyokaKbn_Nsk) Or FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_Nsk))) Then Exit Sub

                    strPgId = C_NSK_PGID
                    strPgNm = "入出庫入力"
                    strExePath = Me.m_exePath_Nsk


                Case "D"
                    If (Not (FK01.FK01_Kengen_CanEdit(m_nKyokaKbn_Cut) Or FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_Cut))) Then Exit Sub

                    strPgId = C_CUT_PGID
                    strPgNm = "切断入力"
                    strExePath = Me.m_exePath_Cut

                Case "K"
                    If (Not (FK01.FK01_Kengen_CanEdit(m_nKyokaKbn_Mac) Or FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_Mac))) Then Exit Sub

                    strPgId = C_MAC_PGID
                    strPgNm = "加工入力"
                    strExePath = Me.m_exePath_Mac


                ' Any code not listed, including an empty cell, falls back to the production entry
                ' program.
                Case Else
                    If (Not (FK01.FK01_Kengen_CanEdit(m_nKyokaKbn_Prd) Or FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_Prd))) Then Exit Sub

                    strPgId = C_PRD_PGID
                    strPgNm = "生産入力"
                    strExePath = Me.m_exePath_Prd

            End Select

            '生産管理番号のセット
            Dim strNo As String
            strNo = Me.spdMain.ActiveSheet.Cells(e.Row, 0).Text
            ' An empty or "0" number in column 0 means there is nothing to open, so the launch is
            ' skipped.
            If strNo = "" Or strNo = "0" Then Exit Sub

            ' The form stays disabled with a wait cursor until Finally restores it, whichever way
            ' the handler exits.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '引数をセット
            '企業コード Space 担当者コード Space 端末番号 SPACE 端末名 Space モード Space 即時修正 Space 生産管理番号
            '行の明細から引数の設定を行う
            strJoken = FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName _
                        & " 0 即時修正 " _
                        & strNo

            'プログラムの二重起動をチェックする
            nRtn = FK01.FK01_FncCheckHyojiPG(strPgId, nFunHandle, strErr)
            ' A negative result aborts without a message of its own; strErr, if the check filled
            ' it, is shown by Finally.
            If nRtn < 0 Then
                Exit Sub
            End If

            'プログラムの二重起動をを確認する
            If nRtn = C_DSN_COLS_FE Then
                MessageBox.Show(strPgNm & "は表示中です。先に閉じてください", _
                                C_XLS_SHEET_NM, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            '多重に設定されていない場合エントリー(入力状態)に設定する
            Dim strParentTNm As String = ""
            Dim strParentPgNm As String = ""

            nRtn = FK01.FK01_FncEntry_PGID(strPgId, strParentTNm, strParentPgNm, strErr, False)
            ' 0 means the entry was registered. A positive value means another terminal holds it,
            ' and the message is built here and shown by Finally. A negative value exits with
            ' whatever strErr the call left.
            If nRtn = 0 Then
                'OK
            ElseIf nRtn > 0 Then
                strErr = "他の端末で 『" & strParentPgNm & "』 が起動されているため、" & vbCrLf _
                            & "この端末で 『" & strPgNm & "』 を起動することはできません。"
                Exit Sub
            Else
                Exit Sub
            End If

            '起動処理
            If (Process.Start(strExePath, strJoken) Is Nothing) Then
                strErr = "プログラムの起動に失敗しました。" & vbCrLf & strErr
                Exit Sub

            Else
                '起動したPGのハンドルを待機する
                Dim nWaitCnt = 0
                ' Polls every 100 ms while ReadPgHandle returns 15. nWaitCnt exceeds 50 on the
                ' 51st such result, so the wait stops after about 5.1 seconds. Any other result
                ' ends the wait at once.
                Do
                    System.Threading.Thread.Sleep(100)  ' (100ミリ秒待ち)
                    nRtn = ReadPgHandle(strPgId, strErr)
                    If (nRtn <> 15) Then
                        Exit Do
                    Else
                        nWaitCnt = nWaitCnt + 1             'タイムアウト処理
                        If nWaitCnt > 50 Then
                            Exit Do
                        End If
                    End If
                Loop

            End If
            '起動処理 End

        Catch exc As Exception

            '例外が発生した時の処理
            Dim st As New StackTrace()
            ' Frame 0 of a StackTrace created here is the current method, so the message names
            ' this class and handler.
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = exc.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        Finally
            '終了処理
            If MDL_LZ15_Main.m_frmSyori IsNot Nothing Then
                MDL_LZ15_Main.m_frmSyori.Close()
                MDL_LZ15_Main.m_frmSyori = Nothing
            End If
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            'エラーメッセージ
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, _
                            Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub
#End Region

#Region "候補項目リストの値変える"
    ''' <summary>
    ''' FncG_14_001の代わりの改版バージョン
    ''' </summary>
    ''' <param name="PI_SoukoCd">PI_SoukoCd</param>
    ''' <param name="PI_LotRenban">PI_LotRenban</param>
    ''' <returns>Integer</returns>
    ''' <remarks>FncG_14_001の代わりの改版バージョン</remarks>
    Private Function GetTraceF(Optional ByVal PI_SoukoCd As String = "", Optional ByVal PI_LotRenban As Integer = Nothing) As Integer

        Dim strErr As String = ""
        ' -255 is the failure result and stays unless every step succeeds; callers only test for a
        ' negative value.
        Dim nRtn As Integer = -255

        Try

            ' Expects the progress form to exist already; the caller creates m_frmSyori before
            ' calling.
            MDL_LZ15_Main.m_frmSyori.SetBarValue(1, 0, 0)

            ' The previous trace DataSet is released before a new one is built, so m_ds only ever
            ' holds the latest result.
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            'ワークの作成
            If FncSetJoken(PI_SoukoCd, PI_LotRenban) <> 0 Then
                ' GoTo out of the Try still runs Finally; strErr is empty on this path, so no
                ' message is shown here.
                GoTo PROC_EXIT
            End If

            'データ読み込み
            '複数テーブル格納用DataSet
            m_ds = New DataSet()
            '一括でのデータ読み込み
            If MDL_LZ15_001.FncGetSqlTraceF(m_ds, strErr) <> 0 Then
                GoTo PROC_EXIT
            End If

            MDL_LZ15_Main.m_frmSyori.CountUp(1)
            ' DoEvents lets the progress form handle a Cancel click before CancelClicked is read.
            Application.DoEvents()
            If MDL_LZ15_Main.m_frmSyori.CancelClicked Then
                ' Cancelling counts as failure: nRtn stays -255 and this text is shown by Finally.
                strErr = "処理を中止しました。"
                GoTo PROC_EXIT
            End If

            'OK
            nRtn = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        Finally
            If (strErr <> "") Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, _
                            Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
PROC_EXIT:
        ' The label sits after End Try, so both the normal path and every GoTo return nRtn from
        ' here.
        GetTraceF = nRtn

    End Function

    ''' <summary>
    ''' Loads the Trace_FE data into m_dt instead of m_ds. The lot number comes from lblFukumu
    ''' through CInt, and a non-numeric label throws and is reported as an exception.
    ''' </summary>
    Private Function GetTraceFE() As Integer
        Dim strErr As String = ""
        Dim nRtn As Integer = -255

        Try
            MDL_LZ15_Main.m_frmSyori.SetBarValue(1, 0, 0)

            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            m_dt = New DataTable()

            If MDL_LZ15_001.FncGetSqlTraceFE(CInt(Me.lblFukumu.Text), m_dt, strErr) <> 0 Then
                GoTo PROC_EXIT
            End If

            MDL_LZ15_Main.m_frmSyori.CountUp(1)
            Application.DoEvents()
            If MDL_LZ15_Main.m_frmSyori.CancelClicked Then
                strErr = "処理を中止しました。"
                GoTo PROC_EXIT
            End If

            'OK
            nRtn = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        Finally
            If (strErr <> "") Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, _
                            Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
PROC_EXIT:
        GetTraceFE = nRtn
    End Function

    ''' <summary>
    ''' Same sequence as GetTraceF, except the backward query also receives PI_ZaikoFl; omitted
    ''' optional integers arrive as 0.
    ''' </summary>
    Private Function GetTraceB(Optional ByVal PI_SoukoCd As String = "", Optional ByVal PI_LotRenban As Integer = Nothing, Optional ByVal PI_ZaikoFl As Integer = Nothing) As Integer

        Dim strErr As String = ""
        Dim nRtn As Integer = -255

        Try

            MDL_LZ15_Main.m_frmSyori.SetBarValue(1, 0, 0)

            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            'ワークの作成
            If FncSetJoken(PI_SoukoCd, PI_LotRenban) <> 0 Then
                GoTo PROC_EXIT
            End If

            'データ読み込み
            '複数テーブル格納用DataSet
            m_ds = New DataSet()
            '一括でのデータ読み込み
            If MDL_LZ15_001.FncGetSqlTraceB(PI_ZaikoFl, m_ds, strErr) <> 0 Then
                GoTo PROC_EXIT
            End If

            MDL_LZ15_Main.m_frmSyori.CountUp(1)
            Application.DoEvents()
            If MDL_LZ15_Main.m_frmSyori.CancelClicked Then
                strErr = "処理を中止しました。"
                GoTo PROC_EXIT
            End If

            'OK
            nRtn = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        Finally
            If (strErr <> "") Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, _
                            Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
PROC_EXIT:
        GetTraceB = nRtn
    End Function

#End Region

#Region "UC側呼び出し処理 Function GetTraceTree"
    ''' <summary>UC側呼び出し処理-追跡トレース</summary>
    ''' <param name="PI_LotRenban">LOT連番</param>
    ''' <param name="PI_TreeView">TreeView</param>
    ''' <returns>状態値  0:OK  その他:エラー/警告/例外</returns>
    ''' <remarks>追跡トレースのツリーを表示する。</remarks>
    Private Function GetTraceTree(ByVal PI_LotRenban As Integer, ByVal PI_TreeView As TreeView) As Integer
        Dim strErr As String = ""
        Dim nRtn As Integer = -255

        Try

            ' The tree is cleared before the query, so a failed load leaves it empty.
            PI_TreeView.Nodes.Clear()

            '複数テーブル格納用DataSet
            Dim ds As New DataSet()
            '一括でのデータ読み込み
            If MDL_LZ15_001.FncGetSqlTraceTree(PI_LotRenban, ds, strErr) <> 0 Then
                GoTo PROC_EXIT
            End If

            m_dtMain = New DataTable

            ' Works on a copy of the first result table, because CreateTreeView removes rows from
            ' m_dtMain as it places them.
            m_dtMain = ds.Tables(0).Copy

            ' The chain state and the three parallel lists must be reset before each build.
            ' CreateTreeView treats empty lists as the signal to create the root node.
            m_TempLotRenban = 0
            m_TempBnrDataNo = ""
            m_TempDenkuCd = ""
            m_ListNodeText = New List(Of String)
            m_ListLotRenban = New List(Of Integer)
            m_ListbnrDataNo = New List(Of String)

            CreateTreeView(PI_TreeView)
            ' The tree is coloured and selected only when at least one node exists and every row
            ' has been placed; otherwise the function returns -255.
            If PI_TreeView.Nodes.Count = 0 OrElse m_dtMain.Rows.Count <> 0 Then
                GoTo PROC_EXIT
            End If

            'ツリー展開
            PI_TreeView.ExpandAll()


            For Each m_Node In GetAllNodes(PI_TreeView.Nodes)

                ' Node Name keys are "DEN_BNR_CD,DATA_NO,NODE_COLLAR,LOT_RENBAN", so index 2 is
                ' the colour flag. For example, "A,10,1,55" is drawn in blue.
                If m_Node.Name <> "" AndAlso CInt(m_Node.Name.Split(","c)(2)) = 1 Then

                    m_Node.ForeColor = Color.Blue
                End If
            Next


            For Each m_Node In GetAllNodes(PI_TreeView.Nodes)

                ' Index 3 of the key is the lot number. The first node whose lot number matches
                ' lblFukumu becomes the selected node.
                If m_Node.Name <> "" AndAlso CInt(m_Node.Name.Split(","c)(3)) = CInt(Me.lblFukumu.Text) Then
                    '選択中のノードをセット
                    PI_TreeView.SelectedNode = m_Node
                    Exit For
                End If
            Next

            '正常時
            nRtn = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        Finally
            If (strErr <> "") Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, _
                            Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

PROC_EXIT:
        GetTraceTree = nRtn
    End Function
    ''' <summary>
    ''' Builds the tree by consuming m_dtMain. It takes the first remaining row as the start of a
    ''' chain, then keeps attaching rows linked to the previous one by BNR_DATA_NO, or failing that
    ''' by LOT_RENBAN. When no row links, it calls itself to start the next chain. m_Node is the
    ''' shared insertion point that each new node is added under.
    ''' </summary>
    Private Sub CreateTreeView(ByVal PI_TreeView As TreeView)
        Dim strToolTip As String = ""
        Dim nIndex As Integer = -1
        Dim strErr As String = ""
        Dim dr As DataRow
        Dim bFlg As Boolean = False
        Dim nCnt As Integer

        Try


            ' Rows(0) throws when m_dtMain is empty; the Catch block turns that into a message.
            dr = m_dtMain.Rows(0)

            ' Empty lists mean this is the first call of a build, so a root node labelled with the
            ' lot number and lot sequence is created.
            If m_ListNodeText.Count = 0 Then
                '起点データ
                PI_TreeView.Nodes.Add("LOT：" & CStr(dr("LOT_NO")) & "(" & CStr(dr("LOT_RENBAN")) & ")")
                m_Node = PI_TreeView.Nodes(0)
            Else
                ' For later chains, the parent is the node already recorded for the same
                ' BNR_DATA_NO, or failing that for the same LOT_RENBAN. The three lists share
                ' indexes, so the index found gives that node's text.
                nIndex = m_ListbnrDataNo.IndexOf(CStr(dr("BNR_DATA_NO")))
                If nIndex = -1 Then
                    nIndex = m_ListLotRenban.IndexOf(CInt(dr("LOT_RENBAN")))
                End If

                If nIndex <> -1 Then
                    For Each m_Node In GetAllNodes(PI_TreeView.Nodes)

                        ' Exit For leaves the loop variable m_Node on the matching node, which
                        ' makes it the insertion point.
                        If m_Node.Text = m_ListNodeText(nIndex) Then
                            '選択中のノードをセット
                            Exit For
                        End If
                    Next

                End If

            End If

            ' Remembers the row just placed; the While loop below looks for the next row linked to
            ' these values.
            m_TempBnrDataNo = CStr(dr("BNR_DATA_NO"))
            m_TempDenkuCd = CStr(dr("DENKU_CD"))
            m_TempLotRenban = CInt(dr("LOT_RENBAN"))

            ' Builds the display text. DEN_NO is padded to 9 digits and MEI_SEQ to 3, so "123" and
            ' "5" become "000000123[005]".
            strToolTip = "【" & CStr(dr("DEN_BNR_NM")) & "】" _
                            & " " & CStr(dr("DENKU_RM")) _
                            & " " & CStr(dr("DEN_NO")).PadLeft(9, "0"c) & "[" & CStr(dr("MEI_SEQ")).PadLeft(3, "0"c) & "]" _
                            & " LOT:" & CStr(dr("LOT_NO")) & "(" & CStr(dr("LOT_RENBAN")) & ")" & CStr(dr("HIN_RM")).Trim _
                            & " " & MakeSunpouMoji(dr)

            ' TreeNodeCollection.Add(key, text): the comma-joined key becomes the node Name parsed
            ' in GetTraceTree, and the built string becomes the visible Text.
            m_Node.Nodes.Add(CStr(dr("DEN_BNR_CD")) & "," & CStr(dr("DATA_NO")) & "," & CStr(dr("NODE_COLLAR")) _
                                & "," & CStr(dr("LOT_RENBAN")), strToolTip)

            'Nodeがトランザクションテーブルの場合、追加したノードをセットする
            If CInt(dr("NODE_FL")) = 1 Then

                For Each m_Node In GetAllNodes(PI_TreeView.Nodes)

                    If m_Node.Text = strToolTip Then
                        '選択中のノードをセット
                        Exit For
                    End If
                Next

            End If
            ' The three lists are appended together so that one index refers to the same node in
            ' all of them.
            m_ListbnrDataNo.Add(CStr(dr("BNR_DATA_NO")))
            m_ListLotRenban.Add(CInt(dr("LOT_RENBAN")))
            m_ListNodeText.Add(strToolTip)
            ' Each placed row is removed, so the While loop ends once every row has been used.
            m_dtMain.Rows.RemoveAt(0)

            While m_dtMain.Rows.Count <> 0

                bFlg = False
                '一致する連番を探す。
                For nCnt = 0 To m_dtMain.Rows.Count - 1
                    ' First pass: look for a row with the same BNR_DATA_NO as the previous one.
                    ' With the same DENKU_CD, the insertion point moves back to the node recorded
                    ' for that lot number or data number.
                    If m_TempBnrDataNo = CStr(m_dtMain.Rows(nCnt)("BNR_DATA_NO")) Then
                        dr = m_dtMain.Rows(nCnt)
                        bFlg = True
                        If m_TempDenkuCd = CStr(dr("DENKU_CD")) Then
                            nIndex = m_ListLotRenban.IndexOf(CInt(dr("LOT_RENBAN")))
                            If nIndex = -1 Then
                                nIndex = m_ListbnrDataNo.IndexOf(CStr(dr("BNR_DATA_NO")))
                            End If
                            If nIndex <> -1 Then
                                strToolTip = m_ListNodeText(nIndex)
                            End If
                            For Each m_Node In GetAllNodes(PI_TreeView.Nodes)

                                If m_Node.Text = strToolTip Then
                                    '選択中のノードをセット
                                    Exit For
                                End If
                            Next
                        End If

                        ' For any code other than K14, the row is taken as it is. For K14, the
                        ' insertion point is found again, this time by data number first and lot
                        ' number second.
                        If CStr(dr("DENKU_CD")) <> "K14" Then
                            Exit For
                        End If

                        nIndex = m_ListbnrDataNo.IndexOf(CStr(dr("BNR_DATA_NO")))
                        If nIndex = -1 Then
                            nIndex = m_ListLotRenban.IndexOf(CInt(dr("LOT_RENBAN")))
                        End If

                        If nIndex <> -1 Then
                            strToolTip = m_ListNodeText(nIndex)
                        End If
                        For Each m_Node In GetAllNodes(PI_TreeView.Nodes)

                            If m_Node.Text = strToolTip Then
                                '選択中のノードをセット
                                Exit For
                            End If
                        Next

                        Exit For
                    End If
                Next

                ' Second pass, used only when no data number matched: the first row with the same
                ' LOT_RENBAN as the previous one.
                If bFlg = False Then
                    '一致する連番を探す。
                    For nCnt = 0 To m_dtMain.Rows.Count - 1
                        If m_TempLotRenban = CInt(m_dtMain.Rows(nCnt)("LOT_RENBAN")) Then
                            dr = m_dtMain.Rows(nCnt)
                            bFlg = True
                            Exit For
                        End If
                    Next
                End If


                ' A linked row was found; it becomes the new previous row and is added under
                ' m_Node with the same text and key format as above.
                If bFlg = True Then
                    m_TempBnrDataNo = CStr(dr("BNR_DATA_NO"))
                    m_TempDenkuCd = CStr(dr("DENKU_CD"))
                    m_TempLotRenban = CInt(dr("LOT_RENBAN"))
                    strToolTip = "【" & CStr(dr("DEN_BNR_NM")) & "】" _
                                    & " " & CStr(dr("DENKU_RM")) _
                                    & " " & CStr(dr("DEN_NO")).PadLeft(9, "0"c) & "[" & CStr(dr("MEI_SEQ")).PadLeft(3, "0"c) & "]" _
                                    & " LOT:" & CStr(dr("LOT_NO")) & "(" & CStr(dr("LOT_RENBAN")) & ")" & CStr(dr("HIN_RM")).Trim _
                                    & " " & MakeSunpouMoji(dr)

                    m_Node.Nodes.Add(CStr(dr("DEN_BNR_CD")) & "," & CStr(dr("DATA_NO")) & "," & CStr(dr("NODE_COLLAR")) _
                                        & "," & CStr(dr("LOT_RENBAN")), strToolTip)

                    m_ListbnrDataNo.Add(CStr(dr("BNR_DATA_NO")))
                    m_ListLotRenban.Add(CInt(dr("LOT_RENBAN")))
                    m_ListNodeText.Add(strToolTip)
                    'Nodeがトランザクションテーブルの場合、追加したノードをセットする
                    If CInt(dr("NODE_FL")) = 1 Then

                        For Each m_Node In GetAllNodes(PI_TreeView.Nodes)

                            If m_Node.Text = strToolTip Then
                                '選択中のノードをセット
                                Exit For
                            End If
                        Next

                    End If
                    bFlg = True
                    ' nCnt still points at the chosen row, because both searches leave the loop
                    ' with Exit For at the match.
                    m_dtMain.Rows.RemoveAt(nCnt)
                Else
                    ' No row links to the chain, so a recursive call starts a new chain from the
                    ' next first row and finishes the remaining rows. Exit While stops this level
                    ' from scanning again.
                    CreateTreeView(PI_TreeView)
                    Exit While
                End If
            End While
        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        Finally
            If (strErr <> "") Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, _
                            Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Returns every node in depth-first order, each parent before its children. The result is a
    ''' separate list, so callers can reassign m_Node while looping over it.
    ''' </summary>
    Private Function GetAllNodes(ByVal Nodes As TreeNodeCollection) As ArrayList
        Dim nodeList As New ArrayList
        For Each n As TreeNode In Nodes
            nodeList.Add(n)
            ' Recursion only goes into nodes that have direct children, for example root, child,
            ' grandchild, then the next child.
            If n.GetNodeCount(False) > 0 Then
                nodeList.AddRange(GetAllNodes(n.Nodes))
            End If
        Next
        Return nodeList
    End Function

#End Region

End Class
