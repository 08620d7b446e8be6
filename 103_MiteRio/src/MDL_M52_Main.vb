''' <summary>
''' Holds the M52 product program's shared state and its entry point. Main lets only one copy run,
''' initializes FK01 under program ID M52, logs the start, runs FRM_M52_001, finalizes FK01 and at
''' the end shows any collected message. FRM_M52_ItiranCol builds its check list from
''' m_itiranColList and writes the Col numbers of hidden columns back to m_itiranColSelect.
''' </summary>
Module MDL_M52_Main
    Public Const C_MSGBOX_TITLE As String = "商品登録"
    Public Const C_PG_ID As String = "M52"
    Private m_mutex As System.Threading.Mutex

    Public m_clsHin As CLS_M52_Hin                                         '商品クラス

    '権限
    Public m_kengenHyj As Boolean
    Public m_kengenAdd As Boolean
    Public m_kengenEdt As Boolean
    Public m_kengenDel As Boolean
    Public m_kengenPrn As Boolean

    '一覧表示項目（選択できる列・初めから非表示の列・利用者が非表示にした列番号）
    Public m_itiranColList As List(Of typItiranItem)
    Public m_itiranColHyojiOff As List(Of typItiranItem)
    ''' <summary>
    ''' Holds Col values, not list positions; Nothing is read as no hidden columns.
    ''' </summary>
    Public m_itiranColSelect As List(Of Integer)

    '選択リスト（区分値と名称）
    Public m_listSurKanriKbn As New List(Of MstDef.gtypValList)
    Public m_listJurHsuFl As New List(Of MstDef.gtypValList)
    Public m_listKngHsuFl As New List(Of MstDef.gtypValList)
    Public m_listKakerituYouhi As New List(Of MstDef.gtypValList)
    Public m_listZaikoYouhi As New List(Of MstDef.gtypValList)
    Public m_listTanaHou As New List(Of MstDef.gtypValList)
    Public m_listGenkaHou As New List(Of MstDef.gtypValList)
    Public m_listYoteiSurYouhi As New List(Of MstDef.gtypValList)
    Public m_listLotFl As New List(Of MstDef.gtypValList)
    Public m_listSiyoKbn As New List(Of MstDef.gtypValList)
    Public m_listKazeiUri As New List(Of MstDef.gtypValList)
    Public m_listKazeiSir As New List(Of MstDef.gtypValList)
    Public m_listHinSyuHtu As New List(Of MstDef.gtypValList)
    Public m_listHinSyuSir As New List(Of MstDef.gtypValList)
    Public m_listHinSyuJyu As New List(Of MstDef.gtypValList)
    Public m_listHinSyuUri As New List(Of MstDef.gtypValList)
    Public m_listHinSyuNsk As New List(Of MstDef.gtypValList)
    Public m_listHinSyuPrd As New List(Of MstDef.gtypValList)

    ''' <summary>一覧表示項目（一覧の列番号と見出し）</summary>
    Public Structure typItiranItem
        Public Col As Integer
        Public Nm As String
        Public Sub Initialize(ByVal PI_Col As Integer, ByVal PI_Nm As String)
            Col = PI_Col
            Nm = PI_Nm
        End Sub
    End Structure

    <STAThread()> Sub Main()
        Dim msg As String = "", owns As Boolean = False
        Try
            ' Backslashes are removed from the executable path because a backslash in a mutex name
            ' is read as a namespace prefix; using the full path lets copies in different folders
            ' run side by side.
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A zero timeout returns at once; Exit Try still runs Finally, but owns stays False,
            ' so the mutex held by the other copy is not released.
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Try
            End If
            owns = True
            Application.EnableVisualStyles() : Application.SetCompatibleTextRenderingDefault(False)
            FK01.gstrPgID = C_PG_ID
            ' A nonzero result skips the form; whatever FK01_Initialize leaves in msg is shown by
            ' Finally.
            If FK01.FK01_Initialize(True, msg) <> 0 Then Exit Try
            FK01.FK01_WriteOpeLog("起動", "")
            Using f As New FRM_M52_001
                If f.DialogResult <> DialogResult.Abort Then Application.Run(f)
            End Using
            ' Reached only on the normal path, not after a failed initialize or an exception.
            FK01.FK01_Finalize()
        Catch ex As Exception
            msg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If owns Then m_mutex.ReleaseMutex()
        End Try
    End Sub
End Module
