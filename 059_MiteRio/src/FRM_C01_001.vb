Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' 会社データ作成
''' 新しい会社コードを受け取り、規定会社(9999)のマスタ・運用設定を複写して会社データを作成する。
''' (メニューの「会社追加」から会社コード 9999 で起動される)
''' </summary>
Public Class FRM_C01_001

    Public Sub New()
        InitializeComponent()
    End Sub

    '==========================================================================================
    '   イベント
    '==========================================================================================
    Private Sub FRM_C01_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strMsg As String = ""
        ' メニューの起動待ち(ReadPgHandle)に画面ハンドルを知らせる
        FK01.FK01_UpdateActivePG(C_PG_ID, Me.Handle, strMsg)
    End Sub

    ''' <summary>
    ''' F9 and F12 go through PerformClick, so the same handlers run, including the confirmation
    ''' prompt.
    ''' </summary>
    Private Sub FRM_C01_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F9
                btnExec.PerformClick()
            Case Keys.F12
                btnEnd.PerformClick()
        End Select
    End Sub

    Private Sub btnExec_Click(sender As Object, e As EventArgs) Handles btnExec.Click
        Dim strMsg As String = ""
        ' Answering anything but Yes returns before the wait cursor is set and before any data is
        ' touched.
        If MessageBox.Show("会社データを作成します。よろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Try
            ' A non-zero result shows a message only when strMsg is filled; every failing path of
            ' FncMakeKaisya sets one.
            If FncMakeKaisya(strMsg) = 0 Then
                FK01.FK01_WriteOpeLog("会社データ作成", txtKaisyaCd.Text.Trim)
                MessageBox.Show("会社データを作成しました", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Finally
            ' The cursor is restored even if an exception escapes the Try.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnEnd_Click(sender As Object, e As EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub

    '==========================================================================================
    '   処理
    '==========================================================================================
    ''' <summary>
    ''' 会社データ作成
    ''' 返り値 0:正常 1:入力エラー それ以外:エラー (PO_ErrMsg に理由)
    ''' </summary>
    Friend Function FncMakeKaisya(ByRef PO_ErrMsg As String) As Integer
        ' RtnSts starts at -255 and is set to 1 for input errors and to 0 only after the commit,
        ' so any other Exit Try returns -255.
        Dim RtnSts As Integer = -255
        ' blnTrans is true only while a transaction is open; Finally rolls back whenever it is
        ' still true.
        Dim blnTrans As Boolean = False
        Dim strKaisyaCd As String = txtKaisyaCd.Text.Trim
        Dim DsKaisya As New DataSet
        Try
            PO_ErrMsg = ""
            '------------------------------------------------
            '入力チェック
            If strKaisyaCd = "" Then
                PO_ErrMsg = "会社コードを入力して下さい"
                txtKaisyaCd.Focus()
                RtnSts = 1
                Exit Try
            End If
            ' The default company's code is refused, so it cannot be created again as a new
            ' company.
            If strKaisyaCd = FK01.GC_DEFAULT_KAISYA_CD Then
                PO_ErrMsg = "会社コード " & FK01.GC_DEFAULT_KAISYA_CD & " は規定会社のため使用できません"
                txtKaisyaCd.Focus()
                RtnSts = 1
                Exit Try
            End If
            If txtKaisyaNm.Text.Trim = "" Then
                PO_ErrMsg = "会社名を入力して下さい"
                txtKaisyaNm.Focus()
                RtnSts = 1
                Exit Try
            End If
            ' Ok is treated as meaning a row exists, which makes the code a duplicate; Inv falls
            ' through to creation; any other result stops with a read error.
            Select Case FK01.gcnnMain.ExecuteAdapter("SELECT KAISYA_CD FROM M02_KAISYA WHERE KAISYA_CD = @KAISYA_CD", DsKaisya, "", _
                                                     New SqlParameter() {New SqlParameter("@KAISYA_CD", strKaisyaCd)})
                Case Com01Def.Com01Err.Ok
                    PO_ErrMsg = "会社コード " & strKaisyaCd & " は既に登録されています"
                    txtKaisyaCd.Focus()
                    RtnSts = 1
                    Exit Try
                Case Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "会社マスタの読み込みに失敗しました"
                    Exit Try
            End Select

            '------------------------------------------------
            'MDL_C01_001 が読む値
            m_NewKaisyaCd = strKaisyaCd
            ' Example: month 3 gives "03" & "99" = "0399".
            m_NewKessanMd99 = CInt(numKessanM.Value).ToString("00") & "99"
            ' The digit counts are stored as strings in module fields, where the creation steps
            ' read them.
            m_TankaSyosuDisp = CInt(numTankaSyosuDisp.Value).ToString
            m_SurSyosuDisp = CInt(numSurSyosuDisp.Value).ToString
            m_JurSyosuDisp = CInt(numJurSyosuDisp.Value).ToString
            m_TankaSyosuCalc = CInt(numTankaSyosuCalc.Value).ToString
            m_SurSyosuCalc = CInt(numSurSyosuCalc.Value).ToString
            m_JurSyosuCalc = CInt(numJurSyosuCalc.Value).ToString

            ' The progress dialog is created before the transaction, and Finally closes, disposes
            ' and clears it on every path.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"会社データ作成中"})

            ' When BeginTrans fails, blnTrans is still false, so Finally does not roll back.
            If FK01.gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました"
                Exit Try
            End If
            blnTrans = True

            '規定値マスタコード
            If GetDefMstCd(PO_ErrMsg) <> 0 Then Exit Try

            '会社マスタ
            If FK01.gcnnMain.RunSql("INSERT INTO M02_KAISYA (KAISYA_CD, KAISYA_NM, INPMAN) VALUES (@KAISYA_CD, @KAISYA_NM, @INPMAN)", Nothing, _
                                    New SqlParameter() {New SqlParameter("@KAISYA_CD", strKaisyaCd), _
                                                        New SqlParameter("@KAISYA_NM", txtKaisyaNm.Text.Trim), _
                                                        New SqlParameter("@INPMAN", FK01.gstrInpMan)}) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "会社マスタの追加に失敗しました"
                Exit Try
            End If

            'テーブル複写・運用設定
            If FncMakeDefaultData(PO_ErrMsg, 0) <> 0 Then Exit Try

            ' A failed Commit leaves blnTrans true, so Finally calls RollBack.
            If FK01.gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "会社データの確定に失敗しました"
                Exit Try
            End If
            ' Clearing the flag after a successful commit keeps Finally from rolling back.
            blnTrans = False

            RtnSts = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Every Exit Try after BeginTrans, and every exception, arrives here with blnTrans
            ' true, so the company row and the copied data are rolled back together.
            If blnTrans Then FK01.gcnnMain.RollBack()
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori.Dispose()
                m_frmSyori = Nothing
            End If
            DsKaisya.Dispose()
        End Try

        Return RtnSts
    End Function

End Class
