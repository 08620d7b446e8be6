' Builds the purchase update history inquiry form: after the designer setup, the constructor
' titles the window, clears the description label, applies control settings, prepares the spread
' styles and layout, and then creates the supplier master object on the main connection. Any text
' left in strMsg when the constructor exits is shown as a warning, and the form's result is set to
' Abort.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Input
Imports GrapeCity.Win.Input.Fields

Partial Public Class PurchaseHistoryForm
    Inherits FRM_COM01_001

#Region "定数宣言"

#End Region

#Region "メンバー変数"

    Private m_SpdRowBackColor_Upper As System.Drawing.Color = gcolorLightBlue
    Private m_SpdRowBackColor_Lower As System.Drawing.Color = System.Drawing.Color.White

    Private m_bAutoDenpyoBox As Boolean = False

    '↓20050622↓
    Private m_nDataNo As Integer = 0
    Private m_Yobidasimoto_Handle As Integer = 0
    '↑20050622↑
    Private m_Rireki As New List(Of HeaderRecord)

#End Region

#Region "構造体宣言"

#End Region

#Region "プロパティ（メンバー変数操作用）"


#End Region

#Region "イベント定義"

    ''' <summary>
    ''' Shadows hides any same-named event in FRM_COM01_001, so handlers attached through this class
    ''' only hear RaiseEvent_AfterBgwKick.
    ''' </summary>
    Public Shadows Event AfterBgwKick As AfterBgwKickEventHandler 'StartAsync開始後のイベント

    ''' <summary>
    ''' Public so that outside code can fire the event; the form itself is passed as the sender.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKick() 'StartAsync開始後のイベント
        RaiseEvent AfterBgwKick(Me)
    End Sub

#End Region

#Region "コンストラクタ"

    Public Sub New()
        InitializeComponent()

        Dim strMsg As String = ""
        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""
            Call SetNrmCtlProperty()

            ' Exit Sub still runs Finally, so any message this step wrote into strMsg is shown and
            ' the form aborts.
            If SpdMakeNamedStyle(strMsg) <> 0 Then
                Exit Sub
            End If

            If SetSpdInfo(strMsg) <> 0 Then
                Exit Sub
            End If

            ' Reached only when both spread steps return 0; an early exit leaves m_clsSirsk unset.
            m_clsSirsk = New CLS_M42_Sirsk(gcnnMain)    '仕入先マスタクラスのインスタンス化

        Catch ex As Exception
            ' Frame 0 is this constructor, so the message names the form type and the method name
            ' .ctor.
            Dim frm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & frm.GetMethod().ReflectedType.ToString & vbCrLf & frm.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = Windows.Forms.DialogResult.Abort  '呼出し画面へ戻る場合、この処理を入れる
            End If
        End Try
    End Sub

#End Region

End Class
