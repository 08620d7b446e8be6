''' <summary>
'伝票データ(LOT単位のレコード)をリストから１件抽出して表示する
''' </summary>
Public Class FRM_LZ15_002
    ''' <summary>
    ''' Filled once by the constructor and read later by Load; only its first entry is ever
    ''' displayed.
    ''' </summary>
    Private ListLotInfo As New List(Of MDL_LZ15_Main.LotInfo)
    Public Sub New(ByVal PI_LotNo As String, ByVal PI_LotRenban As Integer)

        Dim ErrMsg As String = ""
        Try
            Call InitializeComponent()

            'LOT情報取得
            Call ListLotInfo.Clear()
            ' The list is cleared first so that only records from this lookup remain, and a
            ' non-empty ErrMsg after the call is shown by Finally.
            Call MDL_LZ15_001.SeekLotRenban(PI_LotNo, ListLotInfo, ErrMsg, PI_LotRenban)

        Catch ex As Exception
            ' Frame 0 is this constructor itself, so the message names this form's type and the
            ' method New.
            Dim StackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & StackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & StackFrame.GetMethod.Name
        Finally
            ' Finally runs on both paths, so a lookup message and a caught exception are shown the
            ' same way, and construction still completes.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "トレーサビリティ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub FRM_LZ15_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                '終了（閉じる）
                Close()
        End Select
    End Sub

    Private Sub FRM_LZ15_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'LOT情報取得出来ていれば
        If Me.ListLotInfo.Count > 0 Then
            ' When nothing was found the labels keep their designer text.
            Dim O_LotInfo As MDL_LZ15_Main.LotInfo = ListLotInfo.Item(0)

            Me.lblDenBnrNm.Text = O_LotInfo.DEN_BNR_NM
            Me.lblDenkuNm.Text = O_LotInfo.DENKU_RM
            Me.lblSoukoRm.Text = O_LotInfo.SOUKO_RM
            Me.lblSirskRm.Text = O_LotInfo.SIRSK_RM

            Me.lblMillNo.Text = O_LotInfo.MILL_NO
            Me.lblGTankaFl.Text = O_LotInfo.G_TANKA_KBN
            Me.lblSur.Text = CStr(O_LotInfo.SUR)
            Me.lblJur.Text = CStr(O_LotInfo.JUR)
            Me.lblTanka.Text = CStr(O_LotInfo.TANKA)
            Me.lblKin.Text = CStr(O_LotInfo.KIN)
            Me.lblBikou.Text = O_LotInfo.BIKOU

            O_LotInfo = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Same result as pressing Escape.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


End Class
