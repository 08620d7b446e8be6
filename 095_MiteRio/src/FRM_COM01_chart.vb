' Draws one chart series per value column of a DataTable against a shared X column, inside a
' maximized dialog. The constructor copies its arguments into fields and then calls SetChartMain,
' which binds the table, builds the series and titles, and reports failure through a return code
' and a message. A failure in either method ends with a warning box and DialogResult Abort. The
' Escape key or the close button end the dialog with OK.
Option Explicit On

Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms

Public Class FRM_COM01_chart
    Private Const C_MODULE_NAME As String = "グラフ表示"

    Private m_chartType As DataVisualization.Charting.SeriesChartType
    Private m_dt As DataTable
    Private m_chrtColNm_X As String
    Private m_chrtColTitle_X As String
    ''' <summary>
    ''' The three arrays are read by the same index: Y column names, series titles and colors. The
    ''' titles and colors need at least as many entries as there are column names.
    ''' </summary>
    Private m_chrtColNm_Y() As String
    Private m_chrtColTitle_Y() As String
    Private m_chrtColor() As Color
    Private m_chrtTitle As String
    Private m_chrtSubTitle As String

    Public Sub New(ByVal PI_DialogTitle As String, _
                    ByVal PI_ChartTitle As String, ByVal PI_ChartSubTitle As String, _
                    ByVal PI_dt As DataTable, _
                    ByVal PI_ChartType As DataVisualization.Charting.SeriesChartType, _
                    ByVal PI_ChartColNm_X As String, ByVal PI_ChartTitle_X As String, _
                    ByVal PI_ChartColNm_Y() As String, ByVal PI_ChartTitle_Y() As String, _
                    ByVal PI_ChartColor() As Color)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strErrMsg As String = ""
        Try
            Me.Text = PI_DialogTitle
            Me.chrtMain.Dock = DockStyle.Fill
            Call Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)   'ダイアログ位置を決定
            m_dt = PI_dt
            m_chartType = PI_ChartType
            m_chrtColNm_X = PI_ChartColNm_X
            m_chrtColNm_Y = PI_ChartColNm_Y
            m_chrtColTitle_X = PI_ChartTitle_X
            m_chrtColTitle_Y = PI_ChartTitle_Y
            m_chrtColor = PI_ChartColor
            m_chrtTitle = PI_ChartTitle
            m_chrtSubTitle = PI_ChartSubTitle

            ' On failure, Exit Sub still runs the Finally block, which shows the message
            ' SetChartMain filled and sets Abort; the form is then not maximized.
            If SetChartMain(strErrMsg) <> 0 Then Exit Sub
            Me.WindowState = FormWindowState.Maximized

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    Private Function SetChartMain(ByRef PO_ErrMsg As String) As Integer

        ' -255 stays the result unless the Try reaches its end; 0 means success.
        SetChartMain = -255
        Try
            PO_ErrMsg = ""
            With Me.chrtMain
                .BorderSkin.SkinStyle = BorderSkinStyle.None
                .Series.Clear()
                .DataSource = m_dt

                ' Adds one series per Y column name. The title at the same index names the series
                ' and is the key for every later lookup, so the titles must be distinct.
                For intCnt As Integer = 0 To m_chrtColNm_Y.Length - 1
                    .Series.Add(m_chrtColTitle_Y(intCnt))
                    .Series(m_chrtColTitle_Y(intCnt)).ChartType = m_chartType
                    ' Columns(name) finds the column ignoring case, and ColumnName returns the
                    ' table's own spelling. An unknown name gives Nothing, and the resulting
                    ' exception lands in the Catch.
                    .Series(m_chrtColTitle_Y(intCnt)).XValueMember = m_dt.Columns(m_chrtColNm_X).ColumnName
                    .Series(m_chrtColTitle_Y(intCnt)).YValueMembers = m_dt.Columns(m_chrtColNm_Y(intCnt)).ColumnName
                    ' These axis settings are the same on every pass. Interval 1 puts a label on
                    ' each X value, and "#,##0" shows, for example, 12345.6 as 12,346.
                    .ChartAreas(0).AxisX.Interval = 1
                    .ChartAreas(0).AxisY.LabelStyle.Format = "#,##0"
                    .Series(m_chrtColTitle_Y(intCnt)).MarkerStyle = MarkerStyle.None
                    .Series(m_chrtColTitle_Y(intCnt)).Color = m_chrtColor(intCnt)
                Next

                .Titles.Clear()
                .Titles.Add("")
                .Titles(0).Font = New Font("ＭＳ ゴシック", 14, FontStyle.Bold Or FontStyle.Underline)
                .Titles(0).Text = m_chrtTitle
                ' In VB a Nothing subtitle compares equal to "", so it also adds no second title.
                If m_chrtSubTitle <> "" Then
                    .Titles.Add("")
                    .Titles(1).Font = New Font("ＭＳ ゴシック", 10)
                    .Titles(1).Text = m_chrtSubTitle
                End If
            End With

            SetChartMain = 0
        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    Private Sub FRM_COM01_chart_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' The close handler ignores its arguments, so Nothing is passed for both.
                Call btnClose_Click(Nothing, Nothing)
                e.Handled = True
        End Select
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
