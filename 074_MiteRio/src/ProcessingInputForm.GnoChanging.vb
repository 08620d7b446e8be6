' Restricts what can be typed into the five Zai_Gno text boxes to the whole numbers 0 through 256,
' written without leading zeros or extra characters. One shared TextChanging handler checks the
' text each keystroke or paste would produce. It lets the change through only when that text
' exactly matches one of the listed strings. Anything else cancels the edit, so the box keeps its
' previous text. An exception raised during the check is turned into a message box shown from the
' Finally block, and only a local error string carries state between the blocks.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Drawing

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region "コントロール値変更時の処理"

    ''' <summary>
    ''' コントロール値変更時の処理(ユーザーがテキスト入力で値変更)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txtZai_Gno_TextChanging(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.TextChangingEventArgs) _
        Handles txtZai_Gno_5.TextChanging, txtZai_Gno_4.TextChanging, txtZai_Gno_3.TextChanging, txtZai_Gno_2.TextChanging, txtZai_Gno_1.TextChanging
        ' Stays empty unless the Catch block fills it, and the Finally block treats a non-empty
        ' value as the only signal to show a message box.
        Dim WW_ErrMES As String = ""           'エラーの内容はここに格納する
        Try
            ' e.Result holds the whole text the box would contain if the change were accepted, not
            ' just the character typed. Matching is on the exact string, so "256" passes while
            ' "0256", " 5" or "1.0" fall through to Case Else.
            Select Case e.Result
                ' Each listed case is empty on purpose: falling into it leaves e.Cancel untouched
                ' and the edit is applied. Typing "2", then "25", then "256" passes at every step,
                ' because each intermediate text is itself listed.
                Case "0"

                Case "1"

                Case "2"

                Case "3"

                Case "4"

                Case "5"

                Case "6"

                Case "7"

                Case "8"

                Case "9"

                Case "10"

                Case "11"

                Case "12"

                Case "13"

                Case "14"

                Case "15"

                Case "16"

                Case "17"

                Case "18"

                Case "19"

                Case "20"

                Case "21"

                Case "22"

                Case "23"

                Case "24"

                Case "25"

                Case "26"

                Case "27"

                Case "28"

                Case "29"

                Case "30"

                Case "31"

                Case "32"

                Case "33"

                Case "34"

                Case "35"

                Case "36"

                Case "37"

                Case "38"

                Case "39"

                Case "40"

                Case "41"

                Case "42"

                Case "43"

                Case "44"

                Case "45"

                Case "46"

                Case "47"

                Case "48"

                Case "49"

                Case "50"

                Case "51"

                Case "52"

                Case "53"

                Case "54"

                Case "55"

                Case "56"

                Case "57"

                Case "58"

                Case "59"

                Case "60"

                Case "61"

                Case "62"

                Case "63"

                Case "64"

                Case "65"

                Case "66"

                Case "67"

                Case "68"

                Case "69"

                Case "70"

                Case "71"

                Case "72"

                Case "73"

                Case "74"

                Case "75"

                Case "76"

                Case "77"

                Case "78"

                Case "79"

                Case "80"

                Case "81"

                Case "82"

                Case "83"

                Case "84"

                Case "85"

                Case "86"

                Case "87"

                Case "88"

                Case "89"

                Case "90"

                Case "91"

                Case "92"

                Case "93"

                Case "94"

                Case "95"

                Case "96"

                Case "97"

                Case "98"

                Case "99"

                Case "100"

                Case "101"

                Case "102"

                Case "103"

                Case "104"

                Case "105"

                Case "106"

                Case "107"

                Case "108"

                Case "109"

                Case "110"

                Case "111"

                Case "112"

                Case "113"

                Case "114"

                Case "115"

                Case "116"

                Case "117"

                Case "118"

                Case "119"

                Case "120"

                Case "121"

                Case "122"

                Case "123"

                Case "124"

                Case "125"

                Case "126"

                Case "127"

                Case "128"

                Case "129"

                Case "130"

                Case "131"

                Case "132"

                Case "133"

                Case "134"

                Case "135"

                Case "136"

                Case "137"

                Case "138"

                Case "139"

                Case "140"

                Case "141"

                Case "142"

                Case "143"

                Case "144"

                Case "145"

                Case "146"

                Case "147"

                Case "148"

                Case "149"

                Case "150"

                Case "151"

                Case "152"

                Case "153"

                Case "154"

                Case "155"

                Case "156"

                Case "157"

                Case "158"

                Case "159"

                Case "160"

                Case "161"

                Case "162"

                Case "163"

                Case "164"

                Case "165"

                Case "166"

                Case "167"

                Case "168"

                Case "169"

                Case "170"

                Case "171"

                Case "172"

                Case "173"

                Case "174"

                Case "175"

                Case "176"

                Case "177"

                Case "178"

                Case "179"

                Case "180"

                Case "181"

                Case "182"

                Case "183"

                Case "184"

                Case "185"

                Case "186"

                Case "187"

                Case "188"

                Case "189"

                Case "190"

                Case "191"

                Case "192"

                Case "193"

                Case "194"

                Case "195"

                Case "196"

                Case "197"

                Case "198"

                Case "199"

                Case "200"

                Case "201"

                Case "202"

                Case "203"

                Case "204"

                Case "205"

                Case "206"

                Case "207"

                Case "208"

                Case "209"

                Case "210"

                Case "211"

                Case "212"

                Case "213"

                Case "214"

                Case "215"

                Case "216"

                Case "217"

                Case "218"

                Case "219"

                Case "220"

                Case "221"

                Case "222"

                Case "223"

                Case "224"

                Case "225"

                Case "226"

                Case "227"

                Case "228"

                Case "229"

                Case "230"

                Case "231"

                Case "232"

                Case "233"

                Case "234"

                Case "235"

                Case "236"

                Case "237"

                Case "238"

                Case "239"

                Case "240"

                Case "241"

                Case "242"

                Case "243"

                Case "244"

                Case "245"

                Case "246"

                Case "247"

                Case "248"

                Case "249"

                Case "250"

                Case "251"

                Case "252"

                Case "253"

                Case "254"

                Case "255"

                Case "256"

                ' Reached by any text outside "0" to "256", including the empty string, so typing
                ' away the last remaining character is also rejected. For example, with "25" in
                ' the box, typing "7" gives "257", which is cancelled and the box keeps "25",
                ' while typing "9" after "2" gives "29", which is accepted.
                Case Else
                    ' Cancelling discards only this one change, and later keystrokes are checked
                    ' again against the text that remains.
                    e.Cancel = True

            End Select

        Catch ex As Exception
            ' A stack trace taken here has this handler as frame 0, so the message names this
            ' method rather than the call that threw.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ' The message lists the exception text, then a blank line, then the reflected type and
            ' the method name on separate lines.
            WW_ErrMES = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
            ' Exit Sub leaves the handler, but the Finally block still runs, so the message is
            ' shown after the exception has been caught.
            Exit Sub
        Finally
            ' Showing the dialog here rather than in Catch puts the single display point on every
            ' exit path, normal or through Exit Sub.
            If WW_ErrMES <> "" Then
                ' Uses C_GAMEN_NAME as the dialog caption, with an OK button and an exclamation
                ' icon.
                MessageBox.Show(WW_ErrMES, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Class
