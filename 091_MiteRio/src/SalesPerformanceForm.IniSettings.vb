' Keeps four on/off report options in the program's INI file, in a section named after the form,
' and computes a gross margin percentage. ReadIni loads three flags into m_Joken and the fourth
' straight into the preview checkbox. WriteIni writes the same four keys back as "1" or "0". Both
' return 0 on success or -255 after an exception, which is shown in a warning box.
Option Explicit On
Option Strict On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Imports MiteRio.FK_LornefenCommon01

Partial Public Class SalesPerformanceForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Returns the margin as a percentage of the amount.
    ''' </summary>
    Public Function CalcArariRitu(ByVal PI_Kin As Decimal, ByVal PI_Genka As Decimal) As Decimal
        ' A zero amount returns 0 and so avoids dividing by zero.
        If PI_Kin = 0 Then
            CalcArariRitu = 0
        Else
            ' The ratio goes to three places and is then scaled, so one decimal place remains; for
            ' example, amount 300 and cost 200 give 100/300 = 0.3333…, which becomes 0.333 and
            ' then 33.3.
            CalcArariRitu = (CDec(COM07_RoundDecimal((PI_Kin - PI_Genka) / PI_Kin, 3, Com07_RoundKbn.Down, False)) * 100)
        End If
    End Function

    Private Function ReadIni() As Integer
        Dim strMsg As String = ""
        Dim strReadBuf As String = ""
        Dim intRtn As Integer = -255
        Try

            ' A flag is off only when the read returns 0 and the value is exactly "0", so a
            ' missing key, a failed read or any other text turns it on.
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "chkKikanSiyo", strReadBuf) = 0 And strReadBuf = "0" Then
                m_Joken.chkKikanSiyo = False
            Else
                m_Joken.chkKikanSiyo = True
            End If

            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_0", strReadBuf) = 0 And strReadBuf = "0" Then
                m_Joken.Jogai_0 = False
            Else
                m_Joken.Jogai_0 = True
            End If

            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "KaiSheet", strReadBuf) = 0 And strReadBuf = "0" Then
                m_Joken.KaiSheet = False
            Else
                m_Joken.KaiSheet = True
            End If

            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "chkPreview", strReadBuf) = 0 And strReadBuf = "0" Then
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            intRtn = 0

        Catch ex As Exception
            ' Frame 0 is the current method, so the message names this class and method.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' strMsg is set only in the Catch block, so the box appears only after an exception.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "売上実績表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return intRtn

    End Function

    Private Function WriteIni() As Integer
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255
        Try
            ' Each flag is written as "1" or "0", and these are the only values ReadIni tells
            ' apart.
            If m_Joken.chkKikanSiyo Then
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "chkKikanSiyo", "1")
            Else
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "chkKikanSiyo", "0")
            End If

            If m_Joken.Jogai_0 Then
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_0", "1")
            Else
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_0", "0")
            End If

            If m_Joken.KaiSheet Then
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "KaiSheet", "1")
            Else
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "KaiSheet", "0")
            End If


            If chkPreview.Checked Then
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "chkPreview", "1")
            Else
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "chkPreview", "0")
            End If

            intRtn = 0
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "売上実績表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return intRtn

    End Function

End Class
