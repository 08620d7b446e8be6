Imports System.Data.SqlClient

''' <summary>
''' 予定額の確認（得意先登録・仕入先登録の「予定額確認」から開く）。請求先の回収予定(R13_KAISYU_YOTEI)、
''' 支払先の決済予定(R23_KESAI_YOTEI)を締日順に一覧表示する。
''' </summary>
Public Class FRM_FK17
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses what GetYotei reads: True reads the collection schedule by billing code, and False
    ''' reads the settlement schedule by payee code.
    ''' </summary>
    Private m_IsToksk As Boolean
    Private m_Cd As String
    ''' <summary>
    ''' grdMain is added to Controls before btnClose. The bottom-docked button therefore takes its
    ''' strip first, and the grid fills the area that is left.
    ''' </summary>
    Friend WithEvents grdMain As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
    Friend WithEvents btnClose As New Button With {.Text = "閉じる", .Dock = DockStyle.Bottom}

    ''' <param name="PI_IsToksk">True=得意先(請求先) False=仕入先(支払先)</param>
    ''' <param name="PI_Cd">請求先コード／支払先コード</param>
    ''' <param name="PI_Modal">ShowDialog で開く</param>
    Public Sub New(ByVal PI_IsToksk As Boolean, ByVal PI_Cd As String, ByVal PI_Modal As Boolean)
        m_IsToksk = PI_IsToksk
        m_Cd = PI_Cd
        Me.Text = If(PI_IsToksk, "回収予定額確認 ", "支払予定額確認 ") & PI_Cd
        Me.ClientSize = New Drawing.Size(560, 360)
        Me.Controls.Add(grdMain)
        Me.Controls.Add(btnClose)
        ' Escape raises btnClose's Click, which closes the form.
        Me.CancelButton = btnClose
    End Sub

    ''' <summary>予定を読む（0=あり、1=なし、-1=エラー）</summary>
    Friend Function GetYotei(ByRef PO_ds As DataSet) As Integer
        ' PO_ds is replaced with a new DataSet before the query, so the caller does not get rows
        ' from an earlier call.
        PO_ds = New DataSet
        Dim strSql As String = If(m_IsToksk,
                                  "SELECT SIME_YMD, KAISYU_YMD, KAISYU_KIN, SEIQ_ZAN FROM R13_KAISYU_YOTEI" &
                                  " WHERE KAISYA_CD = @KAISYA_CD AND SEQSK_CD = @CD ORDER BY SIME_YMD, KAISYU_YMD",
                                  "SELECT SIME_YMD, KAISYU_YMD, KAISYU_KIN FROM R23_KESAI_YOTEI" &
                                  " WHERE KAISYA_CD = @KAISYA_CD AND SIHSK_CD = @CD ORDER BY SIME_YMD, KAISYU_YMD")
        ' Both values go in as parameters. The company code comes from FK01.gstrKaiCd, so rows are
        ' limited to that company.
        Dim prms() As SqlParameter = {New SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), New SqlParameter("@CD", m_Cd)}
        ' Maps the connection result to this method's codes: Ok gives 0, Inv gives 1, and any
        ' other result gives -1.
        Select Case FK01.gcnnMain.ExecuteAdapter(strSql, PO_ds, "Yotei", prms)
            Case Com01Def.Com01Err.Ok : Return 0
            Case Com01Def.Com01Err.Inv : Return 1
            Case Else : Return -1
        End Select
    End Function

    Private Sub FRM_FK17_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ds As DataSet = Nothing
        ' Binding needs both a non-error result and the "Yotei" table, because a result of 1 does
        ' not show that the table was filled. On -1 the grid stays empty.
        If GetYotei(ds) >= 0 AndAlso ds.Tables.Contains("Yotei") Then
            grdMain.DataSource = ds.Tables("Yotei")
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
