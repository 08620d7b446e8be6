' Selects every cell of the main spread grid or clears its selection, and shows any failure in a
' warning box rather than letting the exception escape.
Partial Public Class OrderSearchForm
    Inherits System.Windows.Forms.Form

#Region "Sub"

    '------------------------------------------------------------------------------------------------------------------------

    '機能：全選択/全解除(選択モード)　※spdの選択モードはブロック選択である事

    Private Sub SelectRowsAllOrNone(ByVal PI_Select As Boolean)

        ' Stays empty unless the Catch block fills it, so the Finally block shows a message only
        ' after an error.
        Dim R_Msg As String = ""

        Try

            With spd1_Main
                '-----

                If PI_Select Then
                    ' Clearing first makes the new block replace any earlier selection instead of
                    ' adding to it.
                    .Models.Selection.ClearSelection()
                    ' An empty grid gets no selection, so it ends up cleared just as when
                    ' deselecting.
                    If .RowCount > 0 Then .Models.Selection.AddSelection(0, 0, .RowCount, .ColumnCount)
                Else
                    .Models.Selection.ClearSelection()
                End If

                '-----
            End With

        Catch ex As Exception
            ' Frame 0 of a fresh stack trace is this method, so its class and name are appended to
            ' the message.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            R_Msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            If R_Msg <> "" Then
                MessageBox.Show(R_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------------------

#End Region

End Class
