Option Explicit On

Imports System.Threading

''' <summary>
''' Holds the program entry point, which shows FRM_LU42_001 under a single-instance mutex, plus
''' GetData, which folds ordered voucher detail rows into a summary table with subtotal rows, and
''' OutputCsv, which writes that table to a file.
''' </summary>
Module MDL_LU42_Main

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Public Const C_MSGBOX_TITLE As String = "合計集計表"
    Public Const C_PG_ID As String = "LU42"

    '==========================================================================================
    '   変数定義
    '==========================================================================================
    Private m_mutex As Mutex

    ''' <summary>出力条件（FRM_LU42_002、MDL_LU42_001が読み書きする）</summary>
    Public m_joken As MDL_LU42_001.Joken
    ''' <summary>選択中の条件の管理番号（0=新規）</summary>
    Public m_jokenNo As Integer = 0

    '==========================================================================================
    '''   <summary>
    '''   メイン
    '''   </summary>
    '==========================================================================================
    <STAThread()>
    Sub Main()
        Dim SbMsgErr As String = ""
        Dim bMutex As Boolean = False

        Try
            ' The mutex name is the folder path and executable name with every backslash removed,
            ' because a backslash in a mutex name is read as a namespace separator. Copies started
            ' from the same folder therefore share one mutex.
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", ""))      '2重起動禁止
            ' A timeout of 0 returns at once; False means another process already owns the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' bMutex is still False here, so Finally does not release a mutex this process
                ' never acquired.
                Exit Try
            End If
            ' Set only after ownership is confirmed, because ReleaseMutex throws when the calling
            ' thread does not own the mutex.
            bMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, SbMsgErr) <> 0 Then
                ' Finally still runs after this exit and shows SbMsgErr if it is no longer empty.
                Exit Try
            End If

            FK01_WriteOpeLog("起動", "")

            Using cform As New FRM_LU42_001
                ' A form whose DialogResult is already Abort before Run is disposed without ever
                ' being shown.
                If cform.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(cform)
                End If
            End Using

            ' Runs only on the normal path, not after an initialization failure or an exception.
            FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is Main itself, so the message names Main rather than
            ' the method that threw.
            SbMsgErr = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) _
                          + New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If SbMsgErr <> "" Then
                MessageBox.Show(SbMsgErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bMutex Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

    ''' <summary>m_jokenの条件で伝票明細を集計し、集計表（集計キー＋出力項目、計の行）を作る</summary>
    ''' <returns>0=OK、1=該当データなし、-255=エラー</returns>
    Public Function GetData(ByRef PO_Dt As DataTable, ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless the code reaches the point that sets 1 or 0.
        Dim RtnCode As Integer = -255
        Dim ds As New DataSet
        Try
            PO_ErrMsg = ""
            Dim Sel As String = ""
            Dim Joins As String = ""
            Dim From As String = ""
            ' Each key column expression ends with ", ", and its joins are collected in Joins. The
            ' dangling comma left after the last column is closed off by DUMMY_COL in the SELECT.
            For i As Integer = 0 To C_SYUKEI_MAX - 1
                Select Case m_joken.TaisyoDen
                    Case enmDenpyo.Jyu : Sel &= MakeSql_SyukeiCol_Jyu(i) & ", " : MakeSql_JoinTbl_Jyu(i, Joins)
                    Case enmDenpyo.Uri : Sel &= MakeSql_SyukeiCol_Uri(i) & ", " : MakeSql_JoinTbl_Uri(i, Joins)
                    Case enmDenpyo.Htu : Sel &= MakeSql_SyukeiCol_Htu(i) & ", " : MakeSql_JoinTbl_Htu(i, Joins)
                    Case enmDenpyo.Sir : Sel &= MakeSql_SyukeiCol_Sir(i) & ", " : MakeSql_JoinTbl_Sir(i, Joins)
                End Select
            Next
            ' Each output column gets its list index i as an alias suffix; the renaming step below
            ' depends on this.
            For i As Integer = 0 To m_joken.OutputItem.Count - 1
                Select Case m_joken.TaisyoDen
                    Case enmDenpyo.Jyu : Sel &= MakeSql_OutputCol_Jyu(m_joken.OutputItem(i), i.ToString) & ", "
                    Case enmDenpyo.Uri : Sel &= MakeSql_OutputCol_Uri(m_joken.OutputItem(i), i.ToString) & ", "
                    Case enmDenpyo.Htu : Sel &= MakeSql_OutputCol_Htu(m_joken.OutputItem(i), i.ToString) & ", "
                    Case enmDenpyo.Sir : Sel &= MakeSql_OutputCol_Sir(m_joken.OutputItem(i), i.ToString) & ", "
                End Select
            Next
            ' Order and purchase-order vouchers add one extra join that the other two voucher
            ' types do not have.
            Select Case m_joken.TaisyoDen
                Case enmDenpyo.Jyu
                    From = "D06_JYU_HD AS H INNER JOIN D07_JYU_BD AS B ON B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = H.KAISYA_CD " & _
                           "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = H.KAISYA_CD " & vbCrLf & MakeSql_JoinTbl_UriSumi()
                Case enmDenpyo.Uri
                    From = "D11_URI_HD AS H INNER JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = H.KAISYA_CD " & _
                           "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = H.KAISYA_CD "
                Case enmDenpyo.Htu
                    From = "D21_HTU_HD AS H INNER JOIN D22_HTU_BD AS B ON B.HDATA_NO = H.HDATA_NO AND B.KAISYA_CD = H.KAISYA_CD " & _
                           "LEFT JOIN M42_SIRSK AS SK ON SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = H.KAISYA_CD " & vbCrLf & MakeSql_JoinTbl_SirSumi()
                Case enmDenpyo.Sir
                    From = "D31_SIR_HD AS H INNER JOIN D32_SIR_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = H.KAISYA_CD " & _
                           "LEFT JOIN M42_SIRSK AS SK ON SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = H.KAISYA_CD "
            End Select
            From &= vbCrLf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = B.KAISYA_CD " & _
                    "LEFT JOIN C06_DENKU AS DN ON DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = B.KAISYA_CD " & vbCrLf & Joins

            Dim Sql As New System.Text.StringBuilder
            Sql.AppendLine("SELECT " & Sel & " 0 AS DUMMY_COL FROM " & From)
            ' The text from MakeJokenSQL sits directly before the company condition, so it must be
            ' empty or end in a connective. The company code is passed as a parameter.
            Sql.AppendLine(" WHERE " & MakeJokenSQL(m_joken) & " H.KAISYA_CD = @KAISYA_CD ")
            ' The grouping loop below needs this order. It puts rows with the same four keys next
            ' to each other, and keeps each SYUKEI_CD1 in one run.
            Sql.AppendLine(" ORDER BY SYUKEI_CD1, SYUKEI_CD2, SYUKEI_CD3, SYUKEI_CD4 ")
            Dim prm() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd)}
            Dim Ret As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(Sql.ToString, ds, "", prm)
            ' GoTo leaves the Try, but Finally still runs and disposes ds.
            If Ret < 0 Then
                PO_ErrMsg = "データの取得に失敗しました。"
                GoTo EXIT_FUNC
            ElseIf Ret = Com01Def.Com01Err.Inv Then
                RtnCode = 1
                GoTo EXIT_FUNC
            End If

            '出力表：KEI_FL、集計キー、出力項目
            PO_Dt = New DataTable
            PO_Dt.Columns.Add("KEI_FL", GetType(Integer))
            For k As Integer = 1 To C_SYUKEI_MAX
                PO_Dt.Columns.Add("SYUKEI_CD" & k, GetType(String))
                PO_Dt.Columns.Add("SYUKEI_NM" & k, GetType(String))
            Next
            For Each nm As String In m_joken.OutputItem
                ' Output columns are named after the items themselves. Two items with the same
                ' name would make Columns.Add throw.
                PO_Dt.Columns.Add(nm, GetType(Decimal))
            Next

            '明細の列名を出力項目名にそろえる（OUTPUT_n → 項目名）
            Dim src As DataTable = ds.Tables(0)
            For i As Integer = 0 To m_joken.OutputItem.Count - 1
                ' Renaming OUTPUT_i to the item name gives the source rows the same column names
                ' as PO_Dt.
                If src.Columns.Contains("OUTPUT_" & i) Then src.Columns("OUTPUT_" & i).ColumnName = m_joken.OutputItem(i)
            Next

            '同じキーの明細を1行に集約し、集計キー１の計と総合計を付ける
            Dim Line As New GoukeiStruct, Kei1 As New GoukeiStruct, Total As New GoukeiStruct
            Total.Initialize("", "総合計")
            ' Nothing means no row has been read yet, so the first row never triggers a flush.
            Dim PrevKey As String = Nothing, PrevKey1 As String = Nothing
            Dim PrevRow As DataRow = Nothing
            For Each r As DataRow In src.Rows
                ' The tab keeps key parts apart. For example, "A"+"BC" and "AB"+"C" give different
                ' keys instead of the same "ABC".
                Dim Key As String = r("SYUKEI_CD1") & vbTab & r("SYUKEI_CD2") & vbTab & r("SYUKEI_CD3") & vbTab & r("SYUKEI_CD4")
                If PrevKey IsNot Nothing AndAlso Key <> PrevKey Then
                    AddLine(PO_Dt, Line, PrevRow)
                    ' The finished line is added before its key-1 subtotal. With keys
                    ' (A,x),(A,y),(B,x), row 3 adds the A/y line, then the A subtotal, and then
                    ' starts B.
                    If m_joken.GokeiOn(0) AndAlso CStr(r("SYUKEI_CD1")) <> PrevKey1 Then AddKei(PO_Dt, Kei1, 1)
                End If
                If PrevKey Is Nothing OrElse Key <> PrevKey Then
                    ' Only keys 1 to 3 go into Line. AddLine takes key 4 from the group's last
                    ' source row.
                    Line.Initialize(r("SYUKEI_CD1"), r("SYUKEI_NM1"), r("SYUKEI_CD2"), r("SYUKEI_NM2"), r("SYUKEI_CD3"), r("SYUKEI_NM3"))
                    ' The key-1 accumulator is reset only when key 1 changes, so it spans every
                    ' line under that key.
                    If PrevKey1 Is Nothing OrElse CStr(r("SYUKEI_CD1")) <> PrevKey1 Then Kei1.Initialize(r("SYUKEI_CD1"), r("SYUKEI_NM1"))
                End If
                ' Every source row is added to the line, the key-1 subtotal and the grand total
                ' alike.
                Line.SetValueFromDataRow(r)
                Kei1.SetValueFromDataRow(r)
                Total.SetValueFromDataRow(r)
                PrevKey = Key : PrevKey1 = CStr(r("SYUKEI_CD1")) : PrevRow = r
            Next
            ' Flushes the last group, because no key change follows it.
            AddLine(PO_Dt, Line, PrevRow)
            If m_joken.GokeiOn(0) Then AddKei(PO_Dt, Kei1, 1)
            ' The grand total is always the final row, passed key number 0.
            AddKei(PO_Dt, Total, 0)

            RtnCode = 0
        Catch ex As Exception
            ' Frame 0 is GetData itself, so the message names this module and method.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & (New StackTrace).GetFrame(0).GetMethod.Name
        Finally
            ds.Dispose()
        End Try
EXIT_FUNC:
        Return RtnCode
    End Function

    ''' <summary>
    ''' Detail rows get KEI_FL 0 and pass -1 to SetDataRow. Key 4 is taken from the source row,
    ''' since every row in a group shares the same SYUKEI_CD4.
    ''' </summary>
    Private Sub AddLine(ByVal PO_Dt As DataTable, ByVal PI_Line As GoukeiStruct, ByVal PI_Src As DataRow)
        Dim dr As DataRow = PO_Dt.NewRow
        PI_Line.SetDataRow(-1, dr)
        dr("KEI_FL") = 0
        dr("SYUKEI_CD4") = PI_Src("SYUKEI_CD4")
        dr("SYUKEI_NM4") = PI_Src("SYUKEI_NM4")
        PO_Dt.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' PI_KeyNo is 1 for a key-1 subtotal and 0 for the grand total.
    ''' </summary>
    Private Sub AddKei(ByVal PO_Dt As DataTable, ByVal PI_Kei As GoukeiStruct, ByVal PI_KeyNo As Integer)
        Dim dr As DataRow = PO_Dt.NewRow
        PI_Kei.SetDataRow(PI_KeyNo, dr)
        PO_Dt.Rows.Add(dr)
    End Sub

    ''' <summary>集計表をCSVファイルに出力する</summary>
    Public Function OutputCsv(ByVal PI_Dt As DataTable, ByVal PI_Path As String, ByRef PO_ErrMsg As String) As Integer
        Try
            PO_ErrMsg = ""
            ' False overwrites any existing file. UTF8Encoding(True) writes a byte order mark at
            ' the start.
            Using sw As New IO.StreamWriter(PI_Path, False, New System.Text.UTF8Encoding(True))
                Dim cols As New List(Of String)
                For Each c As DataColumn In PI_Dt.Columns
                    ' KEI_FL is internal and is left out of the CSV.
                    If c.ColumnName <> "KEI_FL" Then cols.Add(c.ColumnName)
                Next
                sw.WriteLine(String.Join(",", cols.Select(Function(x) """" & x & """")))
                For Each r As DataRow In PI_Dt.Rows
                    ' Every value is quoted and any quote inside it is doubled, so 5"A becomes
                    ' "5""A". A DBNull value prints as an empty field.
                    sw.WriteLine(String.Join(",", cols.Select(Function(x) """" & Replace(r(x).ToString, """", """""") & """")))
                Next
            End Using
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            ' The Using block has already closed the file before this return.
            Return -255
        End Try
    End Function

End Module
