Option Explicit On

''' <summary>
''' 受注No別原価表 (LU51) の起動モジュール。
''' 画面の検索・帳票出力条件 (m_Joken) と処理中画面 (m_frmSyori) を持つ。
''' </summary>
Module MDL_LU51_Main
    Public Const C_MSGBOX_TITLE As String = "受注No別原価表"
    Public Const C_PG_ID As String = "LU51"

    Private m_mutex As System.Threading.Mutex

    ''' <summary>処理中画面 (FRM_LU51_001 の検索・出力で表示)</summary>
    Public m_frmSyori As FRM_COM09_001 = Nothing

    ''' <summary>画面上の検索・帳票出力条件 (FRM_LU51_002 の詳細条件を含む)</summary>
    Public m_Joken As MDL_LU51_001.Joken

    <STAThread()> Sub Main()
        Dim msg As String = ""
        Dim owns As Boolean = False
        Try
            ' The name joins the install folder, the assembly name and ".exe", then drops every
            ' backslash, so a second start from the same folder meets the held mutex.
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A zero timeout tests ownership without waiting; Exit Try jumps to Finally with msg
            ' empty, so only this warning shows.
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' Set only once the mutex is owned, so Finally releases it only in that case.
            owns = True
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            FK01.gstrPgID = C_PG_ID
            ' A non-zero result skips the form and FK01_Finalize, and any text the call left in
            ' msg is shown by Finally.
            If FK01.FK01_Initialize(True, msg) <> 0 Then Exit Try
            FK01.FK01_WriteOpeLog("起動", "")
            Using f As New FRM_LU51_001
                If f.DialogResult <> DialogResult.Abort Then Application.Run(f)
            End Using
            FK01.FK01_Finalize()
        Catch ex As Exception
            msg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If owns Then m_mutex.ReleaseMutex()
        End Try
    End Sub
End Module
