' Limits what can be typed into the numeric editor when its Tag holds item number 5: each proposed
' edit is accepted only if the resulting text is a plain whole number from 0 to 256, and is
' cancelled otherwise. Any exception raised while checking is shown to the user as a warning box
' titled with the form's screen-name constant instead of propagating.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001
    Private Sub txtEditorNum_TextChanging(ByVal sender As Object, ByVal e As TextChangingEventArgs) Handles txtEditorNum.TextChanging

        Dim errInfo As String = ""
        Try
            ' A Tag of Nothing converts to 0, so the check is skipped; a Tag that cannot convert
            ' throws and ends up in the warning box.
            Dim nKomokuNo As Integer = CType(txtEditorNum.Tag, Integer)
            If (nKomokuNo = 5) Then
                ' e.Result is the full text the edit would produce, matched as a string, so "007",
                ' "+5", " 5" or "12.0" fall through to Case Else even though their numeric value
                ' is in range.
                Select Case e.Result
                    Case "0" _
                  , "1", "2", "3", "4", "5", "6", "7", "8", "9"

                    Case "10", "11", "12", "13", "14", "15", "16", "17", "18", "19"

                    Case "20" _
                  , "21", "22", "23", "24", "25", "26", "27", "28", "29"

                    Case "30", "31", "32", "33", "34", "35", "36", "37", "38", "39"

                    Case "40" _
                  , "41", "42", "43", "44", "45", "46", "47", "48", "49"

                    Case "50", "51", "52", "53", "54", "55", "56", "57", "58", "59"

                    Case "60" _
                  , "61", "62", "63", "64", "65", "66", "67", "68", "69"

                    Case "70", "71", "72", "73", "74", "75", "76", "77", "78", "79"

                    Case "80" _
                  , "81", "82", "83", "84", "85", "86", "87", "88", "89"

                    Case "90", "91", "92", "93", "94", "95", "96", "97", "98", "99"

                    Case "100" _
                  , "101", "102", "103", "104", "105", "106", "107", "108", "109"

                    Case "110", "111", "112", "113", "114", "115", "116", "117", "118", "119"

                    Case "120" _
                  , "121", "122", "123", "124", "125", "126", "127", "128", "129"

                    Case "130", "131", "132", "133", "134", "135", "136", "137", "138", "139"

                    Case "140" _
                  , "141", "142", "143", "144", "145", "146", "147", "148", "149"

                    Case "150", "151", "152", "153", "154", "155", "156", "157", "158", "159"

                    Case "160" _
                  , "161", "162", "163", "164", "165", "166", "167", "168", "169"

                    Case "170", "171", "172", "173", "174", "175", "176", "177", "178", "179"

                    Case "180" _
                  , "181", "182", "183", "184", "185", "186", "187", "188", "189"

                    Case "190", "191", "192", "193", "194", "195", "196", "197", "198", "199"

                    Case "200" _
                  , "201", "202", "203", "204", "205", "206", "207", "208", "209"

                    Case "210", "211", "212", "213", "214", "215", "216", "217", "218", "219"

                    Case "220" _
                  , "221", "222", "223", "224", "225", "226", "227", "228", "229"

                    Case "230", "231", "232", "233", "234", "235", "236", "237", "238", "239"

                    Case "240" _
                  , "241", "242", "243", "244", "245", "246", "247", "248", "249"
                    Case "250", "251", "252", "253", "254", "255", "256"

                    ' An empty result is cancelled too, so deleting the last remaining digit is
                    ' refused; typing "9" after "25" gives "259" and is blocked.
                    Case Else
                        ' キャンセル
                        e.Cancel = True
                End Select
            End If

        Catch ex As Exception
            ' Frame 0 of a trace created here is this handler, so the message names this form
            ' class and this method.
            Dim st As New StackTrace()
            errInfo = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            ' On an exception e.Cancel has not been set, so the edit itself still goes through.
            If errInfo <> "" Then
                MessageBox.Show(errInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

End Class
