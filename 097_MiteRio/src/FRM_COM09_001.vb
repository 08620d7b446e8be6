Option Strict Off
Option Explicit On

''' <summary>
''' 共通画面：処理中(進捗)表示
''' 作成すると呼び出し元の画面の前に表示され、処理名と進捗バー、中止ボタンを持つ。
''' 呼び出し元はDoEventsの後にCancelClickedを調べて処理を中止する。
''' </summary>
Public Class FRM_COM09_001
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds one display name per stage; the constructor guarantees it holds at least one element,
    ''' so index 0 is always valid.
    ''' </summary>
    Private ReadOnly m_strSyoriNm() As String
    Private ReadOnly lblSyori As New Label
    Private ReadOnly prgBar As New ProgressBar
    Private ReadOnly lblCount As New Label
    Private WithEvents btnCancel As New Button
    Private m_blnCancel As Boolean = False

    ''' <summary>
    ''' 処理中画面を表示する
    ''' </summary>
    ''' <param name="PI_Owner">呼び出し元の画面</param>
    ''' <param name="PI_CanCancel">中止ボタンを表示するか</param>
    ''' <param name="PI_SyoriNm">処理段階ごとの処理名</param>
    Public Sub New(ByVal PI_Owner As Form, ByVal PI_CanCancel As Boolean, ByVal PI_SyoriNm() As String)
        ' A Nothing or empty array is replaced by a single empty name.
        m_strSyoriNm = If(PI_SyoriNm, New String() {""})
        If m_strSyoriNm.Length = 0 Then m_strSyoriNm = New String() {""}

        Me.Text = "処理中"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(360, 110)
        lblSyori.SetBounds(12, 10, 336, 20)
        prgBar.SetBounds(12, 34, 336, 20)
        lblCount.SetBounds(12, 58, 200, 20)
        btnCancel.SetBounds(268, 76, 80, 26)
        btnCancel.Text = "中止"
        btnCancel.Visible = PI_CanCancel
        Me.Controls.AddRange(New Control() {lblSyori, prgBar, lblCount, btnCancel})
        lblSyori.Text = m_strSyoriNm(0)

        ' The dialog is centred on the owner's outer bounds by hand; for example, an owner at Left
        ' 100 and Width 800 with a dialog 376 wide gives x = 100 + 424 \ 2 = 312.
        If PI_Owner IsNot Nothing AndAlso Not PI_Owner.IsDisposed Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = New Point(PI_Owner.Left + (PI_Owner.Width - Me.Width) \ 2, PI_Owner.Top + (PI_Owner.Height - Me.Height) \ 2)
            ' Show is modeless, so the constructor returns right away and the caller continues its
            ' work while the dialog stays up.
            Me.Show(PI_Owner)
        Else
            Me.Show()
        End If
        ' Paints the dialog now, because the caller's loop may not process window messages until
        ' it calls DoEvents.
        Me.Refresh()
    End Sub

    ''' <summary>中止ボタンが押されたか</summary>
    Public ReadOnly Property CancelClicked() As Boolean
        Get
            Return m_blnCancel
        End Get
    End Property

    ''' <summary>
    ''' 進捗バーの最大値、最小値、現在値を設定する
    ''' </summary>
    Public Sub SetBarValue(ByVal PI_Max As Integer, Optional ByVal PI_Min As Integer = 0, Optional ByVal PI_Value As Integer = 0)
        ' Keeps the range valid and the value inside it: Max 5 with Min 10 becomes 10, and Value
        ' 12 within 0 to 10 becomes 10.
        If PI_Max < PI_Min Then PI_Max = PI_Min
        prgBar.Minimum = PI_Min
        prgBar.Maximum = PI_Max
        prgBar.Value = Math.Max(PI_Min, Math.Min(PI_Max, PI_Value))
        ShowCount()
    End Sub

    ''' <summary>
    ''' 処理段階の処理名を表示し、進捗を1つ進める
    ''' </summary>
    ''' <param name="PI_StepNo">処理段階(処理名の番号)</param>
    Public Sub CountUp(ByVal PI_StepNo As Integer)
        ShowStep(PI_StepNo)
        ' Stops at Maximum, so calling this more times than the maximum only updates the stage
        ' name.
        If prgBar.Value < prgBar.Maximum Then prgBar.Value += 1
        ShowCount()
    End Sub

    ''' <summary>
    ''' 処理段階、現在値、最大値を表示する
    ''' </summary>
    Public Sub ShowProgress(ByVal PI_StepNo As Integer, ByVal PI_Value As Integer, ByVal PI_Max As Integer)
        ShowStep(PI_StepNo)
        ' The minimum is always reset to 0 here.
        SetBarValue(PI_Max, 0, PI_Value)
    End Sub

    Private Sub ShowStep(ByVal PI_StepNo As Integer)
        ' A step number outside the names array leaves the previous name shown.
        If PI_StepNo >= 0 AndAlso PI_StepNo < m_strSyoriNm.Length Then
            lblSyori.Text = m_strSyoriNm(PI_StepNo)
        End If
    End Sub

    Private Sub ShowCount()
        ' Shown as value and maximum, for example "3 / 10", and repainted on every call.
        lblCount.Text = prgBar.Value & " / " & prgBar.Maximum
        Me.Refresh()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' The flag is never reset, and the button is disabled so it can be pressed only once; the
        ' caller sees the flag through CancelClicked.
        m_blnCancel = True
        btnCancel.Enabled = False
    End Sub

End Class
