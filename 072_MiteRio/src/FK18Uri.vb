Option Strict Off
Option Explicit On

Module FK18Uri
	' 商談売上管理：売上参照
	'========================================================================================
	Public m_SansyoInfo As gtypFK18UriInfo

    Private Const C_MODULE_NAME As String = "FK18Uri"
    Public Structure gtypFK18UriInfo '売上参照の入力&返値
        Dim TOKSK_CD As String '得意先コード
        Dim TOKSK_NM As String '得意先名
        Dim HIN_CD As String '品番
        Dim HIN_SYU_CD As String '品種コード
        Dim GYO_SYU_FL As FKDef.genmGyoSyuFl '行種別フラグ
        Dim IsSelected As Boolean '単価選択フラグ
        Dim SelTanka As Decimal '選択単価
        ' 外注
        Dim ChkTarget As genmchkTarget ' 単価チェック対象
        ''' <summary>
        ''' MemberwiseClone works on a boxed copy of this structure, so the result is cast back to
        ''' the structure type.
        ''' </summary>
        Function Clone() As gtypFK18UriInfo
            Dim clonedValue As Object
            clonedValue = Me.MemberwiseClone()
            If clonedValue IsNot Nothing Then
                Return DirectCast(clonedValue, gtypFK18UriInfo)
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Resets every field to its starting value: empty strings, a normal line type, no
        ''' selection, price 0 and JyuOnly as the check target.
        ''' </summary>
        Sub Initialize()
            TOKSK_CD = ""
            TOKSK_NM = ""
            HIN_CD = ""
            HIN_SYU_CD = ""
            GYO_SYU_FL = FKDef.genmGyoSyuFl.NrmLine
            IsSelected = False
            SelTanka = 0
            ChkTarget = genmchkTarget.JyuOnly
        End Sub
    End Structure
    ' 外注
    Public Enum genmchkTarget
        JyuOnly = 0
        UriOnly = 1
        All = 2
    End Enum

    ''' <summary>
    ''' Returns 0 with PO_SelTanka set when a price was selected, and 100 when none was. It stays
    ''' -255 if an exception occurs or the form is aborted before it is shown.
    ''' </summary>
    Function ShowSansyo(ByRef PI_infoFK18 As gtypFK18UriInfo, ByRef PI_OwnerForm As System.Windows.Forms.Form, ByRef PO_SelTanka As Decimal) As Integer
        ShowSansyo = -255
        Dim objFrmFK18 As FRM_FK18_URI = Nothing
        Dim strMsg As String = ""

        Try
            PO_SelTanka = 0
            m_SansyoInfo.Initialize()
            m_SansyoInfo = PI_infoFK18.Clone()

            objFrmFK18 = New FRM_FK18_URI

            ' If the form already reports Abort after construction, the dialog is never shown and
            ' Finally disposes it.
            If objFrmFK18.DialogResult = DialogResult.Abort Then Exit Try

            objFrmFK18.ShowDialog(PI_OwnerForm)
            ' Clearing the reference after disposing keeps Finally from disposing the form a
            ' second time.
            objFrmFK18.Dispose()
            objFrmFK18 = Nothing

            If m_SansyoInfo.IsSelected Then  ' 単価が選択された場合
                PO_SelTanka = m_SansyoInfo.SelTanka
                ShowSansyo = 0
            Else
                ShowSansyo = 100
            End If

        Catch ex As Exception
            ' Frame 0 is ShowSansyo itself, so the message names this module and method after the
            ' exception text.
            Dim objStackTrace As New StackTrace
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                     objStackFrame.GetMethod.Name
        Finally
            If Not objFrmFK18 Is Nothing Then
                Try
                    objFrmFK18.Dispose()
                    objFrmFK18 = Nothing
                Catch ex As Exception
                End Try
            End If

            ' strMsg is filled only in Catch, so the box appears only after an exception.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function


End Module
